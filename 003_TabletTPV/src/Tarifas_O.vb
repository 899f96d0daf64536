Imports EvnevioDatos
Imports StructsEvnevio

#Region " Datos FILA " 

''' <summary>
''' Row for one price rate. Every scalar getter throws NoInicializado until its setter has run at
''' least once, as in the other rows.
''' </summary>
Public Class Tarifas_O_Row
	Inherits cRowBase

#Region " Campos "

#Region " verialID "
    ''' <summary>
    ''' The flag for verialID starts False and turns True on the first assignment. Nothing in this
    ''' class sets it back to False, so once it is set the getter no longer throws. Each scalar
    ''' field below uses the same pairing of a flag and a backing field.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected _verialID As Int32
	Public Property verialID() As Int32
        Get
            If Me.l_verialID Then
                Return (Me._verialID)
            Else
                ' NoInicializado builds the exception thrown here, so the getter never hands back
                ' the default 0 for an unassigned field, and a caller must assign every property
                ' it later reads.
                Throw Me.NoInicializado("verialID")
            End If
        End Get
        Set(value As Int32)

			
			' The flag is raised before the comparison, so writing 0 to a fresh row makes the
			' field readable even though 0 equals the default and no change event is raised.
			Me.l_verialID = True
            ' Int32 equality is by value, so assigning 5 twice raises one notification, on the
            ' first assignment only.
            If Not Me._verialID.Equals(value) Then
                Me._verialID = value

                ' The name is a literal string. If the property is renamed it must be edited by
                ' hand, or listeners keyed on the property name stop hearing about it.
                Me.OnPropertyChanged("verialID")

            End If

        End Set
    End Property

#End Region
#Region " ID_Articulo "
    Protected l_ID_Articulo As Boolean
    Protected _ID_Articulo As Int32
	''' <summary>
	''' Like the other ID_ properties, this is a plain Int32 holding whatever number is assigned. 0
	''' is stored like any other value, and only l_ID_Articulo tells an assigned 0 from an unset
	''' field.
	''' </summary>
	Public Property ID_Articulo() As Int32
        Get
            If Me.l_ID_Articulo Then
                Return (Me._ID_Articulo)
            Else
                Throw Me.NoInicializado("ID_Articulo")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Articulo = True
            If Not Me._ID_Articulo.Equals(value) Then
                Me._ID_Articulo = value

                Me.OnPropertyChanged("ID_Articulo")

            End If

        End Set
    End Property

#End Region
#Region " ID_Categoria "
    Protected l_ID_Categoria As Boolean
    Protected _ID_Categoria As Int32
	Public Property ID_Categoria() As Int32
        Get
            If Me.l_ID_Categoria Then
                Return (Me._ID_Categoria)
            Else
                Throw Me.NoInicializado("ID_Categoria")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Categoria = True
            If Not Me._ID_Categoria.Equals(value) Then
                Me._ID_Categoria = value

                Me.OnPropertyChanged("ID_Categoria")

            End If

        End Set
    End Property

#End Region
#Region " ID_CriterioTarifa "
    Protected l_ID_CriterioTarifa As Boolean
    Protected _ID_CriterioTarifa As Int32
	Public Property ID_CriterioTarifa() As Int32
        Get
            If Me.l_ID_CriterioTarifa Then
                Return (Me._ID_CriterioTarifa)
            Else
                Throw Me.NoInicializado("ID_CriterioTarifa")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_CriterioTarifa = True
            If Not Me._ID_CriterioTarifa.Equals(value) Then
                Me._ID_CriterioTarifa = value

                Me.OnPropertyChanged("ID_CriterioTarifa")

            End If

        End Set
    End Property

#End Region
#Region " ID_Fabricante "
    Protected l_ID_Fabricante As Boolean
    Protected _ID_Fabricante As Int32
	Public Property ID_Fabricante() As Int32
        Get
            If Me.l_ID_Fabricante Then
                Return (Me._ID_Fabricante)
            Else
                Throw Me.NoInicializado("ID_Fabricante")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Fabricante = True
            If Not Me._ID_Fabricante.Equals(value) Then
                Me._ID_Fabricante = value

                Me.OnPropertyChanged("ID_Fabricante")

            End If

        End Set
    End Property

#End Region
#Region " ID_GrupoClientes "
    Protected l_ID_GrupoClientes As Boolean
    Protected _ID_GrupoClientes As Int32
	Public Property ID_GrupoClientes() As Int32
        Get
            If Me.l_ID_GrupoClientes Then
                Return (Me._ID_GrupoClientes)
            Else
                Throw Me.NoInicializado("ID_GrupoClientes")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_GrupoClientes = True
            If Not Me._ID_GrupoClientes.Equals(value) Then
                Me._ID_GrupoClientes = value

                Me.OnPropertyChanged("ID_GrupoClientes")

            End If

        End Set
    End Property

#End Region
#Region " ID_TarifaHotel "
    Protected l_ID_TarifaHotel As Boolean
    Protected _ID_TarifaHotel As Int32
	Public Property ID_TarifaHotel() As Int32
        Get
            If Me.l_ID_TarifaHotel Then
                Return (Me._ID_TarifaHotel)
            Else
                Throw Me.NoInicializado("ID_TarifaHotel")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_TarifaHotel = True
            If Not Me._ID_TarifaHotel.Equals(value) Then
                Me._ID_TarifaHotel = value

                Me.OnPropertyChanged("ID_TarifaHotel")

            End If

        End Set
    End Property

#End Region
#Region " Como "
    Protected l_Como As Boolean
    Protected _Como As Int32
	''' <summary>
	''' Any Int32 is accepted, because the setter applies no range and no list of allowed values.
	''' </summary>
	Public Property Como() As Int32
        Get
            If Me.l_Como Then
                Return (Me._Como)
            Else
                Throw Me.NoInicializado("Como")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_Como = True
            If Not Me._Como.Equals(value) Then
                Me._Como = value

                Me.OnPropertyChanged("Como")

            End If

        End Set
    End Property

#End Region
#Region " Valor "
    Protected l_Valor As Boolean
    Protected _Valor As Decimal
	''' <summary>
	''' The setter accepts any Decimal, including zero and negatives, and does no rounding, so the
	''' caller's scale is kept whenever the value does change.
	''' </summary>
	Public Property Valor() As Decimal
        Get
            If Me.l_Valor Then
                Return (Me._Valor)
            Else
                Throw Me.NoInicializado("Valor")
            End If
        End Get
        Set(value As Decimal)

			
			Me.l_Valor = True
            ' Decimal.Equals compares numeric value, not scale. With 1.0 stored, assigning 1.00 is
            ' not a change: no notification is raised and 1.0 stays in the field. DtoAdicional and
            ' UdsMin behave the same way.
            If Not Me._Valor.Equals(value) Then
                Me._Valor = value

                Me.OnPropertyChanged("Valor")

            End If

        End Set
    End Property

#End Region
#Region " DtoAdicional "
    Protected l_DtoAdicional As Boolean
    Protected _DtoAdicional As Decimal
	''' <summary>
	''' No range check is made, so any Decimal, negatives included, is stored as given.
	''' </summary>
	Public Property DtoAdicional() As Decimal
        Get
            If Me.l_DtoAdicional Then
                Return (Me._DtoAdicional)
            Else
                Throw Me.NoInicializado("DtoAdicional")
            End If
        End Get
        Set(value As Decimal)

			
			Me.l_DtoAdicional = True
            If Not Me._DtoAdicional.Equals(value) Then
                Me._DtoAdicional = value

                Me.OnPropertyChanged("DtoAdicional")

            End If

        End Set
    End Property

#End Region
#Region " FechaInicial "
    Protected l_FechaInicial As Boolean
    Protected _FechaInicial As Date
	''' <summary>
	''' FechaInicial and FechaFinal are set independently, and nothing here checks that one falls
	''' before the other, so they may be assigned in either order.
	''' </summary>
	Public Property FechaInicial() As Date
        Get
            If Me.l_FechaInicial Then
                Return (Me._FechaInicial)
            Else
                Throw Me.NoInicializado("FechaInicial")
            End If
        End Get
        Set(value As Date)

			
			Me.l_FechaInicial = True
            ' DateTime.Equals compares ticks and ignores Kind. Assigning the same instant with a
            ' different Kind (Local vs Utc) keeps the old value and its Kind.
            If Not Me._FechaInicial.Equals(value) Then
                Me._FechaInicial = value

                Me.OnPropertyChanged("FechaInicial")

            End If

        End Set
    End Property

#End Region
#Region " FechaFinal "
    Protected l_FechaFinal As Boolean
    Protected _FechaFinal As Date
	Public Property FechaFinal() As Date
        Get
            If Me.l_FechaFinal Then
                Return (Me._FechaFinal)
            Else
                Throw Me.NoInicializado("FechaFinal")
            End If
        End Get
        Set(value As Date)

			
			Me.l_FechaFinal = True
            If Not Me._FechaFinal.Equals(value) Then
                Me._FechaFinal = value

                Me.OnPropertyChanged("FechaFinal")

            End If

        End Set
    End Property

#End Region
#Region " UdsMin "
    Protected l_UdsMin As Boolean
    Protected _UdsMin As Decimal
	''' <summary>
	''' Being a Decimal, UdsMin can hold fractional minimums such as 0.5, and the setter does not
	''' check the sign.
	''' </summary>
	Public Property UdsMin() As Decimal
        Get
            If Me.l_UdsMin Then
                Return (Me._UdsMin)
            Else
                Throw Me.NoInicializado("UdsMin")
            End If
        End Get
        Set(value As Decimal)

			
			Me.l_UdsMin = True
            If Not Me._UdsMin.Equals(value) Then
                Me._UdsMin = value

                Me.OnPropertyChanged("UdsMin")

            End If

        End Set
    End Property

#End Region
#End Region

#Region " Relaciones Padre "


	''' <summary>
	''' Independent of ID_GrupoClientes: assigning the row does not change the id, and the other way
	''' round. There is no initialised flag, so it returns Nothing until assigned.
	''' </summary>
	Protected _Grupos_GrupoClientes As Grupos_O_Row
	Public Property Grupos_GrupoClientes() As Grupos_O_Row
		Get
			Return Me._Grupos_GrupoClientes
		End Get
		Set(value As Grupos_O_Row)
			' Must run before the field is replaced, because it is given the old row.
			Me.ChangeHandlers(Me._Grupos_GrupoClientes, value)

			Me._Grupos_GrupoClientes = value

			' The notification is raised on every assignment, even when value is the row already
			' held, whereas the scalar setters above stay silent on an equal value. In that case
			' ChangeHandlers is also given the same object as both old and new row.
			Me.OnPropertyChanged("Grupos_GrupoClientes")
		End Set
	End Property


#End Region


End Class

#End Region

#Region " Datos SQL "

''' <summary>
''' Query builder for the Usuarios table. It defines no joins, and verialID serves as
''' IdentificadorTabla.
''' </summary>
Public Class Usuarios_O_SQL
	Inherits cDatosSQL

#Region " Campos "


	''' <summary>
	''' These nine fields carry the same names and types as the properties of Usuarios_O_Row, with
	''' Int32 for verialID, Activo and the ids and String for the text columns, so a new column has
	''' to be added in both places.
	''' </summary>
	Public verialID As cFieldSQL(Of Int32)
'#### CAMPOS SQL
	Public Activo As cFieldSQL(Of Int32)
	Public ID_Perfil As cFieldSQL(Of Int32)
	Public ID_Cajon As cFieldSQL(Of Int32)
	Public ID_Comentario As cFieldSQL(Of Int32)
	Public Nombre As cFieldSQL(Of String)
	Public Clave As cFieldSQL(Of String)
	Public LoginTPVExt As cFieldSQL(Of String)
	Public SeriesPermitidas As cFieldSQL(Of String)


#End Region

#Region " Propiedades override a través de campos "

	Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
		Get
			' The field object itself is returned on each read, so the table identifier is
			' whatever verialID refers to at that moment.
			Return Me.verialID
		End Get
	End Property

#End Region

#Region " Init "

	''' <summary>
	''' Table and alias are set after the base Init, so they are the last values written.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()

		Me.cTabla = xAppTablas.Usuarios

		Me.AliasOriginal = "Usuarios"
	End Sub

#End Region


End Class

#End Region

#Region " Datos Lista "

''' <summary>
''' User list. It holds one lazily created Usuarios_O_SQL that SQLBase also returns, so both
''' properties share the same builder.
''' </summary>
Public Class Usuarios_O_List
	Inherits DatosList(Of Usuarios_O_Row)

#Region " Datos SQL "

	Private _SQL As Usuarios_O_SQL
	Public ReadOnly Property SQL() As Usuarios_O_SQL
		Get
			' The builder is created on first read. This class never sets _SQL back to Nothing, so
			' every later read of SQL, and of SQLBase, returns the same instance for the life of
			' the list.
			If Me._SQL Is Nothing Then _SQL = New Usuarios_O_SQL

			Return Me._SQL

		End Get
	End Property

	Public Overrides ReadOnly Property SQLBase() As cDatosSQL
		Get
			' Reading through SQL rather than the field makes sure the builder exists even when
			' the base class asks for SQLBase before anything has read SQL.
			Return Me.SQL
		End Get
	End Property

#End Region

End Class

#End Region
