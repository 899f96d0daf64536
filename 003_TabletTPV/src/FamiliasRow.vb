' Holds one Familias record in memory as typed properties, each guarded by a Boolean flag that
' records whether the value has been assigned. A getter returns its backing field only after the
' matching setter has run at least once. Otherwise it throws the exception built by NoInicializado
' with the property name. Setters mark the flag first, then store the value and call
' OnPropertyChanged only when the value actually differs. Callers must therefore assign every
' property they intend to read, even when the value is zero or Nothing.
Imports EvnevioDatos
Public Class FamiliasRow
    Inherits cRowBase

    ''' <summary>
    ''' One flag per Integer property; False means the property was never assigned on this instance,
    ''' so its getter throws instead of returning the 0 held in the backing field.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_DecPrecioCompras As Boolean
    Protected l_DecPrecioVentas As Boolean
    Protected l_DecUdsCompras As Boolean
    Protected l_DecUdsVentas As Boolean
    Protected l_GestionStock As Boolean
    Protected l_GestionCoste As Boolean
    Protected l_GestionBarras As Boolean
    Protected l_GestionSerie As Boolean
    Protected l_GestionLotes As Boolean
    Protected l_GestionCaducidad As Boolean
    Protected l_GestionPartidas As Boolean
    Protected l_Opciones As Boolean

    ''' <summary>
    ''' Backing stores start at 0, which looks the same as a real zero, so the matching l_ flag, not
    ''' the value, decides whether a read is allowed.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _DecPrecioCompras As Integer
    Protected _DecPrecioVentas As Integer
    Protected _DecUdsCompras As Integer
    Protected _DecUdsVentas As Integer
    Protected _GestionStock As Integer
    Protected _GestionCoste As Integer
    Protected _GestionBarras As Integer
    Protected _GestionSerie As Integer
    Protected _GestionLotes As Integer
    Protected _GestionCaducidad As Integer
    Protected _GestionPartidas As Integer
    Protected _Opciones As Integer

    ''' <summary>
    ''' Nombre has its own flag and backing field, and its setter adds null checks because the
    ''' stored string can be Nothing.
    ''' </summary>
    Protected l_Nombre As Boolean

    Protected _Nombre As String
    Public Property evnevioID As Integer
        Get
            ' Reading before any assignment is an error rather than a silent 0; a freshly created
            ' row throws here until evnevioID has been set.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison so that assigning the current value still
            ' counts as initialisation: on a new row, evnevioID = 0 makes the getter work but
            ' raises no change notification, because 0 equals the field's starting value.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null handling: with field Nothing and value Nothing, nothing is stored or notified. With
    ''' field Nothing and a non-null value, it stores and notifies. With a non-null field and value
    ''' Nothing, Equals is False, so Nothing is stored and a notification is raised.
    ''' </summary>
    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                ' String.Equals here is ordinal and case-sensitive, so changing "pan" to "Pan"
                ' counts as a change and notifies.
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' Equals cannot be called on a Nothing field, so this branch handles the unset
                ' field separately and treats Nothing as no change.
                If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Dec* and Gestion* properties repeat the evnevioID pattern exactly: a flag check in the
    ''' getter and a flag-then-compare setter.
    ''' </summary>
    Public Property DecPrecioCompras As Integer
        Get
            If l_DecPrecioCompras Then
                Return _DecPrecioCompras
            Else
                Throw NoInicializado("DecPrecioCompras")
            End If
        End Get
        Set(value As Integer)
            l_DecPrecioCompras = True
            If Not _DecPrecioCompras.Equals(value) Then
                _DecPrecioCompras = value
                OnPropertyChanged("DecPrecioCompras")
            End If
        End Set
    End Property

    Public Property DecPrecioVentas As Integer
        Get
            If l_DecPrecioVentas Then
                Return _DecPrecioVentas
            Else
                Throw NoInicializado("DecPrecioVentas")
            End If
        End Get
        Set(value As Integer)
            l_DecPrecioVentas = True
            If Not _DecPrecioVentas.Equals(value) Then
                _DecPrecioVentas = value
                OnPropertyChanged("DecPrecioVentas")
            End If
        End Set
    End Property

    Public Property DecUdsCompras As Integer
        Get
            If l_DecUdsCompras Then
                Return _DecUdsCompras
            Else
                Throw NoInicializado("DecUdsCompras")
            End If
        End Get
        Set(value As Integer)
            l_DecUdsCompras = True
            If Not _DecUdsCompras.Equals(value) Then
                _DecUdsCompras = value
                OnPropertyChanged("DecUdsCompras")
            End If
        End Set
    End Property

    Public Property DecUdsVentas As Integer
        Get
            If l_DecUdsVentas Then
                Return _DecUdsVentas
            Else
                Throw NoInicializado("DecUdsVentas")
            End If
        End Get
        Set(value As Integer)
            l_DecUdsVentas = True
            If Not _DecUdsVentas.Equals(value) Then
                _DecUdsVentas = value
                OnPropertyChanged("DecUdsVentas")
            End If
        End Set
    End Property

    Public Property GestionStock As Integer
        Get
            If l_GestionStock Then
                Return _GestionStock
            Else
                Throw NoInicializado("GestionStock")
            End If
        End Get
        Set(value As Integer)
            l_GestionStock = True
            If Not _GestionStock.Equals(value) Then
                _GestionStock = value
                OnPropertyChanged("GestionStock")
            End If
        End Set
    End Property

    Public Property GestionCoste As Integer
        Get
            If l_GestionCoste Then
                Return _GestionCoste
            Else
                Throw NoInicializado("GestionCoste")
            End If
        End Get
        Set(value As Integer)
            l_GestionCoste = True
            If Not _GestionCoste.Equals(value) Then
                _GestionCoste = value
                OnPropertyChanged("GestionCoste")
            End If
        End Set
    End Property

    Public Property GestionBarras As Integer
        Get
            If l_GestionBarras Then
                Return _GestionBarras
            Else
                Throw NoInicializado("GestionBarras")
            End If
        End Get
        Set(value As Integer)
            l_GestionBarras = True
            If Not _GestionBarras.Equals(value) Then
                _GestionBarras = value
                OnPropertyChanged("GestionBarras")
            End If
        End Set
    End Property

    Public Property GestionSerie As Integer
        Get
            If l_GestionSerie Then
                Return _GestionSerie
            Else
                Throw NoInicializado("GestionSerie")
            End If
        End Get
        Set(value As Integer)
            l_GestionSerie = True
            If Not _GestionSerie.Equals(value) Then
                _GestionSerie = value
                OnPropertyChanged("GestionSerie")
            End If
        End Set
    End Property

    Public Property GestionLotes As Integer
        Get
            If l_GestionLotes Then
                Return _GestionLotes
            Else
                Throw NoInicializado("GestionLotes")
            End If
        End Get
        Set(value As Integer)
            l_GestionLotes = True
            If Not _GestionLotes.Equals(value) Then
                _GestionLotes = value
                OnPropertyChanged("GestionLotes")
            End If
        End Set
    End Property

    Public Property GestionCaducidad As Integer
        Get
            If l_GestionCaducidad Then
                Return _GestionCaducidad
            Else
                Throw NoInicializado("GestionCaducidad")
            End If
        End Get
        Set(value As Integer)
            l_GestionCaducidad = True
            If Not _GestionCaducidad.Equals(value) Then
                _GestionCaducidad = value
                OnPropertyChanged("GestionCaducidad")
            End If
        End Set
    End Property

    Public Property GestionPartidas As Integer
        Get
            If l_GestionPartidas Then
                Return _GestionPartidas
            Else
                Throw NoInicializado("GestionPartidas")
            End If
        End Get
        Set(value As Integer)
            l_GestionPartidas = True
            If Not _GestionPartidas.Equals(value) Then
                _GestionPartidas = value
                OnPropertyChanged("GestionPartidas")
            End If
        End Set
    End Property

    Public Property Opciones As Integer
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set and the new value is stored before OnPropertyChanged runs, so an
            ' exception thrown from that notification leaves the row already updated.
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

End Class
