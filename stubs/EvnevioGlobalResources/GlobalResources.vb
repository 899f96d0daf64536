' Stand-in for EvnevioGlobalResources: its images (blank placeholders), the application's bitmaps dictionary and the namespaces the code imports.
Imports System.Windows
Imports System.Windows.Media

Namespace EvnevioGlobalResources
    ''' <summary>The library's images by name.</summary>
    Public Enum eGlobalImages
        Aplicar
        Cancelar
        oImgCancel
        oImgGuardar
        SaveModificationTrack
        WizardTextCommandButtonStop
    End Enum

    Public NotInheritable Class GlobalResources
        Private Sub New()
        End Sub

        ''' <summary>The image (every one is the library's blank placeholder).</summary>
        Public Shared Function GetImageSource(nImagen As eGlobalImages) As ImageSource
            Return EvnevioCtls.StockImages.GetImageSource(nImagen)
        End Function

        ''' <summary>
        ''' Merges the application's dictionary of bitmaps (a XAML resource dictionary at cRuta) into the application's
        ''' resources, so its keys serve every window; with lSustituir, dictionaries merged before from the same
        ''' path are taken out first.
        ''' </summary>
        Public Shared Sub AddAppBitmaps(cRuta As String, nTipoUri As UriKind, lSustituir As Boolean)
            Dim oUri As New Uri(cRuta, nTipoUri)
            Dim oRecursos = Application.Current.Resources.MergedDictionaries
            If lSustituir Then
                For Each oAnterior In oRecursos.Where(Function(d) d.Source = oUri).ToList
                    oRecursos.Remove(oAnterior)
                Next
            End If
            oRecursos.Add(New ResourceDictionary With {.Source = oUri})
        End Sub
    End Class

    ''' <summary>The library's tools (the code imports the class; no member of it is called).</summary>
    Public NotInheritable Class cTools
        Private Sub New()
        End Sub
    End Class

    ''' <summary>The library's localization helpers (the code imports the class; no member of it is called).</summary>
    Public NotInheritable Class InternalLocalizeUtilities
        Private Sub New()
        End Sub
    End Class

    ''' <summary>The library's grid items (the code imports the class; no member of it is called).</summary>
    Public NotInheritable Class ItemsGrid
        Private Sub New()
        End Sub
    End Class
End Namespace

Namespace EvnevioGlobalResources.My.Resources
    ''' <summary>The library's shared texts (the code imports the class; no member of it is called).</summary>
    Public NotInheritable Class TextosGlobales
        Private Sub New()
        End Sub
    End Class
End Namespace
