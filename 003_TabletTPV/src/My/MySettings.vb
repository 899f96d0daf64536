Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>The theme the application runs in (cApoyo.SetTheme sets it); windows ask for it through the resource AppSettings (Startup/AppResources/ResourceList.xaml).</summary>
        Public ReadOnly Property ApplicationThemeName() As String
            Get
                Return Global.DevExpress.Xpf.Core.ApplicationThemeHelper.ApplicationThemeName
            End Get
        End Property

    End Class

End Namespace
