' Stand-in for EvnevioDialogs' TextEditor: a modal editor of a text, plain or rich (RTF).
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports EvnevioCtls

Namespace EvnevioDialogs
    Public Class TextEditor
        Inherits VWindow

        Public Enum FormatoTexto
            Plano
            RTF
        End Enum

        Private ReadOnly oCaja As New RichTextBox With {.AcceptsReturn = True, .AcceptsTab = True, .MinHeight = 200, .MinWidth = 400}
        Private ReadOnly oBotones As New VCOkCancel With {.HorizontalAlignment = HorizontalAlignment.Right}
        Private lAceptado As Boolean

        Public Sub New()
            Title = "Texto"
            SizeToContent = SizeToContent.WidthAndHeight
            AllowMultipleInstances = True
            Dim oPanel As New DockPanel
            DockPanel.SetDock(oBotones, Dock.Bottom)
            oPanel.Children.Add(oBotones)
            oPanel.Children.Add(oCaja)
            Content = oPanel
            AddHandler oBotones.Aceptar, Sub()
                                             lAceptado = True
                                             Close()
                                         End Sub
            AddHandler oBotones.Cancelar, Sub() Close()
        End Sub

        ''' <summary>Edits cTexto (plain text or RTF, as nFormato says) until Aceptar or Cancelar; True and the new text on Aceptar.</summary>
        Public Overloads Function Run(ByRef cTexto As String, nFormato As FormatoTexto, Optional lReadOnly As Boolean = False) As Boolean
            Dim oRango As New TextRange(oCaja.Document.ContentStart, oCaja.Document.ContentEnd)
            EscribirTexto(oRango, cTexto, nFormato)
            oCaja.IsReadOnly = lReadOnly
            oBotones.Modo = If(lReadOnly, VCOkCancel.eModos.Cerrar, VCOkCancel.eModos.AceptarCancelar)
            lAceptado = False
            If MyBase.Run() Then Wait()
            If Not lAceptado OrElse lReadOnly Then Return False
            cTexto = LeerTexto(New TextRange(oCaja.Document.ContentStart, oCaja.Document.ContentEnd), nFormato)
            Return True
        End Function

        Protected Overrides Sub OnClosed(e As EventArgs)
            MyBase.OnClosed(e)
            EndWait()
        End Sub

        Private Shared Sub EscribirTexto(oRango As TextRange, cTexto As String, nFormato As FormatoTexto)
            If nFormato = FormatoTexto.RTF AndAlso If(cTexto, "").TrimStart.StartsWith("{\rtf") Then
                Using oFlujo As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(cTexto))
                    oRango.Load(oFlujo, DataFormats.Rtf)
                End Using
            Else
                oRango.Text = If(cTexto, "")
            End If
        End Sub

        Private Shared Function LeerTexto(oRango As TextRange, nFormato As FormatoTexto) As String
            If nFormato = FormatoTexto.Plano Then Return oRango.Text.TrimEnd(ControlChars.Cr, ControlChars.Lf)
            Using oFlujo As New IO.MemoryStream
                oRango.Save(oFlujo, DataFormats.Rtf)
                Return Text.Encoding.UTF8.GetString(oFlujo.ToArray)
            End Using
        End Function

        ''' <summary>The text holds nothing but blanks: plain text, or the text an RTF document shows.</summary>
        Public Shared Function IsEmpty(cTexto As String) As Boolean
            If String.IsNullOrWhiteSpace(cTexto) Then Return True
            If Not cTexto.TrimStart.StartsWith("{\rtf") Then Return False
            Return String.IsNullOrWhiteSpace(TextoDeRtf(cTexto))
        End Function

        ''' <summary>The text an RTF document shows.</summary>
        Private Shared Function TextoDeRtf(cRtf As String) As String
            Dim oDocumento As New FlowDocument
            EscribirTexto(New TextRange(oDocumento.ContentStart, oDocumento.ContentEnd), cRtf, FormatoTexto.RTF)
            Return New TextRange(oDocumento.ContentStart, oDocumento.ContentEnd).Text
        End Function
    End Class
End Namespace
