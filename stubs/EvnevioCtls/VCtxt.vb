' Stand-in for EvnevioCtls' VCtxt and VCtxtCore: the maker's text box, with a value (Valor) behind its text and a mask.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    ''' <summary>The text box core of the maker's edit controls; ParentVCtxt is the edit control it belongs to.</summary>
    Public Class VCtxtCore
        Inherits TextBox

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
    End Class

    Public Class VCtxt
        Inherits VCtxtCore

        Public Enum eEditMode
            ''' <summary>Edited inside a grid cell, the grid handles the keys.</summary>
            Usar_Grid
        End Enum

        ''' <summary>The value; its text is shown formatted by the mask, and typing sets it to what the text reads as under the mask.</summary>
        Public Shared ReadOnly ValorProperty As DependencyProperty = DependencyProperty.Register("Valor", GetType(Object), GetType(VCtxt),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnValorChanged))
        ''' <summary>The mask: "C[n]" text, "N[(enteros[,decimales])]" number, "D"/"DZ" date... (see MaskInfo).</summary>
        Public Shared ReadOnly MascaraProperty As DependencyProperty = DependencyProperty.Register("Mascara", GetType(String), GetType(VCtxt),
            New FrameworkPropertyMetadata("", AddressOf OnMascaraChanged))
        Public Shared ReadOnly EditModeProperty As DependencyProperty = DependencyProperty.Register("EditMode", GetType(eEditMode), GetType(VCtxt),
            New FrameworkPropertyMetadata(eEditMode.Usar_Grid))

        Private lEscribiendoTexto As Boolean
        Private lEscribiendoValor As Boolean

        Public Property Valor As Object
            Get
                Return GetValue(ValorProperty)
            End Get
            Set(value As Object)
                SetValue(ValorProperty, value)
            End Set
        End Property

        Public Property Mascara As String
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

        ''' <summary>The mask's reading of Mascara.</summary>
        Public ReadOnly Property MaskInfo As MaskInfo
            Get
                Return New MaskInfo(Mascara)
            End Get
        End Property

        ''' <summary>The value as a time of day (an empty value gives 00:00:00).</summary>
        Public ReadOnly Property GetHora As Hora
            Get
                Return New Hora(Valor)
            End Get
        End Property

        Private Shared Sub OnValorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, VCtxt).MostrarValor()
        End Sub

        Private Shared Sub OnMascaraChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, VCtxt).MostrarValor()
        End Sub

        ''' <summary>Writes the value into the text, formatted by the mask (not while the text itself is setting the value).</summary>
        Private Sub MostrarValor()
            If lEscribiendoValor Then Return
            lEscribiendoTexto = True
            Try
                Text = MaskInfo.Format(Valor)
            Finally
                lEscribiendoTexto = False
            End Try
        End Sub

        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            If lEscribiendoTexto Then Return
            lEscribiendoValor = True
            Try
                Valor = MaskInfo.Parse(Text)
            Finally
                lEscribiendoValor = False
            End Try
        End Sub
    End Class
End Namespace
