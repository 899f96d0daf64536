Imports EvnevioDatos

#Region " Datos FILA " 

''' <summary>
''' Row for one staff user. Each field throws NoInicializado when read before its first assignment,
''' so a row where only some fields were assigned throws on the others instead of yielding 0 or
''' Nothing.
''' </summary>
Public Class Usuarios_O_Row
	Inherits cRowBase

#Region " Campos "

#Region " verialID "
    ''' <summary>
    ''' The flag for verialID is never reset in this class, so after the first assignment the getter
    ''' returns the stored value.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected _verialID As Int32
	Public Property verialID() As Int32
        Get
            If Me.l_verialID Then
                Return (Me._verialID)
            Else
                Throw Me.NoInicializado("verialID")
            End If
        End Get
        Set(value As Int32)

			
			' The flag is set even when the value equals the current one. Assigning 0 to a fresh
			' row raises no change event, yet it makes the field readable.
			Me.l_verialID = True
            ' An equal value leaves both the field and any listeners untouched, so writing the
            ' same number again raises no event.
            If Not Me._verialID.Equals(value) Then
                Me._verialID = value

                Me.OnPropertyChanged("verialID")

            End If

        End Set
    End Property

#End Region
#Region " Activo "
    Protected l_Activo As Boolean
    Protected _Activo As Int32
	''' <summary>
	''' Activo is an Int32 rather than a Boolean, so the setter stores any number without giving it
	''' a meaning, and like the other Int32 fields it compares by value.
	''' </summary>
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
#Region " Nombre "
    Protected l_Nombre As Boolean
    Protected _Nombre As String
	Public Property Nombre() As String
        Get
            If Me.l_Nombre Then
                Return (Me._Nombre)
            Else
                ' The exception names the unassigned field. A string field that was never set
                ' throws here, while one explicitly set to Nothing returns Nothing.
                Throw Me.NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)

			
			Me.l_Nombre = True
            If Me._Nombre IsNot Nothing Then
                ' When text is stored and value is Nothing, "abc".Equals(Nothing) is False, so
                ' assigning Nothing clears the field and raises a change.
                If Not Me._Nombre.Equals(value) Then
                    Me._Nombre = value

                    ' The field is written before OnPropertyChanged, so a handler that reads
                    ' Nombre during the notification sees the new value. The same order holds in
                    ' every setter of this row.
                    Me.OnPropertyChanged("Nombre")

                End If
            Else
                ' Only Nothing is tested here, so an empty string over Nothing counts as a change:
                ' going from Nothing to "" stores "" and raises the event.
                If value IsNot Nothing Then
                    Me._Nombre = value

                    Me.OnPropertyChanged("Nombre")

                End If
            End If

        End Set
    End Property

#End Region
#Region " Clave "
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
            ' Guards Equals against a Nothing backing field. The comparison is ordinal and
            ' case-sensitive, so replacing "abc" with "ABC" raises a change.
            If Me._Clave IsNot Nothing Then
                If Not Me._Clave.Equals(value) Then
                    Me._Clave = value

                    Me.OnPropertyChanged("Clave")

                End If
            Else
                ' From Nothing, only a value that is not Nothing counts as a change. Nothing over
                ' Nothing stays silent but still marks the field as set.
                If value IsNot Nothing Then
                    Me._Clave = value

                    Me.OnPropertyChanged("Clave")

                End If
            End If

        End Set
    End Property

#End Region
#Region " LoginTPVExt "
    Protected l_LoginTPVExt As Boolean
    Protected _LoginTPVExt As String
	''' <summary>
	''' Follows the same null-safe string rule as Nombre and Clave.
	''' </summary>
	Public Property LoginTPVExt() As String
        Get
            If Me.l_LoginTPVExt Then
                Return (Me._LoginTPVExt)
            Else
                Throw Me.NoInicializado("LoginTPVExt")
            End If
        End Get
        Set(value As String)

			
			Me.l_LoginTPVExt = True
            If Me._LoginTPVExt IsNot Nothing Then
                If Not Me._LoginTPVExt.Equals(value) Then
                    Me._LoginTPVExt = value

                    Me.OnPropertyChanged("LoginTPVExt")

                End If
            Else
                If value IsNot Nothing Then
                    Me._LoginTPVExt = value

                    Me.OnPropertyChanged("LoginTPVExt")

                End If
            End If

        End Set
    End Property

#End Region
#Region " ID_Perfil "
    Protected l_ID_Perfil As Boolean
    Protected _ID_Perfil As Int32
	''' <summary>
	''' The ids are plain Int32 values. 0 is stored like any other number, and only the matching l_
	''' flag tells an assigned 0 from an unassigned field.
	''' </summary>
	Public Property ID_Perfil() As Int32
        Get
            If Me.l_ID_Perfil Then
                Return (Me._ID_Perfil)
            Else
                Throw Me.NoInicializado("ID_Perfil")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Perfil = True
            If Not Me._ID_Perfil.Equals(value) Then
                Me._ID_Perfil = value

                Me.OnPropertyChanged("ID_Perfil")

            End If

        End Set
    End Property

#End Region
#Region " ID_Cajon "
    Protected l_ID_Cajon As Boolean
    Protected _ID_Cajon As Int32
	Public Property ID_Cajon() As Int32
        Get
            If Me.l_ID_Cajon Then
                Return (Me._ID_Cajon)
            Else
                Throw Me.NoInicializado("ID_Cajon")
            End If
        End Get
        Set(value As Int32)

			
			Me.l_ID_Cajon = True
            If Not Me._ID_Cajon.Equals(value) Then
                Me._ID_Cajon = value

                Me.OnPropertyChanged("ID_Cajon")

            End If

        End Set
    End Property

#End Region
#Region " SeriesPermitidas "
    Protected l_SeriesPermitidas As Boolean
    Protected _SeriesPermitidas As String
	''' <summary>
	''' SeriesPermitidas is kept as one string exactly as given. The setter neither trims nor parses
	''' it, so "A" and "A " count as different values and raise a change.
	''' </summary>
	Public Property SeriesPermitidas() As String
        Get
            If Me.l_SeriesPermitidas Then
                Return (Me._SeriesPermitidas)
            Else
                Throw Me.NoInicializado("SeriesPermitidas")
            End If
        End Get
        Set(value As String)

			
			Me.l_SeriesPermitidas = True
            ' Replacing the stored text with the same characters in a new string instance raises
            ' nothing, because String.Equals compares characters, not references.
            If Me._SeriesPermitidas IsNot Nothing Then
                If Not Me._SeriesPermitidas.Equals(value) Then
                    Me._SeriesPermitidas = value

                    Me.OnPropertyChanged("SeriesPermitidas")

                End If
            Else
                If value IsNot Nothing Then
                    Me._SeriesPermitidas = value

                    Me.OnPropertyChanged("SeriesPermitidas")

                End If
            End If

        End Set
    End Property

#End Region
#Region " ID_Comentario "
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


End Class

#End Region
