' Stand-in for DevExpress 19.1's report controls (DevExpress.XtraReports.UI): XRControl and its family, bindings, summaries and their events.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports.UI
    ''' <summary>
    ''' Only Sum is defined here, while the library's enum also has Avg, Count, Min, Max, Custom and
    ''' more.
    ''' </summary>
    Public Enum SummaryFunc
        Sum
    End Enum

    ''' <summary>
    ''' Only None is defined here, while the library's enum also has Group, Page and Report.
    ''' </summary>
    Public Enum SummaryRunning
        None
    End Enum

    Public Enum ValueSuppressType
        Leave
        Suppress
        SuppressAndShrink
    End Enum

    ''' <summary>Children of a control (controls, bands, rows or cells): adding one makes the owner its parent.</summary>
    Public Class XRCollectionBase(Of T As XRControl)
        Inherits Collection(Of T)

        Private ReadOnly oOwner As XRControl

        Friend Sub New(owner As XRControl)
            oOwner = owner
        End Sub

        Public Sub AddRange(items As T())
            For Each oItem In items
                Add(oItem)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Parent = oOwner
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            Me(index).Parent = Nothing
            item.Parent = oOwner
            MyBase.SetItem(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Parent = Nothing
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each oItem In Me
                oItem.Parent = Nothing
            Next
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class XRControlCollection
        Inherits XRCollectionBase(Of XRControl)

        Friend Sub New(owner As XRControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Interface IXRBinding
        ReadOnly Property PropertyName As String
        ReadOnly Property DataSource As Object
        ReadOnly Property DataMember As String
    End Interface

    ''' <summary>Binds a property of a control to a field path (DataMember) of a data source.</summary>
    Public Class XRBinding
        Implements IXRBinding

        Public Sub New(propertyName As String, dataSource As Object, dataMember As String)
            Me.New(propertyName, dataSource, dataMember, "")
        End Sub

        Public Sub New(propertyName As String, dataSource As Object, dataMember As String, formatString As String)
            Me.PropertyName = propertyName
            Me.DataSource = dataSource
            Me.DataMember = If(dataMember, "")
            Me.FormatString = If(formatString, "")
        End Sub

        Public ReadOnly Property PropertyName As String Implements IXRBinding.PropertyName
        Public ReadOnly Property DataSource As Object Implements IXRBinding.DataSource
        Public ReadOnly Property DataMember As String Implements IXRBinding.DataMember
        Public Property FormatString As String
    End Class

    ''' <summary>The bindings of a control, one per property: adding a binding replaces the one of the same property.</summary>
    Public Class XRBindingCollection
        Inherits Collection(Of XRBinding)

        Default Public Overloads ReadOnly Property Item(propertyName As String) As XRBinding
            Get
                Return Me.FirstOrDefault(Function(b) b.PropertyName = propertyName)
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As XRBinding)
            Dim oAnterior = Me(item.PropertyName)
            If oAnterior IsNot Nothing Then
                Dim nPos = IndexOf(oAnterior)
                SetItem(nPos, item)
                Return
            End If
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class XRSummary
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The formatString argument is dropped here, while the library's constructor keeps it as
        ''' the summary's FormatString.
        ''' </summary>
        Public Sub New(running As SummaryRunning, func As SummaryFunc, formatString As String)
            Me.Running = running
            Me.Func = func
        End Sub

        Public Property Running As SummaryRunning
        Public Property Func As SummaryFunc
    End Class

    Public Class BindingEventArgs
        Inherits EventArgs

        Public Sub New(binding As XRBinding, value As Object)
            Me.Binding = binding
            Me.Value = value
        End Sub
        Public ReadOnly Property Binding As XRBinding
        Public Property Value As Object
    End Class
    Public Delegate Sub BindingEventHandler(sender As Object, e As BindingEventArgs)

    Public Class TextFormatEventArgs
        Inherits EventArgs

        Public Sub New(value As Object)
            Me.Value = value
        End Sub
        Public ReadOnly Property Value As Object
        Public Property Text As String
    End Class

    Public Class SummaryGetResultEventArgs
        Inherits EventArgs

        Public Sub New(calculatedValues As IList)
            Me.CalculatedValues = calculatedValues
        End Sub
        Public ReadOnly Property CalculatedValues As IList
        Public Property Result As Object
        Public Property Handled As Boolean
    End Class

    Public Class ChangeEventArgs
        Inherits EventArgs

        Public Sub New(oldValue As Object, newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub
        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class

    Public Class DataSourceRowEventArgs
        Inherits EventArgs

        Public Sub New(currentRow As Integer)
            Me.CurrentRow = currentRow
        End Sub
        Public ReadOnly Property CurrentRow As Integer
    End Class

    Public Class PreviewMouseEventArgs
        Inherits EventArgs

        Public Sub New(brick As VisualBrick)
            Me.Brick = brick
        End Sub
        Public ReadOnly Property Brick As VisualBrick
    End Class
    Public Delegate Sub PreviewMouseEventHandler(sender As Object, e As PreviewMouseEventArgs)

    ''' <summary>A named condition (over the fields of DataMember) under which controls change their formatting.</summary>
    Public Class FormattingRule
        Inherits Component

        Public Property Name As String = ""
        Public Property DataMember As String = ""
    End Class

    ''' <summary>
    ''' Base of every report element. It holds its layout (position, size, appearance), its bindings and its
    ''' children; the properties marked XtraSerializableProperty go into the saved layout. Nothing is drawn:
    ''' the brick and print members exist for the subclasses to override.
    ''' </summary>
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class XRControl
        Inherits Component
        Implements ISupportInitialize

        Private _SizeF As SizeF

        Public Sub New()
            _SizeF = New SizeF(DefaultWidth, DefaultHeight)
            Controls = New XRControlCollection(Me)
        End Sub

        Protected Overridable ReadOnly Property DefaultWidth As Integer
            Get
                Return 100
            End Get
        End Property

        Protected Overridable ReadOnly Property DefaultHeight As Integer
            Get
                Return 23
            End Get
        End Property

        <XtraSerializableProperty, DefaultValue("")>
        Public Property Name As String = ""

        <XtraSerializableProperty, DefaultValue("")>
        Public Overridable Property Text As String = ""

        <Bindable(True)>
        Public Property Tag As Object

        <XtraSerializableProperty, DefaultValue(GetType(Color), "Black")>
        Public Overridable Property ForeColor As Color = Color.Black

        <XtraSerializableProperty, DefaultValue(GetType(Color), "Transparent")>
        Public Overridable Property BackColor As Color = Color.Transparent

        <XtraSerializableProperty>
        Public Property Font As Font

        <XtraSerializableProperty, DefaultValue(BorderSide.None)>
        Public Property Borders As BorderSide = BorderSide.None

        <XtraSerializableProperty, DefaultValue(1.0F)>
        Public Property BorderWidth As Single = 1

        <XtraSerializableProperty, DefaultValue(BorderDashStyle.Solid)>
        Public Property BorderDashStyle As BorderDashStyle = BorderDashStyle.Solid

        <XtraSerializableProperty, DefaultValue(GetType(PaddingInfo), "0;0;0;0;0")>
        Public Property Padding As PaddingInfo

        <XtraSerializableProperty, DefaultValue(True)>
        Public Property CanGrow As Boolean = True

        <XtraSerializableProperty, DefaultValue(False)>
        Public Property CanShrink As Boolean

        <XtraSerializableProperty, DefaultValue(True)>
        Public Property Visible As Boolean = True

        <XtraSerializableProperty, DefaultValue("")>
        Public Property XlsxFormatString As String = ""

        <XtraSerializableProperty>
        Public Property SizeF As SizeF
            Get
                Return _SizeF
            End Get
            Set(value As SizeF)
                If value = _SizeF Then Return
                Dim oAnterior = _SizeF
                _SizeF = value
                OnSizeChanged(New ChangeEventArgs(oAnterior, value))
            End Set
        End Property

        Public Property WidthF As Single
            Get
                Return _SizeF.Width
            End Get
            Set(value As Single)
                SizeF = New SizeF(value, _SizeF.Height)
            End Set
        End Property

        Public Property HeightF As Single
            Get
                Return _SizeF.Height
            End Get
            Set(value As Single)
                SizeF = New SizeF(_SizeF.Width, value)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return CInt(WidthF)
            End Get
            Set(value As Integer)
                WidthF = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return CInt(HeightF)
            End Get
            Set(value As Integer)
                HeightF = value
            End Set
        End Property

        Public Sub ResetBackColor()
            BackColor = Color.Transparent
        End Sub

        Public ReadOnly Property DataBindings As New XRBindingCollection
        Public ReadOnly Property Controls As XRControlCollection

        Private _Parent As XRControl
        <Browsable(False)>
        Public Property Parent As XRControl
            Get
                Return _Parent
            End Get
            Friend Set(value As XRControl)
                _Parent = value
            End Set
        End Property

        ''' <summary>The band this control lies in.</summary>
        Public ReadOnly Property Band As Band
            Get
                Return Ancestro(Of Band)()
            End Get
        End Property

        ''' <summary>The report (or subreport) this control belongs to.</summary>
        Public ReadOnly Property Report As XtraReportBase
            Get
                Return Ancestro(Of XtraReportBase)()
            End Get
        End Property

        ''' <summary>The nearest container of type T above this control (Nothing if none).</summary>
        Private Function Ancestro(Of T As XRControl)() As T
            Dim oPadre = Parent
            Do While oPadre IsNot Nothing AndAlso Not TypeOf oPadre Is T
                oPadre = oPadre.Parent
            Loop
            Return DirectCast(oPadre, T)
        End Function

        ''' <summary>The outermost report this control belongs to (itself for a report with no parent).</summary>
        Public ReadOnly Property RootReport As XtraReport
            Get
                Dim oRaiz As XtraReport = TryCast(Me, XtraReport)
                Dim oPadre = Parent
                Do While oPadre IsNot Nothing
                    If TypeOf oPadre Is XtraReport Then oRaiz = DirectCast(oPadre, XtraReport)
                    oPadre = oPadre.Parent
                Loop
                Return oRaiz
            End Get
        End Property

        ''' <summary>True while the report is reading a saved layout into its controls.</summary>
        Protected ReadOnly Property ReportIsLoading As Boolean
            Get
                Dim oRaiz = RootReport
                Return oRaiz IsNot Nothing AndAlso oRaiz.lCargandoLayout
            End Get
        End Property

        ''' <summary>The children saved with the layout, where a loaded child goes.</summary>
        Friend Overridable Function Hijos() As IList
            Return Controls
        End Function

        ' No designer or layout pass runs here, so initialisation needs no deferral.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Event BeforePrint As PrintEventHandler
        Public Event AfterPrint As EventHandler
        Public Event EvaluateBinding As BindingEventHandler
        Public Event PreviewClick As PreviewMouseEventHandler

        Protected Overridable Sub OnBeforePrint(e As PrintEventArgs)
            RaiseEvent BeforePrint(Me, e)
        End Sub

        Protected Overridable Sub OnAfterPrint(e As EventArgs)
            RaiseEvent AfterPrint(Me, e)
        End Sub

        Protected Overridable Sub OnEvaluateBinding(e As BindingEventArgs)
            RaiseEvent EvaluateBinding(Me, e)
        End Sub

        Protected Overridable Sub OnSizeChanged(e As ChangeEventArgs)
        End Sub

        ''' <summary>The caption the designer shows for a bound control: the bound path in brackets.</summary>
        Protected Overridable Function GetDisplayPropertyBindingString() As String
            Dim oBinding = DataBindings("Text")
            Return If(oBinding Is Nothing, Text, "[" & oBinding.DataMember & "]")
        End Function

        Protected Overridable Function CreateBrick(childrenBricks As VisualBrick()) As VisualBrick
            Return New VisualBrick
        End Function

        ''' <summary>Copies the control's text and appearance to the brick that shows it.</summary>
        Protected Overridable Sub PutStateToBrick(brick As VisualBrick, ps As PrintingSystemBase)
            brick.Text = Text
            brick.Sides = Borders
            brick.Padding = Padding
            If TypeOf brick Is TextBrick Then
                With DirectCast(brick, TextBrick)
                    .Font = Font
                    .ForeColor = ForeColor
                End With
            End If
        End Sub

        ''' <summary>Called when a brick is placed on a page; False leaves it out of the page.</summary>
        Protected Overridable Function RaisePrintOnPage(brick As VisualBrick, page As Page, pageIndex As Integer, pageCount As Integer) As Boolean
            Return brick.IsVisible
        End Function
    End Class

    Public Class XRLabel
        Inherits XRControl

        <XtraSerializableProperty, DefaultValue(True)>
        Public Overridable Property WordWrap As Boolean = True

        <XtraSerializableProperty, DefaultValue(ValueSuppressType.Leave)>
        Public Property ProcessNullValues As ValueSuppressType = ValueSuppressType.Leave

        Public Property Summary As New XRSummary

        Protected Overrides Function CreateBrick(childrenBricks As VisualBrick()) As VisualBrick
            Return New LabelBrick
        End Function

        ''' <summary>Lets the label format a summary's result before it goes into its brick.</summary>
        Protected Overridable Sub RaiseSummaryCalculated(brick As VisualBrick, text As String, format As String, value As Object)
            Dim e As New TextFormatEventArgs(value) With {.Text = text}
            OnSummaryCalculated(e)
            brick.Text = e.Text
        End Sub

        ''' <summary>
        ''' The body is empty here, so no SummaryCalculated handler runs, while the library's label
        ''' raises its SummaryCalculated event from this method.
        ''' </summary>
        Protected Overridable Sub OnSummaryCalculated(e As TextFormatEventArgs)
        End Sub

        ''' <summary>
        ''' The body is empty here, so no SummaryGetResult handler runs, while the library's label
        ''' raises its SummaryGetResult event from this method.
        ''' </summary>
        Protected Overridable Sub OnSummaryGetResult(e As SummaryGetResultEventArgs)
        End Sub
    End Class

    Public Class XRTableCell
        Inherits XRLabel
    End Class

    Public Class XRTableCellCollection
        Inherits XRCollectionBase(Of XRTableCell)

        Friend Sub New(owner As XRControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class XRTableRow
        Inherits XRControl

        Public Sub New()
            Cells = New XRTableCellCollection(Me)
        End Sub

        Public ReadOnly Property Cells As XRTableCellCollection

        Friend Overrides Function Hijos() As IList
            Return Cells
        End Function
    End Class

    Public Class XRTableRowCollection
        Inherits XRCollectionBase(Of XRTableRow)

        Friend Sub New(owner As XRControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class XRTable
        Inherits XRControl

        Public Sub New()
            Rows = New XRTableRowCollection(Me)
        End Sub

        Public ReadOnly Property Rows As XRTableRowCollection

        Friend Overrides Function Hijos() As IList
            Return Rows
        End Function
    End Class

    Public Class XRCheckBox
        Inherits XRControl

        <XtraSerializableProperty, DefaultValue(System.Windows.Forms.CheckState.Unchecked), Bindable(True)>
        Public Property CheckState As System.Windows.Forms.CheckState
    End Class

    Public Class XRBarCode
        Inherits XRControl

        Public Property Symbology As XtraPrinting.BarCode.BarCodeGeneratorBase = New XtraPrinting.BarCode.Code39Generator

        <XtraSerializableProperty, DefaultValue(2.0F)>
        Public Property [Module] As Single = 2

        <XtraSerializableProperty, DefaultValue(False)>
        Public Property AutoModule As Boolean

        <XtraSerializableProperty, DefaultValue(True)>
        Public Property ShowText As Boolean = True

        <XtraSerializableProperty, DefaultValue(XtraPrinting.BarCode.BarCodeOrientation.Normal)>
        Public Property BarCodeOrientation As XtraPrinting.BarCode.BarCodeOrientation

        Protected Overrides Function CreateBrick(childrenBricks As VisualBrick()) As VisualBrick
            Return New BarCodeBrick
        End Function

        Protected Overrides Sub PutStateToBrick(brick As VisualBrick, ps As PrintingSystemBase)
            MyBase.PutStateToBrick(brick, ps)
            If TypeOf brick Is BarCodeBrick Then
                With DirectCast(brick, BarCodeBrick)
                    .Generator = Symbology
                    .Module = [Module]
                End With
            End If
        End Sub
    End Class

    Public Class XRPictureBox
        Inherits XRControl

        Public Property Image As Image
        <Bindable(True)>
        Public Property ImageSource As XtraPrinting.Drawing.ImageSource
    End Class

    Public Class XRRichText
        Inherits XRControl

        <XtraSerializableProperty, DefaultValue(""), Bindable(True)>
        Public Property Rtf As String = ""
    End Class

    Public Class XRPageInfo
        Inherits XRControl

        <XtraSerializableProperty, DefaultValue(1)>
        Public Property StartPageNumber As Integer = 1
    End Class
End Namespace
