' Handles clicks on an address field and opens a map of that address. Click accepts only the value
' zone and the Operar button type. It reads the address parts from text controls with fixed names
' in the same window, checks that enough of them are filled and asks the user to confirm. It then
' passes the parts to ShowMap, which is shared and can also be called on its own. ShowMap cleans
' the street text, joins the parts into a Google Maps search query and opens it with the system's
' default handler.
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cDAV_Direccion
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

      ' Any zone other than the value zone shows a warning and does nothing else.
      If e.Zona <> VCget.eZonas.Valor Then

         RutTexto.OK_Message("Los controles validados mediante <I>DAV_Direccion</I> no deben tener una zona <I>" & e.Zona.ToString & "</I>",
                             "Error: no es posible realizar la acción solicitada",
                             VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Advertencia, 0)

      Else

         ' The Buscar branch is empty, so only Operar leads on to the map. Other button types fall
         ' through to an empty Else.
         If e.TipoBoton = VCbtnGet.eTipos.Buscar Then

         ElseIf e.TipoBoton = VCbtnGet.eTipos.Operar Then

            ' && ***************
            '   Obtengo los componentes de la dirección.

            Dim oWin As VWindowBase = e.VCgetClicked.ParentWindow

            If oWin Is Nothing Then
               RutTexto.OK_Message("No pudo acederse a la ventana a la que pertenece el control sobre el que se ha pulsado.",
                                   "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
            Else
               ' When a control with that name is not found or is not a VCtxt, the
               ' null-conditional call leaves the string as Nothing instead of throwing.
               Dim cPais As String = TryCast(oWin.GetElementByName("getPais"), VCtxt)?.GetStr
               Dim cLocalidad As String = TryCast(oWin.GetElementByName("getUbicacion"), VCtxt)?.GetStr
               Dim cProvincia As String = TryCast(oWin.GetElementByName("getProvincia"), VCtxt)?.GetStr
               Dim cCPostal As String = TryCast(oWin.GetElementByName("getCPostal"), VCtxt)?.GetStr
               Dim cDireccion As String = TryCast(oWin.GetElementByName("getDireccion"), VCtxt)?.GetStr
               Dim cLocalidadAux As String = TryCast(oWin.GetElementByName("getLocalidadAux"), VCtxt)?.GetStr

               ' Postal code and country are left out of this check, so the map is refused only
               ' when all four of these parts are empty.
               If Empty.All(cLocalidad, cLocalidadAux, cProvincia, cDireccion) Then

                  RutTexto.OK_Message("No puede mostrase un mapa si no ha definido previamente la dirección a visualizar.",
                                   "No es posible realizar la acción solicitada", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Advertencia, 0)

               Else

                  If New VC_Mensaje With {.Icono = VC_Mensaje.eIconos.Pregunta,
                                          .Imagen = StockImages.GetImageSource(StockImages.Misc.MapaLupa128),
                                          .IconWidth = 128,
                                          .Botones = VC_Mensaje.eBotones.Si Or VC_Mensaje.eBotones.No,
                                          .Texto = "    El programa de gestión no visualiza directamente los mapas, pero puede" & "<BR>" &
                                                   "    ejecutar su navegador Web e indicarle la zona que debe visualizar." & "<BR>" &
                                                   "    ¿Desea proceder?",
                                          .Titulo = "Visualizar el mapa correspondiente a una dirección"}.Run =
                                                     VC_Mensaje.eBotones.Si Then

                     ' The map opens only if the user answers Si.
                     ShowMap(cPais, cLocalidad, cProvincia, cCPostal, cDireccion, cLocalidadAux)
                  End If
               End If
            End If ' Si conseguimos los controles.

         Else
         End If

      End If

   End Sub

   '|ShowMap
   '|Muestra la dirección indicada, en la web de Google: http://maps.google.es.
   '
   '  cDireccion     Dirección a visualizar
   '  cLocalidad     Cuidad de la dirección a visualizar
   '  cProvincia     Provincia de la dirección a visualizar
   '  cPais          País de la dirección a visualizar
   '
   Public Shared Sub ShowMap(ByVal cPais As String, ByVal cLocalidad As String, ByVal cProvincia As String,
                             ByVal cCPostal As String, ByVal cDireccion As String, ByVal cLocalidadAux As String)

      '# # # # # # # # # # # # #
      '   Construyo, si es posible, la cadena que define la dirección:
      '
      If cDireccion.IsEmpty Then cDireccion = If(cLocalidadAux, "")

      ' The text is upper-cased first so that the word replacements match whatever case was typed.
      ' Punctuation and floor or door words become spaces rather than being removed outright.
      cDireccion = cDireccion.ToUpper.Replace("º", " ").Replace("ª", " ").Replace(",", " ").
                               Replace("BAJO", " ").Replace("PUERTA", " ").Replace("IZQUIERDA", " ").Replace("DERECHA", " ").
                               Replace("LOCAL", " ").Replace("PARCELA", " ").Replace("S/N", " ").Replace("NAVE", " ")

      ' Collapses runs of spaces left by the replacements. For example, "Calle Mayor 3, bajo"
      ' becomes "CALLE MAYOR 3  BAJO", then "CALLE MAYOR 3   ", and then "CALLE MAYOR 3 ".
      Do While cDireccion.Contains("  ")
         cDireccion = cDireccion.Replace("  ", " ")
      Loop

      ' Continuing the example, the remaining spaces become "+", giving "CALLE+MAYOR+3+" for the
      ' query string.
      cDireccion = cDireccion.Replace(" ", "+")

      Dim sDireccion As New Text.StringBuilder

      ' Each non-empty part is followed by ",+", so the parts appear in the order street,
      ' locality, region, country.
      If cDireccion.IsNotEmpty Then sDireccion.Append(cDireccion & ",+")
      If cLocalidad.IsNotEmpty Then sDireccion.Append(cLocalidad & ",+")
      ' The province is preferred, and the postal code is used only when no province is given.
      If cProvincia.IsNotEmpty Then
         sDireccion.Append(cProvincia & ",+")
      ElseIf cCPostal.IsNotEmpty Then
         sDireccion.Append(cCPostal & ",+")
      End If
      If cPais.IsNotEmpty Then sDireccion.Append(cPais & ",+")

      '# # # # # # # # # # # # #
      '   Construido el string, muestro la web.
      '
      If sDireccion.Length > 0 Then
         ' ToString(0, Length - 2) drops the trailing ",+" left by the last part that was
         ' appended.
         Dim cWeb As String = "http://maps.google.es/maps?f=q&hl=es&q=" & sDireccion.ToString(0, sDireccion.Length - 2)

         ' UseShellExecute with the "open" verb lets the operating system open the URL with the
         ' default browser.
         Dim sInfo = New System.Diagnostics.ProcessStartInfo With {.Verb = "open", .FileName = cWeb, .UseShellExecute = True}
         System.Diagnostics.Process.Start(sInfo)
      End If

   End Sub

End Class
