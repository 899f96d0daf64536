' Stand-in for EvnevioCtls' VC_Mensaje: the maker's message box; Run shows it (FrmMsg) and returns the button chosen.
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace EvnevioCtls
    Public Class VC_Mensaje
        Implements IDisposable

        ''' <summary>
        ''' The standard buttons of the message, as flags. They are laid out, and numbered by Run from 1, in
        ''' this order whatever the flags' order in a name: Sí, Aceptar, Continuar, No, Cancelar, Cerrar (so
        ''' No_Cancelar_Si answers 1 for Sí, OkCancel 2 for Cancel). Ninguno/NoDefinido shows only the buttons
        ''' added with AddButton, or a single Aceptar where none was added.
        ''' </summary>
        <Flags>
        Public Enum eBotones
            Ninguno = 0
            NoDefinido = 0
            Aceptar = 1
            OK = Aceptar
            Cancelar = 2
            Cancel = Cancelar
            Si = 4
            No = 8
            Cerrar = 16
            Continuar = 32
            ''' <summary>The options added with AddOpcion, as radio buttons, with Aceptar and Cancelar (eRadioResult).</summary>
            RadioButtons = 64 Or Aceptar Or Cancelar
            ''' <summary>Aceptar, in a window sized to its text.</summary>
            AceptarDims = 128 Or Aceptar
            SiNo = Si Or No
            Si_No = SiNo
            YesNo = SiNo
            Yes_No = SiNo
            AceptarCancelar = Aceptar Or Cancelar
            Aceptar_Cancelar = AceptarCancelar
            OkCancel = AceptarCancelar
            ContinuarCancelar = Continuar Or Cancelar
            No_Cancelar_Si = Si Or No Or Cancelar
            Todos = Aceptar Or Cancelar Or Si Or No Or Cerrar Or Continuar
        End Enum

        ''' <summary>The icon beside the text (the names in each group are the same icon).</summary>
        Public Enum eIconos
            Informacion
            Information = Informacion
            Información = Informacion
            Info = Informacion
            [Error]
            [Stop] = [Error]
            Critico = [Error]
            Advertencia
            Warning = Advertencia
            Alerta = Advertencia
            Exclamacion = Advertencia
            Pregunta
            Question = Pregunta
            Interrogacion = Pregunta
            Flecha
            Borrar
        End Enum

        ''' <summary>What Run answers for the standard buttons of a Sí/No message.</summary>
        Public Enum eResultados
            Si = 1
            No = 2
        End Enum

        ''' <summary>What Run answers for a message of RadioButtons.</summary>
        Public Enum eRadioResult
            Aceptar = 1
            Cancelar = 2
        End Enum

        ''' <summary>The option chosen (ValorRadioButtons): the first, the second...; Extern, none of the message's own (its content is the fields added).</summary>
        Public Enum eRadioButtons
            Extern = 0
            Button1 = 1
            Button2 = 2
            Button3 = 3
            Button4 = 4
        End Enum

        ''' <summary>A field shown in the message for the user to fill in: its label, name and control.</summary>
        Public Class Campo
            Public Property Etiqueta As String
            Public Property Nombre As String
            Public Property Control As FrameworkElement
        End Class

        ''' <summary>A button added to the message: its caption and image; Cancel is pressed by Esc, Defecto by Enter.</summary>
        Public Class Boton
            Public Property Texto As String
            Public Property Imagen As ImageSource
            Public Property Cancel As Boolean
            Public Property Defecto As Boolean
        End Class

        ''' <summary>
        ''' Where set, Run asks it for the answer (the number of the button chosen) instead of showing the message:
        ''' tests and unattended runs answer the messages through it (setting ValorRadioButtons, ValorCheckBoxes
        ''' or the fields' controls as the user would).
        ''' </summary>
        Public Shared Property Responder As Func(Of VC_Mensaje, Integer)

        ''' <summary>The text; "&lt;BR&gt;" breaks the line.</summary>
        Public Property Texto As String = ""
        Public Property Titulo As String = ""
        Public Property Botones As eBotones = eBotones.Ninguno
        Public Property Icono As eIconos = eIconos.Informacion
        ''' <summary>An image shown instead of the icon, IconWidth wide.</summary>
        Public Property Imagen As ImageSource
        Public Property IconWidth As Integer = 48
        ''' <summary>The button (1 = the first) that Enter presses; 0 also the first.</summary>
        Public Property BotonDefecto As Integer
        ''' <summary>The window the message shows over.</summary>
        Public Property Owner As Window
        ''' <summary>The answer of the last Run: the number of the button chosen (1 = the first), 0 if closed without one.</summary>
        Public Property Result As Integer
        ''' <summary>The option chosen among those of AddOpcion (an eRadioButtons); set before Run, it is the option chosen at first.</summary>
        Public Property ValorRadioButtons As Integer
        ''' <summary>The check boxes of AddChk that are ticked, as bits: 1 the first, 2 the second, 4 the third...; set before Run, they start so.</summary>
        Public Property ValorCheckBoxes As Integer
        ''' <summary>The caption over the options of AddOpcion.</summary>
        Public Property CaptionRadioGroup As String = ""

        Public ReadOnly Property Opciones As New List(Of String)
        Public ReadOnly Property Checks As New List(Of String)
        Public ReadOnly Property Campos As New List(Of Campo)
        Public ReadOnly Property BotonesAñadidos As New List(Of Boton)

        Public Sub AddOpcion(cTexto As String)
            Opciones.Add(cTexto)
        End Sub

        Public Sub AddChk(cTexto As String)
            Checks.Add(cTexto)
        End Sub

        ''' <summary>Adds a field: a label, a name and the control (VCget, VCtxt...) in which the user writes the value; the caller reads it from the control after Run.</summary>
        Public Sub AddCampo(cEtiqueta As String, cNombre As String, oControl As FrameworkElement, Optional xExtra As Object = Nothing)
            Campos.Add(New Campo With {.Etiqueta = cEtiqueta, .Nombre = cNombre, .Control = oControl})
        End Sub

        ''' <summary>Adds a button after the standard ones; its number is its place among all the buttons.</summary>
        Public Sub AddButton(cTexto As String, oImagen As ImageSource, lCancel As Boolean, lDefecto As Boolean)
            BotonesAñadidos.Add(New Boton With {.Texto = cTexto, .Imagen = oImagen, .Cancel = lCancel, .Defecto = lDefecto})
            If lDefecto Then BotonDefecto = TextosBotones.Count
        End Sub

        Public Sub SetCaptionRadioGroup(cTitulo As String)
            CaptionRadioGroup = cTitulo
        End Sub

        ''' <summary>The captions of the message's buttons, in order (the number Run answers is the place in this list).</summary>
        Public Function TextosBotones() As List(Of String)
            Dim lst As New List(Of String)
            For Each oPar In {(eBotones.Si, "Sí"), (eBotones.Aceptar, "Aceptar"), (eBotones.Continuar, "Continuar"),
                              (eBotones.No, "No"), (eBotones.Cancelar, "Cancelar"), (eBotones.Cerrar, "Cerrar")}
                If (Botones And oPar.Item1) <> 0 Then lst.Add(oPar.Item2)
            Next
            lst.AddRange(BotonesAñadidos.Select(Function(b) b.Texto))
            If lst.Count = 0 Then lst.Add("Aceptar")
            Return lst
        End Function

        ''' <summary>Shows the message and waits for a button; the answer is also left in Result.</summary>
        Public Function Run() As Integer
            Result = If(Responder IsNot Nothing, Responder(Me), Mostrar())
            Return Result
        End Function

        ''' <summary>
        ''' Shows the message window (a method of its own, so that Run with a Responder touches no WPF type): under the
        ''' text the options of AddOpcion (radio buttons, under CaptionRadioGroup), the check boxes of AddChk and the
        ''' fields of AddCampo (label and control); when it closes ValorRadioButtons and ValorCheckBoxes say what was chosen.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Private Function Mostrar() As Integer
            Dim oParametros As New FrmMsg.MessageParameters(Texto, Owner) With {.Titulo = Titulo, .BotonDefecto = BotonDefecto}
            oParametros.Botones.AddRange(TextosBotones())
            Dim oPanel As New StackPanel With {.Margin = New Thickness(0, 8, 0, 0)}
            If Opciones.Count > 0 AndAlso CaptionRadioGroup <> "" Then oPanel.Children.Add(New TextBlock With {.Text = CaptionRadioGroup})
            Dim aRadios = Opciones.Select(Function(c, i) New RadioButton With {.Content = c, .IsChecked = (i + 1 = ValorRadioButtons)}).ToArray
            Dim aChecks = Checks.Select(Function(c, i) New CheckBox With {.Content = c, .IsChecked = (ValorCheckBoxes And (1 << i)) <> 0}).ToArray
            For Each oCasilla As UIElement In aRadios.Cast(Of UIElement).Concat(aChecks)
                oPanel.Children.Add(oCasilla)
            Next
            Dim lstFilas As New List(Of StackPanel)
            For Each oCampo In Campos
                Dim oFila As New StackPanel With {.Orientation = Orientation.Horizontal, .Margin = New Thickness(0, 4, 0, 0)}
                oFila.Children.Add(New TextBlock With {.Text = oCampo.Etiqueta, .MinWidth = 80, .VerticalAlignment = VerticalAlignment.Center})
                oFila.Children.Add(oCampo.Control)
                oPanel.Children.Add(oFila)
                lstFilas.Add(oFila)
            Next
            oParametros.Contenido = oPanel
            Dim nBoton = FrmMsg.Mostrar(oParametros)
            ' The fields' controls are the caller's, who reads them (and may show them again): they leave the panel.
            For Each oFila In lstFilas
                oFila.Children.RemoveAt(1)
            Next
            If aRadios.Length > 0 Then ValorRadioButtons = Array.FindIndex(aRadios, Function(r) r.IsChecked.GetValueOrDefault) + 1
            If aChecks.Length > 0 Then ValorCheckBoxes = Enumerable.Range(0, aChecks.Length).Where(Function(i) aChecks(i).IsChecked.GetValueOrDefault).Sum(Function(i) 1 << i)
            Return nBoton
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Campos.Clear()
            BotonesAñadidos.Clear()
        End Sub
    End Class
End Namespace
