' Holds one record made of ten Int32 values, three dates, sixteen strings and two linked rows,
' Paises and Provincias. Each scalar value has a Boolean flag beside it. The getter throws the
' exception from NoInicializado until the setter has run, so a never-assigned value cannot be
' mistaken for 0, the zero Date or Nothing. Scalar setters set the flag, compare with Equals and
' call OnPropertyChanged only on a real change. The two linked-row setters always pass the old and
' new row to ChangeHandlers and always notify.
Imports EvnevioDatos

Public Class NombresRow
    Inherits cRowBase
	
	''' <summary>
	''' Flags are kept apart from values because the type defaults (0, the zero Date, Nothing) are
	''' also legal data. Only the flag tells an assigned 0 from an unassigned one.
	''' </summary>
	Protected l_evnevioID As Boolean
	Protected l_Activo As Boolean
	Protected l_ID_Pais As Boolean
	Protected l_ID_Provincia As Boolean
	Protected l_Sexo As Boolean
	Protected l_Opciones As Boolean
	Protected l_ID_Ficha As Boolean
	Protected l_TipoFicha As Boolean
	Protected l_ID_Etiqueta As Boolean
	Protected l_ID_Comentario As Boolean
	''' <summary>
	''' Values start at the type default, but the flags start False, so a getter never returns these
	''' defaults.
	''' </summary>
	Protected _evnevioID As Int32
	Protected _Activo As Int32
	Protected _ID_Pais As Int32
	Protected _ID_Provincia As Int32
	Protected _Sexo As Int32
	Protected _Opciones As Int32
	Protected _ID_Ficha As Int32
	Protected _TipoFicha As Int32
	Protected _ID_Etiqueta As Int32
	Protected _ID_Comentario As Int32
	''' <summary>
	''' The zero Date is a valid DateTime, so only these flags show whether a date has been
	''' assigned.
	''' </summary>
	Protected l_FechaAlta As Boolean
	Protected l_FechaModificacion As Boolean
	Protected l_FechaNacimiento As Boolean
	Protected _FechaAlta As Date
	Protected _FechaModificacion As Date
	Protected _FechaNacimiento As Date
	Protected l_Nombre As Boolean
	Protected l_Apellidos As Boolean
	Protected l_Cargo As Boolean
	Protected l_NIF As Boolean
	Protected l_CPostal As Boolean
	Protected l_LocalidadAux As Boolean
	Protected l_Direccion As Boolean
	Protected l_Telefono1 As Boolean
	Protected l_Telefono2 As Boolean
	Protected l_Movil As Boolean
	Protected l_Fax As Boolean
	Protected l_Email1 As Boolean
	Protected l_Email2 As Boolean
	Protected l_Localidad As Boolean
	Protected l_Web As Boolean
	''' <summary>
	''' String fields start as Nothing. A getter returns that Nothing only after a setter has run,
	''' even with Nothing.
	''' </summary>
	Protected _Nombre As String
	Protected _Apellidos As String
	Protected _Cargo As String
	Protected _NIF As String
	Protected _CPostal As String
	Protected _LocalidadAux As String
	Protected _Direccion As String
	Protected _Telefono1 As String
	Protected _Telefono2 As String
	Protected _Localidad As String
	Protected _Movil As String
	Protected _Fax As String
	Protected _Email1 As String
	Protected _Email2 As String
	Protected _Web As String
	''' <summary>
	''' Linked rows have no flag. Nothing here simply means no linked row has been assigned.
	''' </summary>
	Protected _Paises As PaisesRow
	''' <summary>
	''' Provincias, like Paises, holds a row object rather than an id, and is reached only through
	''' the Provincias property.
	''' </summary>
	Protected _Provincias As ProvinciasRow
    ''' <summary>
    ''' The flag is set before the comparison, so assigning a value equal to the current one still
    ''' marks the field as set. For example, on a new row evnevioID = 0 leaves _evnevioID at 0 and
    ''' raises no notice, but the getter now returns 0 instead of throwing.
    ''' </summary>
    Public Property evnevioID As Int32
        Get
            If (Me.l_evnevioID = True) Then Return Me._evnevioID
            Throw Me.NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Int32)
            Me.l_evnevioID = True
            If (Me._evnevioID.Equals(value) = False) Then
                Me._evnevioID = value
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Activo is an Int32, so any number is stored as given. Assigning 1 over 0 flags, stores and
    ''' notifies, while 1 over 1 only flags.
    ''' </summary>
    Public Property Activo As Int32
        Get
            If (Me.l_Activo = True) Then Return Me._Activo
            Throw Me.NoInicializado("Activo")
        End Get
        Set(ByVal value As Int32)
            Me.l_Activo = True
            If (Me._Activo.Equals(value) = False) Then
                Me._Activo = value
                Me.OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date.Equals compares ticks, so FechaAlta at 10:00 and at 10:01 of the same day count as
    ''' different and notify.
    ''' </summary>
    Public Property FechaAlta As Date
        Get
            If (Me.l_FechaAlta = True) Then Return Me._FechaAlta
            Throw Me.NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            Me.l_FechaAlta = True
            If (Me._FechaAlta.Equals(value) = False) Then
                Me._FechaAlta = value
                Me.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The rule is the same as for FechaAlta. The setter does not stamp the current time, so
    ''' FechaModificacion changes only when a caller assigns it.
    ''' </summary>
    Public Property FechaModificacion As Date
        Get
            If (Me.l_FechaModificacion = True) Then Return Me._FechaModificacion
            Throw Me.NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            Me.l_FechaModificacion = True
            If (Me._FechaModificacion.Equals(value) = False) Then
                Me._FechaModificacion = value
                Me.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' String setters split on the stored value because calling Equals on Nothing would throw. With
    ''' Nothing stored, only a non-Nothing value is written and notified.
    ''' </summary>
    Public Property Nombre As String
        Get
            If (Me.l_Nombre = True) Then Return Me._Nombre
            Throw Me.NoInicializado("Nombre")
        End Get
        Set(ByVal value As String)
            Me.l_Nombre = True
            ' String.Equals is ordinal and case-sensitive, so "x" over "X" notifies. Nothing over
            ' "X" makes Equals false, so Nothing is stored and notified.
            If (Me._Nombre Is Nothing = False) Then
                If (Me._Nombre.Equals(value) = False) Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            Else
                ' Nothing over Nothing ends here with no write and no notice. The flag is already
                ' set, so the getter now returns Nothing instead of throwing.
                If (value Is Nothing = False) Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    Public Property Apellidos As String
        Get
            If (Me.l_Apellidos = True) Then Return Me._Apellidos
            Throw Me.NoInicializado("Apellidos")
        End Get
        Set(ByVal value As String)
            Me.l_Apellidos = True
            ' Apellidos and the other string fields repeat Nombre's steps. An empty string is not
            ' Nothing, so going from Nothing to "" stores "" and notifies.
            If (Me._Apellidos Is Nothing = False) Then
                If (Me._Apellidos.Equals(value) = False) Then
                    Me._Apellidos = value
                    Me.OnPropertyChanged("Apellidos")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Apellidos = value
                    Me.OnPropertyChanged("Apellidos")
                End If
            End If
        End Set
    End Property
    Public Property Cargo As String
        Get
            If (Me.l_Cargo = True) Then Return Me._Cargo
            Throw Me.NoInicializado("Cargo")
        End Get
        Set(ByVal value As String)
            Me.l_Cargo = True
            If (Me._Cargo Is Nothing = False) Then
                If (Me._Cargo.Equals(value) = False) Then
                    Me._Cargo = value
                    Me.OnPropertyChanged("Cargo")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Cargo = value
                    Me.OnPropertyChanged("Cargo")
                End If
            End If
        End Set
    End Property
    Public Property NIF As String
        Get
            If (Me.l_NIF = True) Then Return Me._NIF
            Throw Me.NoInicializado("NIF")
        End Get
        Set(ByVal value As String)
            Me.l_NIF = True
            ' NIF is compared exactly as given, so a value with a trailing space differs from one
            ' without and is stored and notified.
            If (Me._NIF Is Nothing = False) Then
                If (Me._NIF.Equals(value) = False) Then
                    Me._NIF = value
                    Me.OnPropertyChanged("NIF")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._NIF = value
                    Me.OnPropertyChanged("NIF")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_Pais is an Int32 kept apart from the Paises row. Setting one does not touch the other, so
    ''' keeping them consistent is up to the caller.
    ''' </summary>
    Public Property ID_Pais As Int32
        Get
            If (Me.l_ID_Pais = True) Then Return Me._ID_Pais
            Throw Me.NoInicializado("ID_Pais")
        End Get
        Set(ByVal value As Int32)
            Me.l_ID_Pais = True
            If (Me._ID_Pais.Equals(value) = False) Then
                Me._ID_Pais = value
                Me.OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_Provincia is independent of the Provincias row; setting either leaves the other as it
    ''' was.
    ''' </summary>
    Public Property ID_Provincia As Int32
        Get
            If (Me.l_ID_Provincia = True) Then Return Me._ID_Provincia
            Throw Me.NoInicializado("ID_Provincia")
        End Get
        Set(ByVal value As Int32)
            Me.l_ID_Provincia = True
            If (Me._ID_Provincia.Equals(value) = False) Then
                Me._ID_Provincia = value
                Me.OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property
    Public Property CPostal As String
        Get
            If (Me.l_CPostal = True) Then Return Me._CPostal
            Throw Me.NoInicializado("CPostal")
        End Get
        Set(ByVal value As String)
            Me.l_CPostal = True
            ' CPostal is text, so leading zeros survive: "01000" and "1000" differ, and switching
            ' between them notifies.
            If (Me._CPostal Is Nothing = False) Then
                If (Me._CPostal.Equals(value) = False) Then
                    Me._CPostal = value
                    Me.OnPropertyChanged("CPostal")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._CPostal = value
                    Me.OnPropertyChanged("CPostal")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' LocalidadAux has its own flag and field. Writing it leaves Localidad untouched, and the
    ''' reverse holds too.
    ''' </summary>
    Public Property LocalidadAux As String
        Get
            If (Me.l_LocalidadAux = True) Then Return Me._LocalidadAux
            Throw Me.NoInicializado("LocalidadAux")
        End Get
        Set(ByVal value As String)
            Me.l_LocalidadAux = True
            If (Me._LocalidadAux Is Nothing = False) Then
                If (Me._LocalidadAux.Equals(value) = False) Then
                    Me._LocalidadAux = value
                    Me.OnPropertyChanged("LocalidadAux")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._LocalidadAux = value
                    Me.OnPropertyChanged("LocalidadAux")
                End If
            End If
        End Set
    End Property
    Public Property Direccion As String
        Get
            If (Me.l_Direccion = True) Then Return Me._Direccion
            Throw Me.NoInicializado("Direccion")
        End Get
        Set(ByVal value As String)
            ' Direccion keeps line breaks and spacing as given. Any difference in them makes
            ' Equals false and triggers a notice.
            Me.l_Direccion = True
            If (Me._Direccion Is Nothing = False) Then
                If (Me._Direccion.Equals(value) = False) Then
                    Me._Direccion = value
                    Me.OnPropertyChanged("Direccion")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Direccion = value
                    Me.OnPropertyChanged("Direccion")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Telefono1, Telefono2, Movil and Fax each store their text unchanged. No format is checked
    ''' here, so any string, Nothing included, is accepted.
    ''' </summary>
    Public Property Telefono1 As String
        Get
            If (Me.l_Telefono1 = True) Then Return Me._Telefono1
            Throw Me.NoInicializado("Telefono1")
        End Get
        Set(ByVal value As String)
            Me.l_Telefono1 = True
            If (Me._Telefono1 Is Nothing = False) Then
                If (Me._Telefono1.Equals(value) = False) Then
                    Me._Telefono1 = value
                    Me.OnPropertyChanged("Telefono1")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Telefono1 = value
                    Me.OnPropertyChanged("Telefono1")
                End If
            End If
        End Set
    End Property
    Public Property Telefono2 As String
        Get
            If (Me.l_Telefono2 = True) Then Return Me._Telefono2
            Throw Me.NoInicializado("Telefono2")
        End Get
        Set(ByVal value As String)
            Me.l_Telefono2 = True
            If (Me._Telefono2 Is Nothing = False) Then
                If (Me._Telefono2.Equals(value) = False) Then
                    Me._Telefono2 = value
                    Me.OnPropertyChanged("Telefono2")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Telefono2 = value
                    Me.OnPropertyChanged("Telefono2")
                End If
            End If
        End Set
    End Property
    Public Property Movil As String
        Get
            If (Me.l_Movil = True) Then Return Me._Movil
            Throw Me.NoInicializado("Movil")
        End Get
        Set(ByVal value As String)
            Me.l_Movil = True
            If (Me._Movil Is Nothing = False) Then
                If (Me._Movil.Equals(value) = False) Then
                    Me._Movil = value
                    Me.OnPropertyChanged("Movil")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Movil = value
                    Me.OnPropertyChanged("Movil")
                End If
            End If
        End Set
    End Property
    Public Property Fax As String
        Get
            If (Me.l_Fax = True) Then Return Me._Fax
            Throw Me.NoInicializado("Fax")
        End Get
        Set(ByVal value As String)
            Me.l_Fax = True
            If (Me._Fax Is Nothing = False) Then
                If (Me._Fax.Equals(value) = False) Then
                    Me._Fax = value
                    Me.OnPropertyChanged("Fax")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Fax = value
                    Me.OnPropertyChanged("Fax")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Email1 and Email2 are stored as given. Because the comparison is case-sensitive, changing
    ''' only letter case still counts as a change.
    ''' </summary>
    Public Property Email1 As String
        Get
            If (Me.l_Email1 = True) Then Return Me._Email1
            Throw Me.NoInicializado("Email1")
        End Get
        Set(ByVal value As String)
            Me.l_Email1 = True
            If (Me._Email1 Is Nothing = False) Then
                If (Me._Email1.Equals(value) = False) Then
                    Me._Email1 = value
                    Me.OnPropertyChanged("Email1")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Email1 = value
                    Me.OnPropertyChanged("Email1")
                End If
            End If
        End Set
    End Property
    Public Property Email2 As String
        Get
            If (Me.l_Email2 = True) Then Return Me._Email2
            Throw Me.NoInicializado("Email2")
        End Get
        Set(ByVal value As String)
            Me.l_Email2 = True
            ' Email2 follows the same null split as Email1. After Email2 = "", a later Email2 =
            ' Nothing stores Nothing and notifies, since "".Equals(Nothing) is False.
            If (Me._Email2 Is Nothing = False) Then
                If (Me._Email2.Equals(value) = False) Then
                    Me._Email2 = value
                    Me.OnPropertyChanged("Email2")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Email2 = value
                    Me.OnPropertyChanged("Email2")
                End If
            End If
        End Set
    End Property
    Public Property Localidad As String
        Get
            If (Me.l_Localidad = True) Then Return Me._Localidad
            Throw Me.NoInicializado("Localidad")
        End Get
        Set(ByVal value As String)
            Me.l_Localidad = True
            ' Localidad is compared only as text. ID_Provincia and ID_Pais are not consulted, so
            ' no cross-check happens when it changes.
            If (Me._Localidad Is Nothing = False) Then
                If (Me._Localidad.Equals(value) = False) Then
                    Me._Localidad = value
                    Me.OnPropertyChanged("Localidad")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Localidad = value
                    Me.OnPropertyChanged("Localidad")
                End If
            End If
        End Set
    End Property
    Public Property Web As String
        Get
            If (Me.l_Web = True) Then Return Me._Web
            Throw Me.NoInicializado("Web")
        End Get
        Set(ByVal value As String)
            Me.l_Web = True
            ' Web is stored verbatim with no normalisation, so two strings that differ only in a
            ' trailing slash count as different and notify.
            If (Me._Web Is Nothing = False) Then
                If (Me._Web.Equals(value) = False) Then
                    Me._Web = value
                    Me.OnPropertyChanged("Web")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Web = value
                    Me.OnPropertyChanged("Web")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the other dates, an unset FechaNacimiento throws on read rather than returning the zero
    ''' Date. Code reading it must first know it was assigned.
    ''' </summary>
    Public Property FechaNacimiento As Date
        Get
            If (Me.l_FechaNacimiento = True) Then Return Me._FechaNacimiento
            Throw Me.NoInicializado("FechaNacimiento")
        End Get
        Set(ByVal value As Date)
            Me.l_FechaNacimiento = True
            If (Me._FechaNacimiento.Equals(value) = False) Then
                Me._FechaNacimiento = value
                Me.OnPropertyChanged("FechaNacimiento")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Sexo is a plain Int32 with no range check here, so any number, negative included, is stored
    ''' and compared as given.
    ''' </summary>
    Public Property Sexo As Int32
        Get
            If (Me.l_Sexo = True) Then Return Me._Sexo
            Throw Me.NoInicializado("Sexo")
        End Get
        Set(ByVal value As Int32)
            Me.l_Sexo = True
            If (Me._Sexo.Equals(value) = False) Then
                Me._Sexo = value
                Me.OnPropertyChanged("Sexo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Opciones is stored and compared as one Int32; the setter does not interpret its value.
    ''' </summary>
    Public Property Opciones As Int32
        Get
            If (Me.l_Opciones = True) Then Return Me._Opciones
            Throw Me.NoInicializado("Opciones")
        End Get
        Set(ByVal value As Int32)
            Me.l_Opciones = True
            If (Me._Opciones.Equals(value) = False) Then
                Me._Opciones = value
                Me.OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_Ficha and TipoFicha are separate flagged values, so assigning one leaves the other unset
    ''' or unchanged.
    ''' </summary>
    Public Property ID_Ficha As Int32
        Get
            If (Me.l_ID_Ficha = True) Then Return Me._ID_Ficha
            Throw Me.NoInicializado("ID_Ficha")
        End Get
        Set(ByVal value As Int32)
            Me.l_ID_Ficha = True
            If (Me._ID_Ficha.Equals(value) = False) Then
                Me._ID_Ficha = value
                Me.OnPropertyChanged("ID_Ficha")
            End If
        End Set
    End Property
    Public Property TipoFicha As Int32
        Get
            If (Me.l_TipoFicha = True) Then Return Me._TipoFicha
            Throw Me.NoInicializado("TipoFicha")
        End Get
        Set(ByVal value As Int32)
            ' TipoFicha is compared only with its own previous value; nothing here checks it
            ' against ID_Ficha.
            Me.l_TipoFicha = True
            If (Me._TipoFicha.Equals(value) = False) Then
                Me._TipoFicha = value
                Me.OnPropertyChanged("TipoFicha")
            End If
        End Set
    End Property
    Public Property ID_Etiqueta As Int32
        Get
            If (Me.l_ID_Etiqueta = True) Then Return Me._ID_Etiqueta
            Throw Me.NoInicializado("ID_Etiqueta")
        End Get
        Set(ByVal value As Int32)
            Me.l_ID_Etiqueta = True
            ' ID_Etiqueta and ID_Comentario are plain numbers. Assigning 0 to a fresh row flags
            ' them as set with no notice, as with evnevioID.
            If (Me._ID_Etiqueta.Equals(value) = False) Then
                Me._ID_Etiqueta = value
                Me.OnPropertyChanged("ID_Etiqueta")
            End If
        End Set
    End Property
    Public Property ID_Comentario As Int32
        Get
            If (Me.l_ID_Comentario = True) Then Return Me._ID_Comentario
            Throw Me.NoInicializado("ID_Comentario")
        End Get
        Set(ByVal value As Int32)
            Me.l_ID_Comentario = True
            If (Me._ID_Comentario.Equals(value) = False) Then
                Me._ID_Comentario = value
                Me.OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other backing fields, l_NombreApellidos and _NombreApellidos are Public. Code
    ''' outside the class can write them directly, without going through the setter's flag and
    ''' notice.
    ''' </summary>
    Public l_NombreApellidos As Boolean
    Public _NombreApellidos As String
    ''' <summary>
    ''' NombreApellidos has its own storage and is never derived here from Nombre or Apellidos.
    ''' Changing those leaves it as it was, and it throws until it is assigned itself.
    ''' </summary>
    Public Property NombreApellidos As String
        Get
            If (Me.l_NombreApellidos = True) Then Return Me._NombreApellidos
            Throw Me.NoInicializado("NombreApellidos")
        End Get
        Set(ByVal value As String)
            ' The flag is raised before the null split, so assigning Nothing to a fresh row makes
            ' the getter return Nothing rather than throw.
            Me.l_NombreApellidos = True
            If (Me._NombreApellidos Is Nothing = False) Then
                If (Me._NombreApellidos.Equals(value) = False) Then
                    Me._NombreApellidos = value
                    Me.OnPropertyChanged("NombreApellidos")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._NombreApellidos = value
                    Me.OnPropertyChanged("NombreApellidos")
                End If
            End If
        End Set
    End Property
	Public Property Paises As PaisesRow
		Get
			Return Me._Paises
		End Get
		Set(ByVal value As PaisesRow)
			' ChangeHandlers runs before the field is overwritten, so it receives the previous
			' country row as its first argument. The notice then fires on every assignment, even
			' of the same row or of Nothing over Nothing.
			ChangeHandlers(_Paises, value)
			Me._Paises = value
			Me.OnPropertyChanged("Paises")
		End Set
	End Property
	Public Property Provincias As ProvinciasRow
		Get
			Return Me._Provincias
		End Get
		Set(ByVal value As ProvinciasRow)
			' The province row takes the same steps as Paises. The old and new rows go to
			' ChangeHandlers, then the field is replaced and Provincias is notified
			' unconditionally.
			ChangeHandlers(_Provincias, value)
			Me._Provincias = value
			Me.OnPropertyChanged("Provincias")
		End Set
	End Property
End Class
