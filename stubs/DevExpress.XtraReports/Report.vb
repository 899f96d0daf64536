' Stand-in for DevExpress 19.1's reports (DevExpress.XtraReports.UI): XtraReport, its bands and its layout files; no document is rendered.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports
    ''' <summary>A report that can be printed and disposed.</summary>
    Public Interface IReport
        Inherits IDisposable
        Sub Print()
    End Interface
End Namespace

Namespace DevExpress.XtraReports.UI
    Public Enum BandKind
        TopMargin
        PageHeader
        GroupHeader
        Detail
        ReportFooter
        PageFooter
        BottomMargin
    End Enum

    Public Enum GroupUnion
        None
        WholePage
    End Enum

    Public Enum SnappingMode
        None
        SnapLines
    End Enum

    Public Enum ReportUnit
        HundredthsOfAnInch
        TenthsOfAMillimeter
    End Enum

    ''' <summary>A horizontal strip of a report (header, detail, footer…) holding controls.</summary>
    Public MustInherit Class Band
        Inherits XRControl

        Public MustOverride ReadOnly Property BandKind As BandKind
    End Class

    Public Class HierarchyPrintOptions
        Public Property Indent As Single
    End Class

    Public Class DetailBand
        Inherits Band

        Public ReadOnly Property HierarchyPrintOptions As New HierarchyPrintOptions
        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.Detail
            End Get
        End Property
    End Class

    Public Class TopMarginBand
        Inherits Band
        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.TopMargin
            End Get
        End Property
    End Class

    Public Class BottomMarginBand
        Inherits Band
        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.BottomMargin
            End Get
        End Property
    End Class

    Public Class PageHeaderBand
        Inherits Band
        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.PageHeader
            End Get
        End Property
    End Class

    Public Class PageFooterBand
        Inherits Band
        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.PageFooter
            End Get
        End Property
    End Class

    Public Class ReportFooterBand
        Inherits Band
        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.ReportFooter
            End Get
        End Property
    End Class

    Public Class GroupHeaderBand
        Inherits Band

        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.GroupHeader
            End Get
        End Property
        <XtraSerializableProperty, DefaultValue(GroupUnion.None)>
        Public Property GroupUnion As GroupUnion
        <XtraSerializableProperty, DefaultValue(False)>
        Public Property KeepTogether As Boolean
        <XtraSerializableProperty, DefaultValue(False)>
        Public Property RepeatEveryPage As Boolean
    End Class

    Public Class BandCollection
        Inherits XRCollectionBase(Of Band)

        Friend Sub New(owner As XRControl)
            MyBase.New(owner)
        End Sub

        ''' <summary>The first band of that kind, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(kind As BandKind) As Band
            Get
                Return Me.FirstOrDefault(Function(b) b.BandKind = kind)
            End Get
        End Property

        Public Function GetBandByType(bandType As Type) As Band
            Return Me.FirstOrDefault(Function(b) bandType.IsInstanceOfType(b))
        End Function
    End Class

    ''' <summary>A report or subreport: its bands and the data they are bound to.</summary>
    Public Class XtraReportBase
        Inherits Band

        Public Sub New()
            Bands = New BandCollection(Me)
        End Sub

        Public Overrides ReadOnly Property BandKind As BandKind
            Get
                Return BandKind.Detail
            End Get
        End Property
        Public ReadOnly Property Bands As BandCollection
        Public Property DataSource As Object
        <XtraSerializableProperty, DefaultValue("")>
        Public Property DataMember As String = ""

        ''' <summary>The data row being printed; no document is built here, so there is none.</summary>
        Public Function GetCurrentRow() As Object
            Return Nothing
        End Function

        ''' <summary>Every control of type T at any depth of the report.</summary>
        Public Function AllControls(Of T As XRControl)() As IEnumerable(Of T)
            Dim lst As New List(Of T)
            Recorrer(Me, lst)
            Return lst
        End Function

        Private Shared Sub Recorrer(Of T As XRControl)(oControl As XRControl, lst As List(Of T))
            For Each oHijo As XRControl In oControl.Hijos()
                If TypeOf oHijo Is T Then lst.Add(DirectCast(oHijo, T))
                Recorrer(oHijo, lst)
            Next
        End Sub

        Friend Overrides Function Hijos() As IList
            Return Bands
        End Function
    End Class

    ''' <summary>
    ''' A report: page setup, printing system, bands and controls. SaveLayout writes the layout (the controls'
    ''' types, the properties marked XtraSerializableProperty, the bindings and what SerializeProperties adds) as
    ''' XML and LoadLayout reads it back. There is no renderer: CreateDocument only raises the report's
    ''' BeforePrint/AfterPrint, no page is built and nothing reaches a printer.
    ''' </summary>
    Public Class XtraReport
        Inherits XtraReportBase
        Implements IReport

        Friend lCargandoLayout As Boolean

        Public ReadOnly Property PrintingSystem As New PrintingSystemBase
        Public ReadOnly Property Pages As PageList
            Get
                Return PrintingSystem.Pages
            End Get
        End Property
        Public ReadOnly Property ExportOptions As New ExportOptions
        Public Property Watermark As New XtraPrinting.Drawing.PageWatermark
        Public Property ShowPrintStatusDialog As Boolean = True
        Public Property ShowPrintMarginsWarning As Boolean = True

        <XtraSerializableProperty>
        Public Property Margins As New Margins(100, 100, 100, 100)
        <XtraSerializableProperty, DefaultValue(ReportUnit.HundredthsOfAnInch)>
        Public Property ReportUnit As ReportUnit = ReportUnit.HundredthsOfAnInch
        <XtraSerializableProperty, DefaultValue(PaperKind.Letter)>
        Public Property PaperKind As PaperKind = PaperKind.Letter
        <XtraSerializableProperty>
        Public Property PageSize As New Size(850, 1100)
        <XtraSerializableProperty, DefaultValue(False)>
        Public Property Landscape As Boolean
        <XtraSerializableProperty, DefaultValue("")>
        Public Property PrinterName As String = ""
        <XtraSerializableProperty, DefaultValue(SnappingMode.None)>
        Public Property SnappingMode As SnappingMode
        <XtraSerializableProperty, DefaultValue("")>
        Public Property Version As String = ""

        Public Sub CreateDocument()
            CreateDocument(False)
        End Sub

        ''' <summary>Builds the document: no renderer is present, so only the report's print events run.</summary>
        Public Sub CreateDocument(buildPagesInBackground As Boolean)
            OnBeforePrint(New PrintEventArgs)
            OnAfterPrint(EventArgs.Empty)
        End Sub

        Public Sub Print() Implements IReport.Print
            ' No renderer or printer driver is present: nothing is printed.
        End Sub

        Public Sub ExportToPdf(path As String)
            ' No renderer is present: the file is left empty, for the callers that attach or read it back.
            File.Create(path).Dispose()
        End Sub

        Public Sub ExportToXlsx(path As String)
            ' No renderer is present: nothing is written.
        End Sub

        Public Sub ExportToCsv(path As String)
            ' No renderer is present: nothing is written.
        End Sub

        Protected Overridable Sub OnDesignerLoaded(e As UserDesigner.DesignerLoadedEventArgs)
        End Sub

        Friend Sub RaiseDesignerLoaded(e As UserDesigner.DesignerLoadedEventArgs)
            OnDesignerLoaded(e)
        End Sub

        ''' <summary>Lets a subclass add its own values to the saved layout.</summary>
        Protected Overridable Sub SerializeProperties(serializer As Serialization.XRSerializer)
        End Sub

        Protected Overridable Sub DeserializeProperties(serializer As Serialization.XRSerializer)
        End Sub

        Public Sub SaveLayout(fileName As String)
            Using oFichero = File.Create(fileName)
                SaveLayout(oFichero)
            End Using
        End Sub

        Public Sub SaveLayout(stream As Stream)
            Dim xReport = LayoutXml.Guardar(Me)
            SerializeProperties(New Serialization.XRSerializer(xReport))
            Call New XDocument(New XElement("XtraReportsLayout", xReport)).Save(stream)
        End Sub

        Public Sub LoadLayout(fileName As String)
            Using oFichero = File.OpenRead(fileName)
                LoadLayout(oFichero)
            End Using
        End Sub

        ''' <summary>Replaces the bands, controls and saved properties of this report with those of the layout.</summary>
        Public Sub LoadLayout(stream As Stream)
            Dim xReport = XDocument.Load(stream).Root.Element("Control")
            lCargandoLayout = True
            Try
                Bands.Clear()
                LayoutXml.Cargar(Me, xReport)
                DeserializeProperties(New Serialization.XRSerializer(xReport))
            Finally
                lCargandoLayout = False
            End Try
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then PrintingSystem.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Writes a control tree to XML and back: type, saved properties, bindings and children.</summary>
    Friend Module LayoutXml
        Private Function Guardables(t As Type) As IEnumerable(Of Reflection.PropertyInfo)
            Return t.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).
                Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters.Length = 0 AndAlso
                          Attribute.IsDefined(p, GetType(XtraSerializablePropertyAttribute), True))
        End Function

        Friend Function Guardar(oControl As XRControl) As XElement
            Dim t = oControl.GetType
            Dim x As New XElement("Control", New XAttribute("Type", t.FullName & ", " & t.Assembly.GetName.Name))
            For Each p In Guardables(t)
                Dim v = p.GetValue(oControl)
                If v Is Nothing Then Continue For
                Dim oDefecto = DirectCast(Attribute.GetCustomAttribute(p, GetType(DefaultValueAttribute), True), DefaultValueAttribute)
                If oDefecto IsNot Nothing AndAlso Object.Equals(Normalizar(oDefecto.Value, p.PropertyType), v) Then Continue For
                x.Add(New XElement("Property", New XAttribute("Name", p.Name), ATexto(v, p.PropertyType)))
            Next
            For Each b In oControl.DataBindings
                x.Add(New XElement("Binding", New XAttribute("Property", b.PropertyName), New XAttribute("DataMember", b.DataMember), New XAttribute("FormatString", b.FormatString)))
            Next
            For Each oHijo As XRControl In oControl.Hijos()
                x.Add(Guardar(oHijo))
            Next
            Return x
        End Function

        Friend Sub Cargar(oControl As XRControl, x As XElement)
            Dim aPropiedades = Guardables(oControl.GetType).ToList
            For Each xp In x.Elements("Property")
                Dim p = aPropiedades.FirstOrDefault(Function(q) q.Name = xp.@Name)
                If p IsNot Nothing Then p.SetValue(oControl, DeTexto(xp.Value, p.PropertyType))
            Next
            For Each xb In x.Elements("Binding")
                oControl.DataBindings.Add(New XRBinding(xb.@Property, Nothing, xb.@DataMember, xb.@FormatString))
            Next
            For Each xc In x.Elements("Control")
                Dim oHijo = DirectCast(Activator.CreateInstance(Tipo(xc.@Type)), XRControl)
                oControl.Hijos().Add(oHijo)
                Cargar(oHijo, xc)
            Next
        End Sub

        ''' <summary>A DefaultValue given as a number for an enum property, as that enum's value.</summary>
        Private Function Normalizar(oDefecto As Object, t As Type) As Object
            Return If(t.IsEnum AndAlso oDefecto IsNot Nothing AndAlso Not t.IsInstanceOfType(oDefecto), [Enum].ToObject(t, oDefecto), oDefecto)
        End Function

        Private Function Tipo(cNombre As String) As Type
            Dim t = Type.GetType(cNombre)
            If t IsNot Nothing Then Return t
            Dim cCompleto = cNombre.Split(","c)(0)
            For Each oEnsamblado In AppDomain.CurrentDomain.GetAssemblies
                t = oEnsamblado.GetType(cCompleto)
                If t IsNot Nothing Then Return t
            Next
            Throw New TypeLoadException("Tipo de control desconocido en el diseño: " & cNombre)
        End Function

        Private Function ATexto(v As Object, t As Type) As String
            Return TypeDescriptor.GetConverter(t).ConvertToInvariantString(v)
        End Function

        Private Function DeTexto(s As String, t As Type) As Object
            Return TypeDescriptor.GetConverter(t).ConvertFromInvariantString(s)
        End Function
    End Module

    Public Class PrintPreviewRibbonForm
        Public Property SaveState As Boolean = True
        Public Property WindowState As System.Windows.Forms.FormWindowState
    End Class

    ''' <summary>Prints or previews a report. No renderer or preview is present: these do nothing.</summary>
    Public Class ReportPrintTool
        Implements IDisposable

        Public Sub New(report As IReport)
            Me.Report = report
        End Sub

        Public ReadOnly Property Report As IReport
        Public ReadOnly Property PreviewRibbonForm As New PrintPreviewRibbonForm

        Public Sub ShowRibbonPreviewDialog(lookAndFeel As DevExpress.LookAndFeel.UserLookAndFeel)
            ' No preview window is present.
        End Sub

        Public Sub Print(Optional printerName As String = "")
            Report.Print()
        End Sub

        Public Function PrintDialog() As Boolean?
            ' No print dialog or printer is present: as if cancelled.
            Return False
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Opens a report in the designer's ribbon form.</summary>
    Public Class ReportDesignTool
        Implements IDisposable

        Private ReadOnly oReport As XtraReport

        Public Sub New(report As XtraReport)
            oReport = report
        End Sub

        Public ReadOnly Property DesignRibbonForm As New DevExpress.XtraReports.UserDesigner.XRDesignRibbonForm

        ''' <summary>Opens the report in the form's design panel (its DesignPanelLoaded handlers run); no designer window is present to show.</summary>
        Public Sub ShowRibbonDesignerDialog()
            DesignRibbonForm.DesignMdiController.OpenReport(oReport)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            DesignRibbonForm.Dispose()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraReports.Serialization
    ''' <summary>Values a report adds to its saved layout (see XtraReport.SerializeProperties).</summary>
    Public Class XRSerializer
        Private ReadOnly xDestino As XElement

        Friend Sub New(x As XElement)
            xDestino = x
        End Sub

        Public Sub SerializeBoolean(name As String, value As Boolean)
            xDestino.Add(New XElement("Value", New XAttribute("Name", name), value))
        End Sub

        Public Function DeserializeBoolean(name As String, defaultValue As Boolean) As Boolean
            Dim x = xDestino.Elements("Value").FirstOrDefault(Function(e) e.@Name = name)
            Return If(x Is Nothing, defaultValue, CBool(x))
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraReports.Localization
    ''' <summary>Ids of the report strings; the Cat* ones name the property grid's categories.</summary>
    Public Enum ReportStringId
        CatLayout = 156
        CatAppearance = 157
        CatData = 158
        CatBehavior = 160
    End Enum
End Namespace
