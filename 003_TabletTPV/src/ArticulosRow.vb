' Extends the article row with image and category data. Recursos is created on first read with an
' ascending sort by evnevioID. V_Recurso caches the bytes of the lowest-ID blob, and
' getBitMapImage turns those bytes into a new WPF BitmapImage on each call.
Imports ClasesBase
Imports TabTPV_API
Imports EvnevioCtls
Imports EvnevioDatos
Imports VentasWS

Partial Public Class ArticulosRow
    Inherits cRowBase
    Private _Recursos As AppBlobsList
    Public Property Recursos As AppBlobsList
        Get
            ' Created on first read so callers never get Nothing; a list assigned through the
            ' setter does not get this sort.
            If _Recursos Is Nothing Then
                _Recursos = New AppBlobsList
                _Recursos.SetSortAsc(Function(rv) rv.evnevioID)
            End If

            Return _Recursos
        End Get
        Set(ByVal value As AppBlobsList)
            _Recursos = value
        End Set
    End Property

    Property V_NombreCategoria As String
        Set(value As String)

        End Set
        Get
            ' Returns an empty string when no category tree is linked; the setter ignores values.
            If Arboles Is Nothing Then Return ""
            Return Arboles.Nombre
        End Get

    End Property

    Public Function getBitMapImage() As System.Windows.Media.Imaging.BitmapImage
        Dim ArrayImg As Byte() = V_Recurso
        ' With no blob, callers get Nothing rather than an empty image.
        If ArrayImg Is Nothing Then Return Nothing
        Dim bi As New System.Windows.Media.Imaging.BitmapImage()
        bi.BeginInit()
        bi.StreamSource = New System.IO.MemoryStream(ArrayImg)
        bi.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.Default
        bi.EndInit()
        Return bi
    End Function
#Region "propiedades virtuales"

    Public _Recurso As Byte()
    Public ReadOnly Property V_Recurso As Byte()
        Get
            ' Cached after the first read: the blob with the lowest evnevioID is taken once, and
            ' later changes to Recursos do not replace it. Stays Nothing while Recursos is empty.
            If Recursos.Count > 0 AndAlso _Recurso Is Nothing Then
                _Recurso = Recursos.OrderBy(Function(rv) rv.evnevioID)(0).Recurso
            End If

            Return _Recurso
        End Get
    End Property

    Public Property V_PrecioTarifaDecimales As Decimal
    Public Property V_PrecioIVATarifaDecimales As Decimal

#End Region
End Class
