Imports System.ComponentModel
Imports System.Drawing.Printing
Imports ClasesBase.cReportFormBase
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Localization
Imports DevExpress.XtraReports.Serialization
Imports DevExpress.XtraReports.UserDesigner

''' <summary>
''' Base report that tracks whether its document is being built and saves the variable-watermark
''' flag with the layout.
''' </summary>
Public Class cXtraReport

    Protected Overrides Sub OnDesignerLoaded(ByVal e As DesignerLoadedEventArgs)
        MyBase.OnDesignerLoaded(e)
    End Sub
    Property DesignPanel As XRDesignPanel

    Private lCreatingDocument As Boolean = False
    Private lCreated As Boolean = False

    Sub New()

        WatermarkVariable = False ' Hay que corregir la rareza de DevExpress'
                                  ' La variable de control de marca de página variable guarda el estado incluso cuando
                                  ' se modifica el código y se vuelve a ejecutar. Es posible corregir esta kk poniéndola a false'
                                  ' cada vez que se ejerce un new sobre el report

        InitializeComponent()

    End Sub
    ''' <summary>
    ''' True only between BeforePrint and AfterPrint of the current build.
    ''' </summary>
    Public ReadOnly Property IsCreatingDocument As Boolean
        Get
            Return lCreatingDocument
        End Get
    End Property

    ''' <summary>
    ''' Stays False until the first AfterPrint; each new BeforePrint clears it again.
    ''' </summary>
    Public ReadOnly Property Created As Boolean
        Get
            Return lCreated
        End Get
    End Property

    Private Sub OnStarCreate() Handles Me.BeforePrint
        lCreatingDocument = True
        lCreated = False
    End Sub

    Private Sub OnEndCreate() Handles Me.AfterPrint
        lCreatingDocument = False
        lCreated = True
    End Sub

    Property ModoImprimir As cReportFormBase.eModoImprimir
    ''' <summary>
    ''' Para que aparezca en el UserDesigner, etc (¿?)
    ''' </summary>
    '''<remarks>http://documentation.devexpress.com/#XtraReports/CustomDocument11723</remarks>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DisplayName("Marca de agua variable"),
    Bindable(True), SRCategory(ReportStringId.CatBehavior)>
    <DefaultValue(False)>
    <XtraSerializableProperty()>
    Overloads Property WatermarkVariable As Boolean

    Protected Overloads Overrides Sub SerializeProperties(ByVal serializer As XRSerializer)
        MyBase.SerializeProperties(serializer)
        ' This key must match the one read in DeserializeProperties, or the saved value is lost.
        serializer.SerializeBoolean("WatermarkVariable", Me.WatermarkVariable)
    End Sub

    Protected Overloads Overrides Sub DeserializeProperties(ByVal serializer As XRSerializer)
        MyBase.DeserializeProperties(serializer)
        ' Layouts saved without this key load as False, matching DefaultValue.
        Me.WatermarkVariable = serializer.DeserializeBoolean("WatermarkVariable", False)
    End Sub
End Class
