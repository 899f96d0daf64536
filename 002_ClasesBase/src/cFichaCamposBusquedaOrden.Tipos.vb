' Holds the state shared by the Eventos handlers: the form-type enum, the xVars settings the
' caller fills before Run, and the lists behind the grids. tvOrigen holds the candidate fields and
' tvDestino the chosen ones in Orden order. The PuestosDispositivos types carry one row per
' workstation with its linked device; each property throws until it is first assigned and raises
' PropertyChanged only when its value actually changes.
Imports System.Windows.Controls, EvnevioCtls, EvnevioDatos, ControlesDEV, System.IO, System.Data.SqlClient, System.Collections.ObjectModel


Partial Public Class cFichaCamposBusquedaOrden
    Inherits cFichaBase : Implements IClaseFicha

#Region " Variables y TIPOS "
    Public Enum eTipoFrm
        Busqueda = 1
        Orden = 2
    End Enum

    ''' <summary>
    ''' oRptForm and nTipoFrm are read from InitVars onward, so both must be set before Run.
    ''' </summary>
    Public Structure sVarsFichaCamposBusquedaOrden
        <NoDispose> Public oRptForm As cReportFormBase
        Public nTipoFrm As eTipoFrm
    End Structure
    Public xVars As sVarsFichaCamposBusquedaOrden

    Private oFrmFicha As CamposBusquedaOrdenForm

    ''' <summary>
    ''' Snapshot of the loaded InformesCFG row; Personalizado, Opciones and OpcionesOld are read
    ''' from it for editing rules.
    ''' </summary>
    Private rvInformesCfg As InformesCfg_G_Row
    Private tvOrigen As BindingFieldsList
    Public Class PuestosDispositivosList : Inherits DatosList(Of PuestosDispositivosRow) : End Class
    ''' <summary>
    ''' The l_ flags record whether each value has been set; reading an unset property throws
    ''' NoInicializado.
    ''' </summary>
    Public Class PuestosDispositivosRow : Inherits cRowBase
        Protected _ID_Dispositivo As Integer
        Protected _evnevioID As Integer
        Protected _chkDato As Boolean
        Protected _NombreDispositivo As String
        Protected _Nombre As String

        Protected l_ID_Dispositivo As Boolean
        Protected l_evnevioID As Boolean
        Protected l_chkDato As Boolean
        Protected l_NombreDispositivo As Boolean
        Protected l_Nombre As Boolean

        Property ID_Dispositivo() As Integer
            Get
                If Not Me.l_ID_Dispositivo Then Throw Me.NoInicializado("ID_Dispositivo") Else Return Me._ID_Dispositivo
            End Get
            Set(ByVal Value As Integer)
                Me.l_ID_Dispositivo = True
                If Me._ID_Dispositivo <> Value Then
                    Me._ID_Dispositivo = Value
                    Me.OnPropertyChanged("ID_Dispositivo")
                End If
            End Set
        End Property
        Property evnevioID() As Integer
            Get
                If Not Me.l_evnevioID Then Throw Me.NoInicializado("evnevioID") Else Return Me._evnevioID
            End Get
            Set(ByVal Value As Integer)
                Me.l_evnevioID = True
                If Me._evnevioID <> Value Then
                    Me._evnevioID = Value
                    Me.OnPropertyChanged("evnevioID")
                End If
            End Set
        End Property
        Property chkDato() As Boolean
            Get
                If Not Me.l_chkDato Then Throw Me.NoInicializado("chkDato") Else Return Me._chkDato
            End Get
            Set(ByVal Value As Boolean)
                Me.l_chkDato = True
                If Me._chkDato <> Value Then
                    Me._chkDato = Value
                    Me.OnPropertyChanged("chkDato")
                End If
            End Set
        End Property
        Property NombreDispositivo() As String
            Get
                If Not Me.l_NombreDispositivo Then Throw Me.NoInicializado("NombreDispositivo") Else Return Me._NombreDispositivo
            End Get
            Set(ByVal Value As String)
                Me.l_NombreDispositivo = True
                ' Handles Nothing on either side: the change event fires on any real change, while
                ' assigning Nothing over Nothing raises nothing.
                If Me._NombreDispositivo IsNot Nothing Then
                    If Not Me._NombreDispositivo.Equals(Value) Then
                        Me._NombreDispositivo = Value
                        Me.OnPropertyChanged("NombreDispositivo")
                    End If
                Else
                    If Not Value Is Nothing Then
                        Me._NombreDispositivo = Value
                        Me.OnPropertyChanged("NombreDispositivo")
                    End If
                End If
            End Set
        End Property
        Property Nombre() As String
            Get
                If Not Me.l_Nombre Then Throw Me.NoInicializado("Nombre") Else Return Me._Nombre
            End Get
            Set(ByVal Value As String)
                Me.l_Nombre = True
                If Me._Nombre IsNot Nothing Then
                    If Not Me._Nombre.Equals(Value) Then
                        Me._Nombre = Value
                        Me.OnPropertyChanged("Nombre")
                    End If
                Else
                    If Not Value Is Nothing Then
                        Me._Nombre = Value
                        Me.OnPropertyChanged("Nombre")
                    End If
                End If
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Created only when a device table is configured; built from every puesto, with the links laid
    ''' over it.
    ''' </summary>
    Private tvPuestos As PuestosDispositivosList

    ''' <summary>
    ''' Selected fields in display order, with Orden kept at 1..Count; rebuilt by
    ''' FillDatosGridSeleccionados.
    ''' </summary>
    Private tvDestino As BindingFieldsList
    Private sqlInformesCFG As InformesCfg_G_SQL
    Private nProceso As Integer
    ''' <summary>
    ''' Kind of list stored in InformesCFG.Tipo, derived from nTipoFrm in InitVars.
    ''' </summary>
    Private nTipoCFG As cReportFormBase.eInformesCFG_Tipo
    Private oDAV_Dispositivo As ValidationHandler

#End Region

End Class
