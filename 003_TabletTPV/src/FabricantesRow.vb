' Holds one manufacturer record using the loaded-flag scheme: each value getter except
' Fabricantes_Origen throws via NoInicializado until its setter has run, and those setters notify
' only on a real change. The record carries the ID_Origen number and, separately, a
' Fabricantes_Origen object whose setter passes old and new objects to ChangeHandlers; the two are
' not kept in step. Two further string values have Public fields and flags and no matching field
' in FabricantesSQL.
Imports EvnevioDatos

Public Class FabricantesRow
    Inherits cRowBase

    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer
    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID
            Throw NoInicializado(NameOf(evnevioID))
        End Get
        Set(ByVal value As Integer)
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged(NameOf(evnevioID))
            End If
        End Set
    End Property

    Protected l_Activo As Boolean
    Protected _Activo As Integer
    ''' <summary>
    ''' Activo is an Integer, not a Boolean, so any number is accepted and compared as a number.
    ''' </summary>
    Public Property Activo As Integer
        Get
            If l_Activo Then Return _Activo
            Throw NoInicializado(NameOf(Activo))
        End Get
        Set(ByVal value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged(NameOf(Activo))
            End If
        End Set
    End Property

    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date
    ''' <summary>
    ''' Date.Equals compares ticks and ignores Kind. The same instant tagged Local or Unspecified
    ''' counts as equal and raises no notification.
    ''' </summary>
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta
            Throw NoInicializado(NameOf(FechaAlta))
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value
                OnPropertyChanged(NameOf(FechaAlta))
            End If
        End Set
    End Property

    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion
            Throw NoInicializado(NameOf(FechaModificacion))
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged(NameOf(FechaModificacion))
            End If
        End Set
    End Property


    Protected l_Nombre As Boolean
    Protected _Nombre As String
    ''' <summary>
    ''' Uses the usual null-aware, ordinal, case-sensitive comparison: "acme" replacing "Acme"
    ''' notifies.
    ''' </summary>
    Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre
            Throw NoInicializado(NameOf(Nombre))
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged(NameOf(Nombre))
                End If
            Else
                If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged(NameOf(Nombre))
                End If
            End If
        End Set
    End Property


    '///////////////////////////////////////////////////
    '// Foreign Keys

    Protected l_ID_Origen As Boolean
    Protected _ID_Origen As Integer
    ''' <summary>
    ''' Setting ID_Origen does not touch Fabricantes_Origen, and setting Fabricantes_Origen does not
    ''' touch ID_Origen.
    ''' </summary>
    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then Return _ID_Origen
            Throw NoInicializado(NameOf(ID_Origen))
        End Get

        Set(value As Integer)
            l_ID_Origen = True
            If Not _ID_Origen.Equals(value) Then
                _ID_Origen = value
                OnPropertyChanged(NameOf(ID_Origen))
            End If
        End Set
    End Property

    Protected _Fabricantes_Origen As Fabricantes_O_Row
    ''' <summary>
    ''' Has no loaded flag, so the getter returns Nothing until something is assigned.
    ''' </summary>
    Public Property Fabricantes_Origen As Fabricantes_O_Row
        Get
            Return _Fabricantes_Origen
        End Get
        Set(Value As Fabricantes_O_Row)
            ' ChangeHandlers receives the old and new objects before the field is replaced, so it
            ' still sees the previous one.
            ChangeHandlers(_Fabricantes_Origen, Value)
            ' The notification fires on every assignment, even when the same object or Nothing is
            ' assigned again.
            _Fabricantes_Origen = Value : OnPropertyChanged(NameOf(Fabricantes_Origen))
        End Set
    End Property

    '/////////////////////////////////////////////
    '// Campos Personalizados


    Public l_NombreApellidos As Boolean
    ''' <summary>
    ''' This field is Public, unlike the ones above, so code outside the class can write it directly
    ''' and skip both the flag and the notification.
    ''' </summary>
    Public _NombreApellidos As String
    ''' <summary>
    ''' FabricantesSQL declares no field for this value.
    ''' </summary>
    Public Property NombreApellidos As String
        Get
            If l_NombreApellidos Then Return _NombreApellidos
            Throw NoInicializado(NameOf(NombreApellidos))
        End Get
        Set(ByVal value As String)
            l_NombreApellidos = True
            If _NombreApellidos IsNot Nothing Then
                If Not _NombreApellidos.Equals(value) Then
                    _NombreApellidos = value
                    OnPropertyChanged(NameOf(NombreApellidos))
                End If
            Else
                If value IsNot Nothing Then
                    _NombreApellidos = value
                    OnPropertyChanged(NameOf(NombreApellidos))
                End If
            End If
        End Set
    End Property

    Public l_Apellidos As Boolean
    Public _Apellidos As String
    ''' <summary>
    ''' Follows the same null and case rules as Nombre and has the same Public field exposure as
    ''' NombreApellidos.
    ''' </summary>
    Public Property Apellidos As String
        Get
            If l_Apellidos Then Return _Apellidos
            Throw NoInicializado(NameOf(Apellidos))
        End Get
        Set(ByVal value As String)
            l_Apellidos = True
            If _Apellidos IsNot Nothing Then
                If Not _Apellidos.Equals(value) Then
                    _Apellidos = value
                    OnPropertyChanged(NameOf(Apellidos))
                End If
            Else
                If value IsNot Nothing Then
                    _Apellidos = value
                    OnPropertyChanged(NameOf(Apellidos))
                End If
            End If
        End Set
    End Property

End Class
