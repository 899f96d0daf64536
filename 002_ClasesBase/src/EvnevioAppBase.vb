' Holds the application's shared services (a process-button object, an incident handler, the
' reports database name, configuration modifications and the table-name set), each stored through
' rutGeneral's session helpers as one field plus a per-session list. The constructor installs
' AppOptionsEx so that later startup hooks can read the DevExpress theme from it. CustomStartApp
' sets report designer and grid defaults, CustomPostSplash applies the chosen theme, and CleanUp
' disposes both process-button objects.
Imports EvnevioCtls
Imports EvnevioDatos

Imports DevExpress.XtraReports.Configuration
Imports DevExpress.XtraReports.UI

Imports ControlesDEV

Public MustInherit Class EvnevioAppBase
    Inherits EvnevioAppCore

#Region "Clases internas"


    ''' <summary>
    ''' Extends the base options with the DevExpress theme that CustomPostSplash reads; the value
    ''' Ninguno means no theme is applied.
    ''' </summary>
    Public Shadows Class AppOptionsEx
        Inherits AppOptionsBase
		Public eThemeDevExpress As DVConfig.eThemes
    End Class

	''' <summary>
	''' Table names, one string per field, handed out per session through xTablas.
	''' </summary>
	Public Class sTablas
		Public Dispositivos As String
		Public Impresoras As String
		Public InformesCFG As String
		Public InformesCFGX As String
		Public Puestos As String
		Public Incidencias As String
		Public IncidenciasX As String
		Public AppBlobs As String
	End Class

#End Region
#Region "Datos miembros"

	Private Shared _oBtnProcesos As cProcesosBotonesBase
	Private Shared _lstoBtnProcesos As List(Of cProcesosBotonesBase)
	''' <summary>
	''' Every session property pairs a single backing field with a list, and both are passed to
	''' rutGeneral so it picks the value for the current session.
	''' </summary>
	Public Shared Property oBtnProcesos As cProcesosBotonesBase
		Set(value As cProcesosBotonesBase)
			rutGeneral.SetPropertySesion(value, _oBtnProcesos, _lstoBtnProcesos)
		End Set
		Get
			Return rutGeneral.GetPropertySesion(_oBtnProcesos, _lstoBtnProcesos)
		End Get
	End Property
	''' <summary>
	''' Disposed in CleanUp together with oBtnProcesos.
	''' </summary>
	Protected Friend Shared oBtnProcesos_ClasesBase As cProcesosBotones

    Public Shared Property oIncidencias As cIncidenciasBase
		Set(value As cIncidenciasBase)
			rutGeneral.SetPropertySesion(value, _oIncidencias, _lstoIncidencias)
		End Set
		Get
			Return rutGeneral.GetPropertySesion(_oIncidencias, _lstoIncidencias)
		End Get
	End Property
	Private Shared _oIncidencias As cIncidenciasBase
    Private Shared _lstoIncidencias As List(Of cIncidenciasBase)
	Public Shared Property cBaseDatosInformes As String
		Set(value As String)
			rutGeneral.SetPropertySesion(value, _cBaseDatosInformes, _lstcBaseDatosInformes)
		End Set
		Get
			Return rutGeneral.GetPropertySesion(_cBaseDatosInformes, _lstcBaseDatosInformes)
		End Get
	End Property
	Private Shared _cBaseDatosInformes As String
	Private Shared _lstcBaseDatosInformes As List(Of String)
	Public Shared oColumnsStructureInformes As ColumnsStructureBase
	Public Shared Property oModificacionesCFG As IClaseModificacionesCfg
		Set(value As IClaseModificacionesCfg)
			rutGeneral.SetPropertySesion(value, _oModificacionesCFG, _lstoModificacionesCFG)
		End Set
		Get
			Return rutGeneral.GetPropertySesion(_oModificacionesCFG, _lstoModificacionesCFG)
		End Get
	End Property
	Private Shared _oModificacionesCFG As IClaseModificacionesCfg
	Private Shared _lstoModificacionesCFG As List(Of IClaseModificacionesCfg)

	''' <summary>
	''' The getter never returns Nothing: it creates an empty sTablas on first read.
	''' </summary>
	Public Shared Property xTablas As sTablas
		Set(value As sTablas)
			rutGeneral.SetPropertySesion(value, _xTablas, _lstxTablas)
		End Set
		Get
			' With IndiceSesion at -1 the single field is filled before the helper reads it.
			If rutGeneral.IndiceSesion = -1 Then
				If _xTablas Is Nothing Then _xTablas = New sTablas
				Return rutGeneral.GetPropertySesion(_xTablas, _lstxTablas)
			Else
				' The helper's result is discarded here; the list is then indexed directly at
				' IndiceSesion, so it must already hold an entry at that index when the call
				' returns.
				rutGeneral.GetPropertySesion(_xTablas, _lstxTablas)
				If _lstxTablas(rutGeneral.IndiceSesion) Is Nothing Then _lstxTablas(rutGeneral.IndiceSesion) = New sTablas
				Return _lstxTablas(rutGeneral.IndiceSesion)
			End If
		End Get
	End Property
	Private Shared _xTablas As sTablas
    Private Shared _lstxTablas As List(Of sTablas)

#End Region

#Region "Metodos"

	Public Sub New()

        ' CustomPostSplash casts AppOptions to AppOptionsEx, so the cast holds only while this
        ' instance is not replaced.
        AppOptions = New AppOptionsEx

    End Sub

    Protected Overrides Sub CustomStartApp()

        Settings.Default.UserDesignerOptions.DataBindingMode = DataBindingMode.Bindings
		Settings.Default.UserDesignerOptions.ConvertBindingsToExpressions = PromptBoolean.True
		DevExpress.Xpf.Core.DXGridDataController.DisableThreadingProblemsDetection = True

    End Sub

    Protected Overrides Sub CustomPostSplash()

        Dim oThemeDevExpress As DVConfig.eThemes = CType(AppOptions, AppOptionsEx).eThemeDevExpress

        ' A theme is applied only when the options name one; otherwise the current theme stays.
        If oThemeDevExpress <> DVConfig.eThemes.Ninguno Then

            DVConfig.SetTheme(oThemeDevExpress)

        End If

    End Sub

	Protected Overrides Sub CleanUp()

		If oBtnProcesos_ClasesBase IsNot Nothing Then

			oBtnProcesos_ClasesBase.Dispose()

		End If

		If oBtnProcesos IsNot Nothing Then

			oBtnProcesos.Dispose()

		End If
	End Sub

#End Region

End Class
