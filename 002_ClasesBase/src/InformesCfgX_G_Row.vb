' Holds one report configuration entry as a change-tracked row. It carries integer keys and codes,
' string texts for control, value, range end, field and header, two filter kinds, and links to two
' parent configuration rows. Each scalar field is paired with an l_ flag: the setter turns it on
' and the getter checks it, so reading a value that was never assigned throws the exception built
' by NoInicializado instead of returning a default. Scalar setters raise OnPropertyChanged only
' when the stored value actually differs. The two row links raise it on every assignment and pass
' the old and new rows to ChangeHandlers.
Option Strict On
Imports EvnevioDatos

Public Class InformesCfgX_G_Row
    Inherits cRowBase


    ''' <summary>
    ''' There is one flag per scalar property. A flag is False until that property's setter runs
    ''' once, and it becomes True even if the assigned value equals the current one.
    ''' </summary>
    Protected l_evnevioID As Boolean, l_Tipo As Boolean, l_ID_Origen As Boolean,
        l_TipoFecha As Boolean, l_EsRango As Boolean, l_ID_Puesto As Boolean, l_ID_Dispositivo As Boolean, l_ID_Presets As Boolean
    ''' <summary>
    ''' Integer backing values start at 0, but the getters never expose that initial 0 while the
    ''' matching flag is still False.
    ''' </summary>
    Protected _evnevioID As Integer, _Tipo As Integer, _ID_Origen As Integer, _TipoFecha As Integer, _EsRango As Integer, _ID_Puesto As Integer, _ID_Dispositivo As Integer, _ID_Presets As Integer
    Protected l_Control As Boolean, l_Valor As Boolean, l_ValorHasta As Boolean, l_Campo As Boolean, l_Cabecera As Boolean
    ''' <summary>
    ''' String backing fields start as Nothing. If a setter is given Nothing while the field is
    ''' still Nothing, the property is marked initialized but no change is raised.
    ''' </summary>
    Protected _Control As String, _Valor As String, _ValorHasta As String, _Campo As String, _Cabecera As String
    Protected l_TipoFiltroBusqueda As Boolean, l_TipoFiltroHasta As Boolean
    ''' <summary>
    ''' Both filter types share EvnevioCtls.VCflt.eTipoFiltro, but each has its own l_ flag, so
    ''' setting one does not make the other readable.
    ''' </summary>
    Protected _TipoFiltroBusqueda As EvnevioCtls.VCflt.eTipoFiltro, _TipoFiltroHasta As EvnevioCtls.VCflt.eTipoFiltro

    ''' <summary>
    ''' These link to parent configuration rows. They have no l_ flag, so their getters return
    ''' Nothing before assignment instead of throwing.
    ''' </summary>
    Protected _InformesCfg As InformesCfg_G_Row
    Protected _InformesCfg_Presets As InformesCfg_G_Row

    ''' <summary>
    ''' Every scalar property follows this pattern. The getter returns the value only after the
    ''' setter has run at least once and throws otherwise. The setter marks the flag, then stores
    ''' the value and notifies only on a real change, so setting 5 twice raises one event.
    ''' </summary>
    Public Property evnevioID() As Integer
        Get
            If Me.l_evnevioID Then
                Return Me._evnevioID
            Else
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison so that assigning the current value, such as 0
            ' on a fresh row, still counts as initialization.
            Me.l_evnevioID = True
            If Not _evnevioID = value Then
                Me._evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Tipo() As Integer
        Get
            If Me.l_Tipo Then
                Return Me._Tipo
            Else
                Throw Me.NoInicializado("Tipo")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_Tipo = True
            If Not _Tipo = value Then
                Me._Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    Public Property ID_Origen() As Integer
        Get
            If Me.l_ID_Origen Then
                Return Me._ID_Origen
            Else
                Throw Me.NoInicializado("ID_Origen")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_Origen = True
            If Not _ID_Origen = value Then
                Me._ID_Origen = value
                OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property

    ''' <summary>
    ''' String properties compare with String.Equals, which is case-sensitive. Changing only the
    ''' letter case, for example 'abc' to 'ABC', therefore raises a change.
    ''' </summary>
    Public Property Control() As String
        Get
            If Me.l_Control Then
                Return Me._Control
            Else
                Throw Me.NoInicializado("Control")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Control = True
            ' The Nothing branch avoids calling Equals on a null field. In the other branch,
            ' replacing text with Nothing makes Equals return False, so Nothing is stored and a
            ' change is raised.
            If Me._Control IsNot Nothing Then
                If Not _Control.Equals(value) Then
                    Me._Control = value
                    OnPropertyChanged("Control")
                End If
            Else
                If value IsNot Nothing Then
                    Me._Control = value
                    OnPropertyChanged("Control")
                End If
            End If
        End Set
    End Property

    Public Property Valor() As String
        Get
            If Me.l_Valor Then
                Return Me._Valor
            Else
                Throw Me.NoInicializado("Valor")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Valor = True
            If Me._Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    Me._Valor = value
                    OnPropertyChanged("Valor")
                End If
            Else
                If value IsNot Nothing Then
                    Me._Valor = value
                    OnPropertyChanged("Valor")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This holds the filter kind for the search value. Reads throw until it is assigned, even
    ''' though the enum field has a default value of its own.
    ''' </summary>
    Public Property TipoFiltroBusqueda() As EvnevioCtls.VCflt.eTipoFiltro
        Get
            If Me.l_TipoFiltroBusqueda Then
                Return Me._TipoFiltroBusqueda
            Else
                Throw Me.NoInicializado("TipoFiltroBusqueda")
            End If
        End Get
        Set(ByVal value As EvnevioCtls.VCflt.eTipoFiltro)
            Me.l_TipoFiltroBusqueda = True
            If Not _TipoFiltroBusqueda = value Then
                Me._TipoFiltroBusqueda = value
                OnPropertyChanged("TipoFiltroBusqueda")
            End If
        End Set
    End Property

    Public Property TipoFecha() As Integer
        Get
            If Me.l_TipoFecha Then
                Return Me._TipoFecha
            Else
                Throw Me.NoInicializado("TipoFecha")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_TipoFecha = True
            If Not _TipoFecha = value Then
                Me._TipoFecha = value
                OnPropertyChanged("TipoFecha")
            End If
        End Set
    End Property

    Public Property EsRango() As Integer
        Get
            If Me.l_EsRango Then
                Return Me._EsRango
            Else
                Throw Me.NoInicializado("EsRango")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_EsRango = True
            If Not _EsRango = value Then
                Me._EsRango = value
                OnPropertyChanged("EsRango")
            End If
        End Set
    End Property

    Public Property TipoFiltroHasta() As EvnevioCtls.VCflt.eTipoFiltro
        Get
            If Me.l_TipoFiltroHasta Then
                Return Me._TipoFiltroHasta
            Else
                Throw Me.NoInicializado("TipoFiltroHasta")
            End If
        End Get
        Set(ByVal value As EvnevioCtls.VCflt.eTipoFiltro)
            Me.l_TipoFiltroHasta = True
            If Not _TipoFiltroHasta = value Then
                Me._TipoFiltroHasta = value
                OnPropertyChanged("TipoFiltroHasta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The range end uses the same null-aware, case-sensitive change check as Valor.
    ''' </summary>
    Public Property ValorHasta() As String
        Get
            If Me.l_ValorHasta Then
                Return Me._ValorHasta
            Else
                Throw Me.NoInicializado("ValorHasta")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_ValorHasta = True
            If Me._ValorHasta IsNot Nothing Then
                If Not _ValorHasta.Equals(value) Then
                    Me._ValorHasta = value
                    OnPropertyChanged("ValorHasta")
                End If
            Else
                If value IsNot Nothing Then
                    Me._ValorHasta = value
                    OnPropertyChanged("ValorHasta")
                End If
            End If
        End Set
    End Property
    Public Property Campo() As String
        Get
            If Me.l_Campo Then
                Return Me._Campo
            Else
                Throw Me.NoInicializado("Campo")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Campo = True
            If Me._Campo IsNot Nothing Then
                If Not _Campo.Equals(value) Then
                    Me._Campo = value
                    OnPropertyChanged("Campo")
                End If
            Else
                If value IsNot Nothing Then
                    Me._Campo = value
                    OnPropertyChanged("Campo")
                End If
            End If
        End Set
    End Property
    Public Property Cabecera() As String
        Get
            If Me.l_Cabecera Then
                Return Me._Cabecera
            Else
                Throw Me.NoInicializado("Cabecera")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Cabecera = True
            If Me._Cabecera IsNot Nothing Then
                If Not _Cabecera.Equals(value) Then
                    Me._Cabecera = value
                    OnPropertyChanged("Cabecera")
                End If
            Else
                If value IsNot Nothing Then
                    Me._Cabecera = value
                    OnPropertyChanged("Cabecera")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The ID properties below follow the same pattern, so assigning 0 to any of them makes it
    ''' readable without raising an event.
    ''' </summary>
    Public Property ID_Puesto() As Integer
        Get
            If Me.l_ID_Puesto Then
                Return Me._ID_Puesto
            Else
                Throw Me.NoInicializado("ID_Puesto")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_Puesto = True
            If Not _ID_Puesto = value Then
                Me._ID_Puesto = value
                OnPropertyChanged("ID_Puesto")
            End If
        End Set
    End Property

    Public Property ID_Dispositivo() As Integer
        Get
            If Me.l_ID_Dispositivo Then
                Return Me._ID_Dispositivo
            Else
                Throw Me.NoInicializado("ID_Dispositivo")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_Dispositivo = True
            If Not _ID_Dispositivo = value Then
                Me._ID_Dispositivo = value
                OnPropertyChanged("ID_Dispositivo")
            End If
        End Set
    End Property

    Public Property ID_Presets() As Integer
        Get
            If Me.l_ID_Presets Then
                Return Me._ID_Presets
            Else
                Throw Me.NoInicializado("ID_Presets")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_Presets = True
            If Not _ID_Presets = value Then
                Me._ID_Presets = value
                OnPropertyChanged("ID_Presets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter has no initialization check, so an unset link reads as Nothing.
    ''' </summary>
    Public Property InformesCfg() As InformesCfg_G_Row
        Get
            Return _InformesCfg
        End Get
        Set(ByVal value As InformesCfg_G_Row)
            ' ChangeHandlers receives the previous row and the new one before the field is
            ' overwritten, so it can still reach the old reference.
            ChangeHandlers(_InformesCfg, value)
            Me._InformesCfg = value
            ' This event is raised on every assignment, even when the same row or Nothing is
            ' assigned again, unlike the scalar setters.
            OnPropertyChanged("InformesCfg")
        End Set
    End Property
    Public Property InformesCfg_Presets() As InformesCfg_G_Row
        Get
            Return _InformesCfg_Presets
        End Get
        Set(ByVal value As InformesCfg_G_Row)
            ' As with InformesCfg, ChangeHandlers gets the old and new rows before the field
            ' changes, and the event is raised unconditionally.
            ChangeHandlers(_InformesCfg_Presets, value)
            Me._InformesCfg_Presets = value
            OnPropertyChanged("InformesCfg_Presets")
        End Set
    End Property

End Class
