' Builds calls to database routines as query expressions. Each Shared function puts a dbo routine
' name and its arguments, in parameter order, into a cProcedimiento and returns it typed as
' cSentencia, so the call can sit inside other expressions built with cSentencia. The
' FechaAjustada and FechaEjercicio overloads fill left-out trailing arguments with fixed values.
' eCondicionTarifa, InfoTarifasArticulosRow and InfoTarifasArticulosList sit alongside the
' wrappers as a typed row and list whose fields record whether each one was ever assigned.
Option Strict Off
Option Explicit On
Imports EvnevioDatos

Public Class Procedimientos
	''' <summary>
	''' Passes twelve arguments by position and sets UsaParentesis to true. DateSerial,
	''' DateSerialFromFechas, RtfToTxt and GetCheckEAN do the same, and every other wrapper in this
	''' class sets it to false.
	''' </summary>
	Public Shared Function GetTarifaPrecio(oID_Articulo as cSentencia, oUds as cSentencia, oID_Tarifa as cSentencia, oID_TarifaEx as cSentencia, oFecha as cSentencia, oID_CriterioTarifa as cSentencia, oID_Fabricante as cSentencia, oID_Categoria as cSentencia, oPrecioFicha as cSentencia, oCosteFicha as cSentencia, oDecPrecioVentas as cSentencia, oAplicarDtoLinea as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.GetTarifaPrecio", New cSentencia() {oID_Articulo, oUds, oID_Tarifa, oID_TarifaEx, oFecha, oID_CriterioTarifa, oID_Fabricante, oID_Categoria, oPrecioFicha, oCosteFicha, oDecPrecioVentas, oAplicarDtoLinea}) : dProc.UsaParentesis = true
		return dProc
	End Function
	''' <summary>
	''' Forwards oWhereArboles as the only argument of dbo.SubArboles; the caller builds the whole
	''' expression.
	''' </summary>
	Public Shared Function SubArboles(oWhereArboles as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.SubArboles", New cSentencia() {oWhereArboles}) : dProc.UsaParentesis = false
		return dProc
	End Function
	''' <summary>
	''' The ten arguments carry no names, only positions in the array, so this order must match the
	''' routine's parameter order. Swapping two cSentencia arguments still compiles but sends each
	''' value to the wrong parameter.
	''' </summary>
	Public Shared Function InfoTarifasArticulos(cIDs_TarifasAux as cSentencia, nID_Articulo as cSentencia, nID_CriterioTarifa as cSentencia, nID_Fabricante as cSentencia, nID_Categoria as cSentencia, nUds as cSentencia, nID_Tarifa as cSentencia, nID_TarifaEx as cSentencia, dFecha as cSentencia, nFiltrarFecha as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.InfoTarifasArticulos", New cSentencia() {cIDs_TarifasAux, nID_Articulo, nID_CriterioTarifa, nID_Fabricante, nID_Categoria, nUds, nID_Tarifa, nID_TarifaEx, dFecha, nFiltrarFecha}) : dProc.UsaParentesis = false
		Return dProc
	End Function
  ''' <summary>
  ''' Type of InfoTarifasArticulosRow.Condicion. Ninguna is 0, the value the backing field holds
  ''' before it is assigned, although the getter still throws until the setter has run.
  ''' </summary>
  Public Enum eCondicionTarifa
    Ninguna = 0
    Articulo = 1
    CriterioTarifa = 2
    Fabricante = 3
    Categoria = 4
  End Enum
  ''' <summary>
  ''' Each property pairs a backing field with an l_ flag: the getter throws NoInicializado until
  ''' the setter has run once. The setter sets the flag before comparing, so assigning the default
  ''' value, for example Valor = 0 on a new row, marks the field as set without raising
  ''' OnPropertyChanged. After that, the event fires only when the value really changes.
  ''' </summary>
  Public Class InfoTarifasArticulosRow
    Inherits cRowBase
    '-----------------------------------------------------------
    Protected _ID_Tarifa As Integer, l_ID_Tarifa As Boolean
    Protected _Como As Integer, l_Como As Boolean
    Protected _OpcionesTarifa As Integer, l_OpcionesTarifa As Boolean
    Protected _Valor As Decimal, l_Valor As Boolean
    Protected _DtoAdicional As Decimal, l_DtoAdicional As Boolean
    Protected _UdsMin As Decimal, l_UdsMin As Boolean
    Protected _PrecioFinal As Decimal, l_PrecioFinal As Boolean
    Protected _PrecioBaseTarifaAux As Decimal, l_PrecioBaseTarifaAux As Boolean
    Protected _DtoEurosXUd As Decimal, l_DtoEurosXUd As Boolean
    Protected _TarifaArticulos As String, l_TarifaArticulos As Boolean
    Protected _FechaInicial As Date, l_FechaInicial As Boolean
    Protected _FechaFinal As Date, l_FechaFinal As Boolean
    Protected _Condicion As eCondicionTarifa, l_Condicion As Boolean
    Public Property ID_Tarifa As Integer
      Get
        If l_ID_Tarifa Then Return _ID_Tarifa Else Throw NoInicializado("ID_Tarifa")
      End Get
      Set(ByVal Value As Integer)
        l_ID_Tarifa = True
        If _ID_Tarifa <> Value Then _ID_Tarifa = Value : OnPropertyChanged("ID_Tarifa")
      End Set
    End Property
    Public Property Como As Integer
      Get
        If l_Como Then Return _Como Else Throw NoInicializado("Como")
      End Get
      Set(ByVal Value As Integer)
        l_Como = True
        If _Como <> Value Then _Como = Value : OnPropertyChanged("Como")
      End Set
    End Property
    Public Property OpcionesTarifa As Integer
      Get
        If l_OpcionesTarifa Then Return _OpcionesTarifa Else Throw NoInicializado("OpcionesTarifa")
      End Get
      Set(ByVal Value As Integer)
        l_OpcionesTarifa = True
        If _OpcionesTarifa <> Value Then _OpcionesTarifa = Value : OnPropertyChanged("OpcionesTarifa")
      End Set
    End Property
    Public Property Valor As Decimal
      Get
        If l_Valor Then Return _Valor Else Throw NoInicializado("Valor")
      End Get
      Set(ByVal Value As Decimal)
        l_Valor = True
        If _Valor <> Value Then _Valor = Value : OnPropertyChanged("Valor")
      End Set
    End Property
    Public Property DtoAdicional As Decimal
      Get
        If l_DtoAdicional Then Return _DtoAdicional Else Throw NoInicializado("DtoAdicional")
      End Get
      Set(ByVal Value As Decimal)
        l_DtoAdicional = True
        If _DtoAdicional <> Value Then _DtoAdicional = Value : OnPropertyChanged("DtoAdicional")
      End Set
    End Property
    Public Property UdsMin As Decimal
      Get
        If l_UdsMin Then Return _UdsMin Else Throw NoInicializado("UdsMin")
      End Get
      Set(ByVal Value As Decimal)
        l_UdsMin = True
        If _UdsMin <> Value Then _UdsMin = Value : OnPropertyChanged("UdsMin")
      End Set
    End Property
    Public Property PrecioFinal As Decimal
      Get
        If l_PrecioFinal Then Return _PrecioFinal Else Throw NoInicializado("PrecioFinal")
      End Get
      Set(ByVal Value As Decimal)
        l_PrecioFinal = True
        If _PrecioFinal <> Value Then _PrecioFinal = Value : OnPropertyChanged("PrecioFinal")
      End Set
    End Property
    Public Property PrecioBaseTarifaAux As Decimal
      Get
        If l_PrecioBaseTarifaAux Then Return _PrecioBaseTarifaAux Else Throw NoInicializado("PrecioBaseTarifaAux")
      End Get
      Set(ByVal Value As Decimal)
        l_PrecioBaseTarifaAux = True
        If _PrecioBaseTarifaAux <> Value Then _PrecioBaseTarifaAux = Value : OnPropertyChanged("PrecioBaseTarifaAux")
      End Set
    End Property
    Public Property DtoEurosXUd As Decimal
      Get
        If l_DtoEurosXUd Then Return _DtoEurosXUd Else Throw NoInicializado("DtoEurosXUd")
      End Get
      Set(ByVal Value As Decimal)
        l_DtoEurosXUd = True
        If _DtoEurosXUd <> Value Then _DtoEurosXUd = Value : OnPropertyChanged("DtoEurosXUd")
      End Set
    End Property
    Public Property TarifaArticulos As String
      Get
        If l_TarifaArticulos Then Return _TarifaArticulos Else Throw NoInicializado("TarifaArticulos")
      End Get
      Set(ByVal Value As String)
        l_TarifaArticulos = True
        ' Once non-null text is stored, Nothing becomes "". For example, setting "A" and then
        ' Nothing stores "" and raises the event. While the field is still Nothing, every
        ' assignment, even of Nothing, is stored and raises the event.
        If _TarifaArticulos IsNot Nothing Then
          If Value Is Nothing Then Value = ""
          If Not _TarifaArticulos.Equals(Value) Then _TarifaArticulos = Value : OnPropertyChanged("TarifaArticulos")
        Else
          _TarifaArticulos = Value
          OnPropertyChanged("TarifaArticulos")
        End If
      End Set
    End Property
    Public Property FechaInicial As Date
      Get
        If l_FechaInicial Then Return _FechaInicial Else Throw NoInicializado("FechaInicial")
      End Get
      Set(ByVal Value As Date)
        l_FechaInicial = True
        If _FechaInicial <> Value Then _FechaInicial = Value : OnPropertyChanged("FechaInicial")
      End Set
    End Property
    Public Property FechaFinal As Date
      Get
        If l_FechaFinal Then Return _FechaFinal Else Throw NoInicializado("FechaFinal")
      End Get
      Set(ByVal Value As Date)
        l_FechaFinal = True
        If _FechaFinal <> Value Then _FechaFinal = Value : OnPropertyChanged("FechaFinal")
      End Set
    End Property
    Public Property Condicion As eCondicionTarifa
      Get
        If l_Condicion Then Return _Condicion Else Throw NoInicializado("Condicion")
      End Get
      Set(ByVal Value As eCondicionTarifa)
        l_Condicion = True
        If _Condicion <> Value Then _Condicion = Value : OnPropertyChanged("Condicion")
      End Set
    End Property
  End Class
  ''' <summary>
  ''' Typed list of InfoTarifasArticulosRow items that adds no members of its own to DatosList.
  ''' </summary>
  Public Class InfoTarifasArticulosList
    Inherits DatosList(Of InfoTarifasArticulosRow)
  End Class
	''' <summary>
	''' dFecha is a Date rather than a cSentencia, so it is converted to a cSentencia when placed in
	''' the argument array, which Option Strict Off allows.
	''' </summary>
	Public Shared Function GetTarifa(nID_Articulo as cSentencia, nID_CriterioTarifa as cSentencia, nID_Fabricante as cSentencia, nID_Categoria as cSentencia, nUds as cSentencia, nID_Tarifa as cSentencia, nID_TarifaEx as cSentencia, dFecha as Date, nMostrarTodo as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.GetTarifa", New cSentencia() {nID_Articulo, nID_CriterioTarifa, nID_Fabricante, nID_Categoria, nUds, nID_Tarifa, nID_TarifaEx, dFecha, nMostrarTodo}) : dProc.UsaParentesis = false
		Return dProc
	End Function
  ''' <summary>
  ''' Private, so only code inside Procedimientos can call it. It takes the same nine arguments in
  ''' the same order as GetTarifa, but dFecha is a cSentencia here and the target is
  ''' dbo.GetCondicionesTarifa.
  ''' </summary>
  Private Shared Function GetCondicionesTarifa(nID_Articulo as cSentencia, nID_CriterioTarifa as cSentencia, nID_Fabricante as cSentencia, nID_Categoria as cSentencia, nUds as cSentencia, nID_Tarifa as cSentencia, nID_TarifaEx as cSentencia, dFecha as cSentencia, nMostrarTodo as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.GetCondicionesTarifa", New cSentencia() {nID_Articulo, nID_CriterioTarifa, nID_Fabricante, nID_Categoria, nUds, nID_Tarifa, nID_TarifaEx, dFecha, nMostrarTodo}) : dProc.UsaParentesis = false
		Return dProc
	End Function
	''' <summary>
	''' Nine positional arguments, from nTipoTabla through nNumeracionEspecial. Callers must keep
	''' this order, because mismatched cSentencia arguments compile without complaint.
	''' </summary>
	Public Shared Function GetNextDocNumber(nTipoTabla as cSentencia, nTipoDoc as cSentencia, dFechaDoc as cSentencia, nID_Serie as cSentencia, nReiniciarNumeracion as cSentencia, nDocEliminado as cSentencia, nDocComprobar as cSentencia, nForzarNuevoNumero as cSentencia, nNumeracionEspecial as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.GetNextDocNumber", New cSentencia() {nTipoTabla, nTipoDoc, dFechaDoc, nID_Serie, nReiniciarNumeracion, nDocEliminado, nDocComprobar, nForzarNuevoNumero, nNumeracionEspecial}) : dProc.UsaParentesis = false
		Return dProc
	End Function
	''' <summary>
	''' Single-argument wrapper: nID_AreaVenta is the only value sent to dbo.GetNumeroDocAreaVenta.
	''' </summary>
	Public Shared Function GetNumeroDocAreaVenta(nID_AreaVenta as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.GetNumeroDocAreaVenta", New cSentencia() {nID_AreaVenta}) : dProc.UsaParentesis = false
		Return dProc
	End Function
	''' <summary>
	''' Year, month and day can be columns or other expressions rather than constants, because each
	''' one is a cSentencia evaluated inside the query.
	''' </summary>
	Public Shared Function DateSerial(nYear as cSentencia, nMes as cSentencia, nDia as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.DateSerial", New cSentencia() {nYear, nMes, nDia}) : dProc.UsaParentesis = true
		Return dProc
	End Function
	''' <summary>
	''' Two date expressions, dFechaYear then dFechaMesDia, are passed in that order to
	''' dbo.DateSerialFromFechas.
	''' </summary>
	Public Shared Function DateSerialFromFechas(dFechaYear as cSentencia, dFechaMesDia as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.DateSerialFromFechas", New cSentencia() {dFechaYear, dFechaMesDia}) : dProc.UsaParentesis = true
		Return dProc
	End Function
	''' <summary>
	''' Private wrapper that takes the same year, month and day arguments as DateSerial but calls
	''' dbo.HazFecha with UsaParentesis false.
	''' </summary>
	Private Shared Function HazFecha(nYear as cSentencia, nMes as cSentencia, nDia as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.HazFecha", New cSentencia() {nYear, nMes, nDia}) : dProc.UsaParentesis = false
		Return dProc
	End Function
	''' <summary>
	''' Wraps one cSentencia in a call to dbo.RtfToTxt with UsaParentesis true.
	''' </summary>
	Public Shared Function RtfToTxt(cRtf as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.RtfToTxt", New cSentencia() {cRtf}) : dProc.UsaParentesis = true
		Return dProc
	End Function
	''' <summary>
	''' Two-argument form: dParamFecha is passed as given. The one-argument overload below calls the
	''' same routine.
	''' </summary>
	Public Shared Function FechaAjustada(nAjuste as cSentencia, dParamFecha as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.FechaAjustada", New cSentencia() {nAjuste, dParamFecha}) : dProc.UsaParentesis = false
		Return dProc
  End Function
	''' <summary>
	''' Fills the second parameter with the fixed date 1753-01-01, the earliest value the SQL Server
	''' datetime type accepts. As a result, FechaAjustada(n) sends the same arguments as
	''' FechaAjustada(n, #1753-01-01#).
	''' </summary>
	Public Shared Function FechaAjustada(nAjuste as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.FechaAjustada", New cSentencia() {nAjuste, #1753-01-01#}) : dProc.UsaParentesis = false
		Return dProc
  End Function
  ''' <summary>
  ''' Full form of dbo.FechaEjercicio. The two shorter overloads call the same routine and use the
  ''' literal 0 for the arguments they leave out.
  ''' </summary>
  Public Shared Function FechaEjercicio(dFecha as cSentencia, lFin as cSentencia, lAnterior as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.FechaEjercicio", New cSentencia() {dFecha, lFin, lAnterior}) : dProc.UsaParentesis = false
		Return dProc
	End Function
  ''' <summary>
  ''' lAnterior is filled with the literal 0, so FechaEjercicio(d, f) sends (d, f, 0).
  ''' </summary>
  Public Shared Function FechaEjercicio(dFecha as cSentencia, lFin as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.FechaEjercicio", New cSentencia() {dFecha, lFin, 0}) : dProc.UsaParentesis = false
		Return dProc
	End Function
  ''' <summary>
  ''' Both lFin and lAnterior are filled with 0, so FechaEjercicio(d) sends (d, 0, 0).
  ''' </summary>
  Public Shared Function FechaEjercicio(dFecha as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.FechaEjercicio", New cSentencia() {dFecha, 0, 0}) : dProc.UsaParentesis = false
		Return dProc
	End Function
	''' <summary>
	''' One argument, cEAN, is sent to dbo.GetCheckEAN with UsaParentesis true.
	''' </summary>
	Public Shared Function GetCheckEAN(cEAN as cSentencia) as cSentencia
		Dim dProc as cProcedimiento = New cProcedimiento("dbo.GetCheckEAN", New cSentencia() {cEAN}) : dProc.UsaParentesis = true
		Return dProc
  End Function
  ''' <summary>
  ''' Four arguments are placed in the array in the order cBarras, nID_Articulo, nID_Repe,
  ''' cTablaOrigen.
  ''' </summary>
  Public Shared Function ExisteCodigoBarras(cBarras as cSentencia, nID_Articulo as cSentencia, ByRef nID_Repe as cSentencia, ByRef cTablaOrigen as cSentencia) As cSentencia
    Dim dProc As cProcedimiento = New cProcedimiento("dbo.ExisteCodigoBarras", New cSentencia() {cBarras, nID_Articulo, nID_Repe, cTablaOrigen}) : dProc.UsaParentesis = false
    Return dProc
  End Function
End Class
