' A button whose left image and font weight show a Filtered flag. ConfigureImage picks the filter
' image and bold text when it is True, and the crossed-filter image and normal text when it is
' False. It runs once the control's parts load and again each time Filtered changes.
Imports System.Windows
Imports EvnevioCtls
Public Class VCbtnFilter
    Inherits VCbtn
    Public Shared ReadOnly FilteredProperty As DependencyProperty = DependencyProperty.Register("Filtered", GetType(Boolean), GetType(VCbtnFilter), New PropertyMetadata(False, AddressOf OnFilteredChanged))
    ''' <summary>
    ''' One image per button, placed as ImageLeft in the constructor; ConfigureImage only swaps its
    ''' picture.
    ''' </summary>
    Private ReadOnly oImage As New VCimage() With {.Height = 20, .Margin = New Thickness(2, -2, 2, -2)}
    Public Sub New()
        MyBase.New()
        ImageLeft = oImage
    End Sub
    ''' <summary>
    ''' The property callback fires only on changes, so the default False state is first applied
    ''' here.
    ''' </summary>
    Public Overrides Sub OnPARTS_Loaded()
        MyBase.OnPARTS_Loaded()
        ConfigureImage()
    End Sub

    Private Sub ConfigureImage()
        If Filtered Then
            oImage.ImgMisc = StockImages.Misc.Filter1616
            FontWeight = FontWeights.Bold
        Else
            oImage.ImgMisc = StockImages.Misc.FilterX1616
            FontWeight = FontWeights.Normal
        End If
    End Sub
    Public Property Filtered() As Boolean
        Get
            Return GetValue(FilteredProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(FilteredProperty, value)
        End Set
    End Property
    Private Shared Sub OnFilteredChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Dim oCtl As VCbtnFilter = d
        oCtl.ConfigureImage()
    End Sub

End Class
