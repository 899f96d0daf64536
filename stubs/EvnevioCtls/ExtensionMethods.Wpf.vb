' Stand-in for EvnevioCtls' ExtensionMethods: the helpers on WPF elements, colours and tables (focus, the element tree, a table's quick view).
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media

Namespace EvnevioCtls
    Partial Public Module ExtensionMethods
        ''' <summary>The nearest ancestor of type T (named cNombre where given) in the visual tree, or the logical one where the visual ends; Nothing if none.</summary>
        <Extension>
        Public Function TryFindParent(Of T As Class)(oElemento As Object, Optional cNombre As String = Nothing) As T
            Dim o As DependencyObject = Padre(TryCast(oElemento, DependencyObject))
            While o IsNot Nothing
                If TypeOf o Is T AndAlso (cNombre Is Nothing OrElse TryCast(o, FrameworkElement)?.Name = cNombre) Then Return TryCast(CObj(o), T)
                o = Padre(o)
            End While
            Return Nothing
        End Function

        ''' <summary>The farthest ancestor of type T (the window that holds the element); Nothing if none.</summary>
        <Extension>
        Public Function TryFindRoot(Of T As Class)(oElemento As DependencyObject) As T
            Dim oRaiz As T = Nothing
            Dim o As DependencyObject = oElemento
            While o IsNot Nothing
                If TypeOf o Is T Then oRaiz = TryCast(CObj(o), T)
                o = Padre(o)
            End While
            Return oRaiz
        End Function

        Private Function Padre(o As DependencyObject) As DependencyObject
            If o Is Nothing Then Return Nothing
            Dim oPadre As DependencyObject = Nothing
            If TypeOf o Is Visual OrElse TypeOf o Is Media3D.Visual3D Then oPadre = VisualTreeHelper.GetParent(o)
            Return If(oPadre, LogicalTreeHelper.GetParent(o))
        End Function

        ''' <summary>Gives the control the focus; True when it (or an element inside) has it afterwards.</summary>
        <Extension>
        Public Function SetFocusWithConfirmation(oControl As UIElement) As Boolean
            If oControl Is Nothing Then Return False
            oControl.Focus()
            Return oControl.IsKeyboardFocusWithin
        End Function

        ''' <summary>
        ''' Gives the focus to the first element inside oContenedor, in tree order, that takes it: enabled,
        ''' focusable, visible (with lSoloVisibles) and not read-only (unless lIncluirSoloLectura); a text box
        ''' gets its text selected with lSeleccionarTexto. True when one took it.
        ''' </summary>
        <Extension>
        Public Function SetFocusToFirstFocusableElement(oContenedor As DependencyObject, Optional lSoloVisibles As Boolean = True, Optional lIncluirSoloLectura As Boolean = False, Optional lSeleccionarTexto As Boolean = True) As Boolean
            For Each o As DependencyObject In LogicalTreeHelper.GetChildren(oContenedor).OfType(Of DependencyObject)
                Dim oElemento = TryCast(o, UIElement)
                If oElemento IsNot Nothing AndAlso oElemento.Focusable AndAlso oElemento.IsEnabled AndAlso (oElemento.IsVisible OrElse Not lSoloVisibles) Then
                    Dim oTexto = TryCast(oElemento, TextBoxBase)
                    If (oTexto Is Nothing OrElse Not oTexto.IsReadOnly OrElse lIncluirSoloLectura) AndAlso oElemento.Focus() Then
                        If lSeleccionarTexto AndAlso oTexto IsNot Nothing Then oTexto.SelectAll()
                        Return True
                    End If
                End If
                If SetFocusToFirstFocusableElement(o, lSoloVisibles, lIncluirSoloLectura, lSeleccionarTexto) Then Return True
            Next
            Return False
        End Function

        ''' <summary>The colour of a solid brush (transparent for other brushes).</summary>
        <Extension>
        Public Function Color(oBrocha As Brush) As System.Windows.Media.Color
            Return If(TryCast(oBrocha, SolidColorBrush)?.Color, Colors.Transparent)
        End Function

        ''' <summary>The colour as a number: VB's RGB (red in the low byte), or with lHtml red in the high byte (&amp;HRRGGBB).</summary>
        <Extension>
        Public Function ToInt32RGB(oColor As System.Windows.Media.Color, Optional lHtml As Boolean = False) As Integer
            If lHtml Then Return (CInt(oColor.R) << 16) Or (CInt(oColor.G) << 8) Or oColor.B
            Return CInt(oColor.R) Or (CInt(oColor.G) << 8) Or (CInt(oColor.B) << 16)
        End Function

        ''' <summary>The opaque colour of a number written as ToInt32RGB writes it.</summary>
        <Extension>
        Public Function ToColorRGB(nColor As Integer, Optional lHtml As Boolean = False) As System.Windows.Media.Color
            Dim nBajo As Byte = CByte(nColor And &HFF), nMedio As Byte = CByte((nColor >> 8) And &HFF), nAlto As Byte = CByte((nColor >> 16) And &HFF)
            Return If(lHtml, System.Windows.Media.Color.FromRgb(nAlto, nMedio, nBajo), System.Windows.Media.Color.FromRgb(nBajo, nMedio, nAlto))
        End Function

        ''' <summary>Adds a column of type tTipo whose value is xDefecto, in the rows there are and in new ones.</summary>
        <Extension>
        Public Function AddColumn(dt As DataTable, cNombre As String, tTipo As Type, Optional xDefecto As Object = Nothing) As DataColumn
            Dim oColumna As New DataColumn(cNombre, tTipo)
            If xDefecto IsNot Nothing Then oColumna.DefaultValue = xDefecto
            dt.Columns.Add(oColumna)
            If xDefecto IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    dr(oColumna) = xDefecto
                Next
            End If
            Return oColumna
        End Function

        ''' <summary>Shows the table's rows in a plain grid window and waits until it is closed (a developer's look at the data).</summary>
        <Extension>
        Public Sub ShowDataGrid(dt As DataTable)
            Dim oVentana As New Window With {.Title = dt.TableName & " (" & dt.Rows.Count & " filas)", .Width = 800, .Height = 500,
                .Content = New DataGrid With {.ItemsSource = dt.DefaultView, .IsReadOnly = True}}
            oVentana.ShowDialog()
        End Sub
    End Module
End Namespace
