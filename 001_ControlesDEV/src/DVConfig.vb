Option Explicit On
Option Strict On

Imports DevExpress.Xpf.Core

Public Class DVConfig
    Public Enum eThemes
        Ninguno = 0
        DXStyle = 1
        DeepBlue = 2
        LightGray = 3
        MetropolisDark = 4
        MetropolisLight = 5
        Office2007Black = 6
        Office2007Blue = 7
        Office2007Silver = 8
        Office2010Black = 9
        Seven = 10
        VS2010 = 11
        TouchlineDark = 12
    End Enum

    ''' <summary>
    ''' The member name itself is applied as the theme name, so each enum member must match a
    ''' DevExpress theme name exactly; Ninguno applies no theme.
    ''' </summary>
    Public Shared Sub SetTheme(nTheme As eThemes)
        Try
            ApplicationThemeHelper.ApplicationThemeName = If(nTheme = eThemes.Ninguno, Theme.NoneName, [Enum].GetName(GetType(eThemes), nTheme))
        Catch ex As Exception

        End Try
    End Sub
End Class
