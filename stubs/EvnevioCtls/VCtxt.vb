' Stand-in for EvnevioCtls' VCtxtCore and VCtxt: the maker's text box, with a value (Valor) behind its text, read through a mask.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Namespace EvnevioCtls
    ''' <summary>
    ''' The text box core of the maker's edit controls (VCtxt, VCget, VCflt, VCpassword): the value behind the text,
    ''' its mask, the original text a validation compares with, and the control interfaces.
    ''' </summary>
    Public Class VCtxtCore
        Inherits TextBox
        Implements IVCtxt

        ''' <summary>How the field is edited.</summary>
        Public Enum eEditMode
            ''' <summary>A plain field.</summary>
            Normal = 0
            ''' <summary>Edited inside a grid cell, the grid handles the keys.</summary>
            Usar_Grid
            ''' <summary>The text completes itself from the list.</summary>
            ListAutoComplete
            ''' <summary>A list of texts to choose from.</summary>
            ListaSimple
            ''' <summary>A list of codes and texts to choose from.</summary>
            Lista
            ''' <summary>Read only.</summary>
            Bloqueado
            ''' <summary>A text with a drop-down of suggestions.</summary>
            txtConDropDown
            ''' <summary>A list searched as the user types.</summary>
            ListaAutoSearch
            ''' <summary>A list that admits only its own values.</summary>
            ListaSoloSi
            ''' <summary>A combo over a list.</summary>
            ComboList
        End Enum

        ''' <summary>The new text of a field whose text has changed.</summary>
        Public Class TextoChangedEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oEvento As RoutedEvent, oSource As Object, cNewText As String)
                MyBase.New(oEvento, oSource)
                NewText = cNewText
            End Sub

            Public ReadOnly Property NewText As String
        End Class

        Public Delegate Sub TextoChangedEventHandler(sender As Object, e As TextoChangedEventArgs)

        ''' <summary>The parts of the control's template (the stand-in has none drawn: loose elements that stand for them).</summary>
        Public Class PartsTxt
            Private ReadOnly oOwner As VCtxtCore

            Friend Sub New(oCtl As VCtxtCore)
                oOwner = oCtl
            End Sub

            ''' <summary>The frame of the text.</summary>
            Public ReadOnly Property Border As New Border
            ''' <summary>The drop-down button of a list field.</summary>
            Public ReadOnly Property Combo As New Button
            ''' <summary>The text part: the control itself.</summary>
            Public ReadOnly Property Text As VCtxtCore
                Get
                    Return oOwner
                End Get
            End Property
        End Class

        ''' <summary>The value; its text is shown formatted by the mask, and typing sets it to what the text reads as under the mask.</summary>
        Public Shared ReadOnly ValorProperty As DependencyProperty = DependencyProperty.Register("Valor", GetType(Object), GetType(VCtxtCore),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnValorChanged))
        ''' <summary>The mask: "C[n]" text, "N[(enteros[,decimales])]" number, "D"/"DZ" date... (see MaskInfo).</summary>
        Public Shared ReadOnly MascaraProperty As DependencyProperty = DependencyProperty.Register("Mascara", GetType(String), GetType(VCtxtCore),
            New FrameworkPropertyMetadata("", AddressOf OnMascaraChanged))
        Public Shared ReadOnly EditModeProperty As DependencyProperty = DependencyProperty.Register("EditMode", GetType(eEditMode), GetType(VCtxtCore),
            New FrameworkPropertyMetadata(eEditMode.Normal, AddressOf OnEditModeChanged))
        ''' <summary>Bubbles when the text changes (not while the program shows a new value).</summary>
        Public Shared ReadOnly TextoChangedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("TextoChanged", RoutingStrategy.Bubble, GetType(TextoChangedEventHandler), GetType(VCtxtCore))

        Private lEscribiendoTexto As Boolean
        Private lEscribiendoValor As Boolean
        Private cTextoAnterior As String = ""
        Private _Tags As VCtags
        Private _PARTS As PartsTxt
        Private _VC_base As VC_base

        Public Custom Event TextoChanged As TextoChangedEventHandler
            AddHandler(value As TextoChangedEventHandler)
                MyBase.AddHandler(TextoChangedEvent, value)
            End AddHandler
            RemoveHandler(value As TextoChangedEventHandler)
                MyBase.RemoveHandler(TextoChangedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As TextoChangedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Property Valor As Object Implements IEvnevioValorCtls.Valor, IEvnevioCtls.Valor
            Get
                Return GetValue(ValorProperty)
            End Get
            Set(value As Object)
                SetValue(ValorProperty, value)
            End Set
        End Property

        Public Property Mascara As String Implements IEvnevioValorCtls.Mascara
            Get
                Return CStr(GetValue(MascaraProperty))
            End Get
            Set(value As String)
                SetValue(MascaraProperty, value)
            End Set
        End Property

        Public Property EditMode As eEditMode
            Get
                Return CType(GetValue(EditModeProperty), eEditMode)
            End Get
            Set(value As eEditMode)
                SetValue(EditModeProperty, value)
            End Set
        End Property

        ''' <summary>The characters the field admits ("" any); a number mask reads them too ("0123456789,-" for lists of codes).</summary>
        Public Property CaracteresValidos As String = ""

        ''' <summary>The mask's reading of Mascara.</summary>
        Public ReadOnly Property MaskInfo As MaskInfo Implements IEvnevioValorCtls.MaskInfo
            Get
                Return New MaskInfo(Mascara, CaracteresValidos)
            End Get
        End Property

        ''' <summary>The kind of value, from the mask.</summary>
        Public Overridable ReadOnly Property TipoDatoControl As eTipoDatoControl Implements IEvnevioValorCtls.TipoDatoControl
            Get
                Dim oMask = MaskInfo
                If oMask.IsTime Then Return eTipoDatoControl.Hora
                If oMask.IsDate OrElse oMask.IsDateTime Then Return eTipoDatoControl.Fecha
                If oMask.IsNumeric Then Return eTipoDatoControl.Numero
                Return eTipoDatoControl.Texto
            End Get
        End Property

        ''' <summary>The text of the field.</summary>
        Public Overridable ReadOnly Property GetStr As String Implements IVCtxt.GetStr
            Get
                Return If(Text, "")
            End Get
        End Property

        ''' <summary>The value as a number (0 when empty or not a number).</summary>
        Public ReadOnly Property GetDec As Decimal Implements IVCtxt.GetDec
            Get
                Return EvnevioCtls.MaskInfo.ToDecimal(ValorObject)
            End Get
        End Property

        Public ReadOnly Property GetInt As Integer
            Get
                Return CInt(Math.Truncate(GetDec))
            End Get
        End Property

        ''' <summary>The value as a date: the empty date 1/1/1753 where it is empty or not a date.</summary>
        Public ReadOnly Property GetDate As Date Implements IEvnevioValorCtls.GetDate
            Get
                Dim xValor = ValorObject
                If TypeOf xValor Is Date Then Return CDate(xValor)
                Dim dFecha As Date
                If TypeOf xValor Is String AndAlso Date.TryParse(CStr(xValor), Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dFecha) Then Return dFecha
                Return EvnevioCtls.MaskInfo.FechaVacia
            End Get
        End Property

        ''' <summary>The value as a time of day (an empty value gives 00:00:00).</summary>
        Public ReadOnly Property GetHora As Hora
            Get
                Return New Hora(If(TypeOf Valor Is Hora OrElse TypeOf Valor Is TimeSpan OrElse TypeOf Valor Is Date, Valor, GetStr))
            End Get
        End Property

        ''' <summary>The value as the mask's type: the text read under the mask (Decimal, Date, Hora or the text).</summary>
        Public ReadOnly Property ValorObject As Object
            Get
                If MaskInfo.IsTime Then Return If(GetStr.Trim = "", CObj(Nothing), New Hora(GetStr))
                Return MaskInfo.Parse(GetStr)
            End Get
        End Property

        ''' <summary>True when the field holds no text.</summary>
        Public Overridable ReadOnly Property IsEmpty As Boolean Implements IEvnevioValorCtls.IsEmpty
            Get
                Return GetStr.Trim = ""
            End Get
        End Property

        Public ReadOnly Property IsNotEmpty As Boolean
            Get
                Return Not IsEmpty
            End Get
        End Property

        ''' <summary>True when the user has switched the field off (a filter not in use).</summary>
        Public Overridable ReadOnly Property IsIgnored As Boolean Implements IEvnevioValorCtls.IsIgnored
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Empties the field: no text, and the value an empty text reads as under the mask (0, the empty date...), as
        ''' when the user clears it; the empty text is the original one too, unless AutoResetOriginalText is off.
        ''' </summary>
        Public Overridable Sub BorrarValor() Implements IEvnevioValorCtls.BorrarValor
            Text = ""
            If AutoResetOriginalText Then ResetOriginalText()
        End Sub

        Public Property PreviousValue As Object Implements IEvnevioValorCtls.PreviousValue

        Public ReadOnly Property Tags As VCtags Implements IEvnevioValorCtls.Tags
            Get
                If _Tags Is Nothing Then _Tags = New VCtags
                Return _Tags
            End Get
        End Property

        ''' <summary>False shows the field read only (a record being viewed, not edited).</summary>
        Public Property IsEditMode As Boolean
            Get
                Return Not IsReadOnly
            End Get
            Set(value As Boolean)
                IsReadOnly = Not value
            End Set
        End Property

        ''' <summary>The text the field held when it was last accepted; a validation compares the text with it.</summary>
        Public ReadOnly Property OriginalText As String = ""

        ''' <summary>True (the default) takes the text as the original when the program sets a value and once a validation accepts it; False leaves that to ResetOriginalText until the validation is over.</summary>
        Public Property AutoResetOriginalText As Boolean = True Implements IVCtxt.AutoResetOriginalText

        ''' <summary>Takes the text as the original one, and turns AutoResetOriginalText back on.</summary>
        Public Sub ResetOriginalText() Implements IVCtxt.ResetOriginalText
            _OriginalText = GetStr
            AutoResetOriginalText = True
        End Sub

        ''' <summary>True when the text differs from the original one.</summary>
        Public ReadOnly Property ValorHaCambiado As Boolean
            Get
                Return GetStr <> OriginalText
            End Get
        End Property

        ''' <summary>True while the program (not the user leaving the field) has the field validated.</summary>
        Public Property IsBeingValidatedIndirectly As Boolean

        ''' <summary>The data-source field the XAML names for the control.</summary>
        Public Property DataField As String = ""
        ''' <summary>The most characters the field admits (0: as many as the mask allows).</summary>
        Public Property MaxForcedLength As Integer
            Get
                Return MaxLength
            End Get
            Set(value As Integer)
                MaxLength = value
            End Set
        End Property

        Public ReadOnly Property PARTS As PartsTxt
            Get
                If _PARTS Is Nothing Then _PARTS = New PartsTxt(Me)
                Return _PARTS
            End Get
        End Property

        Public ReadOnly Property VC_base As VC_base Implements IEvnevioCtls.VC_base
            Get
                If _VC_base Is Nothing Then _VC_base = New VC_base(Me)
                Return _VC_base
            End Get
        End Property

        ''' <summary>The key of the grid column the field edits ("" outside a grid).</summary>
        Public Property ColumnKey As String = "" Implements IEvnevioCtls.ColumnKey

        ''' <summary>The maker window the field is in, or Nothing.</summary>
        Public ReadOnly Property ParentWindow As VWindowBase Implements IEvnevioCtls.ParentWindow
            Get
                Return TryCast(Window.GetWindow(Me), VWindowBase)
            End Get
        End Property

        Public Overridable ReadOnly Property CtlType As eCtlType Implements IEvnevioCtls.CtlType
            Get
                Return eCtlType.Text
            End Get
        End Property

        Public ReadOnly Property AsControl As Control Implements IEvnevioCtls.AsControl
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property AsVCtxtCore As VCtxtCore
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property AsVCget As VCget Implements IVCtxt.AsVCget
            Get
                Return TryCast(Me, VCget)
            End Get
        End Property

        ''' <summary>The field as a whole: the stand-in draws no inner parts, so the control itself.</summary>
        Public ReadOnly Property IVCtxtRoot As IVCtxt Implements IVCtxt.IVCtxtRoot
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The VCtxt this text box is, or the nearest one that holds it.</summary>
        Public ReadOnly Property ParentVCtxt As VCtxt
            Get
                Dim o As DependencyObject = Me
                Do While o IsNot Nothing
                    If TypeOf o Is VCtxt Then Return DirectCast(o, VCtxt)
                    o = If(LogicalTreeHelper.GetParent(o), If(TypeOf o Is FrameworkElement, DirectCast(o, FrameworkElement).TemplatedParent, Nothing))
                Loop
                Return Nothing
            End Get
        End Property

        Private ReadOnly Property IEvnevioBaseCtl_Name As String Implements IEvnevioBaseCtl.Name
            Get
                Return Name
            End Get
        End Property

        Private ReadOnly Property IEvnevioCtls_Visibility As Visibility Implements IEvnevioCtls.Visibility
            Get
                Return Visibility
            End Get
        End Property

        Private Shared Sub OnValorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, VCtxtCore).MostrarValor()
        End Sub

        Private Shared Sub OnMascaraChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, VCtxtCore).MostrarValor()
        End Sub

        Private Shared Sub OnEditModeChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, VCtxtCore).IsReadOnly = CType(e.NewValue, eEditMode) = eEditMode.Bloqueado
        End Sub

        ''' <summary>
        ''' Writes the value into the text, formatted by the mask (not while the text itself is setting the value);
        ''' a value the program sets is the field's original text too, unless AutoResetOriginalText is off.
        ''' </summary>
        Protected Sub MostrarValor()
            If lEscribiendoValor Then Return
            lEscribiendoTexto = True
            Try
                Text = TextoDeValor(Valor)
            Finally
                lEscribiendoTexto = False
            End Try
            If AutoResetOriginalText Then ResetOriginalText()
        End Sub

        ''' <summary>The text a value is shown as (the mask's format).</summary>
        Protected Overridable Function TextoDeValor(xValor As Object) As String
            Return MaskInfo.Format(xValor)
        End Function

        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            Dim cAnterior = cTextoAnterior
            cTextoAnterior = If(Text, "")
            If Not lEscribiendoTexto Then
                lEscribiendoValor = True
                Try
                    Valor = ValorDeTexto(Text)
                Finally
                    lEscribiendoValor = False
                End Try
            End If
            If cAnterior <> cTextoAnterior Then MyBase.RaiseEvent(New TextoChangedEventArgs(TextoChangedEvent, Me, cTextoAnterior))
        End Sub

        ''' <summary>The value a typed text stands for (the mask's reading).</summary>
        Protected Overridable Function ValorDeTexto(cTexto As String) As Object
            Return MaskInfo.Parse(cTexto)
        End Function

        ''' <summary>Leaving the field validates it; a handler that cancels keeps the focus in it.</summary>
        Protected Overrides Sub OnPreviewLostKeyboardFocus(e As KeyboardFocusChangedEventArgs)
            MyBase.OnPreviewLostKeyboardFocus(e)
            If e.Handled OrElse (TypeOf e.NewFocus Is Media.Visual AndAlso IsAncestorOf(DirectCast(e.NewFocus, Media.Visual))) Then Return
            If Not Validacion.Validar(Me, TryCast(e.NewFocus, Control), False) Then e.Handled = True
        End Sub
    End Class

    ''' <summary>The maker's text field.</summary>
    Public Class VCtxt
        Inherits VCtxtCore
    End Class
End Namespace
