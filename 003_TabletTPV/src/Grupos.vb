' Describes the Grupos table in three cooperating types. GruposSQL names the table and its
' columns, GruposList exposes one lazily created GruposSQL through SQLBase, and GruposRow holds a
' single record's values. GruposRow uses the assigned-flag pattern: each getter throws via
' NoInicializado until its setter has run, and setters call OnPropertyChanged only on a real
' change. GruposSQL and GruposRow list the same nine names with the same types.
Imports EvnevioDatos


''' <summary>
''' Maps the "Grupos" table. Each public cFieldSQL field stands for one column, and evnevioID is
''' the column that identifies a row.
''' </summary>
Public Class GruposSQL
    Inherits cDatosSQL
    ''' <summary>
    ''' The type argument of each field matches the type of the GruposRow property of the same name.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Orden As cFieldSQL(Of Integer)
    Public ID_TarifaPrecioBase As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Clave As cFieldSQL(Of String)
    Public Valor As cFieldSQL(Of String)
    ''' <summary>
    ''' This column is typed by the enum cEnums.eTarifasArticulos_Opciones rather than Integer, as
    ''' is the matching GruposRow property.
    ''' </summary>
    Public OpcionesTarifasArticulos As cFieldSQL(Of cEnums.eTarifasArticulos_Opciones)

    ''' <summary>
    ''' The key column for this table is evnevioID.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            ' Returning evnevioID makes it the identifying column that cDatosSQL receives, handed
            ' back as a cAliasSQL.
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first and cTabla is assigned afterwards, so any value the base leaves in
    ''' cTabla is replaced by "Grupos".
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()

        cTabla = "Grupos"
    End Sub


End Class

Public Class GruposList
    Inherits DatosList(Of GruposRow)

#Region "Informacion Tabla"
    Private _SQL As GruposSQL
    Public ReadOnly Property SQL As GruposSQL
        Get
            ' Created on first read and cached in the private field, so SQL and SQLBase always
            ' hand out the same GruposSQL instance for this list.
            If _SQL Is Nothing Then
                _SQL = New GruposSQL
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            ' Exposes the typed SQL object through the cDatosSQL type that SQLBase is declared
            ' with.
            Return SQL
        End Get
    End Property
#End Region


End Class
Public Class GruposRow
    Inherits cRowBase

    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_Orden As Boolean
    Protected l_ID_TarifaPrecioBase As Boolean

    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _Orden As Integer
    Protected _ID_TarifaPrecioBase As Integer

    ''' <summary>
    ''' Dates use their own flags, so a row can report FechaAlta as unset even though _FechaAlta
    ''' holds the default Date value.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean

    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date

    Protected l_Clave As Boolean
    Protected l_Valor As Boolean

    Protected _Clave As String
    Protected _Valor As String

    Protected l_OpcionesTarifasArticulos As Boolean
    Protected _OpcionesTarifasArticulos As cEnums.eTarifasArticulos_Opciones


    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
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

    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(value As Date)
            l_FechaAlta = True
            ' DateTime.Equals compares tick counts only, so two dates that differ only in Kind
            ' count as equal and raise no notification.
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Public Property Clave As String
        Get
            If l_Clave Then
                Return _Clave
            Else
                Throw NoInicializado("Clave")
            End If
        End Get
        Set(value As String)
            l_Clave = True
            ' Same null-aware comparison as the other string setters: only a move between Nothing
            ' and a string, or between two strings that differ ordinally, notifies.
            If _Clave IsNot Nothing Then
                If Not _Clave.Equals(value) Then
                    _Clave = value
                    OnPropertyChanged("Clave")
                End If
            Else
                If value IsNot Nothing Then
                    _Clave = value
                    OnPropertyChanged("Clave")
                End If
            End If
        End Set
    End Property

    Public Property Valor As String
        Get
            If l_Valor Then
                Return _Valor
            Else
                Throw NoInicializado("Valor")
            End If
        End Get
        Set(value As String)
            l_Valor = True
            If _Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            Else
                If value IsNot Nothing Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            End If
        End Set
    End Property

    Public Property Orden As Integer
        Get
            If l_Orden Then
                Return _Orden
            Else
                Throw NoInicializado("Orden")
            End If
        End Get
        Set(value As Integer)
            l_Orden = True
            If Not _Orden.Equals(value) Then
                _Orden = value
                OnPropertyChanged("Orden")
            End If
        End Set
    End Property

    Public Property OpcionesTarifasArticulos As cEnums.eTarifasArticulos_Opciones
        Get
            If l_OpcionesTarifasArticulos Then
                Return _OpcionesTarifasArticulos
            Else
                Throw NoInicializado("OpcionesTarifasArticulos")
            End If
        End Get
        Set(value As cEnums.eTarifasArticulos_Opciones)
            l_OpcionesTarifasArticulos = True
            ' Enum values are compared with = instead of Equals; for enums both compare the
            ' underlying numbers, so the outcome matches the Integer setters.
            If Not _OpcionesTarifasArticulos = value Then
                _OpcionesTarifasArticulos = value
                OnPropertyChanged("OpcionesTarifasArticulos")
            End If
        End Set
    End Property

    Public Property ID_TarifaPrecioBase As Integer
        Get
            If l_ID_TarifaPrecioBase Then
                Return _ID_TarifaPrecioBase
            Else
                Throw NoInicializado("ID_TarifaPrecioBase")
            End If
        End Get
        Set(value As Integer)
            ' Like every setter here, it marks the flag even when the value is unchanged, so
            ' assigning 0 on a new row enables the getter without a notification.
            l_ID_TarifaPrecioBase = True
            If Not _ID_TarifaPrecioBase.Equals(value) Then
                _ID_TarifaPrecioBase = value
                OnPropertyChanged("ID_TarifaPrecioBase")
            End If
        End Set
    End Property

End Class
