' Stand-in for EvnevioCtls' VWindowFicha.Validations: the checks a record window runs before it saves (errors found, questions to the user).
Imports System.Windows

Namespace EvnevioCtls
    ''' <summary>A record window's validations (VWindowFicha.Validations): the set in use, begun and ended by the checks of one save.</summary>
    Public Class VWindowValidations
        Private oSet As ValidationSet
        Private ReadOnly oWindow As Window

        Friend Sub New(oVentana As Window)
            oWindow = oVentana
        End Sub

        ''' <summary>The set of the save under way (a new one when none is).</summary>
        Public ReadOnly Property CurrentSet As ValidationSet
            Get
                If oSet Is Nothing Then oSet = New ValidationSet(oWindow)
                Return oSet
            End Get
        End Property

        ''' <summary>Starts a block of checks; they go into the current set.</summary>
        Public Function Begin() As ValidationSet
            Return CurrentSet
        End Function

        ''' <summary>Ends a block of checks begun with Begin (its errors stay in the set until the save reads them).</summary>
        Public Sub [End]()
        End Sub

        ''' <summary>Ends the save's validations: the set, with its errors and answers, is dropped.</summary>
        Public Sub Finish()
            oSet = Nothing
        End Sub
    End Class

    ''' <summary>The errors and questions of one save.</summary>
    Public Class ValidationSet
        ''' <summary>An error found on a control.</summary>
        Public Class ValidationError
            Public Property Control As FrameworkElement
            Public Property Mensaje As String
            Public Property Row As Integer = -1
        End Class

        ''' <summary>A question for the user; a negative answer stops the save.</summary>
        Private Class Pregunta
            Public Property Control As FrameworkElement
            Public Property Clave As String
            Public Property Texto As String
            Public Property Botones As VC_Mensaje.eBotones
        End Class

        Private ReadOnly oWindow As Window
        Private ReadOnly lstPreguntas As New List(Of Pregunta)
        ''' <summary>The answers given, by the question's key (True: the user agreed).</summary>
        Private ReadOnly dicRespuestas As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(oVentana As Window)
            oWindow = oVentana
        End Sub

        Public ReadOnly Property Errors As New List(Of ValidationError)
        ''' <summary>The user cancelled the save while answering.</summary>
        Public Property Cancelar As Boolean

        Public ReadOnly Property ErrorCount As Integer
            Get
                Return Errors.Count
            End Get
        End Property

        ''' <summary>Questions registered and not yet asked.</summary>
        Public ReadOnly Property PendingQuestions As Integer
            Get
                Return lstPreguntas.Count
            End Get
        End Property

        Public Function HayAlgunError() As Boolean
            Return Errors.Count > 0
        End Function

        ''' <summary>Registers an error on a control (nRow: the grid row it refers to, -1 none).</summary>
        Public Sub RegistrarError(oControl As FrameworkElement, cMensaje As String, Optional oDatos As Object = Nothing, Optional nRow As Integer = -1)
            Errors.Add(New ValidationError With {.Control = oControl, .Mensaje = cMensaje, .Row = nRow})
        End Sub

        ''' <summary>An error when the control holds no value (cMensaje, or one naming the control).</summary>
        Public Sub TestEmpty(oControl As FrameworkElement, Optional cMensaje As String = Nothing)
            If ControlVacio(oControl) Then RegistrarError(oControl, If(cMensaje, "Debe rellenar el campo <B>" & NombreDe(oControl) & "</B>."))
        End Sub

        ''' <summary>An error when the name field is empty.</summary>
        Public Sub TestNombre(oControl As FrameworkElement)
            TestEmpty(oControl, "Debe indicar un nombre.")
        End Sub

        ''' <summary>Registers a question (asked once per key in a pass: an answer already given in it stands).</summary>
        Public Sub Preguntar(oControl As FrameworkElement, cClave As String, cTexto As String, nBotones As VC_Mensaje.eBotones)
            If dicRespuestas.ContainsKey(cClave) OrElse lstPreguntas.Any(Function(p) p.Clave = cClave) Then Return
            lstPreguntas.Add(New Pregunta With {.Control = oControl, .Clave = cClave, .Texto = cTexto, .Botones = nBotones})
        End Sub

        ''' <summary>
        ''' Asks the pending questions in order; True (and the question's control takes an error) at the first one
        ''' the user does not agree to. An answer other than the first button (Sí/Aceptar) is a refusal; closing the
        ''' message without a button also cancels the save.
        ''' </summary>
        Public Function TestAnyQuestionFails() As Boolean
            Dim lstAPreguntar = lstPreguntas.ToList
            lstPreguntas.Clear()
            For Each oPregunta In lstAPreguntar
                Dim nRespuesta = New VC_Mensaje With {.Texto = oPregunta.Texto, .Botones = oPregunta.Botones, .Owner = oWindow}.Run()
                Dim lDeAcuerdo = (nRespuesta = 1)
                dicRespuestas(oPregunta.Clave) = lDeAcuerdo
                If Not lDeAcuerdo Then
                    If nRespuesta = 0 Then Cancelar = True
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Shows the errors found so far, if any, as the list of what stops the save.</summary>
        Public Sub CheckOnlyWarnings()
            If Errors.Count = 0 Then Return
            Dim cTexto = String.Join("<BR>", Errors.Select(Function(e) e.Mensaje))
            Call New VC_Mensaje With {.Texto = cTexto, .Titulo = "Validación", .Icono = VC_Mensaje.eIconos.Error, .Owner = oWindow}.Run()
        End Sub

        ''' <summary>
        ''' Ends the checks of one pass: the first control with an error takes the focus, and errors, questions,
        ''' answers and Cancelar are cleared, so that the next save asks again.
        ''' </summary>
        Public Sub _InternalUse_EndValidations()
            Errors.FirstOrDefault(Function(e) e.Control IsNot Nothing)?.Control.Focus()
            Errors.Clear()
            lstPreguntas.Clear()
            dicRespuestas.Clear()
            Cancelar = False
        End Sub

        ''' <summary>The control holds no value: no text, and (a look-up field) no code either (a filter's -1 is none).</summary>
        Private Shared Function ControlVacio(oControl As FrameworkElement) As Boolean
            If TypeOf oControl Is VCget Then Return DirectCast(oControl, VCget).Codigo <= 0 AndAlso String.IsNullOrWhiteSpace(DirectCast(oControl, VCget).Text)
            If TypeOf oControl Is Controls.TextBox Then Return String.IsNullOrWhiteSpace(DirectCast(oControl, Controls.TextBox).Text)
            If TypeOf oControl Is Controls.Primitives.ToggleButton Then Return Not DirectCast(oControl, Controls.Primitives.ToggleButton).IsChecked.HasValue
            If TypeOf oControl Is Controls.ItemsControl Then Return DirectCast(oControl, Controls.ItemsControl).Items.Count = 0
            Return False
        End Function

        Private Shared Function NombreDe(oControl As FrameworkElement) As String
            Return If(oControl Is Nothing, "", If(oControl.ToolTip?.ToString, oControl.Name))
        End Function
    End Class
End Namespace
