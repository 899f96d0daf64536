Option Strict Off
Option Explicit On
Imports EvnevioDatos
Imports EvnevioAppBase

''' <summary>
''' Maps the xTablas.Incidencias table under the alias "Incidencias". evnevioID is the key column,
''' returned by IdentificadorTabla.
''' </summary>
Public Class Incidencias_L_SQL
	Inherits cDatosSQL
  '-----------------------------------------------------------
	Public evnevioID As cFieldSQL(Of Integer)
  '-----------------------------------------------------------
  Public ID_Puesto As cFieldSQL(Of Integer)
  Public ID_Usuario As cFieldSQL(Of Integer)
  Public ID_UsuarioAutorizado As cFieldSQL(Of Integer)
  Public Tipo As cFieldSQL(Of Integer)
  Public SubProceso As cFieldSQL(Of Integer)
  Public TipoDoc As cFieldSQL(Of Integer)
  Public ID_Ficha As cFieldSQL(Of Integer)
  Public Fecha As cFieldSQL(Of Date)
  Public FechaDoc As cFieldSQL(Of Date)
  Public Proceso As cFieldSQL(Of Integer)
  Public Descripcion As cFieldSQL(Of String)
  Public Causa As cFieldSQL(Of String)
  Public Opciones As cFieldSQL(Of cIncidenciasBase.eIncidencias_Opciones)
	Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
		Get
			return evnevioID
		End Get
	End Property
	protected Overrides Sub Init()
		MyBase.Init
		cTabla = xTablas.Incidencias
		AliasOriginal = "Incidencias"
	End Sub
End Class
''' <summary>
''' Maps xTablas.IncidenciasX under the alias "IncidenciasX". Each row points at an Incidencias row
''' through ID_Incidencia and holds paired old and new value columns, one pair per value type:
''' String, Memo, Decimal, DateTime and Time.
''' </summary>
Public Class IncidenciasX_L_SQL
	Inherits cDatosSQL
  '-----------------------------------------------------------
	Public evnevioID As cFieldSQL(Of Integer)
  '-----------------------------------------------------------
  Public ID_Incidencia As cFieldSQL(Of Integer)
  Public Campo As cFieldSQL(Of Integer)
  Public TablaSecundaria As cFieldSQL(Of Integer)
  Public BitMask As cFieldSQL(Of Integer)
  Public ValorOldString As cFieldSQL(Of String)
  Public ValorNewString As cFieldSQL(Of String)
  Public ValorOldMemo As cFieldSQL(Of String)
  Public ValorNewMemo As cFieldSQL(Of String)
  Public ValorOldDecimal As cFieldSQL(Of Decimal)
  Public ValorNewDecimal As cFieldSQL(Of Decimal)
  Public ValorOldDateTime As cFieldSQL(Of Date)
  Public ValorNewDateTime As cFieldSQL(Of Date)
  Public ValorOldTime As cFieldSQL(Of EvnevioCtls.Hora)
  Public ValorNewTime As cFieldSQL(Of EvnevioCtls.Hora)
	Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
		Get
			return evnevioID
		End Get
	End Property
	protected Overrides Sub Init()
		MyBase.Init
		cTabla = xTablas.IncidenciasX
		AliasOriginal = "IncidenciasX"
	End Sub
	Private _Incidencias As Incidencias_L_SQL
	Public ReadOnly Property Incidencias() as Incidencias_L_SQL
		Get
			' The joined instance is built only on first access and then kept, so reading this
			' property many times adds the Incidencias join to this query only once and always
			' returns the same column set.
			If _Incidencias Is Nothing Then
				_Incidencias = New Incidencias_L_SQL
				_Incidencias.JoinTabla(Me, Me.ID_Incidencia.IGUAL(_Incidencias.evnevioID))
			End If
			return _Incidencias
		End Get
	End Property
End Class
