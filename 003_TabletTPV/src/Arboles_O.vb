' Defines a row type that keeps its values with change tracking, and pairs it with a query
' description and a list wrapper for the Tarifas table, built on the cRowBase, cDatosSQL and
' DatosList bases. Each row holds a parent reference to another row of the same type. Each scalar
' row property pairs a backing value with a set-flag. Reading it before any assignment throws, and
' assigning it marks it set but raises a notification only when the value differs. The SQL class
' holds typed column descriptors, names its table and alias in Init, and builds a joined group
' query on first request. The list class creates that SQL object on first access and gives the
' same instance to its base through SQLBase.
Imports EvnevioDatos
Imports StructsEvnevio

#Region " Datos FILA " 

''' <summary>
''' Every scalar property here follows one pattern: a protected l_ flag recording whether the value
''' was ever assigned, a protected backing field, and a property whose getter checks the flag.
''' Because both members are protected, derived classes can fill them directly without going through
''' the setter, and so without raising notifications.
''' </summary>
Public Class Arboles_O_Row
	Inherits cRowBase

#Region " Campos "

#Region " verialID "
    ''' <summary>
    ''' Set-flag for evnevioID. It stays False until the setter runs, and while it is False the
    ''' getter throws instead of returning the Int32 default of 0.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected _verialID As Int32
	Public Property evnevioID() As Int32
        Get
            If Me.l_verialID Then
                Return (Me._verialID)
            Else
                ' The property name is passed to NoInicializado and the object it returns is
                ' thrown, so the error names the field that was read before being assigned.
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Int32)

			
			' The flag is raised before the comparison, so assigning a value equal to the current
			' one still makes the field readable. On a fresh row, setting evnevioID to 0 raises no
			' change notification, since the backing field already holds 0, but the getter stops
			' throwing.
			Me.l_verialID = True
            If Not Me._verialID.Equals(value) Then
                Me._verialID = value

                Me.OnPropertyChanged("evnevioID")

            End If

        End Set
    End Property

#End Region
#Region " Activo "
    ''' <summary>
    ''' Int32.Equals compares by value. Setting Activo to 1 when it already holds 1 raises nothing,
    ''' while going from 1 to 0 raises one notification.
    ''' </summary>
    Protected l_Activo As Boolean
    Protected _Activo As Int32
	Public Property Activo() As Int32
        Get
            If Me.l_Activo Then
                Return (Me._Activo)
            Else
                Throw Me.NoInicializado("Activo")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_Activo = True
            If Not Me._Activo.Equals(value) Then
                Me._Activo = value

                Me.OnPropertyChanged("Activo")

            End If

        End Set
    End Property

#End Region
#Region " Tipo "
    Protected l_Tipo As Boolean
    Protected _Tipo As Int32
	Public Property Tipo() As Int32
        Get
            If Me.l_Tipo Then
                Return (Me._Tipo)
            Else
                Throw Me.NoInicializado("Tipo")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_Tipo = True
            If Not Me._Tipo.Equals(value) Then
                Me._Tipo = value

                Me.OnPropertyChanged("Tipo")

            End If

        End Set
    End Property

#End Region
#Region " Clave "
    ''' <summary>
    ''' Set-flag for Clave. Strings add a third state to the pattern: a property can be set and
    ''' still hold Nothing, and the getter then returns Nothing without throwing.
    ''' </summary>
    Protected l_Clave As Boolean
    Protected _Clave As String
	Public Property Clave() As String
        Get
            If Me.l_Clave Then
                Return (Me._Clave)
            Else
                Throw Me.NoInicializado("Clave")
            End If
        End Get
        Set(value As String)

			
			Me.l_Clave = True
            ' The null check comes first because calling Equals on a Nothing backing field would
            ' throw. When the field is Nothing, only a non-null value counts as a change.
            If Me._Clave IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so changing "abc" to "ABC"
                ' notifies. Assigning Nothing over a non-null value also notifies, because
                ' Equals(Nothing) returns False.
                If Not Me._Clave.Equals(value) Then
                    Me._Clave = value

                    Me.OnPropertyChanged("Clave")

                End If
            Else
                ' Nothing over Nothing is not a change: a fresh row given Nothing becomes readable
                ' but raises no notification.
                If value IsNot Nothing Then
                    Me._Clave = value

                    Me.OnPropertyChanged("Clave")

                End If
            End If

        End Set
    End Property

#End Region
#Region " Nombre "
    ''' <summary>
    ''' Nombre repeats the Clave comparison exactly. Its notification name is the literal "Nombre",
    ''' so renaming the property means updating that string too.
    ''' </summary>
    Protected l_Nombre As Boolean
    Protected _Nombre As String
	Public Property Nombre() As String
        Get
            If Me.l_Nombre Then
                Return (Me._Nombre)
            Else
                Throw Me.NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)

			
			Me.l_Nombre = True
            If Me._Nombre IsNot Nothing Then
                If Not Me._Nombre.Equals(value) Then
                    Me._Nombre = value

                    Me.OnPropertyChanged("Nombre")

                End If
            Else
                If value IsNot Nothing Then
                    Me._Nombre = value

                    Me.OnPropertyChanged("Nombre")

                End If
            End If

        End Set
    End Property

#End Region
#Region " RutaPadre "
    Protected l_RutaPadre As Boolean
    Protected _RutaPadre As String
	''' <summary>
	''' RutaPadre, ID_Padre and Arboles_Padre are stored independently. None of their setters
	''' updates the others, so code that moves a row under a new parent must assign each one it
	''' relies on.
	''' </summary>
	Public Property RutaPadre() As String
        Get
            If Me.l_RutaPadre Then
                Return (Me._RutaPadre)
            Else
                Throw Me.NoInicializado("RutaPadre")
            End If
        End Get
        Set(value As String)

			
			Me.l_RutaPadre = True
            If Me._RutaPadre IsNot Nothing Then
                If Not Me._RutaPadre.Equals(value) Then
                    Me._RutaPadre = value

                    Me.OnPropertyChanged("RutaPadre")

                End If
            Else
                If value IsNot Nothing Then
                    Me._RutaPadre = value

                    Me.OnPropertyChanged("RutaPadre")

                End If
            End If

        End Set
    End Property

#End Region
#Region " CriterioHijos "
    Protected l_CriterioHijos As Boolean
    Protected _CriterioHijos As String
	Public Property CriterioHijos() As String
        Get
            If Me.l_CriterioHijos Then
                Return (Me._CriterioHijos)
            Else
                Throw Me.NoInicializado("CriterioHijos")
            End If
        End Get
        Set(value As String)

			
			Me.l_CriterioHijos = True
            If Me._CriterioHijos IsNot Nothing Then
                If Not Me._CriterioHijos.Equals(value) Then
                    Me._CriterioHijos = value

                    Me.OnPropertyChanged("CriterioHijos")

                End If
            Else
                If value IsNot Nothing Then
                    Me._CriterioHijos = value

                    Me.OnPropertyChanged("CriterioHijos")

                End If
            End If

        End Set
    End Property

#End Region
#Region " ID_Padre "
    Protected l_ID_Padre As Boolean
    Protected _ID_Padre As Int32
	''' <summary>
	''' ID_Padre holds only the number. Setting it leaves Arboles_Padre untouched, and setting
	''' Arboles_Padre leaves it untouched.
	''' </summary>
	Public Property ID_Padre() As Int32
        Get
            If Me.l_ID_Padre Then
                Return (Me._ID_Padre)
            Else
                Throw Me.NoInicializado("ID_Padre")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Padre = True
            If Not Me._ID_Padre.Equals(value) Then
                Me._ID_Padre = value

                Me.OnPropertyChanged("ID_Padre")

            End If

        End Set
    End Property

#End Region
#Region " NomAux1 "
    Protected l_NomAux1 As Boolean
    Protected _NomAux1 As String
	''' <summary>
	''' NomAux1 through NomAux6 and UsoAux repeat the Clave pattern, each with its own flag. Each
	''' must be assigned separately before it can be read, and assigning one makes none of the
	''' others readable.
	''' </summary>
	Public Property NomAux1() As String
        Get
            If Me.l_NomAux1 Then
                Return (Me._NomAux1)
            Else
                Throw Me.NoInicializado("NomAux1")
            End If
        End Get
        Set(value As String)

			
			Me.l_NomAux1 = True
            If Me._NomAux1 IsNot Nothing Then
                If Not Me._NomAux1.Equals(value) Then
                    Me._NomAux1 = value

                    Me.OnPropertyChanged("NomAux1")

                End If
            Else
                If value IsNot Nothing Then
                    Me._NomAux1 = value

                    Me.OnPropertyChanged("NomAux1")

                End If
            End If

        End Set
    End Property

#End Region
#Region " NomAux2 "
    Protected l_NomAux2 As Boolean
    Protected _NomAux2 As String
	Public Property NomAux2() As String
        Get
            If Me.l_NomAux2 Then
                Return (Me._NomAux2)
            Else
                Throw Me.NoInicializado("NomAux2")
            End If
        End Get
        Set(value As String)

			
			Me.l_NomAux2 = True
            If Me._NomAux2 IsNot Nothing Then
                If Not Me._NomAux2.Equals(value) Then
                    Me._NomAux2 = value

                    Me.OnPropertyChanged("NomAux2")

                End If
            Else
                If value IsNot Nothing Then
                    Me._NomAux2 = value

                    Me.OnPropertyChanged("NomAux2")

                End If
            End If

        End Set
    End Property

#End Region
#Region " NomAux3 "
    Protected l_NomAux3 As Boolean
    Protected _NomAux3 As String
	Public Property NomAux3() As String
        Get
            If Me.l_NomAux3 Then
                Return (Me._NomAux3)
            Else
                Throw Me.NoInicializado("NomAux3")
            End If
        End Get
        Set(value As String)

			
			Me.l_NomAux3 = True
            If Me._NomAux3 IsNot Nothing Then
                If Not Me._NomAux3.Equals(value) Then
                    Me._NomAux3 = value

                    Me.OnPropertyChanged("NomAux3")

                End If
            Else
                If value IsNot Nothing Then
                    Me._NomAux3 = value

                    Me.OnPropertyChanged("NomAux3")

                End If
            End If

        End Set
    End Property

#End Region
#Region " NomAux4 "
    Protected l_NomAux4 As Boolean
    Protected _NomAux4 As String
	Public Property NomAux4() As String
        Get
            If Me.l_NomAux4 Then
                Return (Me._NomAux4)
            Else
                Throw Me.NoInicializado("NomAux4")
            End If
        End Get
        Set(value As String)

			
			Me.l_NomAux4 = True
            If Me._NomAux4 IsNot Nothing Then
                If Not Me._NomAux4.Equals(value) Then
                    Me._NomAux4 = value

                    Me.OnPropertyChanged("NomAux4")

                End If
            Else
                If value IsNot Nothing Then
                    Me._NomAux4 = value

                    Me.OnPropertyChanged("NomAux4")

                End If
            End If

        End Set
    End Property

#End Region
#Region " NomAux5 "
    Protected l_NomAux5 As Boolean
    Protected _NomAux5 As String
	Public Property NomAux5() As String
        Get
            If Me.l_NomAux5 Then
                Return (Me._NomAux5)
            Else
                Throw Me.NoInicializado("NomAux5")
            End If
        End Get
        Set(value As String)

			
			Me.l_NomAux5 = True
            If Me._NomAux5 IsNot Nothing Then
                If Not Me._NomAux5.Equals(value) Then
                    Me._NomAux5 = value

                    Me.OnPropertyChanged("NomAux5")

                End If
            Else
                If value IsNot Nothing Then
                    Me._NomAux5 = value

                    Me.OnPropertyChanged("NomAux5")

                End If
            End If

        End Set
    End Property

#End Region
#Region " NomAux6 "
    Protected l_NomAux6 As Boolean
    Protected _NomAux6 As String
	Public Property NomAux6() As String
        Get
            If Me.l_NomAux6 Then
                Return (Me._NomAux6)
            Else
                Throw Me.NoInicializado("NomAux6")
            End If
        End Get
        Set(value As String)

			
			Me.l_NomAux6 = True
            If Me._NomAux6 IsNot Nothing Then
                If Not Me._NomAux6.Equals(value) Then
                    Me._NomAux6 = value

                    Me.OnPropertyChanged("NomAux6")

                End If
            Else
                If value IsNot Nothing Then
                    Me._NomAux6 = value

                    Me.OnPropertyChanged("NomAux6")

                End If
            End If

        End Set
    End Property

#End Region
#Region " UsoAux "
    Protected l_UsoAux As Boolean
    Protected _UsoAux As String
	Public Property UsoAux() As String
        Get
            If Me.l_UsoAux Then
                Return (Me._UsoAux)
            Else
                Throw Me.NoInicializado("UsoAux")
            End If
        End Get
        Set(value As String)

			
			Me.l_UsoAux = True
            If Me._UsoAux IsNot Nothing Then
                If Not Me._UsoAux.Equals(value) Then
                    Me._UsoAux = value

                    Me.OnPropertyChanged("UsoAux")

                End If
            Else
                If value IsNot Nothing Then
                    Me._UsoAux = value

                    Me.OnPropertyChanged("UsoAux")

                End If
            End If

        End Set
    End Property

#End Region
#Region " Opciones "
    ''' <summary>
    ''' Opciones follows the Int32 pattern. An explicit 0 is readable, while a value never assigned
    ''' throws, so 0 is never an implicit default.
    ''' </summary>
    Protected l_Opciones As Boolean
    Protected _Opciones As Int32
	Public Property Opciones() As Int32
        Get
            If Me.l_Opciones Then
                Return (Me._Opciones)
            Else
                Throw Me.NoInicializado("Opciones")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_Opciones = True
            If Not Me._Opciones.Equals(value) Then
                Me._Opciones = value

                Me.OnPropertyChanged("Opciones")

            End If

        End Set
    End Property

#End Region
#Region " CodigoExterno "
    ''' <summary>
    ''' CodigoExterno and NivelExterno are independent Int32 properties. Setting one neither sets
    ''' nor validates the other.
    ''' </summary>
    Protected l_CodigoExterno As Boolean
    Protected _CodigoExterno As Int32
	Public Property CodigoExterno() As Int32
        Get
            If Me.l_CodigoExterno Then
                Return (Me._CodigoExterno)
            Else
                Throw Me.NoInicializado("CodigoExterno")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_CodigoExterno = True
            If Not Me._CodigoExterno.Equals(value) Then
                Me._CodigoExterno = value

                Me.OnPropertyChanged("CodigoExterno")

            End If

        End Set
    End Property

#End Region
#Region " NivelExterno "
    Protected l_NivelExterno As Boolean
    Protected _NivelExterno As Int32
	Public Property NivelExterno() As Int32
        Get
            If Me.l_NivelExterno Then
                Return (Me._NivelExterno)
            Else
                Throw Me.NoInicializado("NivelExterno")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_NivelExterno = True
            If Not Me._NivelExterno.Equals(value) Then
                Me._NivelExterno = value

                Me.OnPropertyChanged("NivelExterno")

            End If

        End Set
    End Property

#End Region
#Region " ID_Comentario "
    ''' <summary>
    ''' Same Int32 pattern as above. Assigning the value already held sets the flag but raises no
    ''' notification.
    ''' </summary>
    Protected l_ID_Comentario As Boolean
    Protected _ID_Comentario As Int32
	Public Property ID_Comentario() As Int32
        Get
            If Me.l_ID_Comentario Then
                Return (Me._ID_Comentario)
            Else
                Throw Me.NoInicializado("ID_Comentario")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Comentario = True
            If Not Me._ID_Comentario.Equals(value) Then
                Me._ID_Comentario = value

                Me.OnPropertyChanged("ID_Comentario")

            End If

        End Set
    End Property

#End Region
#End Region

#Region " Relaciones Padre "
	''' <summary>
	''' Parent row reference. Unlike the scalar properties it has no set-flag, so reading it before
	''' assignment returns Nothing instead of throwing.
	''' </summary>
	Protected _Arboles_Padre As Arboles_O_Row
	Public Property Arboles_Padre() As Arboles_O_Row
		Get
			Return Me._Arboles_Padre
		End Get
		Set(value As Arboles_O_Row)
			' ChangeHandlers receives the old and the new reference before the field is
			' overwritten. Moving the assignment above this call would pass the new row as both
			' arguments.
			Me.ChangeHandlers(Me._Arboles_Padre, value)

			Me._Arboles_Padre = value

			' There is no equality check here. Assigning the same row again still calls
			' ChangeHandlers and raises the notification.
			Me.OnPropertyChanged("Arboles_Padre")

		End Set
	End Property
#End Region
End Class

#End Region

#Region " Datos SQL "

''' <summary>
''' Query description for the Tarifas table. Each public cFieldSQL is a typed column descriptor,
''' verialID is handed to the base as the table identifier, and Grupos_GrupoClientes adds a joined
''' group table on demand.
''' </summary>
Public Class Tarifas_O_SQL
	Inherits cDatosSQL

#Region " Campos "

	Public verialID As cFieldSQL(Of Int32)
'#### CAMPOS SQL
	Public ID_Articulo As cFieldSQL(Of Int32)
	Public ID_Categoria As cFieldSQL(Of Int32)
	Public ID_CriterioTarifa As cFieldSQL(Of Int32)
	Public ID_Fabricante As cFieldSQL(of Int32)
	Public ID_GrupoClientes As cFieldSQL(of Int32)
	Public ID_TarifaHotel As cFieldSQL(Of Int32)
	Public Como As cFieldSQL(Of Int32)
	Public Valor As cFieldSQL(Of Decimal)
	Public DtoAdicional As cFieldSQL(Of Decimal)
	Public UdsMin As cFieldSQL(Of Decimal)
	Public FechaInicial As cFieldSQL(Of DateTime)
	Public FechaFinal As cFieldSQL(Of DateTime)
#End Region

#Region " Propiedades override a través de campos "

	''' <summary>
	''' Exposes verialID to the base class through this override. The value returned is the same
	''' field object declared above, not a copy.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
		Get
			Return Me.verialID
		End Get
	End Property

#End Region

#Region " Init "

	Protected Overrides Sub Init()
		' The base Init runs first and only then are cTabla and AliasOriginal set, so any values
		' the base assigns to them are overwritten here.
		MyBase.Init()

		Me.cTabla = xAppTablas.Tarifas

		' The joined group query gets the different alias "Grupos_GrupoClientes", which keeps it
		' apart from this table when both take part in one query.
		Me.AliasOriginal = "Tarifas"
	End Sub

#End Region

#Region " Relaciones Padre "

	Private _Grupos_GrupoClientes As Grupos_O_SQL
	Public ReadOnly Property Grupos_GrupoClientes() As Grupos_O_SQL
		Get
			' The join is built once per instance. The first read creates the group query, sets
			' its alias and registers the join, and later reads return that same object, so the
			' join is not registered again.
			If Me._Grupos_GrupoClientes Is Nothing Then
				_Grupos_GrupoClientes = New Grupos_O_SQL

				' The alias is assigned before JoinTabla is called, so the joined query already
				' carries it when the join is set up.
				_Grupos_GrupoClientes.AliasOriginal = "Grupos_GrupoClientes"

				' The join condition pairs this table's ID_GrupoClientes with the group's
				' verialID. For example, a tariff whose ID_GrupoClientes is 7 joins the group
				' whose verialID is 7.
				_Grupos_GrupoClientes.JoinTabla(Me, Me.ID_GrupoClientes.IGUAL(_Grupos_GrupoClientes.verialID))

			End If

			Return Me._Grupos_GrupoClientes
		End Get
	End Property

#End Region

End Class

#End Region

#Region " Datos Lista "

''' <summary>
''' List of Tarifas_O_Row records whose query object is created lazily and shared with the base
''' class.
''' </summary>
Public Class Tarifas_O_List
	Inherits DatosList(Of Tarifas_O_Row)

#Region " Datos SQL "

	Private _SQL As Tarifas_O_SQL
	Public ReadOnly Property SQL() As Tarifas_O_SQL
		Get
			' The first read of SQL or SQLBase builds the query object, and both properties then
			' return that instance. Conditions or joins added through SQL are therefore the ones
			' the base sees through SQLBase.
			If Me._SQL Is Nothing Then _SQL = New Tarifas_O_SQL

			Return Me._SQL

		End Get
	End Property

	''' <summary>
	''' Upcasts the typed SQL object to cDatosSQL for the DatosList base. It goes through SQL, so it
	''' also triggers the lazy creation.
	''' </summary>
	Public Overrides ReadOnly Property SQLBase() As cDatosSQL
		Get
			Return Me.SQL
		End Get
	End Property

#End Region

End Class

#End Region
