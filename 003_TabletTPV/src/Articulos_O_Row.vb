Imports Evnevio
Imports EvnevioDatos

''' <summary>
''' Row for one product record. Each scalar property has a value field plus an l_ flag that says
''' whether the value was ever assigned. Reading a property whose flag is still False throws the
''' exception built by NoInicializado. Setters store a value and raise PropertyChanged only when it
''' differs from what is held.
''' </summary>
Public Class Articulos_O_Row
    Inherits cRowBase


#Region "Campos"

    ''' <summary>
    ''' Load flags, one per scalar column. They all start False, so a new row has no readable scalar
    ''' property until each one is set. No code in this class ever puts a flag back to False. Once
    ''' set, a property stays readable for the life of the row, even if it is later set to 0,
    ''' Nothing or another default.
    ''' </summary>
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' Each flag pairs with the value field of the same suffix, and only that column's own property
    ''' reads or writes it. Nothing in this class loops over the flags. Adding a column therefore
    ''' means adding a flag, a value field and a property whose getter and setter both use that same
    ''' flag.
    ''' </summary>
    Protected l_Activo As Boolean
    Protected l_Opciones As Boolean
    Protected l_OpcionesInternet As Boolean
    Protected l_Tipocompuesto As Boolean
    Protected l_Fande_Estado As Boolean
    Protected l_GestionBarras As Boolean
    Protected l_id_Agrupado As Boolean
    Protected l_TipoFicha As Boolean
    Protected l_id_familia As Boolean
    Protected l_ID_CuentaEspecial As Boolean
    Protected l_ID_GrupoImpuesto As Boolean
    Protected l_ID_Proveedor As Boolean
    Protected l_ID_Fabricante As Boolean
    Protected l_ID_Categoria1 As Boolean
    Protected l_ID_CriterioTarifa As Boolean
    Protected l_ID_CriterioComision As Boolean
    Protected l_ID_GrupoArticulosDoc As Boolean
    Protected l_VenderUdsAux As Boolean
    Protected l_ComprarUdsAux As Boolean
    Protected l_NumDimensiones As Boolean
    Protected l_ID_CajasBase As Boolean
    Protected l_ID_CajasComponente As Boolean
    Protected l_ID_ArticuloStock As Boolean
    Protected l_CopiasEtiquetasArticulo As Boolean
    Protected l_CopiasEtiquetasEstanteria As Boolean
    Protected l_CopiasReceta As Boolean
    Protected l_MascaraTipoHosteleria As Boolean
    Protected l_OrdenImpresion As Boolean
    Protected l_RegimenDefecto As Boolean
    Protected l_ID_AreaVenta As Boolean
    Protected l_Ancho As Boolean
    Protected l_Alto As Boolean
    Protected l_Grueso As Boolean
    Protected l_ID_Pais As Boolean
    Protected l_Paginas As Boolean
    Protected l_Volumenes As Boolean
    Protected l_ID_Coleccion As Boolean
    Protected l_Fande_Audiencia As Boolean
    Protected l_Fande_NivelLectura As Boolean
    Protected l_NivelTexto As Boolean
    Protected l_ID_Curso As Boolean
    Protected l_ID_Asignatura As Boolean
    Protected l_ComunidadAutonoma As Boolean
    Protected l_Fande_IdiomaOriginal As Boolean
    Protected l_Fande_IdiomaPublicacion As Boolean
    Protected l_Fande_Encuadernacion As Boolean
    Protected l_NumIlustracionesColor As Boolean
    Protected l_Fande_TipoProducto As Boolean
    Protected l_GestionStock As Boolean
    Protected l_Cod_InfoTarifa As Boolean
    Protected l_AutoStk As Boolean
    Protected l_ID_Descripcion As Boolean
    Protected l_ID_Comentario As Boolean

    ''' <summary>
    ''' Until their flag is set these hold 0, which the getters never hand out. A real 0 loaded from
    ''' data can therefore be told apart from a column that was never loaded.
    ''' </summary>
    Protected _evnevioID As Integer
    ''' <summary>
    ''' Every Integer field accepts the whole Int32 range, negatives included. No setter clamps,
    ''' rounds or validates. An id of -5 or a count of 0 is stored and later returned exactly as
    ''' given.
    ''' </summary>
    Protected _Activo As Integer
    Protected _Opciones As Integer
    Protected _OpcionesInternet As Integer
    Protected _Tipocompuesto As Integer
    Protected _Fande_Estado As Integer
    Protected _GestionBarras As Integer
    Protected _id_Agrupado As Integer
    Protected _TipoFicha As Integer
    Protected _id_familia As Integer
    Protected _ID_CuentaEspecial As Integer
    Protected _ID_GrupoImpuesto As Integer
    Protected _ID_Proveedor As Integer
    Protected _ID_Fabricante As Integer
    Protected _ID_Categoria1 As Integer
    Protected _ID_CriterioTarifa As Integer
    Protected _ID_CriterioComision As Integer
    Protected _ID_GrupoArticulosDoc As Integer
    Protected _VenderUdsAux As Integer
    Protected _ComprarUdsAux As Integer
    Protected _NumDimensiones As Integer
    Protected _ID_CajasBase As Integer
    Protected _ID_CajasComponente As Integer
    Protected _ID_ArticuloStock As Integer
    Protected _CopiasEtiquetasArticulo As Integer
    Protected _CopiasEtiquetasEstanteria As Integer
    Protected _CopiasReceta As Integer
    Protected _MascaraTipoHosteleria As Integer
    Protected _OrdenImpresion As Integer
    Protected _RegimenDefecto As Integer
    Protected _ID_AreaVenta As Integer
    Protected _Ancho As Integer
    Protected _Alto As Integer
    Protected _Grueso As Integer
    Protected _ID_Pais As Integer
    Protected _Paginas As Integer
    Protected _Volumenes As Integer
    Protected _ID_Coleccion As Integer
    Protected _Fande_Audiencia As Integer
    Protected _Fande_NivelLectura As Integer
    Protected _NivelTexto As Integer
    Protected _ID_Curso As Integer
    Protected _ID_Asignatura As Integer
    Protected _ComunidadAutonoma As Integer
    Protected _Fande_IdiomaOriginal As Integer
    Protected _Fande_IdiomaPublicacion As Integer
    Protected _Fande_Encuadernacion As Integer
    Protected _NumIlustracionesColor As Integer
    Protected _Fande_TipoProducto As Integer
    Protected _GestionStock As Integer
    Protected _Cod_InfoTarifa As Integer
    Protected _AutoStk As Integer
    Protected _ID_Descripcion As Integer
    Protected _ID_Comentario As Integer

    ''' <summary>
    ''' Date flags and values use the same rule. An unset date holds Date.MinValue, but the getter
    ''' throws rather than return it.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaEdicion As Boolean
    Protected l_FechaDeCambio As Boolean
    Protected l_FechaDisponibilidad As Boolean

    ''' <summary>
    ''' Each starts at Date.MinValue with Kind Unspecified. Assigning Date.MinValue to a new row
    ''' sets the flag but raises no event, because its ticks match the starting value.
    ''' </summary>
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaEdicion As Date
    Protected _FechaDeCambio As Date
    Protected _FechaDisponibilidad As Date

    ''' <summary>
    ''' These start as Nothing, and Nothing is also a value a setter can store. Only the flag, not a
    ''' null check, says whether the column was loaded.
    ''' </summary>
    Protected l_Barras As Boolean
    Protected l_Nombre As Boolean
    Protected l_NombreCorto As Boolean
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_Ubicacion As Boolean
    Protected l_NombreUds As Boolean
    Protected l_NombreUdsAux As Boolean
    Protected l_NombreUdsOCU As Boolean
    Protected l_Garantia As Boolean
    Protected l_ObraCompleta As Boolean
    Protected l_Subtitulo As Boolean
    Protected l_Menciones As Boolean
    Protected l_PalabrasClave As Boolean
    Protected l_Edicion As Boolean
    Protected l_NumeroVolumen As Boolean
    Protected l_NumeroColeccion As Boolean
    Protected l_DatosCubierta As Boolean
    Protected l_DatosIlustraciones As Boolean
    Protected l_DatosMedio As Boolean
    Protected l_Lista_PDAs As Boolean
    Protected l_Nexo As Boolean
    Protected l_URL_Web As Boolean

    ''' <summary>
    ''' Each starts as Nothing. The first non-Nothing string assigned, "" included, takes the Else
    ''' branch in its setter. It is stored and raises PropertyChanged, even on a row just created.
    ''' </summary>
    Protected _Barras As String
    Protected _Nombre As String
    Protected _NombreCorto As String
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _Ubicacion As String
    Protected _NombreUds As String
    Protected _NombreUdsAux As String
    Protected _NombreUdsOCU As String
    Protected _Garantia As String
    Protected _ObraCompleta As String
    Protected _Subtitulo As String
    Protected _Menciones As String
    Protected _PalabrasClave As String
    Protected _Edicion As String
    Protected _NumeroVolumen As String
    Protected _NumeroColeccion As String
    Protected _DatosCubierta As String
    Protected _DatosIlustraciones As String
    Protected _DatosMedio As String
    Protected _Lista_PDAs As String
    Protected _Nexo As String
    Protected _URL_Web As String

    ''' <summary>
    ''' Flags for the Decimal columns: stock limits, costs, prices, unit ratios, weight and the
    ''' points percentage.
    ''' </summary>
    Protected l_StkMin As Boolean
    Protected l_StkMax As Boolean
    Protected l_Coste As Boolean
    Protected l_CosteUltimo As Boolean
    Protected l_CostePonderado As Boolean
    Protected l_Precio As Boolean
    Protected l_PrecioFijoComponente As Boolean
    Protected l_RelacionUdsAux As Boolean
    Protected l_Peso As Boolean
    Protected l_RelacionUdsOCU As Boolean
    Protected l_CajasUds As Boolean
    Protected l_UdsArticuloStock As Boolean
    Protected l_ProximoPrecio As Boolean
    Protected l_PorcentajePuntos As Boolean

    ''' <summary>
    ''' Each starts at 0 with scale 0. Assigning 0.00 to a new row sets the flag, but Decimal.Equals
    ''' finds it equal to 0. The field keeps the original 0, so a later ToString shows "0" rather
    ''' than "0.00".
    ''' </summary>
    Protected _StkMin As Decimal
    Protected _StkMax As Decimal
    Protected _Coste As Decimal
    Protected _CosteUltimo As Decimal
    Protected _CostePonderado As Decimal
    Protected _Precio As Decimal
    Protected _PrecioFijoComponente As Decimal
    Protected _RelacionUdsAux As Decimal
    Protected _Peso As Decimal
    Protected _RelacionUdsOCU As Decimal
    Protected _CajasUds As Decimal
    Protected _UdsArticuloStock As Decimal
    Protected _ProximoPrecio As Decimal
    Protected _PorcentajePuntos As Decimal

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' This is the pattern for every Integer, Date and Decimal property. The getter throws through
    ''' NoInicializado, passing the public property name. The setter marks the flag first, then
    ''' stores the value and raises PropertyChanged only on a real change.
    ''' </summary>
    Public Property verialID As Integer
        Get
            ' NoInicializado only builds the exception, and the getter is what throws it. Any
            ' caller that reads a column not included in the load gets an exception, not a
            ' default.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("verialID")
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison and outside the If on purpose. Assigning the
            ' value already held, such as 0 on a new row, still makes the property readable, even
            ' though no change event is raised. Moving this line inside the If would leave such a
            ' property throwing after a load that happened to assign its default.
            l_evnevioID = True
            ' Integer.Equals compares values only. With 7 stored, assigning 7 skips the branch and
            ' raises nothing. Assigning 8 stores 8 and raises PropertyChanged with the public name
            ' verialID, not the backing field's name.
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                ' The field is written before OnPropertyChanged runs, so anything reached from
                ' that call reads the new value through the getter. The flag set above keeps that
                ' read from throwing.
                OnPropertyChanged("verialID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Activo is an Integer, not a Boolean. The setter accepts any value, and nothing here limits
    ''' it to 0 or 1.
    ''' </summary>
    Public Property Activo As Integer
        Get
            ' The Throw branch runs only when l_Activo is False, so NoInicializado is evaluated
            ' only for a column that was never assigned. A loaded 0 is returned normally, because
            ' the flag decides and not the value.
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(value As Integer)
            l_Activo = True
            ' With 1 stored, assigning 2 stores 2 and raises Activo, and assigning 2 again is
            ' silent. Callers that treat Activo as yes or no must decide for themselves how values
            ' such as 2 or -1 count.
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' DateTime.Equals compares ticks only. A value that differs from the stored one only in Kind,
    ''' Local against Utc, counts as equal. It is not stored and raises no event, so the original
    ''' Kind is kept.
    ''' </summary>
    Public Property FechaAlta As Date
        Get
            ' Returns the Date exactly as it was last stored, Kind included. Nothing here converts
            ' between local and universal time, on read or on write.
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(value As Date)
            l_FechaAlta = True
            ' Take a stored 10:00 Local. An incoming 10:01 Utc differs in ticks, so it replaces
            ' both the time and the Kind, and the event is raised with the name FechaAlta.
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' No setter in this row updates FechaModificacion or any other date on its own. Changing a
    ''' field leaves every date as it was.
    ''' </summary>
    Public Property FechaModificacion As Date
        Get
            ' Assigning other columns, even other dates, leaves l_FechaModificacion False. This
            ' read keeps throwing until FechaModificacion itself has been assigned.
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            ' Writing back the value just read from this property always compares equal, so
            ' nothing is stored and nothing is raised. Only a value with different ticks triggers
            ' the event.
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Public Property Opciones As Integer
        Get
            ' Returned as a raw Integer. This row does not split it into parts, test particular
            ' values or map it to named options. Any decoding happens wherever the number is read.
            If l_Opciones Then Return _Opciones Else Throw NoInicializado("Opciones")
        End Get
        Set(value As Integer)
            l_Opciones = True
            ' Stored 3 and incoming 3 raise nothing. Incoming 0 stores 0 and raises Opciones.
            ' After that the getter returns 0 without throwing, because the flag stays True.
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    Public Property OpcionesInternet As Integer
        Get
            ' Opciones and OpcionesInternet each have their own flag, field and event name.
            ' Loading one leaves the other unreadable until it is assigned as well.
            If l_OpcionesInternet Then Return _OpcionesInternet Else Throw NoInicializado("OpcionesInternet")
        End Get
        Set(value As Integer)
            l_OpcionesInternet = True
            ' With 0 held on a fresh row, assigning 0 is silent but makes the property readable.
            ' Assigning 16 stores it and raises OpcionesInternet.
            If Not _OpcionesInternet.Equals(value) Then
                _OpcionesInternet = value
                OnPropertyChanged("OpcionesInternet")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The public name is tipocompuesto while the flag and field use Tipocompuesto. Both strings
    ''' below keep the property's own spelling. A rename has to update them too, or listeners
    ''' receive a name that no longer matches the property.
    ''' </summary>
    Public Property tipocompuesto As Integer
        Get
            ' The exception is built with the lowercase public name tipocompuesto. A caller that
            ' catches it sees the same name it used to read the property.
            If l_Tipocompuesto Then Return _Tipocompuesto Else Throw NoInicializado("tipocompuesto")
        End Get
        Set(value As Integer)
            l_Tipocompuesto = True
            ' Take a row holding 0 whose setter receives 2. The values differ, so _Tipocompuesto
            ' becomes 2 and listeners are told that tipocompuesto changed.
            If Not _Tipocompuesto.Equals(value) Then
                _Tipocompuesto = value
                OnPropertyChanged("tipocompuesto")
            End If
        End Set
    End Property
    Public Property Fande_Estado As Integer
        Get
            ' Throws until the first assignment. After that, any stored Integer is returned
            ' unchanged, negative values included.
            If l_Fande_Estado Then Return _Fande_Estado Else Throw NoInicializado("Fande_Estado")
        End Get
        Set(value As Integer)
            l_Fande_Estado = True
            ' Negative values compare like any other. Assigning -1 over a stored 0 counts as a
            ' change, so -1 is stored and Fande_Estado is raised.
            If Not _Fande_Estado.Equals(value) Then
                _Fande_Estado = value
                OnPropertyChanged("Fande_Estado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the pattern for every String property. It is null-safe in both directions and uses
    ''' String.Equals, which is ordinal and case-sensitive. Changing "abc" to "ABC" therefore counts
    ''' as a change and raises the event. Changing "" to Nothing also counts, since the two are not
    ''' equal.
    ''' </summary>
    Public Property Barras As String
        Get
            ' Once the flag is True, this can still return Nothing if Nothing was the value
            ' assigned. Callers need to handle Nothing and "" separately, because both can be
            ' stored and read back.
            If l_Barras Then Return _Barras Else Throw NoInicializado("Barras")
        End Get
        Set(value As String)
            l_Barras = True
            ' The branch tests the stored string rather than the incoming one, because Equals is
            ' an instance call and would throw on a Nothing field. With "A" stored,
            ' Equals(Nothing) returns False, so Nothing is stored and the event fires. With
            ' Nothing stored and Nothing incoming, neither branch acts and no event is raised.
            If _Barras IsNot Nothing Then
                ' The comparison is exact on every character. With "0123" stored, an incoming
                ' "123" or "0123 " is a different value and replaces it. No trimming or numeric
                ' normalising happens first.
                If Not _Barras.Equals(value) Then
                    _Barras = value
                    OnPropertyChanged("Barras")
                End If
            Else
                ' Reached only when the field holds Nothing. There is no stored string to compare
                ' with, so any non-Nothing value counts as a change here.
                If value IsNot Nothing Then
                    _Barras = value
                    OnPropertyChanged("Barras")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' GestionBarras is independent of Barras. Changing the code does not change this value, and
    ''' the reverse is also true.
    ''' </summary>
    Public Property GestionBarras As Integer
        Get
            ' Barras has its own flag and field, separate from these. Either column may be loaded
            ' while the other still throws.
            If l_GestionBarras Then Return _GestionBarras Else Throw NoInicializado("GestionBarras")
        End Get
        Set(value As Integer)
            l_GestionBarras = True
            ' With 1 stored, an incoming 0 is a change, so 0 is stored and the event fires.
            ' Assigning 0 a second time is silent.
            If Not _GestionBarras.Equals(value) Then
                _GestionBarras = value
                OnPropertyChanged("GestionBarras")
            End If
        End Set
    End Property
    Public Property id_Agrupado As Integer
        Get
            ' Once assigned, 0 is returned like any other number. The getter does not treat 0 as a
            ' missing link; only an unset flag makes it throw.
            If l_id_Agrupado Then Return _id_Agrupado Else Throw NoInicializado("id_Agrupado")
        End Get
        Set(value As Integer)
            l_id_Agrupado = True
            ' With 12 stored, an incoming 12 raises nothing. An incoming 0 stores 0 and raises
            ' id_Agrupado.
            If Not _id_Agrupado.Equals(value) Then
                _id_Agrupado = value
                OnPropertyChanged("id_Agrupado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nombre and NombreCorto are separate columns. Setting one never fills or truncates the other.
    ''' </summary>
    Public Property Nombre As String
        Get
            ' Once loaded, this can return Nothing or "". Code that builds display text from
            ' Nombre must handle both.
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(value As String)
            l_Nombre = True
            ' No trimming or length check is applied. Text of any length, with leading or trailing
            ' spaces, is stored as given whenever it differs from the current value.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' On a row whose Nombre was never set, or was set to Nothing, the first
                ' non-Nothing text always raises the event, even when that text is "".
                If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    Public Property NombreCorto As String
        Get
            ' Throws for a row loaded without this column even if Nombre was loaded, because each
            ' string column has its own flag.
            If l_NombreCorto Then Return _NombreCorto Else Throw NoInicializado("NombreCorto")
        End Get
        Set(value As String)
            l_NombreCorto = True
            ' With "Cafe" stored, an incoming "cafe" differs by case. It is stored and NombreCorto
            ' is raised.
            If _NombreCorto IsNot Nothing Then
                If Not _NombreCorto.Equals(value) Then
                    _NombreCorto = value
                    OnPropertyChanged("NombreCorto")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreCorto = value
                    OnPropertyChanged("NombreCorto")
                End If
            End If
        End Set
    End Property
    Public Property TipoFicha As Integer
        Get
            ' Returns the raw Integer. This row gives no meaning to particular values.
            If l_TipoFicha Then Return _TipoFicha Else Throw NoInicializado("TipoFicha")
        End Get
        Set(value As Integer)
            l_TipoFicha = True
            ' Assigning the number already held, as a reload of an unchanged record does, only
            ' sets the flag and raises nothing for listeners.
            If Not _TipoFicha.Equals(value) Then
                _TipoFicha = value
                OnPropertyChanged("TipoFicha")
            End If
        End Set
    End Property
    Public Property id_familia As Integer
        Get
            ' Throws while the flag is unset, even when Familias already holds a row. The getter
            ' looks only at l_id_familia.
            If l_id_familia Then Return _id_familia Else Throw NoInicializado("id_familia")
        End Get
        Set(value As Integer)
            l_id_familia = True
            ' With 4 stored, an incoming 9 is stored and raised under the name id_familia alone.
            If Not _id_familia.Equals(value) Then
                _id_familia = value
                OnPropertyChanged("id_familia")
            End If
        End Set
    End Property
    Public Property ID_CuentaEspecial As Integer
        Get
            ' Returns the stored Integer as it is, 0 included.
            If l_ID_CuentaEspecial Then Return _ID_CuentaEspecial Else Throw NoInicializado("ID_CuentaEspecial")
        End Get
        Set(value As Integer)
            l_ID_CuentaEspecial = True
            ' On a fresh row, 0 to 0 is silent but makes the property readable. Assigning 3 then
            ' raises ID_CuentaEspecial.
            If Not _ID_CuentaEspecial.Equals(value) Then
                _ID_CuentaEspecial = value
                OnPropertyChanged("ID_CuentaEspecial")
            End If
        End Set
    End Property
    Public Property ID_GrupoImpuesto As Integer
        Get
            ' Reading before any assignment throws. The name passed to NoInicializado is
            ' ID_GrupoImpuesto, which here matches the backing field's suffix.
            If l_ID_GrupoImpuesto Then Return _ID_GrupoImpuesto Else Throw NoInicializado("ID_GrupoImpuesto")
        End Get
        Set(value As Integer)
            l_ID_GrupoImpuesto = True
            ' With 21 stored, an incoming 10 stores 10 and raises ID_GrupoImpuesto. No price or
            ' cost property in this row is recalculated.
            If Not _ID_GrupoImpuesto.Equals(value) Then
                _ID_GrupoImpuesto = value
                OnPropertyChanged("ID_GrupoImpuesto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The public name is id_proveedor while the flag and field use ID_Proveedor. The strings
    ''' passed to NoInicializado and OnPropertyChanged follow the public spelling.
    ''' </summary>
    Public Property id_proveedor As Integer
        Get
            ' A caller reading id_proveedor on a row loaded without this column gets the exception
            ' built for the name "id_proveedor".
            If l_ID_Proveedor Then Return _ID_Proveedor Else Throw NoInicializado("id_proveedor")
        End Get
        Set(value As Integer)
            l_ID_Proveedor = True
            ' With 0 stored, an incoming 57 is stored and announced as id_proveedor.
            If Not _ID_Proveedor.Equals(value) Then
                _ID_Proveedor = value
                OnPropertyChanged("id_proveedor")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Public name id_fabricante, backing members ID_Fabricante. The notification string follows
    ''' the public name.
    ''' </summary>
    Public Property id_fabricante As Integer
        Get
            ' Throws with the lowercase name until id_fabricante is assigned.
            If l_ID_Fabricante Then Return _ID_Fabricante Else Throw NoInicializado("id_fabricante")
        End Get
        Set(value As Integer)
            l_ID_Fabricante = True
            ' With 3 stored, an incoming 3 is silent. An incoming -1 is a change and is stored.
            If Not _ID_Fabricante.Equals(value) Then
                _ID_Fabricante = value
                OnPropertyChanged("id_fabricante")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Public name id_categoria1, backing members ID_Categoria1. The notification string follows
    ''' the public name.
    ''' </summary>
    Public Property id_categoria1 As Integer
        Get
            ' Reading this on a row that never assigned it throws, whatever other category or
            ' family data is present.
            If l_ID_Categoria1 Then Return _ID_Categoria1 Else Throw NoInicializado("id_categoria1")
        End Get
        Set(value As Integer)
            l_ID_Categoria1 = True
            ' With 2 stored, an incoming 5 stores 5 and raises id_categoria1. Only this one
            ' column's flag and field are touched.
            If Not _ID_Categoria1.Equals(value) Then
                _ID_Categoria1 = value
                OnPropertyChanged("id_categoria1")
            End If
        End Set
    End Property
    Public Property ID_CriterioTarifa As Integer
        Get
            ' Returns the stored Integer. This row does not look up or apply anything based on it.
            If l_ID_CriterioTarifa Then Return _ID_CriterioTarifa Else Throw NoInicializado("ID_CriterioTarifa")
        End Get
        Set(value As Integer)
            l_ID_CriterioTarifa = True
            ' Setting this leaves Precio, ProximoPrecio and every other Decimal as they were. Each
            ' column is changed only by its own setter.
            If Not _ID_CriterioTarifa.Equals(value) Then
                _ID_CriterioTarifa = value
                OnPropertyChanged("ID_CriterioTarifa")
            End If
        End Set
    End Property
    Public Property ID_CriterioComision As Integer
        Get
            ' Has its own flag, separate from ID_CriterioTarifa. Loading one does not make the
            ' other readable.
            If l_ID_CriterioComision Then Return _ID_CriterioComision Else Throw NoInicializado("ID_CriterioComision")
        End Get
        Set(value As Integer)
            l_ID_CriterioComision = True
            ' With 1 stored, an incoming 1 is silent. An incoming 0 stores 0 and raises
            ' ID_CriterioComision.
            If Not _ID_CriterioComision.Equals(value) Then
                _ID_CriterioComision = value
                OnPropertyChanged("ID_CriterioComision")
            End If
        End Set
    End Property
    Public Property ID_GrupoArticulosDoc As Integer
        Get
            ' Throws until assigned. After that, any Integer is returned as stored.
            If l_ID_GrupoArticulosDoc Then Return _ID_GrupoArticulosDoc Else Throw NoInicializado("ID_GrupoArticulosDoc")
        End Get
        Set(value As Integer)
            l_ID_GrupoArticulosDoc = True
            ' Equality is by value. Repeating the same id across reloads never raises the event
            ' again.
            If Not _ID_GrupoArticulosDoc.Equals(value) Then
                _ID_GrupoArticulosDoc = value
                OnPropertyChanged("ID_GrupoArticulosDoc")
            End If
        End Set
    End Property
    Public Property Aux1 As String
        Get
            ' Aux1 to Aux6 share the String pattern, but each has its own flag. Loading Aux1 does
            ' not make Aux2 readable.
            If l_Aux1 Then Return _Aux1 Else Throw NoInicializado("Aux1")
        End Get
        Set(value As String)
            l_Aux1 = True
            If _Aux1 IsNot Nothing Then
                ' With "x" stored, an incoming "x" is silent and an incoming "X" replaces it.
                ' Assigning Nothing also replaces it, because "x".Equals(Nothing) is False.
                If Not _Aux1.Equals(value) Then
                    _Aux1 = value
                    OnPropertyChanged("Aux1")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux1 = value
                    OnPropertyChanged("Aux1")
                End If
            End If
        End Set
    End Property
    Public Property Aux2 As String
        Get
            ' Throws until Aux2 itself has been assigned, whatever happened to the other Aux
            ' columns.
            If l_Aux2 Then Return _Aux2 Else Throw NoInicializado("Aux2")
        End Get
        Set(value As String)
            l_Aux2 = True
            If _Aux2 IsNot Nothing Then
                ' The comparison is an instance call on the stored string, which is why this line
                ' is reached only after the Nothing test above.
                If Not _Aux2.Equals(value) Then
                    _Aux2 = value
                    OnPropertyChanged("Aux2")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux2 = value
                    OnPropertyChanged("Aux2")
                End If
            End If
        End Set
    End Property
    Public Property Aux3 As String
        Get
            ' Once the flag is True, this may return Nothing, "" or any text.
            If l_Aux3 Then Return _Aux3 Else Throw NoInicializado("Aux3")
        End Get
        Set(value As String)
            l_Aux3 = True
            If _Aux3 IsNot Nothing Then
                ' Text that differs only in trailing whitespace counts as a change and is stored
                ' as given.
                If Not _Aux3.Equals(value) Then
                    _Aux3 = value
                    OnPropertyChanged("Aux3")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux3 = value
                    OnPropertyChanged("Aux3")
                End If
            End If
        End Set
    End Property
    Public Property Aux4 As String
        Get
            ' Each Aux getter checks only its own flag, so a partially loaded row can throw here
            ' but not on its neighbours.
            If l_Aux4 Then Return _Aux4 Else Throw NoInicializado("Aux4")
        End Get
        Set(value As String)
            l_Aux4 = True
            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(value) Then
                    _Aux4 = value
                    OnPropertyChanged("Aux4")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux4 = value
                    OnPropertyChanged("Aux4")
                End If
            End If
        End Set
    End Property
    Public Property Aux5 As String
        Get
            ' Throws until Aux5 is assigned. After that, it returns whatever was stored last,
            ' Nothing included.
            If l_Aux5 Then Return _Aux5 Else Throw NoInicializado("Aux5")
        End Get
        Set(value As String)
            l_Aux5 = True
            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(value) Then
                    _Aux5 = value
                    OnPropertyChanged("Aux5")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux5 = value
                    OnPropertyChanged("Aux5")
                End If
            End If
        End Set
    End Property
    Public Property Aux6 As String
        Get
            ' Same rule as the other Aux columns: the flag, not the text, decides whether this
            ' read succeeds.
            If l_Aux6 Then Return _Aux6 Else Throw NoInicializado("Aux6")
        End Get
        Set(value As String)
            l_Aux6 = True
            If _Aux6 IsNot Nothing Then
                ' With "" stored, an incoming "" is equal and ignored. An incoming Nothing is not
                ' equal to "", so it is stored and the event fires.
                If Not _Aux6.Equals(value) Then
                    _Aux6 = value
                    OnPropertyChanged("Aux6")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux6 = value
                    OnPropertyChanged("Aux6")
                End If
            End If
        End Set
    End Property
    Public Property Ubicacion As String
        Get
            ' Can return Nothing after a load that assigned Nothing.
            If l_Ubicacion Then Return _Ubicacion Else Throw NoInicializado("Ubicacion")
        End Get
        Set(value As String)
            l_Ubicacion = True
            If _Ubicacion IsNot Nothing Then
                ' No format is imposed. Any text that differs from the stored value is kept
                ' exactly and raised as Ubicacion.
                If Not _Ubicacion.Equals(value) Then
                    _Ubicacion = value
                    OnPropertyChanged("Ubicacion")
                End If
            Else
                If value IsNot Nothing Then
                    _Ubicacion = value
                    OnPropertyChanged("Ubicacion")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' StkMin and StkMax are set independently. Neither setter checks against the other, so a row
    ''' can hold a minimum above its maximum or negative limits.
    ''' </summary>
    Public Property StkMin As Decimal
        Get
            ' Returns the stored Decimal with the scale it was first given.
            If l_StkMin Then Return _StkMin Else Throw NoInicializado("StkMin")
        End Get
        Set(value As Decimal)
            l_StkMin = True
            ' Decimal.Equals ignores scale, so 1.0 and 1.00 compare equal. Setting 1.00 over a
            ' stored 1.0 neither replaces the field nor raises an event, and the row keeps showing
            ' the scale that was set first. This applies to every Decimal property in the row.
            If Not _StkMin.Equals(value) Then
                ' Reached only for a numerically different value. With 5 stored, an incoming -2
                ' replaces it and raises StkMin.
                _StkMin = value
                OnPropertyChanged("StkMin")
            End If
        End Set
    End Property
    Public Property StkMax As Decimal
        Get
            ' Throws until assigned, even if StkMin has already been loaded.
            If l_StkMax Then Return _StkMax Else Throw NoInicializado("StkMax")
        End Get
        Set(value As Decimal)
            l_StkMax = True
            ' With 5.0 stored, an incoming 5 is equal under Decimal.Equals, so 5.0 stays and no
            ' event is raised.
            If Not _StkMax.Equals(value) Then
                _StkMax = value
                OnPropertyChanged("StkMax")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Coste, CosteUltimo and CostePonderado are each stored as given. No setter derives one cost
    ''' from another or from Precio.
    ''' </summary>
    Public Property Coste As Decimal
        Get
            ' Throws until Coste itself is assigned. Loading CosteUltimo or CostePonderado does
            ' not set this flag.
            If l_Coste Then Return _Coste Else Throw NoInicializado("Coste")
        End Get
        Set(value As Decimal)
            l_Coste = True
            ' With 1.20 stored, an incoming 1.2 is ignored. An incoming 1.25 replaces it and
            ' raises Coste.
            If Not _Coste.Equals(value) Then
                _Coste = value
                OnPropertyChanged("Coste")
            End If
        End Set
    End Property
    Public Property CosteUltimo As Decimal
        Get
            ' Returns the stored value only, with no fallback to Coste when unset; an unset flag
            ' throws instead.
            If l_CosteUltimo Then Return _CosteUltimo Else Throw NoInicializado("CosteUltimo")
        End Get
        Set(value As Decimal)
            l_CosteUltimo = True
            ' Each assignment of a numerically different value raises CosteUltimo once. Repeating
            ' the same amount is silent.
            If Not _CosteUltimo.Equals(value) Then
                _CosteUltimo = value
                OnPropertyChanged("CosteUltimo")
            End If
        End Set
    End Property
    Public Property CostePonderado As Decimal
        Get
            ' Throws until assigned. The value is never worked out from the other cost columns
            ' here.
            If l_CostePonderado Then Return _CostePonderado Else Throw NoInicializado("CostePonderado")
        End Get
        Set(value As Decimal)
            l_CostePonderado = True
            ' Whatever amount arrives is stored as is. Example: 3.3333 replaces 3.33 and keeps all
            ' four decimals.
            If Not _CostePonderado.Equals(value) Then
                _CostePonderado = value
                OnPropertyChanged("CostePonderado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any Decimal is accepted, including zero and negative amounts. No rounding is applied here,
    ''' so the stored value keeps every digit it was given.
    ''' </summary>
    Public Property Precio As Decimal
        Get
            ' Returns exactly the Decimal stored, with no currency formatting or rounding on read.
            If l_Precio Then Return _Precio Else Throw NoInicializado("Precio")
        End Get
        Set(value As Decimal)
            l_Precio = True
            ' With 2.50 stored, an incoming 2.5 is equal and ignored. An incoming 2.51 replaces it
            ' and raises Precio.
            If Not _Precio.Equals(value) Then
                _Precio = value
                OnPropertyChanged("Precio")
            End If
        End Set
    End Property
    Public Property PrecioFijoComponente As Decimal
        Get
            ' Has its own flag. Loading Precio does not make this readable.
            If l_PrecioFijoComponente Then Return _PrecioFijoComponente Else Throw NoInicializado("PrecioFijoComponente")
        End Get
        Set(value As Decimal)
            l_PrecioFijoComponente = True
            ' On a fresh row, an incoming 0 only sets the flag. An incoming 4.75 stores it and
            ' raises PrecioFijoComponente.
            If Not _PrecioFijoComponente.Equals(value) Then
                _PrecioFijoComponente = value
                OnPropertyChanged("PrecioFijoComponente")
            End If
        End Set
    End Property
    Public Property NombreUds As String
        Get
            ' Once loaded, this may be Nothing, "" or text.
            If l_NombreUds Then Return _NombreUds Else Throw NoInicializado("NombreUds")
        End Get
        Set(value As String)
            l_NombreUds = True
            If _NombreUds IsNot Nothing Then
                ' The comparison is ordinal. "ud" and "UD" are different values, so switching
                ' between them raises NombreUds.
                If Not _NombreUds.Equals(value) Then
                    _NombreUds = value
                    OnPropertyChanged("NombreUds")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreUds = value
                    OnPropertyChanged("NombreUds")
                End If
            End If
        End Set
    End Property
    Public Property NombreUdsAux As String
        Get
            ' Separate flag from NombreUds. Either may be readable without the other.
            If l_NombreUdsAux Then Return _NombreUdsAux Else Throw NoInicializado("NombreUdsAux")
        End Get
        Set(value As String)
            l_NombreUdsAux = True
            If _NombreUdsAux IsNot Nothing Then
                ' A non-Nothing incoming string is compared with the stored one. Only an exact
                ' match skips the store and the event.
                If Not _NombreUdsAux.Equals(value) Then
                    _NombreUdsAux = value
                    OnPropertyChanged("NombreUdsAux")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreUdsAux = value
                    OnPropertyChanged("NombreUdsAux")
                End If
            End If
        End Set
    End Property
    Public Property NombreUdsOCU As String
        Get
            ' Throws until NombreUdsOCU itself is assigned.
            If l_NombreUdsOCU Then Return _NombreUdsOCU Else Throw NoInicializado("NombreUdsOCU")
        End Get
        Set(value As String)
            l_NombreUdsOCU = True
            If _NombreUdsOCU IsNot Nothing Then
                ' With "kg" stored, assigning Nothing replaces it and raises the event, because
                ' "kg".Equals(Nothing) is False.
                If Not _NombreUdsOCU.Equals(value) Then
                    _NombreUdsOCU = value
                    OnPropertyChanged("NombreUdsOCU")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreUdsOCU = value
                    OnPropertyChanged("NombreUdsOCU")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Zero and negative ratios are accepted as they are. Nothing in this row divides by this value
    ''' or checks it against VenderUdsAux or ComprarUdsAux.
    ''' </summary>
    Public Property RelacionUdsAux As Decimal
        Get
            ' Returns the stored ratio, which may be 0 or negative, so code that divides by it
            ' must test for zero first.
            If l_RelacionUdsAux Then Return _RelacionUdsAux Else Throw NoInicializado("RelacionUdsAux")
        End Get
        Set(value As Decimal)
            l_RelacionUdsAux = True
            ' With 0 held on a new row, an incoming 0.000 is equal and only sets the flag. An
            ' incoming 12 replaces it and raises RelacionUdsAux.
            If Not _RelacionUdsAux.Equals(value) Then
                _RelacionUdsAux = value
                OnPropertyChanged("RelacionUdsAux")
            End If
        End Set
    End Property
    Public Property VenderUdsAux As Integer
        Get
            ' Returned as a raw Integer. No conversion to True or False happens here.
            If l_VenderUdsAux Then Return _VenderUdsAux Else Throw NoInicializado("VenderUdsAux")
        End Get
        Set(value As Integer)
            l_VenderUdsAux = True
            ' With 0 stored, an incoming 1 stores 1 and raises VenderUdsAux. RelacionUdsAux is not
            ' touched.
            If Not _VenderUdsAux.Equals(value) Then
                _VenderUdsAux = value
                OnPropertyChanged("VenderUdsAux")
            End If
        End Set
    End Property
    Public Property ComprarUdsAux As Integer
        Get
            ' Independent of VenderUdsAux: a separate flag and a separate field.
            If l_ComprarUdsAux Then Return _ComprarUdsAux Else Throw NoInicializado("ComprarUdsAux")
        End Get
        Set(value As Integer)
            l_ComprarUdsAux = True
            ' Repeating the stored value raises nothing, while any other Integer replaces it.
            If Not _ComprarUdsAux.Equals(value) Then
                _ComprarUdsAux = value
                OnPropertyChanged("ComprarUdsAux")
            End If
        End Set
    End Property
    Public Property NumDimensiones As Integer
        Get
            ' Throws until assigned. Afterwards, any Integer, including 0 or a negative, is
            ' returned.
            If l_NumDimensiones Then Return _NumDimensiones Else Throw NoInicializado("NumDimensiones")
        End Get
        Set(value As Integer)
            l_NumDimensiones = True
            ' With 2 stored, an incoming 3 stores 3 and raises NumDimensiones. Ancho, Alto and
            ' Grueso are not reset or checked.
            If Not _NumDimensiones.Equals(value) Then
                _NumDimensiones = value
                OnPropertyChanged("NumDimensiones")
            End If
        End Set
    End Property
    Public Property Garantia As String
        Get
            ' This is a String, so a value such as "2 years" is held as text and never parsed
            ' here.
            If l_Garantia Then Return _Garantia Else Throw NoInicializado("Garantia")
        End Get
        Set(value As String)
            l_Garantia = True
            If _Garantia IsNot Nothing Then
                ' Text that differs in any character, case included, replaces the stored value and
                ' raises Garantia.
                If Not _Garantia.Equals(value) Then
                    _Garantia = value
                    OnPropertyChanged("Garantia")
                End If
            Else
                If value IsNot Nothing Then
                    _Garantia = value
                    OnPropertyChanged("Garantia")
                End If
            End If
        End Set
    End Property
    Public Property Peso As Decimal
        Get
            ' Returns the stored Decimal with the scale first given, for example 0.500 rather than
            ' 0.5.
            If l_Peso Then Return _Peso Else Throw NoInicializado("Peso")
        End Get
        Set(value As Decimal)
            l_Peso = True
            ' With 0.500 stored, an incoming 0.5 is equal and ignored. An incoming 0.51 replaces
            ' it.
            If Not _Peso.Equals(value) Then
                _Peso = value
                OnPropertyChanged("Peso")
            End If
        End Set
    End Property
    Public Property RelacionUdsOCU As Decimal
        Get
            ' Throws until assigned. Its value is not linked to RelacionUdsAux.
            If l_RelacionUdsOCU Then Return _RelacionUdsOCU Else Throw NoInicializado("RelacionUdsOCU")
        End Get
        Set(value As Decimal)
            l_RelacionUdsOCU = True
            ' A negative or zero ratio is stored like any other number when it differs from the
            ' current one.
            If Not _RelacionUdsOCU.Equals(value) Then
                _RelacionUdsOCU = value
                OnPropertyChanged("RelacionUdsOCU")
            End If
        End Set
    End Property
    Public Property ID_CajasBase As Integer
        Get
            ' Returns the stored Integer. This row does not resolve it to any other object.
            If l_ID_CajasBase Then Return _ID_CajasBase Else Throw NoInicializado("ID_CajasBase")
        End Get
        Set(value As Integer)
            l_ID_CajasBase = True
            ' With 0 stored, an incoming 8 stores 8 and raises ID_CajasBase.
            If Not _ID_CajasBase.Equals(value) Then
                _ID_CajasBase = value
                OnPropertyChanged("ID_CajasBase")
            End If
        End Set
    End Property
    Public Property ID_CajasComponente As Integer
        Get
            ' Has its own flag, separate from ID_CajasBase.
            If l_ID_CajasComponente Then Return _ID_CajasComponente Else Throw NoInicializado("ID_CajasComponente")
        End Get
        Set(value As Integer)
            l_ID_CajasComponente = True
            ' Equal ids are ignored. A different id replaces the value and raises
            ' ID_CajasComponente.
            If Not _ID_CajasComponente.Equals(value) Then
                _ID_CajasComponente = value
                OnPropertyChanged("ID_CajasComponente")
            End If
        End Set
    End Property
    Public Property CajasUds As Decimal
        Get
            ' Throws until assigned, even if ID_CajasBase or ID_CajasComponente is already
            ' readable.
            If l_CajasUds Then Return _CajasUds Else Throw NoInicializado("CajasUds")
        End Get
        Set(value As Decimal)
            l_CajasUds = True
            ' With 6 stored, an incoming 6.0 is equal and ignored. An incoming 12 replaces it and
            ' raises CajasUds.
            If Not _CajasUds.Equals(value) Then
                _CajasUds = value
                OnPropertyChanged("CajasUds")
            End If
        End Set
    End Property
    Public Property ID_ArticuloStock As Integer
        Get
            ' Throws until assigned. Setting UdsArticuloStock does not make this readable.
            If l_ID_ArticuloStock Then Return _ID_ArticuloStock Else Throw NoInicializado("ID_ArticuloStock")
        End Get
        Set(value As Integer)
            l_ID_ArticuloStock = True
            ' With 0 stored, an incoming 140 stores 140 and raises ID_ArticuloStock.
            ' UdsArticuloStock keeps its value.
            If Not _ID_ArticuloStock.Equals(value) Then
                _ID_ArticuloStock = value
                OnPropertyChanged("ID_ArticuloStock")
            End If
        End Set
    End Property
    Public Property UdsArticuloStock As Decimal
        Get
            ' Returns the stored Decimal. Nothing here multiplies it by another column.
            If l_UdsArticuloStock Then Return _UdsArticuloStock Else Throw NoInicializado("UdsArticuloStock")
        End Get
        Set(value As Decimal)
            l_UdsArticuloStock = True
            ' With 1 stored, an incoming 0.5 replaces it and raises UdsArticuloStock.
            If Not _UdsArticuloStock.Equals(value) Then
                _UdsArticuloStock = value
                OnPropertyChanged("UdsArticuloStock")
            End If
        End Set
    End Property
    Public Property CopiasEtiquetasArticulo As Integer
        Get
            ' Throws until assigned. Afterwards, a count of 0 is returned like any other value.
            If l_CopiasEtiquetasArticulo Then Return _CopiasEtiquetasArticulo Else Throw NoInicializado("CopiasEtiquetasArticulo")
        End Get
        Set(value As Integer)
            l_CopiasEtiquetasArticulo = True
            ' A negative count is accepted. With 1 stored, an incoming -1 is stored and raised.
            If Not _CopiasEtiquetasArticulo.Equals(value) Then
                _CopiasEtiquetasArticulo = value
                OnPropertyChanged("CopiasEtiquetasArticulo")
            End If
        End Set
    End Property
    Public Property CopiasEtiquetasEstanteria As Integer
        Get
            ' Separate flag from CopiasEtiquetasArticulo. Each count is loaded and read on its
            ' own.
            If l_CopiasEtiquetasEstanteria Then Return _CopiasEtiquetasEstanteria Else Throw NoInicializado("CopiasEtiquetasEstanteria")
        End Get
        Set(value As Integer)
            l_CopiasEtiquetasEstanteria = True
            ' With 2 stored, an incoming 2 is silent. An incoming 0 stores 0 and raises
            ' CopiasEtiquetasEstanteria.
            If Not _CopiasEtiquetasEstanteria.Equals(value) Then
                _CopiasEtiquetasEstanteria = value
                OnPropertyChanged("CopiasEtiquetasEstanteria")
            End If
        End Set
    End Property
    Public Property CopiasReceta As Integer
        Get
            ' Throws until assigned, then returns the stored Integer.
            If l_CopiasReceta Then Return _CopiasReceta Else Throw NoInicializado("CopiasReceta")
        End Get
        Set(value As Integer)
            l_CopiasReceta = True
            If Not _CopiasReceta.Equals(value) Then
                _CopiasReceta = value
                OnPropertyChanged("CopiasReceta")
            End If
        End Set
    End Property
    Public Property MascaraTipoHosteleria As Integer
        Get
            ' Returned as a raw Integer. This row does not test it bit by bit.
            If l_MascaraTipoHosteleria Then Return _MascaraTipoHosteleria Else Throw NoInicializado("MascaraTipoHosteleria")
        End Get
        Set(value As Integer)
            l_MascaraTipoHosteleria = True
            ' With 5 stored, an incoming 4 stores 4 and raises MascaraTipoHosteleria.
            If Not _MascaraTipoHosteleria.Equals(value) Then
                _MascaraTipoHosteleria = value
                OnPropertyChanged("MascaraTipoHosteleria")
            End If
        End Set
    End Property
    Public Property OrdenImpresion As Integer
        Get
            ' Throws until assigned. Duplicate values across rows are not checked here.
            If l_OrdenImpresion Then Return _OrdenImpresion Else Throw NoInicializado("OrdenImpresion")
        End Get
        Set(value As Integer)
            l_OrdenImpresion = True
            ' Two rows can hold the same OrdenImpresion; this setter compares only with this row's
            ' own stored value.
            If Not _OrdenImpresion.Equals(value) Then
                _OrdenImpresion = value
                OnPropertyChanged("OrdenImpresion")
            End If
        End Set
    End Property
    Public Property RegimenDefecto As Integer
        Get
            ' Returns the stored Integer, with no default substituted when the flag is False.
            If l_RegimenDefecto Then Return _RegimenDefecto Else Throw NoInicializado("RegimenDefecto")
        End Get
        Set(value As Integer)
            l_RegimenDefecto = True
            ' With 1 stored, an incoming 2 is stored and raised under RegimenDefecto.
            If Not _RegimenDefecto.Equals(value) Then
                _RegimenDefecto = value
                OnPropertyChanged("RegimenDefecto")
            End If
        End Set
    End Property
    Public Property ID_AreaVenta As Integer
        Get
            ' Throws until assigned, then returns the stored id.
            If l_ID_AreaVenta Then Return _ID_AreaVenta Else Throw NoInicializado("ID_AreaVenta")
        End Get
        Set(value As Integer)
            l_ID_AreaVenta = True
            ' Equal ids are silent, and any other id replaces the value.
            If Not _ID_AreaVenta.Equals(value) Then
                _ID_AreaVenta = value
                OnPropertyChanged("ID_AreaVenta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Ancho, Alto and Grueso are Integers, so a fractional measurement cannot be held here without
    ''' the caller converting it first.
    ''' </summary>
    Public Property Ancho As Integer
        Get
            ' Throws until assigned. The three measurements each keep their own flag.
            If l_Ancho Then Return _Ancho Else Throw NoInicializado("Ancho")
        End Get
        Set(value As Integer)
            l_Ancho = True
            ' With 21 stored, an incoming 21 raises nothing. An incoming 0 stores 0 and raises
            ' Ancho.
            If Not _Ancho.Equals(value) Then
                _Ancho = value
                OnPropertyChanged("Ancho")
            End If
        End Set
    End Property
    Public Property Alto As Integer
        Get
            If l_Alto Then Return _Alto Else Throw NoInicializado("Alto")
        End Get
        Set(value As Integer)
            l_Alto = True
            ' Changing Alto does not touch Ancho, Grueso or NumDimensiones.
            If Not _Alto.Equals(value) Then
                _Alto = value
                OnPropertyChanged("Alto")
            End If
        End Set
    End Property
    Public Property Grueso As Integer
        Get
            If l_Grueso Then Return _Grueso Else Throw NoInicializado("Grueso")
        End Get
        Set(value As Integer)
            l_Grueso = True
            ' With 1 stored, an incoming 2 is stored and raised as Grueso.
            If Not _Grueso.Equals(value) Then
                _Grueso = value
                OnPropertyChanged("Grueso")
            End If
        End Set
    End Property
    Public Property ObraCompleta As String
        Get
            ' Once loaded, this may be Nothing, "" or any text.
            If l_ObraCompleta Then Return _ObraCompleta Else Throw NoInicializado("ObraCompleta")
        End Get
        Set(value As String)
            l_ObraCompleta = True
            If _ObraCompleta IsNot Nothing Then
                ' An exact, case-sensitive comparison. Only identical text skips the store.
                If Not _ObraCompleta.Equals(value) Then
                    _ObraCompleta = value
                    OnPropertyChanged("ObraCompleta")
                End If
            Else
                If value IsNot Nothing Then
                    _ObraCompleta = value
                    OnPropertyChanged("ObraCompleta")
                End If
            End If
        End Set
    End Property
    Public Property Subtitulo As String
        Get
            ' Throws until Subtitulo is assigned, even when Nombre is readable.
            If l_Subtitulo Then Return _Subtitulo Else Throw NoInicializado("Subtitulo")
        End Get
        Set(value As String)
            l_Subtitulo = True
            If _Subtitulo IsNot Nothing Then
                ' With "Vol. I" stored, "vol. i" counts as different and replaces it.
                If Not _Subtitulo.Equals(value) Then
                    _Subtitulo = value
                    OnPropertyChanged("Subtitulo")
                End If
            Else
                If value IsNot Nothing Then
                    _Subtitulo = value
                    OnPropertyChanged("Subtitulo")
                End If
            End If
        End Set
    End Property
    Public Property Menciones As String
        Get
            ' Returns the stored text unchanged. No splitting into separate mentions happens here.
            If l_Menciones Then Return _Menciones Else Throw NoInicializado("Menciones")
        End Get
        Set(value As String)
            l_Menciones = True
            If _Menciones IsNot Nothing Then
                ' A non-Nothing stored value is compared as a whole string, so reordering its
                ' contents counts as a change.
                If Not _Menciones.Equals(value) Then
                    _Menciones = value
                    OnPropertyChanged("Menciones")
                End If
            Else
                If value IsNot Nothing Then
                    _Menciones = value
                    OnPropertyChanged("Menciones")
                End If
            End If
        End Set
    End Property
    Public Property PalabrasClave As String
        Get
            ' Stored as a single string. This row does not split it into separate words.
            If l_PalabrasClave Then Return _PalabrasClave Else Throw NoInicializado("PalabrasClave")
        End Get
        Set(value As String)
            l_PalabrasClave = True
            If _PalabrasClave IsNot Nothing Then
                ' Text with the same words in a different order is a different string, so it is
                ' stored and PalabrasClave is raised.
                If Not _PalabrasClave.Equals(value) Then
                    _PalabrasClave = value
                    OnPropertyChanged("PalabrasClave")
                End If
            Else
                If value IsNot Nothing Then
                    _PalabrasClave = value
                    OnPropertyChanged("PalabrasClave")
                End If
            End If
        End Set
    End Property
    Public Property ID_Pais As Integer
        Get
            ' Throws until assigned. After that, 0 is returned as an ordinary value.
            If l_ID_Pais Then Return _ID_Pais Else Throw NoInicializado("ID_Pais")
        End Get
        Set(value As Integer)
            l_ID_Pais = True
            ' With 34 stored, an incoming 34 is silent and any other id replaces it.
            If Not _ID_Pais.Equals(value) Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property
    Public Property Edicion As String
        Get
            ' A String column, separate from the Date in FechaEdicion. Setting one leaves the
            ' other untouched.
            If l_Edicion Then Return _Edicion Else Throw NoInicializado("Edicion")
        End Get
        Set(value As String)
            l_Edicion = True
            If _Edicion IsNot Nothing Then
                ' Text such as "2a" is stored as given when it differs from the current value.
                If Not _Edicion.Equals(value) Then
                    _Edicion = value
                    OnPropertyChanged("Edicion")
                End If
            Else
                If value IsNot Nothing Then
                    _Edicion = value
                    OnPropertyChanged("Edicion")
                End If
            End If
        End Set
    End Property
    Public Property FechaEdicion As Date
        Get
            ' Throws until assigned, whether or not the Edicion text is loaded.
            If l_FechaEdicion Then Return _FechaEdicion Else Throw NoInicializado("FechaEdicion")
        End Get
        Set(value As Date)
            l_FechaEdicion = True
            ' Compared by ticks. A date that differs only in Kind is ignored, while a different
            ' time replaces it.
            If Not _FechaEdicion.Equals(value) Then
                _FechaEdicion = value
                OnPropertyChanged("FechaEdicion")
            End If
        End Set
    End Property
    Public Property Paginas As Integer
        Get
            ' Throws until assigned. A count of 0 is returned normally once set.
            If l_Paginas Then Return _Paginas Else Throw NoInicializado("Paginas")
        End Get
        Set(value As Integer)
            l_Paginas = True
            ' With 320 stored, an incoming 321 stores it and raises Paginas.
            If Not _Paginas.Equals(value) Then
                _Paginas = value
                OnPropertyChanged("Paginas")
            End If
        End Set
    End Property
    Public Property Volumenes As Integer
        Get
            ' Separate flag from NumeroVolumen. Loading the text does not make this readable.
            If l_Volumenes Then Return _Volumenes Else Throw NoInicializado("Volumenes")
        End Get
        Set(value As Integer)
            l_Volumenes = True
            ' With 1 stored, an incoming 3 is stored and raised as Volumenes.
            If Not _Volumenes.Equals(value) Then
                _Volumenes = value
                OnPropertyChanged("Volumenes")
            End If
        End Set
    End Property
    ''' <summary>
    ''' NumeroVolumen is a String while Volumenes is an Integer. Text such as a range or a suffix
    ''' fits here, and the two are not checked against each other.
    ''' </summary>
    Public Property NumeroVolumen As String
        Get
            If l_NumeroVolumen Then Return _NumeroVolumen Else Throw NoInicializado("NumeroVolumen")
        End Get
        Set(value As String)
            l_NumeroVolumen = True
            If _NumeroVolumen IsNot Nothing Then
                ' With "2" stored, "02" is a different string and replaces it.
                If Not _NumeroVolumen.Equals(value) Then
                    _NumeroVolumen = value
                    OnPropertyChanged("NumeroVolumen")
                End If
            Else
                If value IsNot Nothing Then
                    _NumeroVolumen = value
                    OnPropertyChanged("NumeroVolumen")
                End If
            End If
        End Set
    End Property
    Public Property ID_Coleccion As Integer
        Get
            ' Throws until assigned, then returns the stored id.
            If l_ID_Coleccion Then Return _ID_Coleccion Else Throw NoInicializado("ID_Coleccion")
        End Get
        Set(value As Integer)
            l_ID_Coleccion = True
            If Not _ID_Coleccion.Equals(value) Then
                _ID_Coleccion = value
                OnPropertyChanged("ID_Coleccion")
            End If
        End Set
    End Property
    Public Property NumeroColeccion As String
        Get
            ' This is text, so leading zeros or suffixes are kept exactly.
            If l_NumeroColeccion Then Return _NumeroColeccion Else Throw NoInicializado("NumeroColeccion")
        End Get
        Set(value As String)
            l_NumeroColeccion = True
            If _NumeroColeccion IsNot Nothing Then
                ' With "12" stored, an incoming "12 " differs by the trailing space and is stored.
                If Not _NumeroColeccion.Equals(value) Then
                    _NumeroColeccion = value
                    OnPropertyChanged("NumeroColeccion")
                End If
            Else
                If value IsNot Nothing Then
                    _NumeroColeccion = value
                    OnPropertyChanged("NumeroColeccion")
                End If
            End If
        End Set
    End Property
    Public Property Fande_Audiencia As Integer
        Get
            ' Returned as a raw Integer. This row attaches no meaning to particular values.
            If l_Fande_Audiencia Then Return _Fande_Audiencia Else Throw NoInicializado("Fande_Audiencia")
        End Get
        Set(value As Integer)
            l_Fande_Audiencia = True
            ' With 0 stored, an incoming 2 is stored and raised as Fande_Audiencia.
            If Not _Fande_Audiencia.Equals(value) Then
                _Fande_Audiencia = value
                OnPropertyChanged("Fande_Audiencia")
            End If
        End Set
    End Property
    Public Property Fande_NivelLectura As Integer
        Get
            ' Throws until assigned. Fande_Audiencia has a separate flag.
            If l_Fande_NivelLectura Then Return _Fande_NivelLectura Else Throw NoInicializado("Fande_NivelLectura")
        End Get
        Set(value As Integer)
            l_Fande_NivelLectura = True
            If Not _Fande_NivelLectura.Equals(value) Then
                _Fande_NivelLectura = value
                OnPropertyChanged("Fande_NivelLectura")
            End If
        End Set
    End Property
    Public Property NivelTexto As Integer
        Get
            If l_NivelTexto Then Return _NivelTexto Else Throw NoInicializado("NivelTexto")
        End Get
        Set(value As Integer)
            l_NivelTexto = True
            ' With 4 stored, an incoming 4 is silent and an incoming 5 replaces it.
            If Not _NivelTexto.Equals(value) Then
                _NivelTexto = value
                OnPropertyChanged("NivelTexto")
            End If
        End Set
    End Property
    Public Property ID_Curso As Integer
        Get
            ' Throws until assigned, then returns the stored id.
            If l_ID_Curso Then Return _ID_Curso Else Throw NoInicializado("ID_Curso")
        End Get
        Set(value As Integer)
            l_ID_Curso = True
            If Not _ID_Curso.Equals(value) Then
                _ID_Curso = value
                OnPropertyChanged("ID_Curso")
            End If
        End Set
    End Property
    Public Property ID_Asignatura As Integer
        Get
            ' Independent of ID_Curso. Each has its own flag.
            If l_ID_Asignatura Then Return _ID_Asignatura Else Throw NoInicializado("ID_Asignatura")
        End Get
        Set(value As Integer)
            l_ID_Asignatura = True
            If Not _ID_Asignatura.Equals(value) Then
                _ID_Asignatura = value
                OnPropertyChanged("ID_Asignatura")
            End If
        End Set
    End Property
    Public Property ComunidadAutonoma As Integer
        Get
            ' Returned as a raw Integer, with no check against ID_Pais.
            If l_ComunidadAutonoma Then Return _ComunidadAutonoma Else Throw NoInicializado("ComunidadAutonoma")
        End Get
        Set(value As Integer)
            l_ComunidadAutonoma = True
            If Not _ComunidadAutonoma.Equals(value) Then
                _ComunidadAutonoma = value
                OnPropertyChanged("ComunidadAutonoma")
            End If
        End Set
    End Property
    Public Property Fande_IdiomaOriginal As Integer
        Get
            ' Throws until assigned, independently of Fande_IdiomaPublicacion.
            If l_Fande_IdiomaOriginal Then Return _Fande_IdiomaOriginal Else Throw NoInicializado("Fande_IdiomaOriginal")
        End Get
        Set(value As Integer)
            l_Fande_IdiomaOriginal = True
            If Not _Fande_IdiomaOriginal.Equals(value) Then
                _Fande_IdiomaOriginal = value
                OnPropertyChanged("Fande_IdiomaOriginal")
            End If
        End Set
    End Property
    Public Property Fande_IdiomaPublicacion As Integer
        Get
            ' Its own flag and field: loading the original language does not make this readable.
            If l_Fande_IdiomaPublicacion Then Return _Fande_IdiomaPublicacion Else Throw NoInicializado("Fande_IdiomaPublicacion")
        End Get
        Set(value As Integer)
            l_Fande_IdiomaPublicacion = True
            ' With 1 stored, an incoming 2 is stored and raised as Fande_IdiomaPublicacion.
            ' Fande_IdiomaOriginal is untouched.
            If Not _Fande_IdiomaPublicacion.Equals(value) Then
                _Fande_IdiomaPublicacion = value
                OnPropertyChanged("Fande_IdiomaPublicacion")
            End If
        End Set
    End Property
    Public Property Fande_Encuadernacion As Integer
        Get
            ' Throws until assigned, then returns the stored Integer.
            If l_Fande_Encuadernacion Then Return _Fande_Encuadernacion Else Throw NoInicializado("Fande_Encuadernacion")
        End Get
        Set(value As Integer)
            l_Fande_Encuadernacion = True
            If Not _Fande_Encuadernacion.Equals(value) Then
                _Fande_Encuadernacion = value
                OnPropertyChanged("Fande_Encuadernacion")
            End If
        End Set
    End Property
    Public Property DatosCubierta As String
        Get
            ' Free text. This row parses nothing out of it.
            If l_DatosCubierta Then Return _DatosCubierta Else Throw NoInicializado("DatosCubierta")
        End Get
        Set(value As String)
            l_DatosCubierta = True
            If _DatosCubierta IsNot Nothing Then
                ' Any change of even one character replaces the stored text and raises
                ' DatosCubierta.
                If Not _DatosCubierta.Equals(value) Then
                    _DatosCubierta = value
                    OnPropertyChanged("DatosCubierta")
                End If
            Else
                If value IsNot Nothing Then
                    _DatosCubierta = value
                    OnPropertyChanged("DatosCubierta")
                End If
            End If
        End Set
    End Property
    Public Property NumIlustracionesColor As Integer
        Get
            ' Throws until assigned. DatosIlustraciones is a separate column with its own flag.
            If l_NumIlustracionesColor Then Return _NumIlustracionesColor Else Throw NoInicializado("NumIlustracionesColor")
        End Get
        Set(value As Integer)
            l_NumIlustracionesColor = True
            ' A negative count is accepted. With 0 stored, an incoming -1 is stored and raised.
            If Not _NumIlustracionesColor.Equals(value) Then
                _NumIlustracionesColor = value
                OnPropertyChanged("NumIlustracionesColor")
            End If
        End Set
    End Property
    Public Property DatosIlustraciones As String
        Get
            ' Once loaded, this may be Nothing, "" or text.
            If l_DatosIlustraciones Then Return _DatosIlustraciones Else Throw NoInicializado("DatosIlustraciones")
        End Get
        Set(value As String)
            l_DatosIlustraciones = True
            If _DatosIlustraciones IsNot Nothing Then
                If Not _DatosIlustraciones.Equals(value) Then
                    _DatosIlustraciones = value
                    OnPropertyChanged("DatosIlustraciones")
                End If
            Else
                If value IsNot Nothing Then
                    _DatosIlustraciones = value
                    OnPropertyChanged("DatosIlustraciones")
                End If
            End If
        End Set
    End Property
    Public Property Fande_TipoProducto As Integer
        Get
            ' Returned as a raw Integer.
            If l_Fande_TipoProducto Then Return _Fande_TipoProducto Else Throw NoInicializado("Fande_TipoProducto")
        End Get
        Set(value As Integer)
            l_Fande_TipoProducto = True
            If Not _Fande_TipoProducto.Equals(value) Then
                _Fande_TipoProducto = value
                OnPropertyChanged("Fande_TipoProducto")
            End If
        End Set
    End Property
    Public Property GestionStock As Integer
        Get
            ' Returned as a raw Integer. This row runs no stock logic based on it.
            If l_GestionStock Then Return _GestionStock Else Throw NoInicializado("GestionStock")
        End Get
        Set(value As Integer)
            l_GestionStock = True
            ' With 1 stored, an incoming 0 stores 0 and raises GestionStock. StkMin and StkMax are
            ' left as they are.
            If Not _GestionStock.Equals(value) Then
                _GestionStock = value
                OnPropertyChanged("GestionStock")
            End If
        End Set
    End Property
    Public Property DatosMedio As String
        Get
            ' Throws until assigned, then returns the stored text or Nothing.
            If l_DatosMedio Then Return _DatosMedio Else Throw NoInicializado("DatosMedio")
        End Get
        Set(value As String)
            l_DatosMedio = True
            If _DatosMedio IsNot Nothing Then
                If Not _DatosMedio.Equals(value) Then
                    _DatosMedio = value
                    OnPropertyChanged("DatosMedio")
                End If
            Else
                If value IsNot Nothing Then
                    _DatosMedio = value
                    OnPropertyChanged("DatosMedio")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting ProximoPrecio does not change Precio. Nothing here applies it when FechaDeCambio is
    ''' reached; the two are plain stored values.
    ''' </summary>
    Public Property ProximoPrecio As Decimal
        Get
            ' Throws until assigned. Reading Precio gives no hint of this value.
            If l_ProximoPrecio Then Return _ProximoPrecio Else Throw NoInicializado("ProximoPrecio")
        End Get
        Set(value As Decimal)
            l_ProximoPrecio = True
            ' With 9.90 stored, an incoming 9.9 is equal and ignored. An incoming 10 replaces it
            ' and raises ProximoPrecio.
            If Not _ProximoPrecio.Equals(value) Then
                _ProximoPrecio = value
                OnPropertyChanged("ProximoPrecio")
            End If
        End Set
    End Property
    Public Property FechaDeCambio As Date
        Get
            ' Throws until assigned. Its value never feeds into Precio here.
            If l_FechaDeCambio Then Return _FechaDeCambio Else Throw NoInicializado("FechaDeCambio")
        End Get
        Set(value As Date)
            l_FechaDeCambio = True
            ' A date in the past is stored like any other. Nothing compares it with the current
            ' time.
            If Not _FechaDeCambio.Equals(value) Then
                _FechaDeCambio = value
                OnPropertyChanged("FechaDeCambio")
            End If
        End Set
    End Property
    Public Property FechaDisponibilidad As Date
        Get
            ' Throws until assigned, then returns the stored Date with its original Kind.
            If l_FechaDisponibilidad Then Return _FechaDisponibilidad Else Throw NoInicializado("FechaDisponibilidad")
        End Get
        Set(value As Date)
            l_FechaDisponibilidad = True
            ' Take a stored Date.MinValue on a new row. A real date differs in ticks, so it is
            ' stored and raised.
            If Not _FechaDisponibilidad.Equals(value) Then
                _FechaDisponibilidad = value
                OnPropertyChanged("FechaDisponibilidad")
            End If
        End Set
    End Property
    Public Property Cod_InfoTarifa As Integer
        Get
            ' Returned as a raw Integer.
            If l_Cod_InfoTarifa Then Return _Cod_InfoTarifa Else Throw NoInicializado("Cod_InfoTarifa")
        End Get
        Set(value As Integer)
            l_Cod_InfoTarifa = True
            If Not _Cod_InfoTarifa.Equals(value) Then
                _Cod_InfoTarifa = value
                OnPropertyChanged("Cod_InfoTarifa")
            End If
        End Set
    End Property
    Public Property AutoStk As Integer
        Get
            ' Returned as a raw Integer. Nothing in this row acts on it.
            If l_AutoStk Then Return _AutoStk Else Throw NoInicializado("AutoStk")
        End Get
        Set(value As Integer)
            l_AutoStk = True
            If Not _AutoStk.Equals(value) Then
                _AutoStk = value
                OnPropertyChanged("AutoStk")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given. This row does not split, trim or validate the text.
    ''' </summary>
    Public Property Lista_PDAs As String
        Get
            ' Once loaded, this returns the stored text, which may be Nothing or "".
            If l_Lista_PDAs Then Return _Lista_PDAs Else Throw NoInicializado("Lista_PDAs")
        End Get
        Set(value As String)
            l_Lista_PDAs = True
            If _Lista_PDAs IsNot Nothing Then
                ' Reordering items inside the text makes a different string, so it is stored and
                ' Lista_PDAs is raised.
                If Not _Lista_PDAs.Equals(value) Then
                    _Lista_PDAs = value
                    OnPropertyChanged("Lista_PDAs")
                End If
            Else
                If value IsNot Nothing Then
                    _Lista_PDAs = value
                    OnPropertyChanged("Lista_PDAs")
                End If
            End If
        End Set
    End Property
    Public Property PorcentajePuntos As Decimal
        Get
            ' Returns the stored Decimal. Nothing here limits it to a range such as 0 to 100.
            If l_PorcentajePuntos Then Return _PorcentajePuntos Else Throw NoInicializado("PorcentajePuntos")
        End Get
        Set(value As Decimal)
            l_PorcentajePuntos = True
            ' With 5 stored, an incoming 150 is stored as given and raises PorcentajePuntos.
            If Not _PorcentajePuntos.Equals(value) Then
                _PorcentajePuntos = value
                OnPropertyChanged("PorcentajePuntos")
            End If
        End Set
    End Property
    Public Property Nexo As String
        Get
            ' Once loaded, this may be Nothing, "" or text.
            If l_Nexo Then Return _Nexo Else Throw NoInicializado("Nexo")
        End Get
        Set(value As String)
            l_Nexo = True
            If _Nexo IsNot Nothing Then
                If Not _Nexo.Equals(value) Then
                    _Nexo = value
                    OnPropertyChanged("Nexo")
                End If
            Else
                If value IsNot Nothing Then
                    _Nexo = value
                    OnPropertyChanged("Nexo")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given. No format check is made, and an empty string is kept as distinct
    ''' from Nothing.
    ''' </summary>
    Public Property URL_Web As String
        Get
            If l_URL_Web Then Return _URL_Web Else Throw NoInicializado("URL_Web")
        End Get
        Set(value As String)
            l_URL_Web = True
            If _URL_Web IsNot Nothing Then
                ' With "" stored, an incoming "" is ignored. An incoming Nothing is not equal to
                ' "", so it is stored and raised.
                If Not _URL_Web.Equals(value) Then
                    _URL_Web = value
                    OnPropertyChanged("URL_Web")
                End If
            Else
                If value IsNot Nothing Then
                    _URL_Web = value
                    OnPropertyChanged("URL_Web")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Public name id_descripcion, backing members ID_Descripcion. The notification string follows
    ''' the public name.
    ''' </summary>
    Public Property id_descripcion As Integer
        Get
            ' Throws with the lowercase name until id_descripcion is assigned.
            If l_ID_Descripcion Then Return _ID_Descripcion Else Throw NoInicializado("id_descripcion")
        End Get
        Set(value As Integer)
            l_ID_Descripcion = True
            ' With 0 stored, an incoming 11 stores 11 and raises id_descripcion.
            ' Comentarios_Descripcion keeps the row it held.
            If Not _ID_Descripcion.Equals(value) Then
                _ID_Descripcion = value
                OnPropertyChanged("id_descripcion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Public name id_comentario, backing members ID_Comentario. The notification string follows
    ''' the public name.
    ''' </summary>
    Public Property id_comentario As Integer
        Get
            ' Throws with the lowercase name until id_comentario is assigned.
            If l_ID_Comentario Then Return _ID_Comentario Else Throw NoInicializado("id_comentario")
        End Get
        Set(value As Integer)
            l_ID_Comentario = True
            ' Equal ids are silent. A different id is stored and raised as id_comentario.
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value
                OnPropertyChanged("id_comentario")
            End If
        End Set
    End Property

#End Region

#Region "Parent Rows"

    ''' <summary>
    ''' Familias and id_familia are independent. Setting one never updates the other, so keeping the
    ''' id and the linked row consistent is left to whoever assigns them.
    ''' </summary>
    Protected _Familias As Familias_O_Row
    ''' <summary>
    ''' Parent rows carry no load flag. The getter returns Nothing until something assigns a row,
    ''' instead of throwing like the scalar properties. The setter has no equality check, so
    ''' assigning the same row again still calls ChangeHandlers and raises PropertyChanged.
    ''' </summary>
    Public Property Familias As Familias_O_Row
        Get
            ' Returns whatever was last assigned, Nothing included. Nothing here loads a row on
            ' demand from id_familia.
            Return _Familias
        End Get
        Set(value As Familias_O_Row)
            ' ChangeHandlers gets the old and new rows while _Familias still holds the previous
            ' one. After the assignment below, that previous row is no longer reachable from here.
            ChangeHandlers(_Familias, value)
            ' This runs only after ChangeHandlers returns. If that call throws, the field keeps
            ' the old row and no event is raised.
            _Familias = value
            ' The name raised is Familias only. Listeners of id_familia get nothing from this
            ' setter.
            OnPropertyChanged("Familias")
        End Set
    End Property
    ''' <summary>
    ''' Comentarios_Descripcion is not tied to id_descripcion or id_comentario. Replacing this row
    ''' leaves those integers unchanged, and changing them does not swap this row.
    ''' </summary>
    Protected _Comentarios_Descripcion As Comentarios_O_Row
    ''' <summary>
    ''' Returns Nothing until a row is assigned, and never throws for an unset row.
    ''' </summary>
    Public Property Comentarios_Descripcion As Comentarios_O_Row
        Get
            Return _Comentarios_Descripcion
        End Get
        Set(value As Comentarios_O_Row)
            ' This runs before the field is replaced, so the call still sees the previous row in
            ' _Comentarios_Descripcion.
            ChangeHandlers(_Comentarios_Descripcion, value)
            _Comentarios_Descripcion = value
            ' Raised on every assignment, including Nothing over Nothing.
            OnPropertyChanged("Comentarios_Descripcion")
        End Set
    End Property

    ''' <summary>
    ''' Typed as ArticulosRow, a different class from this Articulos_O_Row. Nothing here checks that
    ''' it describes the same product as this row's own columns.
    ''' </summary>
    Protected _ArticulosLocal As ArticulosRow
    Public Property ArticulosLocal As ArticulosRow
        Get
            Return _ArticulosLocal
        End Get
        Set(value As ArticulosRow)
            ' Same order as the other parent rows: handlers are switched from the old
            ' ArticulosLocal to the new one before the field is overwritten.
            ChangeHandlers(_ArticulosLocal, value)
            _ArticulosLocal = value
            ' Raised every time the setter completes, whether or not the row assigned is the one
            ' already held.
            OnPropertyChanged("ArticulosLocal")
        End Set
    End Property

#End Region


End Class
