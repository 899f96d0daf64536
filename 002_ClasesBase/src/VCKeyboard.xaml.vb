' Provides an on-screen keyboard control that turns button clicks into key presses or typed text
' for the element that has keyboard focus. On Loaded, every PART button is wired to btn_Click.
' That handler reads the button's name and either sends a Key through the host VWindowBase's
' SendKeys or raises TextInput with a string on the focused element. The shift state lives in
' nMayusculas, and CambiarEstadoMayusculas keeps the key labels in step with it; a one-shot shift
' is used up after one character. Three flags, applied by MostrarTeclados, show or hide the
' letter, auxiliary and numeric pads. Modo switches fonts, pads and button styles between Normal
' and PDA.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.ComponentModel
Imports EvnevioCtls
Imports EvnevioDatos

Public Class VCKeyboard
    Implements INotifyPropertyChanged


    ''' <summary>
    ''' Shift state: No sends keys unshifted, Una applies Shift to the next character only and then
    ''' falls back to No, and Bloqueadas keeps Shift on until the shift key is pressed again.
    ''' </summary>
    Private Enum eMayusculas
        No = 1
        Una = 2
        Bloqueadas = 3
    End Enum
    ''' <summary>
    ''' Only CambiarEstadoMayusculas assigns this field, and it does so after relabelling the keys,
    ''' so the labels and the state always agree.
    ''' </summary>
    Private nMayusculas As eMayusculas

    ''' <summary>
    ''' Both styles are read once from the control's resources in the constructor; ModoChanged
    ''' assigns one of them to the VCbtn items found in PART_GeneralLayout.
    ''' </summary>
    Private EstiloBase As Style
    Private EstiloPDA As Style

    ''' <summary>
    ''' The public properties write these flags and then call MostrarTeclados. ModoChanged writes
    ''' lTecladoAuxiliar directly and relies on the TecladoNumerico assignment that follows to
    ''' refresh the layout.
    ''' </summary>
    Private lTecladoNumerico As Boolean
    Private lTecladoAuxiliar As Boolean
    Private lTecladoAlfabetico As Boolean
    ''' <summary>
    ''' Set on the first Loaded event so the click handlers are attached only once, even if Loaded
    ''' is raised again.
    ''' </summary>
    Private lManejadoresAsignados As Boolean

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' The resources exist only after InitializeComponent. Both styles must be read before Modo
        ' is assigned below, because ModoChanged hands them to the buttons; read any later, they
        ' would still be Nothing at that point.
        EstiloBase = DirectCast(MyBase.Resources("EstiloBase"), Style)
        EstiloPDA = DirectCast(MyBase.Resources("EstiloPDA"), Style)
        ' Starts with lowercase labels and no shift. This call also needs the PART buttons that
        ' InitializeComponent creates.
        CambiarEstadoMayusculas(eMayusculas.No)
        ' Assigning Modo runs ModoChanged whenever the stored value changes. In Normal mode, that
        ' callback switches on the numeric and auxiliary pads and sets the font sizes.
        Modo = eModo.Normal
        lTecladoAlfabetico = True
        lTecladoAuxiliar = True
        lTecladoAlfabetico = True

        ' Applies the current flags to pad visibility, margins and column widths.
        MostrarTeclados()

    End Sub

    ' Declaración de propiedades
    Public Property TecladoNumerico As Boolean
        Get
            Return lTecladoNumerico
        End Get
        Set
            lTecladoNumerico = Value
            ' Every flag change re-runs MostrarTeclados, because a pad's margin depends on which
            ' other pads are visible, not only on its own flag.
            MostrarTeclados()
        End Set
    End Property
    Public Property TecladoAuxiliar As Boolean
        Get
            Return lTecladoAuxiliar
        End Get
        Set
            lTecladoAuxiliar = Value
            MostrarTeclados()
        End Set
    End Property

    Public Property TecladoAlfabetico As Boolean
        Get
            Return lTecladoAlfabetico
        End Get
        Set
            lTecladoAlfabetico = Value
            MostrarTeclados()
        End Set
    End Property
    ''' <summary>
    ''' A visible pad gets a star-sized column. A hidden pad is collapsed and its column set to
    ''' Auto, so it takes no width.
    ''' </summary>
    Private Sub MostrarTeclados()
        If lTecladoAuxiliar = True Then
            ' The auxiliary pad gets its 6-unit left gap only when the letter pad is also shown;
            ' with letters hidden it starts flush at the edge.
            If lTecladoAlfabetico = True Then
                PART_TecladoAuxiliar.Margin = New Thickness(6, 0, 0, 0)
            Else
                PART_TecladoAuxiliar.Margin = New Thickness(0, 0, 0, 0)
            End If
            PART_TecladoAuxiliar.Visibility = Visibility.Visible
            PART_CDefTecladoAuxiliar.Width = New GridLength(1, GridUnitType.Star)
        Else
            PART_TecladoAuxiliar.Visibility = Visibility.Collapsed
            ' Auto lets the collapsed pad's column shrink to nothing instead of keeping a star
            ' share of the width.
            PART_CDefTecladoAuxiliar.Width = GridLength.Auto
            PART_TecladoAuxiliar.Margin = New Thickness(0, 0, 0, 0)
        End If
        If lTecladoNumerico = True Then
            ' The numeric pad gets the gap if either other pad is visible. For example, letters
            ' off and auxiliary on still gives a 6-unit gap.
            If lTecladoAuxiliar = True OrElse lTecladoAlfabetico = True Then
                PART_TecladoNumerico.Margin = New Thickness(6, 0, 0, 0)
            Else
                PART_TecladoNumerico.Margin = New Thickness(0, 0, 0, 0)
            End If
            PART_TecladoNumerico.Visibility = Visibility.Visible
            PART_CDefTecladoNumerico.Width = New GridLength(4, GridUnitType.Star)
        Else
            PART_TecladoNumerico.Visibility = Visibility.Collapsed
            PART_CDefTecladoNumerico.Width = GridLength.Auto
            PART_TecladoNumerico.Margin = New Thickness(0, 0, 0, 0)
        End If
        If lTecladoAlfabetico = True Then
            PART_TecladoAlfabetico.Visibility = Visibility.Visible
            ' Star weights split the star width among the shown pads. With all three shown, 13 + 1
            ' + 4 = 18 shares, so letters take 13/18 and numeric 4/18. With the auxiliary pad
            ' hidden, the split is 13/17 and 4/17.
            PART_CDefTecladoAlfabetico.Width = New GridLength(13, GridUnitType.Star)
        Else
            PART_TecladoAlfabetico.Visibility = Visibility.Collapsed
            PART_CDefTecladoAlfabetico.Width = GridLength.Auto
        End If

    End Sub


    ''' <summary>
    ''' Modes handled by ModoChanged: Normal shows the auxiliary and numeric pads with large fonts,
    ''' and PDA hides both with small fonts. The letter pad flag is left as it is in both modes.
    ''' </summary>
    Public Enum eModo
        Normal = 1
        PDA = 2
    End Enum

    ''' <summary>
    ''' Esta propiedad permite saber o establecer en que modo está el teclado
    ''' </summary>
    ''' <value>Enum eModo {Normal=1,PDA=2}</value>
    ''' <returns>Enum eModo {Normal=1,PDA=2}</returns>
    ''' <remarks>Al cambiar el modo, se cambiará el estilo del teclado para adaptarse a diferentes condiciones</remarks>
    Public Property Modo As eModo
        Get
            Return CType(GetValue(ModoProperty), eModo)
        End Get
        Set
            ' XAML and bindings set the value through SetValue without calling this setter, so the
            ' mode logic lives in ModoChanged, not here.
            SetValue(ModoProperty, Value)
        End Set
    End Property
    ''' <summary>
    ''' ModoChanged runs only when the value actually changes, so assigning the current mode again
    ''' does not re-apply styles or fonts.
    ''' </summary>
    Public Shared ReadOnly ModoProperty As DependencyProperty = DependencyProperty.Register("Modo", GetType(eModo), GetType(VCKeyboard), New PropertyMetadata(AddressOf ModoChanged))

    ''' <summary>
    ''' Static callback shared by every instance; d is the keyboard whose Modo changed.
    ''' </summary>
    Private Shared Sub ModoChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Dim ctl As VCKeyboard = CType(d, VCKeyboard)

        With ctl
            Dim PartsColl As New EvnevioCtls.FrameworkElementDictionary(.PART_GeneralLayout)
            ' The new value is compared as an Integer, and any value other than Normal takes the
            ' PDA branch.
            If CType(e.NewValue, Integer) = eModo.Normal Then
                ' The field is written without a refresh; the TecladoNumerico assignment on the
                ' next line runs MostrarTeclados, which then sees both new flags. Swapping the two
                ' lines would leave the auxiliary pad in its old state until the next refresh.
                .lTecladoAuxiliar = True
                .TecladoNumerico = True
                ' Normal uses 22 for the main font and 16 for the small one, the same value as
                ' FontSmallSize's registered default.
                .FontSize = 22
                .FontSmallSize = 16
                EvnevioCtls.VCgridPanel.SetCell(.PART_Espacio, "2,4,6")
                ' Only the VCbtn items in the collection receive the style; other elements keep
                ' their own.
                For Each ctlObject As Object In PartsColl
                    If TypeOf ctlObject Is VCbtn Then
                        CType(ctlObject, VCbtn).Style = .EstiloBase
                    End If
                Next
            Else
                ' Same ordering as in the Normal branch: a single MostrarTeclados call, triggered
                ' by TecladoNumerico, hides both pads.
                .lTecladoAuxiliar = False
                .TecladoNumerico = False
                ' PDA shrinks the fonts to 10 and 6.
                .FontSize = 10
                .FontSmallSize = 6
                EvnevioCtls.VCgridPanel.SetCell(.PART_Espacio, "2,4,8")
                For Each ctlObject As Object In PartsColl
                    If TypeOf ctlObject Is VCbtn Then
                        CType(ctlObject, VCbtn).Style = .EstiloPDA
                    End If
                Next
            End If
        End With
    End Sub


#Region "Eventos"

    ''' <summary>
    ''' Shared click handler for every key. The key is identified by its uppercased name with the
    ''' first five characters removed, so PART_Corch_Abr becomes "CORCH_ABR" and PART_D5 becomes
    ''' "D5". The handler relies on the click's original source being a VCbtn with that
    ''' five-character prefix.
    ''' </summary>
    Private Sub btn_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim ctl As VCbtn = CType(e.OriginalSource, VCbtn)
        Dim Letra As String = ctl.Name.ToUpper.Substring(5)

        ' Letters go through Caracter so the shift state picks the case. Symbols with no plain key
        ' go through Texto as literal strings.
        Select Case Letra
            Case "A" : Caracter(Key.A)
            Case "B" : Caracter(Key.B)
            Case "C" : Caracter(Key.C)
            Case "D" : Caracter(Key.D)
            Case "E" : Caracter(Key.E)
            Case "F" : Caracter(Key.F)
            Case "G" : Caracter(Key.G)
            Case "H" : Caracter(Key.H)
            Case "I" : Caracter(Key.I)
            Case "J" : Caracter(Key.J)
            Case "K" : Caracter(Key.K)
            Case "L" : Caracter(Key.L)
            Case "M" : Caracter(Key.M)
            Case "N" : Caracter(Key.N)
            ' Dual-character keys use the shift state to choose one of two strings, and a one-shot
            ' shift is then used up. For example, in Una, PART_Coma sends ";", the state returns
            ' to No and the labels switch back to lowercase.
            Case "Ñ" : If nMayusculas = eMayusculas.No Then Texto("ñ") Else Texto("Ñ")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "O" : Caracter(Key.O)
            Case "P" : Caracter(Key.P)
            Case "Q" : Caracter(Key.Q)
            Case "R" : Caracter(Key.R)
            Case "S" : Caracter(Key.S)
            Case "T" : Caracter(Key.T)
            Case "U" : Caracter(Key.U)
            Case "V" : Caracter(Key.V)
            Case "W" : Caracter(Key.W)
            Case "X" : Caracter(Key.X)
            Case "Y" : Caracter(Key.Y)
            Case "Z" : Caracter(Key.Z)
            Case "ESPACIO" : Tecla(Key.Space)
            ' When unshifted, "!" is sent as a Shift+D1 key press; "¡" is injected as text.
            Case "EXCL" : If nMayusculas = eMayusculas.No Then Tecla(Key.D1, ModifierKeys.Shift) Else Texto("¡")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            ' Cases that never read nMayusculas do not use up a pending one-shot shift. After
            ' COMILLAS in Una, the next letter still comes out uppercase.
            Case "COMILLAS" : Tecla(Key.D2, ModifierKeys.Shift)
            Case "PUNTOMULTIPLICAR" : Texto("·")
            Case "EURO" : If nMayusculas = eMayusculas.No Then Texto("€") Else Texto("$")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "PORC" : Tecla(Key.D5, ModifierKeys.Shift)
            Case "AND" : Tecla(Key.D6, ModifierKeys.Shift)
            Case "BARRA" : If nMayusculas = eMayusculas.No Then Texto("/") Else Texto("|")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "ABRPAR" : Tecla(Key.D8, ModifierKeys.Shift)
            Case "CERPAR" : Tecla(Key.D9, ModifierKeys.Shift)
            Case "IGUAL" : Tecla(Key.D0, ModifierKeys.Shift)
            Case "MENOR" : If nMayusculas = eMayusculas.No Then Texto("<") Else Texto(">")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "CORCH_ABR" : If nMayusculas = eMayusculas.No Then Texto("[") Else Texto("{")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "CORCH_CER" : If nMayusculas = eMayusculas.No Then Texto("]") Else Texto("}")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "Ç" : If nMayusculas = eMayusculas.No Then Texto("ç") Else Texto("Ç")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "ARROBA" : If nMayusculas = eMayusculas.No Then Texto("@") Else Texto("#")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "º" : If nMayusculas = eMayusculas.No Then Texto("º") Else Texto("ª")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "COMA" : If nMayusculas = eMayusculas.No Then Texto(",") Else Texto(";")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "PUNTO" : If nMayusculas = eMayusculas.No Then Texto(".") Else Texto(":")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "GUION" : If nMayusculas = eMayusculas.No Then Texto("-") Else Texto("_")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            Case "INT" : If nMayusculas = eMayusculas.No Then Texto("?") Else Texto("¿")
                If nMayusculas = eMayusculas.Una Then CambiarEstadoMayusculas(eMayusculas.No)
            ' The shift key toggles between No and Bloqueadas; from Una it locks. Nothing in this
            ' handler enters Una.
            Case "MAY", "BLOQMAY"
                Select Case nMayusculas
                    Case eMayusculas.No : CambiarEstadoMayusculas(eMayusculas.Bloqueadas)
                    Case eMayusculas.Una : CambiarEstadoMayusculas(eMayusculas.Bloqueadas)
                    Case eMayusculas.Bloqueadas : CambiarEstadoMayusculas(eMayusculas.No)
                End Select

            ' Navigation and editing keys ignore the shift state and are sent as plain keys.
            Case "INTRO" : Tecla(Key.Return)
            Case "SUPR" : Tecla(Key.Delete)
            Case "ATRAS" : Tecla(Key.Back)
            Case "ESC" : Tecla(Key.Escape)
            Case "ARR" : Tecla(Key.Up)
            Case "ABA" : Tecla(Key.Down)
            Case "DER" : Tecla(Key.Right)
            Case "IZQ" : Tecla(Key.Left)
            Case "INICIO" : Tecla(Key.Home)
            Case "FIN" : Tecla(Key.End)
            Case "AVPAG" : Tecla(Key.PageDown)
            Case "REPAG" : Tecla(Key.PageUp)
            Case "INSERT" : Tecla(Key.Insert)
            ' Both the "0" buttons and the "D0" buttons send the NumPad key. For example, PART_D7
            ' gives "D7", which sends NumPad7.
            Case "0", "D0" : Tecla(Key.NumPad0)
            Case "1", "D1" : Tecla(Key.NumPad1)
            Case "2", "D2" : Tecla(Key.NumPad2)
            Case "3", "D3" : Tecla(Key.NumPad3)
            Case "4", "D4" : Tecla(Key.NumPad4)
            Case "5", "D5" : Tecla(Key.NumPad5)
            Case "6", "D6" : Tecla(Key.NumPad6)
            Case "7", "D7" : Tecla(Key.NumPad7)
            Case "8", "D8" : Tecla(Key.NumPad8)
            Case "9", "D9" : Tecla(Key.NumPad9)
            Case "PUNTONUMERICO" : Tecla(Key.Decimal)
            Case "INTRONUMERICO" : Tecla(Key.Return)
            ' Clears the focused control's value instead of sending a key. If the focused element
            ' does not implement IVCtxt, nothing happens.
            Case "BORRAR"
                If TypeOf Keyboard.FocusedElement Is IVCtxt Then
                    ' A name beginning with "PART" marks an inner part of a composite control. The
                    ' clear goes to the nearest VCget ancestor, checked first, and otherwise to
                    ' the nearest VCpassword ancestor.
                    If CType(Keyboard.FocusedElement, IVCtxt).Name.StartsWith("PART") Then
                        If CType(Keyboard.FocusedElement, IEvnevioCtls).TryFindParent(Of VCget) IsNot Nothing Then
                            CType(Keyboard.FocusedElement, IEvnevioCtls).TryFindParent(Of VCget).BorrarValor()
                        ElseIf CType(Keyboard.FocusedElement, IEvnevioCtls).TryFindParent(Of VCpassword) IsNot Nothing Then
                            CType(Keyboard.FocusedElement, IEvnevioCtls).TryFindParent(Of VCpassword).BorrarValor()
                        Else
                            ' With neither ancestor found, nothing is cleared, and debug builds
                            ' stop in the debugger.
                            If EvnevioCtls.Aplicacion.IsDebug Then Debugger.Break()
                        End If
                    Else
                        ' A focused element not named "PART..." must also implement
                        ' IEvnevioValorCtls, or this cast throws.
                        CType(Keyboard.FocusedElement, IEvnevioValorCtls).BorrarValor()
                    End If
                End If
            Case "MAS" : Tecla(Key.Add)
            Case "MENOS" : Tecla(Key.Subtract)
            Case "MULTIPLICAR" : Tecla(Key.Multiply)
            Case "DIVIDIR" : Tecla(Key.Divide)
            ' A name with no matching case shows an informational "Sin implementar" message.
            ' Adding a key therefore needs a case here as well as a handler in keyboard_Loaded.
            Case Else
                RutTexto.OK_Message("Sin implementar", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
        End Select

    End Sub

    ''' <summary>
    ''' Sends a letter key, adding Shift in Una or Bloqueadas; Una reverts to No after this one key.
    ''' Public, so outside code can type a letter that respects the current shift state.
    ''' </summary>
    Public Sub Caracter(ByVal nKey As Key)
        Select Case Me.nMayusculas
            Case eMayusculas.No : Tecla(nKey)
            Case eMayusculas.Una : Tecla(nKey, ModifierKeys.Shift) : CambiarEstadoMayusculas(eMayusculas.No)
            Case eMayusculas.Bloqueadas : Tecla(nKey, ModifierKeys.Shift)
        End Select
    End Sub

    ''' <summary>
    ''' Key events go through the host window's Advanced.SendKeys. The keyboard must sit inside a
    ''' VWindowBase in the visual tree; otherwise BuscarVentana returns Nothing and the member
    ''' access throws a NullReferenceException.
    ''' </summary>
    Public Sub Tecla(ByVal nKey As Key, Optional ByVal nModificadores As ModifierKeys = ModifierKeys.None)
        CType(BuscarVentana(Me), EvnevioCtls.VWindowBase).Advanced.SendKeys(nKey, nModificadores)
    End Sub

    ''' <summary>
    ''' Raises TextInput directly on the focused element, with the string as the composition text.
    ''' No key events are produced, which is why characters with no plain key use this path. Some
    ''' element must have keyboard focus.
    ''' </summary>
    Public Sub Texto(ByVal cCadena As String)
        Dim e As New TextCompositionEventArgs(Keyboard.PrimaryDevice, New TextComposition(InputManager.Current, Keyboard.FocusedElement, cCadena)) With {.RoutedEvent = TextInputEvent}
        Keyboard.FocusedElement.RaiseEvent(e)
    End Sub

    ''' <summary>
    ''' Walks up the visual tree recursively, starting at the parent of child, and returns the first
    ''' VWindowBase ancestor. The starting object itself is never tested. Returns Nothing for
    ''' Nothing input or when the root is reached.
    ''' </summary>
    Private Function BuscarVentana(ByVal child As DependencyObject) As DependencyObject
        Dim parentObject As DependencyObject

        If child Is Nothing Then
            Return Nothing
        Else
            parentObject = VisualTreeHelper.GetParent(child)

            If parentObject Is Nothing Then
                Return Nothing
            ElseIf TypeOf parentObject Is EvnevioCtls.VWindowBase Then
                Return parentObject
            Else
                Return BuscarVentana(parentObject)
            End If

        End If
    End Function

    ''' <summary>
    ''' Attaches btn_Click to each key's ClickEvent. Loaded can be raised again when the control
    ''' re-enters the visual tree; without the flag, each key would get a second handler and send
    ''' every press twice.
    ''' </summary>
    Private Sub keyboard_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        If lManejadoresAsignados Then Return
        lManejadoresAsignados = True
        PART_0.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_1.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_2.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_3.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_4.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_5.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_6.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_7.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_8.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_9.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Mas.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Menos.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Multiplicar.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Dividir.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_IntroNumerico.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_PuntoNumerico.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Borrar.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))

        ' Letter keys are listed here one by one. A key missing from this list never reaches
        ' btn_Click, even if it has a case there.
        PART_A.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_B.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_C.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_E.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_F.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_G.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_H.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_I.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_J.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_K.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_L.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_M.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_N.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Ñ.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_O.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_P.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Q.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_R.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_S.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_T.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_U.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_V.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_W.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_X.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Y.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Z.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Espacio.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Excl.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Comillas.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_PuntoMultiplicar.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Euro.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Porc.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_And.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Barra.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_AbrPar.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_CerPar.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Igual.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Ç.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_º.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Arroba.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Menor.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Corch_Abr.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Corch_Cer.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))

        PART_D0.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D1.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D2.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D3.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D4.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D5.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D6.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D7.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D8.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_D9.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Punto.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Coma.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Guion.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))

        PART_Int.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_May.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Supr.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Intro.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Esc.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Atras.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))

        PART_Arr.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Aba.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Der.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Izq.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Inicio.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Fin.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_RePag.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_AvPag.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))
        PART_Insert.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btn_Click))

    End Sub

#End Region

    ''' <summary>
    ''' Relabels the letter and dual-symbol keys, then stores the state. Both shifted states share
    ''' the uppercase labels. The bold marker moves from the first symbol to the second to show
    ''' which one the next press sends, matching the choice made in btn_Click.
    ''' </summary>
    Private Sub CambiarEstadoMayusculas(ByVal nNuevoEstado As eMayusculas)
        Select Case nNuevoEstado
            Case eMayusculas.No
                PART_A.Content = "a"
                PART_B.Content = "b"
                PART_C.Content = "c"
                PART_D.Content = "d"
                PART_E.Content = "e"
                PART_F.Content = "f"
                PART_G.Content = "g"
                PART_H.Content = "h"
                PART_I.Content = "i"
                PART_J.Content = "j"
                PART_K.Content = "k"
                PART_L.Content = "l"
                PART_M.Content = "m"
                PART_N.Content = "n"
                PART_Ñ.Content = "ñ"
                PART_O.Content = "o"
                PART_P.Content = "p"
                PART_Q.Content = "q"
                PART_R.Content = "r"
                PART_S.Content = "s"
                PART_T.Content = "t"
                PART_U.Content = "u"
                PART_V.Content = "v"
                PART_W.Content = "w"
                PART_X.Content = "x"
                PART_Y.Content = "y"
                PART_Z.Content = "z"
                PART_Ç.Content = "ç"
                PART_Excl.Content = "<B>!</B> ¡"
                PART_Euro.Content = "<B>€</B> $"
                PART_Menor.Content = "<B><</B> >"
                PART_º.Content = "<B>º</B> ª"
                PART_Corch_Abr.Content = "<B>[</B> \{"
                PART_Corch_Cer.Content = "<B>]</B> \}"
                PART_Int.Content = "<B>?</B> ¿"
                PART_Coma.Content = "<B>,</B> ;"
                PART_Punto.Content = "<B>.</B> :"
                PART_Guion.Content = "<B>-</B> _"
                PART_Barra.Content = "<B>/</B> |"
                PART_Arroba.Content = "<B>@</B> #"
            Case eMayusculas.Bloqueadas, eMayusculas.Una
                PART_A.Content = "A"
                PART_B.Content = "B"
                PART_C.Content = "C"
                PART_D.Content = "D"
                PART_E.Content = "E"
                PART_F.Content = "F"
                PART_G.Content = "G"
                PART_H.Content = "H"
                PART_I.Content = "I"
                PART_J.Content = "J"
                PART_K.Content = "K"
                PART_L.Content = "L"
                PART_M.Content = "M"
                PART_N.Content = "N"
                PART_Ñ.Content = "Ñ"
                PART_O.Content = "O"
                PART_P.Content = "P"
                PART_Q.Content = "Q"
                PART_R.Content = "R"
                PART_S.Content = "S"
                PART_T.Content = "T"
                PART_U.Content = "U"
                PART_V.Content = "V"
                PART_W.Content = "W"
                PART_X.Content = "X"
                PART_Y.Content = "Y"
                PART_Z.Content = "Z"
                PART_Ç.Content = "Ç"
                PART_Excl.Content = "! <B>¡</B>"
                PART_Euro.Content = "€ <B>$</B>"
                PART_Menor.Content = "< <B>></B>"
                PART_º.Content = "º <B>ª</B>"
                PART_Corch_Abr.Content = "[ <B>\{</B>"
                PART_Corch_Cer.Content = "] <B>\}</B>"
                PART_Int.Content = "? <B>¿</B>"
                PART_Coma.Content = ", <B>;</B>"
                PART_Punto.Content = ". <B>:</B>"
                PART_Guion.Content = "- <B>_</B>"
                PART_Barra.Content = "/ <B>|</B> "
                PART_Arroba.Content = "@ <B>#</B>"
        End Select

        ' The case of the shift key's label shows the state: "MAY" when locked, "May" for a single
        ' shift, "may" when off.
        If nNuevoEstado = eMayusculas.Bloqueadas Then
            PART_May.Content = "MAY"
        ElseIf nNuevoEstado = eMayusculas.Una Then
            PART_May.Content = "May"
        Else
            PART_May.Content = "may"
        End If

        ' Stored after the labels so that the field is never ahead of what the keys show.
        nMayusculas = nNuevoEstado
    End Sub

    ''' <summary>
    ''' Esta propiedad permite saber o establecer cual es el tamaño para las letras auxiliares
    ''' </summary>
    ''' <value>Double</value>
    ''' <returns>Double</returns>
    Property FontSmallSize As Double
        Get
            ' Size for the small secondary characters. ModoChanged sets it to 16 in Normal mode
            ' and 6 in PDA mode.
            Return CType(GetValue(FontSmallSizeProperty), Double)
        End Get
        Set
            SetValue(FontSmallSizeProperty, Value)
        End Set
    End Property

    ''' <summary>
    ''' The default of 16.0 matches the value Normal mode assigns.
    ''' </summary>
    Public Shared ReadOnly FontSmallSizeProperty As DependencyProperty = DependencyProperty.Register("FontSmallSize", GetType(Double), GetType(VCKeyboard), New PropertyMetadata With {.DefaultValue = 16.0})


    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raises PropertyChanged with Me as the sender and info as the property name.
    ''' </summary>
    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub

End Class
