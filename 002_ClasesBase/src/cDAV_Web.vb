Imports System.Windows
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cDAV_Web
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
   Public Overrides Sub Click(ByVal sender As Object, ByVal e As EvnevioCtls.VCget.ClickEventArgs)

      If e.VCgetClicked.IsEmpty Then Return

      ' A click opens the URL only when it is on the value zone and the button's name starts with
      ' BTNWEB. The name is uppercased first, so the match ignores case.
      If e.Zona = VCget.eZonas.Valor AndAlso Not e.Boton Is Nothing AndAlso DirectCast(e.Boton, FrameworkElement).Name.ToUpper.StartsWith("BTNWEB") Then
         ShowWeb(e.VCgetClicked.GetStr)
      Else
      End If

   End Sub

   '|Validate
   '|Evento invocado cuando se valida el control al que pertenece
   Public Overrides Sub Validate(ByVal sender As Object, ByVal e As EvnevioCtls.ValidarEventArgs)

      ' Si no ha cambiado no debe revalidar.
      If Not HaCambiado(e) Then Exit Sub

      e.Cancel = Not Validar(e.ctlValidado, False, e, Nothing)

   End Sub

   '|Validar
   '|Tratamiento específico del control DAV.
   '
   Private Overloads Function Validar(ByVal oTxt As EvnevioCtls.IVCtxt, ByVal lForzar As Boolean,
         ByVal eValidar As EvnevioCtls.ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) As Boolean


      ' SeCancelo fails the validation. Vacio accepts the empty value without running
      ' PostValidacion. Every other result accepts the value after PostValidacion.
      Select Case Raise_Validar_DAV(oTxt, lForzar, eValidar, 0)

         Case eValidar_DAV.SeCancelo
            ' El evento se cancelo.
            Return False

         Case eValidar_DAV.Vacio
            ' El "txt" debe quedar vacio.
            Return True

         Case Else
            ' Realizar las tareas que se ejecutan tras realizar la validacion.
            PostValidacion(oTxt, lForzar, eValidar, 0)

            Return True
      End Select
   End Function

   '|ShowWeb
   '|Muestra el sitio Web definido mediate la URL indicada.
   '
   '  cURL           Dirección del sitio Web.  También es posible que sea el path de un recurso local
   '
   Public Shared Sub ShowWeb(ByVal cURL As String)

      Try
         ' UseShellExecute hands the string to the shell, so a web address opens in the default
         ' browser and a local path opens in its associated program.
         Dim sInfo = New System.Diagnostics.ProcessStartInfo With {.Verb = "open", .FileName = cURL, .UseShellExecute = True}
         System.Diagnostics.Process.Start(sInfo)
      Catch ex As Exception
         ' Any failure to start the process is reported to the user and is not rethrown.
         RutTexto.OK_Message("La URL no tiene un formato correcto", "No se puede abrir la web", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Flecha, 0)
      End Try

   End Sub

   '|WebsToControls
   '|Asigna a los controles la página indicada por la propiedad vocacional de un DAV_Web.
   '
   '  cWebs             Web a asignar a controles
   '  aGetURL_Web       Controles a los que asignar las webs
   '
   '  La cWeb envía se debe tener un formato como éste: cURL1 |@| cURL2 |@| ... |@| cURLn,
   '  eso es: varias URLs separadas por un separador.  Ojo, el separador es el caracter
   '  especial de código 29 decimal.
   '
   Public Shared Sub WebsToControls(ByVal cWebs As String, ByVal ParamArray aGetURL_Web() As VCget)

      ' The controls are cleared before the empty check, so an empty cWebs leaves every control
      ' blank instead of keeping old values.
      For Each Var In aGetURL_Web
         Var.BorrarValor()
      Next Var

      If cWebs = "" Then Return

      ' Empty entries are dropped, so doubled separators do not shift positions. For example "A" &
      ' ChrW(29) & ChrW(29) & "B" gives {"A", "B"}.
      Dim aWebs() As String = cWebs.Split(New String() {ChrW(29)}, StringSplitOptions.RemoveEmptyEntries)

      For I = 0 To aWebs.Count - 1

         ' URLs beyond the number of controls are discarded. Debug builds break here.
         If I >= aGetURL_Web.Length Then
            ' El segmento de vocación del DAV_Web puede contener más controles que los que posteriomente se quieran visualizar.
            If Aplicacion.IsDebug Then Stop
            Exit For
         End If

         aGetURL_Web(I).Valor = aWebs(I)
      Next

   End Sub

   '|GetCampoWebFromControls
   '|Toma el valor de una serie de controles, y calcula el valor que debe tener el campo asociado
   '
   '  aGetURL_Web       Controles a los que asignar las webs
   '
   Public Shared Function GetCampoWebFromControls(ByVal ParamArray aGetURL_Web() As VCget) As String

      Dim cWebs As String = ""

      For Each Var In aGetURL_Web

         ' Empty controls are skipped, so controls "A", "", "B" give "A" & ChrW(29) & "B".
         If Var.IsNotEmpty Then cWebs = cWebs & Var.GetStr & ChrW(29)

      Next Var

      ' This removes the single separator left after the last value. An all-empty input stays "".
      If cWebs <> "" Then cWebs = cWebs.Left(cWebs.Length - 1)

      Return cWebs

   End Function

End Class
