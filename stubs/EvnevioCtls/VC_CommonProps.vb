' Stand-in for EvnevioCtls' VC_CommonProps: attached properties shared by the maker's controls.
Imports System.Windows

Namespace EvnevioCtls
    Public NotInheritable Class VC_CommonProps
        Private Sub New()
        End Sub

        ''' <summary>The control also reports right-button clicks (VCbtn's MouseClick).</summary>
        Public Shared ReadOnly IsMouseRightButtonEnabledProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsMouseRightButtonEnabled", GetType(Boolean), GetType(VC_CommonProps),
            New FrameworkPropertyMetadata(False))
        ''' <summary>The control glows while the right button is down.</summary>
        Public Shared ReadOnly IsMouseRightButtonGlowEffectEnabledProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsMouseRightButtonGlowEffectEnabled", GetType(Boolean), GetType(VC_CommonProps),
            New FrameworkPropertyMetadata(True))

        Public Shared Function GetIsMouseRightButtonEnabled(o As DependencyObject) As Boolean
            Return CBool(o.GetValue(IsMouseRightButtonEnabledProperty))
        End Function

        Public Shared Sub SetIsMouseRightButtonEnabled(o As DependencyObject, value As Boolean)
            o.SetValue(IsMouseRightButtonEnabledProperty, value)
        End Sub

        Public Shared Function GetIsMouseRightButtonGlowEffectEnabled(o As DependencyObject) As Boolean
            Return CBool(o.GetValue(IsMouseRightButtonGlowEffectEnabledProperty))
        End Function

        Public Shared Sub SetIsMouseRightButtonGlowEffectEnabled(o As DependencyObject, value As Boolean)
            o.SetValue(IsMouseRightButtonGlowEffectEnabledProperty, value)
        End Sub
    End Class
End Namespace
