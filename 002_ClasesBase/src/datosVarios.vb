''' <summary>
''' Row type with two string properties, collected by ListasExcelList, using the same
''' read-before-assignment exception as the other rows. Its setters differ from theirs. Once a value
''' is held, Nothing is turned into "" before comparing, so the field can become "" but never goes
''' back to Nothing.
''' </summary>
Public Class ListasExcelList
    Inherits EvnevioDatos.DatosList(Of ListasExcelRow)

End Class
Public Class ListasExcelRow
    Inherits EvnevioDatos.cRowBase

    Protected _NombrePropiedad As String
    Protected _Descripcion As String

    Protected l_NombrePropiedad As Boolean
    Protected l_Descripcion As Boolean

    Public Property NombrePropiedad() As String
        Get
            If l_NombrePropiedad Then
                Return _NombrePropiedad
            Else
                Throw NoInicializado("NombrePropiedad")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombrePropiedad = True
            If _NombrePropiedad IsNot Nothing Then
                ' With "abc" stored, assigning Nothing stores "" and notifies. Assigning Nothing
                ' again compares "" with "" and does nothing.
                If Value Is Nothing Then Value = ""
                If Not _NombrePropiedad.Equals(Value) Then
                    _NombrePropiedad = Value
                    OnPropertyChanged("NombrePropiedad")
                End If
            Else
                ' While the field is still Nothing, every assignment stores and notifies, even
                ' Nothing itself. Two Nothing assignments on a fresh row therefore raise two
                ' notifications.
                _NombrePropiedad = Value
                OnPropertyChanged("NombrePropiedad")
            End If
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            If l_Descripcion Then
                Return _Descripcion
            Else
                Throw NoInicializado("Descripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_Descripcion = True
            If _Descripcion IsNot Nothing Then
                ' Same conversion as in NombrePropiedad, so after its first non-Nothing value
                ' Descripcion is never Nothing again.
                If Value Is Nothing Then Value = ""
                If Not _Descripcion.Equals(Value) Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                _Descripcion = Value
                OnPropertyChanged("Descripcion")
            End If
        End Set
    End Property

End Class
