Imports EvnevioCtls

Public Class cDAV_FiltroCodigos
   Inherits ValidationHandler

   '|AsignaVariablesDAV
   '|Lista las variables que son utilizadas en el resto de métodos.
   '
   '  oPadre      Control sobres el que se ha definido el DAV
   '
   Public Sub New(ByVal oPadre As Object)

      ' Hay que dejar esta llamada.
      AsignaVariablesDAV(oPadre)

   End Sub

   '|Click
   '|Evento invocado cuando se pulsa sobre el control al que pertenece
   '
   Public Overrides Sub Click(ByVal sender As Object, ByVal e As EvnevioCtls.VCget.ClickEventArgs)

      ' This control is not expected to have a button, so any click fails this assertion in debug
      ' builds.
      Debug.Assert(Not True, "El DAV de filtro de códigos no debe tener combo")

   End Sub

   '|Validate
   '|Evento invocado cuando se valida el control al que pertenece
   '
   Public Overrides Sub Validate(ByVal sender As Object, ByVal e As EvnevioCtls.ValidarEventArgs)

      If Not HaCambiado(e) Then Exit Sub

      e.Cancel = Not Validar(e.VCtxtValidado, False, e, Nothing)

   End Sub

   '|Validar
   '|Tratamiento específico del control DAV.
   '
   Private Overloads Function Validar(ByVal oTxt As EvnevioCtls.VCtxt, ByVal lForzar As Boolean,
         ByVal eValidar As EvnevioCtls.ValidarEventArgs, ByVal eClick As EvnevioCtls.VCget.ClickEventArgs) As Boolean

      ' SeCancelo fails the validation and Vacio accepts the empty value. Only other results go
      ' through the format checks.
      Select Case Raise_Validar_DAV(oTxt, lForzar, eValidar, 0)

         Case eValidar_DAV.SeCancelo
            ' El evento se cancelo.
            Return False

         Case eValidar_DAV.Vacio
            ' El "txt" debe quedar vacio.
            Return True

         Case Else

            '&&  &&&& &&& &&&   &  &&   &&& &&&& &&& &&
            '    ¿Ha introducido demasiados dígitos?
            '
            Dim sCodigo As String = oTxt.GetStr
            Dim cNumero As String = ""
            Dim lNumeroGrande As Boolean ' Indica si ha encontrado alguno demasiado largo.

            ' # # # # # # # # # # # # # # # # # # # # # # # # # # # # # #
            ' Elimino todos los espacios del código
            '
            sCodigo = sCodigo.Replace(" ", "")

            ' # # # # # # # # # # # # # # # # # # # # # # # # # # # # # #
            ' Analizo el código buscando caracteres numéricos
            '
            For i = 0 To sCodigo.Length - 1

               ' Consecutive digits build up one number. The number is measured when a non-digit
               ' ends it, or at the last character.
               Dim cCaracter As String = sCodigo.Substring(i, 1)

               If cCaracter.IsNumeric Then cNumero &= cCaracter
               If Not cCaracter.IsNumeric Or i = sCodigo.Length - 1 Then

                  ' Any run longer than nine digits rejects the whole filter. For example
                  ' "1234567890-5" fails at the "-" with ten digits.
                  If cNumero.Length > 9 Then
                     lNumeroGrande = True
                     Exit For
                  Else
                     cNumero = ""
                  End If
               End If
            Next

            If lNumeroGrande Then
               eValidar.ShowBalloon("El código es muy grande", "<B>Validación de datos</B>")
               Return False
            End If

            ' # # # # # # # # # # # # # # # # # # # # # # # # # # # # # #
            ' Verifico que el filtro de dos valores tenga una coma intermedia.
            '
            If sCodigo.Contains("--") Or
                  sCodigo.Contains(",,") Or
                  sCodigo.StartsWith(",") Or
                  sCodigo.EndsWith(",") Or
                  sCodigo = "," Or
                  sCodigo = "-" Then

               ' Spaces were removed first, so ", ," counts as ",," and is rejected too.
               eValidar.ShowBalloon("El formato del filtro no es correcto", "<B>Validación de datos</B>")
               Return False
            End If

            ' Realizar las tareas que se ejecutan tras realizar la validacion.
            If Not PostValidacion(oTxt, lForzar, eValidar, 0) Then Return False

            Return True
      End Select

   End Function


End Class
