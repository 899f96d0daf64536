' Stand-in for EvnevioCtls' VCficha and VCfichaPanel: the record area of a record window (VWindowFicha) with its bar of record buttons, and the window-frame marks (VWNA_*).
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Namespace EvnevioCtls
    ''' <summary>A click on a button of a record bar: which button, with which mouse button and modifier keys.</summary>
    Public Class VCficha_ClickEventArgs
        Inherits EventArgs

        Public Sub New(nBoton As VCficha.eBotones, nMouseButton As MouseButton, nModifierKeys As ModifierKeys)
            Boton = nBoton
            MouseButton = nMouseButton
            ModifierKeys = nModifierKeys
        End Sub

        Public ReadOnly Property Boton As VCficha.eBotones
        Public ReadOnly Property MouseButton As MouseButton
        Public ReadOnly Property ModifierKeys As ModifierKeys
    End Class

    ''' <summary>The record area: a grid of the record's fields, with the record buttons (navigation, new, edit, delete, save...).</summary>
    Public Class VCficha
        Inherits Grid

        <Flags>
        Public Enum eBotones As Long
            Ninguno = 0
            Primero = 1
            RapidoAnteriores = 2
            Anterior = 4
            Refresh = 8
            Siguiente = &H10
            RapidoSiguientes = &H20
            Ultimo = &H40
            Nuevo = &H80
            Modificar = &H100
            Borrar = &H200
            Buscar = &H400
            Comentario = &H800
            Guardar = &H1000
            Cancelar = &H2000
            Crear = &H4000
            Salir = &H8000
            Clonar = &H10000
            DuplicarFicha = &H20000
            BorrarFicha = &H40000
            NWReport = &H80000
            ''' <summary>The comment button as the comment balloon's anchor.</summary>
            eComentario = Comentario
            ''' <summary>The buttons whose state follows the record's state.</summary>
            TODAS_HABILITACION = Primero Or RapidoAnteriores Or Anterior Or Refresh Or Siguiente Or RapidoSiguientes Or Ultimo Or
                                 Nuevo Or Modificar Or Borrar Or Buscar Or Comentario Or Guardar Or Cancelar
        End Enum

        Public Delegate Sub VCficha_ClickEventHandler(sender As Object, e As VCficha_ClickEventArgs)

        ''' <summary>Raised when one of the record buttons is clicked.</summary>
        Public Event Click As VCficha_ClickEventHandler

        ''' <summary>The record buttons that code reaches by name.</summary>
        Public Class FichaParts
            Private ReadOnly oFicha As VCficha

            Friend Sub New(oVCficha As VCficha)
                oFicha = oVCficha
            End Sub

            Public ReadOnly Property [New] As VCbtn
                Get
                    Return oFicha(eBotones.Nuevo)
                End Get
            End Property

            Public ReadOnly Property Edit As VCbtn
                Get
                    Return oFicha(eBotones.Modificar)
                End Get
            End Property

            Public ReadOnly Property Delete As VCbtn
                Get
                    Return oFicha(eBotones.Borrar)
                End Get
            End Property

            Public ReadOnly Property Comment As VCbtn
                Get
                    Return oFicha(eBotones.Comentario)
                End Get
            End Property
        End Class

        Private ReadOnly dicBotones As New Dictionary(Of eBotones, VCbtn)

        Public Sub New()
            PARTS = New FichaParts(Me)
        End Sub

        Public ReadOnly Property PARTS As FichaParts
        ''' <summary>The buttons the bar shows.</summary>
        Public Property Zonas As eBotones = eBotones.TODAS_HABILITACION Or eBotones.Crear Or eBotones.Salir
        ''' <summary>The bar shows the buttons that move between records.</summary>
        Public Property CanMove As Boolean = True
        ''' <summary>The bar shows the delete button.</summary>
        Public Property CanDelete As Boolean = True
        ''' <summary>The record has a comment (the comment button shows it).</summary>
        Public Property HayComentario As Boolean
        ''' <summary>The navigation buttons move through the rows of the last search instead of the whole table.</summary>
        Public Property NavegarPorUltimaBusqueda As Boolean
        ''' <summary>A search has left rows to move through.</summary>
        Public Property HayResultadosBusqueda As Boolean
        ''' <summary>The bar shows whether the record has a comment (HayComentario).</summary>
        Public Property MostrarComentario As Boolean = True

        ''' <summary>The record is being edited (new or changed): the panel that holds the area says so.</summary>
        Public ReadOnly Property IsEditMode As Boolean
            Get
                Dim o As DependencyObject = Me
                Do While o IsNot Nothing AndAlso TypeOf o IsNot VCfichaPanel
                    o = LogicalTreeHelper.GetParent(o)
                Loop
                Return o IsNot Nothing AndAlso DirectCast(o, VCfichaPanel).IsEditMode
            End Get
        End Property

        ''' <summary>The button of the bar (made on first use); clicking it raises Click.</summary>
        Default Public ReadOnly Property Item(nBoton As eBotones) As VCbtn
            Get
                Dim oBoton As VCbtn = Nothing
                If Not dicBotones.TryGetValue(nBoton, oBoton) Then
                    oBoton = New VCbtn With {.Name = "btn" & nBoton.ToString, .Content = nBoton.ToString}
                    AddHandler oBoton.MouseClick, Sub(s, e) RaiseEvent Click(Me, New VCficha_ClickEventArgs(nBoton, e.MouseButton, Keyboard.Modifiers))
                    dicBotones.Add(nBoton, oBoton)
                End If
                Return oBoton
            End Get
        End Property

        Public Function Button(nBoton As eBotones) As VCbtn
            Return Item(nBoton)
        End Function
    End Class

    ''' <summary>The panel that holds a record window's record area.</summary>
    Public Class VCfichaPanel
        Inherits VCwrapPanel

        ''' <summary>The record shown is being edited (new or changed), not just viewed.</summary>
        Public Property IsEditMode As Boolean
    End Class

    ''' <summary>A text on the frame of a window.</summary>
    Public Class VWNA_Texto
        Inherits TextBlock
    End Class

    ''' <summary>The frame's mark of a deleted record.</summary>
    Public Class VWNA_MarcaBorrado
        Inherits VWNA_Texto

        Public Sub New()
            Text = "BORRADO"
            Visibility = Visibility.Collapsed
        End Sub

        ''' <summary>The record shown is deleted: the mark shows.</summary>
        Public Property Borrado As Boolean
            Get
                Return Visibility = Visibility.Visible
            End Get
            Set(value As Boolean)
                Visibility = If(value, Visibility.Visible, Visibility.Collapsed)
            End Set
        End Property
    End Class

    ''' <summary>An icon on the frame of a window.</summary>
    Public Class VWNA_Icono
        Inherits Image

        ''' <summary>The icon stays as set (the window's state does not change it).</summary>
        <TypeConverter(GetType(BooleanTFConverter))> Public Property NoCambiaIcono As Boolean

        ''' <summary>The icon's image, by path (from the XAML that names it) or pack URI.</summary>
        Public Property Imagen As String
            Get
                Return cImagen
            End Get
            Set(value As String)
                cImagen = value
                If String.IsNullOrEmpty(value) Then
                    Source = Nothing
                Else
                    Dim oBase = DirectCast(Me, System.Windows.Markup.IUriContext).BaseUri
                    Source = New Imaging.BitmapImage(If(oBase IsNot Nothing, New Uri(oBase, value), New Uri(value, UriKind.RelativeOrAbsolute)))
                End If
            End Set
        End Property
        Private cImagen As String
    End Class
End Namespace
