''' <summary>
''' A typed list type, plus a row type that adds two device fields to the base row. Each field has a
''' Boolean flag that its setter turns on. Reading a field whose flag is still off throws the
''' exception built by NoInicializado. A setter raises OnPropertyChanged only when the stored value
''' actually changes.
''' </summary>
Public Class InformesCfgXPresetsBusquedaOrdenList
    Inherits EvnevioDatos.DatosList(Of InformesCfgXPresetsBusquedaOrdenRow)
End Class

Public Class InformesCfgXPresetsBusquedaOrdenRow
    Inherits InformesCfgX_G_Row

#Region "Variables"
    Protected _TipoDispositivo As Integer
    Protected _NombreDispositivo As String
    Protected l_TipoDispositivo As Boolean
    Protected l_NombreDispositivo As Boolean
#End Region

#Region "Propiedades (PK y obligatorias)"
    Public Property TipoDispositivo As Integer
        Get
            If Not (l_TipoDispositivo) Then
                Throw NoInicializado("TipoDispositivo")
            End If
            Return _TipoDispositivo
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison. Assigning 0 to a new row therefore marks it
            ' initialized without raising a notification.
            l_TipoDispositivo = True
            If _TipoDispositivo <> value Then
                _TipoDispositivo = value
                OnPropertyChanged("TipoDispositivo")
            End If
        End Set
    End Property

    Public Property NombreDispositivo As String
        Get
            If Not (l_NombreDispositivo) Then
                Throw NoInicializado("NombreDispositivo")
            End If
            Return _NombreDispositivo
        End Get
        Set(value As String)
            l_NombreDispositivo = True
            ' Equals cannot be called on a Nothing field, so null is handled on its own branch.
            ' Going from "A" to Nothing notifies, because "A".Equals(Nothing) is false. Going from
            ' Nothing to Nothing does not notify.
            If _NombreDispositivo IsNot Nothing Then
                If Not _NombreDispositivo.Equals(value) Then
                    _NombreDispositivo = value
                    OnPropertyChanged("NombreDispositivo")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreDispositivo = value
                    OnPropertyChanged("NombreDispositivo")
                End If
            End If
        End Set
    End Property
#End Region

End Class
