' Stand-in for EvnevioCtls' Validacion and ValidarEventArgs: the validation of a field when the user leaves it (handlers that may cancel, and the balloon that tells why).
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public Delegate Sub ValidarEventHandler(sender As Object, e As ValidarEventArgs)

    ''' <summary>
    ''' The validation of a field: the handlers added with AddValidarHandler run when the field is left (or when
    ''' Validar is called); one that sets Cancel keeps the user in the field. ValidacionesHabilitadas switches every
    ''' validation off while the program itself fills fields.
    ''' </summary>
    Public NotInheritable Class Validacion
        Private Sub New()
        End Sub

        ''' <summary>Checks a field asks for (flags).</summary>
        <Flags>
        Public Enum eValidaciones
            Ninguna = 0
            ''' <summary>The field may not be left empty.</summary>
            NonEmpty = 1
            ''' <summary>A failed check keeps the user in the field to correct it.</summary>
            CorregirCampo = 2
        End Enum

        Private Shared ReadOnly dicHandlers As New ConditionalWeakTable(Of Control, List(Of ValidarEventHandler))

        ''' <summary>False while the program fills fields: leaving a field then validates nothing.</summary>
        Public Shared Property ValidacionesHabilitadas As Boolean = True

        Public Shared Sub AddValidarHandler(oControl As Control, oHandler As ValidarEventHandler)
            dicHandlers.GetOrCreateValue(oControl).Add(oHandler)
        End Sub

        Public Shared Sub RemoveValidarHandler(oControl As Control, oHandler As ValidarEventHandler)
            Dim lst As List(Of ValidarEventHandler) = Nothing
            If dicHandlers.TryGetValue(oControl, lst) Then lst.Remove(oHandler)
        End Sub

        ''' <summary>
        ''' Runs the control's validation handlers in the order they were added, stopping at the first that cancels;
        ''' True when none cancelled (or validations are off). oNewFocus is the element the focus is going to;
        ''' lIndirecta False when the user is leaving the field, True when the program asks for the validation.
        ''' An accepted text field takes its text as the original (unless a handler set AutoResetOriginalText off).
        ''' </summary>
        Public Shared Function Validar(oControl As Control, Optional oNewFocus As Control = Nothing, Optional lIndirecta As Boolean = True) As Boolean
            If Not ValidacionesHabilitadas Then Return True
            Dim lst As List(Of ValidarEventHandler) = Nothing
            If Not dicHandlers.TryGetValue(oControl, lst) OrElse lst.Count = 0 Then Return True
            Dim oTxt = TryCast(oControl, VCtxtCore)
            Dim e As New ValidarEventArgs(oControl, oNewFocus)
            If oTxt IsNot Nothing Then oTxt.IsBeingValidatedIndirectly = lIndirecta
            Try
                For Each oHandler In lst.ToArray
                    oHandler(oControl, e)
                    If e.Cancel Then Exit For
                Next
            Finally
                If oTxt IsNot Nothing Then oTxt.IsBeingValidatedIndirectly = False
            End Try
            If oTxt IsNot Nothing Then
                If Not e.Cancel AndAlso oTxt.AutoResetOriginalText Then oTxt.ResetOriginalText()
                oTxt.AutoResetOriginalText = True
            End If
            If e.ctlForzarFocus IsNot Nothing Then e.ctlForzarFocus.Focus()
            Return Not e.Cancel
        End Function

        ''' <summary>Shows a balloon with the message by the control (oControl: the control or its text part); the stand-in draws no balloon.</summary>
        Public Shared Sub ShowBalloon(oControl As Object, cMensaje As String, Optional cTitulo As String = "", Optional oImagen As Object = Nothing, Optional nSegundos As Double = 5)
        End Sub

        Public Shared Sub CloseBalloon()
        End Sub
    End Class

    ''' <summary>The validation of one field: the field (as each kind of control), where the focus goes, and the handler's answer (Cancel).</summary>
    Public Class ValidarEventArgs
        Inherits EventArgs

        Public Sub New(oControl As Control, Optional oNewFocus As Control = Nothing)
            ctlControl = oControl
            ctlNewFocus = oNewFocus
        End Sub

        ''' <summary>The validated control.</summary>
        Public ReadOnly Property ctlControl As Control
        ''' <summary>True keeps the user in the field.</summary>
        Public Property Cancel As Boolean
        ''' <summary>The control the focus is going to (Nothing when unknown).</summary>
        Public ReadOnly Property ctlNewFocus As Control
        ''' <summary>The control the handler wants the focus given to once the validation is over.</summary>
        Public Property ctlForzarFocus As Control
        ''' <summary>Free data of the validation, handed on to the post-validation.</summary>
        Public Property Tag As Object

        ''' <summary>The validated control as a text control (VCtxt, VCget, VCflt), or Nothing.</summary>
        Public ReadOnly Property ctlValidado As IVCtxt
            Get
                Return TryCast(ctlControl, IVCtxt)
            End Get
        End Property

        ''' <summary>The validated control when it is a VCtxt, else Nothing.</summary>
        Public ReadOnly Property VCtxtValidado As VCtxt
            Get
                Return TryCast(ctlControl, VCtxt)
            End Get
        End Property

        ''' <summary>The validated control when it is a VCget (or VCflt), else Nothing.</summary>
        Public ReadOnly Property VCgetValidado As VCget
            Get
                Return TryCast(ctlControl, VCget)
            End Get
        End Property

        ''' <summary>The control the focus is going to, or the VCget that holds it.</summary>
        Public ReadOnly Property VCgetNewFocus As Control
            Get
                If ctlNewFocus Is Nothing OrElse TypeOf ctlNewFocus Is VCget Then Return ctlNewFocus
                Return ctlNewFocus.TryFindParent(Of VCget)()
            End Get
        End Property

        ''' <summary>True when the text has not changed since the field was last accepted.</summary>
        Public ReadOnly Property Unchanged As Boolean
            Get
                Dim oTxt = TryCast(ctlControl, VCtxtCore)
                Return oTxt IsNot Nothing AndAlso Not oTxt.ValorHaCambiado
            End Get
        End Property

        ''' <summary>Shows the message in a balloon by the validated control.</summary>
        Public Sub ShowBalloon(cMensaje As String, Optional cTitulo As String = "")
            Validacion.ShowBalloon(ctlControl, cMensaje, cTitulo)
        End Sub
    End Class
End Namespace
