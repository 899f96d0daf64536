''' <summary>
''' Describes one table for the data layer through three cooperating types: a column set that names
''' the table and its identifying column, a list that builds that column set on demand and hands it
''' to its base class, and a row whose eight properties hold one record's values under the same
''' names and types as the column fields. Every row property starts unset and must be assigned
''' before it is read. An assignment raises a change notice only when it alters the stored value.
''' </summary>
Public Class Grupos_O_SQL
    Inherits EvnevioDatos.cDatosSQL
    Public verialID, Activo, Orden, Flags As EvnevioDatos.cFieldSQL(Of Integer)
    Public FechaAlta, FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)
    Public Clave, Valor As EvnevioDatos.cFieldSQL(Of String)

    ''' <summary>
    ''' Names the integer verialID column as the table's identifying column by returning that field
    ''' as the base alias type, so the base class can key this table on it.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
        Get
            Return verialID
        End Get
    End Property
    Protected Overrides Sub Init()
        ' Base setup runs first, so the table and alias assigned on the next two lines replace
        ' anything it may have put there.
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Grupos
        AliasOriginal = "Grupos"
    End Sub
End Class
Public Class Grupos_O_List
    Inherits EvnevioDatos.DatosList(Of Grupos_O_Row)
    ''' <summary>
    ''' Built on the first read of SQL and reused after that, so SQL and SQLBase on one list always
    ''' return the same object.
    ''' </summary>
    Private _SQL As Grupos_O_SQL
    Public ReadOnly Property SQL As Grupos_O_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Grupos_O_SQL
            Return _SQL
        End Get
    End Property
    ''' <summary>
    ''' Exposes that same object under the base type, so the generic list code can reach it without
    ''' knowing Grupos_O_SQL.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
Public Class Grupos_O_Row
    Inherits EvnevioDatos.cRowBase
    ''' <summary>
    ''' Each l_ flag records whether its value has been assigned at least once; the value fields
    ''' alone cannot tell an assigned 0 or Nothing from an untouched one.
    ''' </summary>
    Protected l_verialID, l_Activo, l_Orden, l_Flags As Boolean
    Protected _verialID, _Activo, _Orden, _Flags As Integer
    Protected l_FechaAlta, l_FechaModificacion As Boolean
    Protected _FechaAlta, _FechaModificacion As Date
    Protected l_Clave, l_Valor As Boolean
    Protected _Clave, _Valor As String
    Public Property verialID As Integer
        Get
            ' Reading before any assignment throws what NoInicializado builds for this name, even
            ' though _verialID would already hold 0.
            If l_verialID Then Return _verialID Else Throw NoInicializado("verialID")
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so assigning 0 to a fresh row makes later
            ' reads succeed but raises no change, since 0 equals the default.
            l_verialID = True
            If Not _verialID.Equals(value) Then
                _verialID = value : OnPropertyChanged("verialID")
            End If
        End Set
    End Property
    Public Property Activo As Integer
        Get
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(ByVal value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value : OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value : OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value : OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Public Property Clave As String
        Get
            If l_Clave Then Return _Clave Else Throw NoInicializado("Clave")
        End Get
        Set(ByVal value As String)
            l_Clave = True
            ' Equals is called only on a non-null stored value: Nothing to "A" raises a change
            ' through the Else branch, "A" to Nothing raises one here because "A".Equals(Nothing)
            ' is False, and Nothing to Nothing raises none.
            If _Clave IsNot Nothing Then
                If Not _Clave.Equals(value) Then
                    _Clave = value : OnPropertyChanged("Clave")
                End If
            Else
                If value IsNot Nothing Then
                    _Clave = value : OnPropertyChanged("Clave")
                End If
            End If
        End Set
    End Property
    Public Property Valor As String
        Get
            If l_Valor Then Return _Valor Else Throw NoInicializado("Valor")
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing to a fresh row marks Valor loaded without raising a change, so
            ' later reads return Nothing instead of throwing.
            l_Valor = True
            If _Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    _Valor = value : OnPropertyChanged("Valor")
                End If
            Else
                If value IsNot Nothing Then
                    _Valor = value : OnPropertyChanged("Valor")
                End If
            End If
        End Set
    End Property
    Public Property Orden As Integer
        Get
            If l_Orden Then Return _Orden Else Throw NoInicializado("Orden")
        End Get
        Set(ByVal value As Integer)
            l_Orden = True
            If Not _Orden.Equals(value) Then
                _Orden = value : OnPropertyChanged("Orden")
            End If
        End Set
    End Property
    Public Property Flags As Integer
        Get
            If l_Flags Then Return _Flags Else Throw NoInicializado("Flags")
        End Get
        Set(ByVal value As Integer)
            l_Flags = True
            If Not _Flags.Equals(value) Then
                _Flags = value : OnPropertyChanged("Flags")
            End If
        End Set
    End Property
End Class
