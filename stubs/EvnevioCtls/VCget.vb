' Stand-in for EvnevioCtls' VCget and VCbtnGet: the maker's look-up field, a text with a code (Codigo), an optional list (DatosLista) and click zones (buttons).
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public Class VCget
        Inherits VCtxtCore
        Implements IDisposable

        ''' <summary>The zones (parts and buttons) of the field, as flags; a click names the one zone clicked.</summary>
        <Flags>
        Public Enum eFlagsZonas
            No_Tiene_Zona = 0
            ''' <summary>The text.</summary>
            Valor = &H1
            ''' <summary>The code (id) part.</summary>
            Id = &H2
            Botones = &H4
            Solapa = &H8
            ''' <summary>The button that opens the field's validator (DAV).</summary>
            DAV = &H10
            Boton_Combo_CtlDAV = DAV
            ''' <summary>A field that handles record codes.</summary>
            VCcodigo = &H20
            ''' <summary>A filter without its second ("hasta") part.</summary>
            SinDos = &H40
            ''' <summary>A filter with its operator button.</summary>
            Operador = &H80
            Button = &H100
            Boton_de_Diálogo = &H200
            Boton_Personalizado = &H400
            Boton_VC_AltCombo = &H800
            Combo = &H1000
            BotonLista = &H2000
            BotonEditar = &H4000
            btnNavegar = &H8000
            NavContinuo = &H10000
            ClickZonaFile = &H20000
            FlagFile = ClickZonaFile
            ClickZonaTicket = &H40000
            FlagDelete = &H80000
            FlagInsert = &H100000
            DropContainer = &H200000
        End Enum

        ''' <summary>The parts of the field (the same flags as eFlagsZonas).</summary>
        <Flags>
        Public Enum eZonas
            Valor = eFlagsZonas.Valor
            Id = eFlagsZonas.Id
            Botones = eFlagsZonas.Botones
            Solapa = eFlagsZonas.Solapa
            DAV = eFlagsZonas.DAV
            ''' <summary>A drop container: the data comes, by code, from what is dropped on the field.</summary>
            DC = eFlagsZonas.DropContainer
        End Enum

        Public Enum eZona
            Id = eFlagsZonas.Id
        End Enum

        ''' <summary>The parts of a filter field (the same flags as eFlagsZonas).</summary>
        <Flags>
        Public Enum eZonaControles
            SinDos = eFlagsZonas.SinDos
            Operador = eFlagsZonas.Operador
        End Enum

        ''' <summary>The kind of field (the same flags as eFlagsZonas).</summary>
        Public Enum eTipoControl
            VCcodigo = eFlagsZonas.VCcodigo
        End Enum

        Public Delegate Sub ClickEventHandler(sender As Object, e As ClickEventArgs)

        ''' <summary>A click on one of the field's zones; it bubbles up to the grid or window that handles it.</summary>
        Public Class ClickEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oGet As VCget, nZona As eFlagsZonas, Optional oBoton As Object = Nothing, Optional lAltCombo As Boolean = False, Optional lFiltrarTexto As Boolean = False)
                MyBase.New(ClickEvent, oGet)
                VCgetClicked = oGet
                Zona = nZona
                Boton = oBoton
                AltCombo = lAltCombo
                FiltrarTexto = lFiltrarTexto
                Unchanged = oGet Is Nothing OrElse Not oGet.ValorHaCambiado
            End Sub

            Public ReadOnly Property VCgetClicked As VCget
            Public ReadOnly Property Zona As eFlagsZonas
            ''' <summary>The button clicked (Nothing for a zone without one).</summary>
            Public ReadOnly Property Boton As Object
            ''' <summary>The kind of the button clicked, when it is one of the field's own buttons.</summary>
            Public ReadOnly Property TipoBoton As VCbtnGet.eTipos
                Get
                    Return If(TypeOf Boton Is VCbtnGet, DirectCast(Boton, VCbtnGet).Tipo, VCbtnGet.eTipos.Ninguno)
                End Get
            End Property
            ''' <summary>The alternative list (the combo opened with the modifier key).</summary>
            Public ReadOnly Property AltCombo As Boolean
            ''' <summary>True when the list is to be filtered by the text typed.</summary>
            Public ReadOnly Property FiltrarTexto As Boolean
            ''' <summary>True when the text has not changed since it was last accepted.</summary>
            Public ReadOnly Property Unchanged As Boolean
            ''' <summary>The control the handler wants the focus given to.</summary>
            Public Property ctlForzarFocus As Control
        End Class

        ''' <summary>The code before and after a change of Codigo.</summary>
        Public Class CodigoChangedEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oGet As VCget, nOld As Integer, nNew As Integer)
                MyBase.New(CodigoChangedEvent, oGet)
                OldValue = nOld
                NewValue = nNew
            End Sub

            Public ReadOnly Property OldValue As Integer
            Public ReadOnly Property NewValue As Integer
        End Class

        Public Delegate Sub CodigoChangedEventHandler(sender As Object, e As CodigoChangedEventArgs)

        ''' <summary>What the field's inner workings expose to its validators.</summary>
        Public Class InternalsGet
            Private ReadOnly oOwner As VCget

            Friend Sub New(oGet As VCget)
                oOwner = oGet
            End Sub

            Public Property AutoResetOriginalText As Boolean
                Get
                    Return oOwner.AutoResetOriginalText
                End Get
                Set(value As Boolean)
                    oOwner.AutoResetOriginalText = value
                End Set
            End Property

            ''' <summary>True when the field holds a record code (it shows an id part or is a code field).</summary>
            Public ReadOnly Property GestionaCodigo As Boolean
                Get
                    Return (oOwner.Zonas And (eFlagsZonas.Id Or eFlagsZonas.VCcodigo)) <> 0
                End Get
            End Property
        End Class

        Public Shared ReadOnly ClickEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Click", RoutingStrategy.Bubble, GetType(ClickEventHandler), GetType(VCget))
        Public Shared ReadOnly CodigoChangedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("CodigoChanged", RoutingStrategy.Bubble, GetType(CodigoChangedEventHandler), GetType(VCget))
        Public Shared ReadOnly CodigoProperty As DependencyProperty = DependencyProperty.Register("Codigo", GetType(Integer), GetType(VCget),
            New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnCodigoChanged))
        Public Shared ReadOnly ZonasProperty As DependencyProperty = DependencyProperty.Register("Zonas", GetType(eFlagsZonas), GetType(VCget),
            New FrameworkPropertyMetadata(eFlagsZonas.No_Tiene_Zona))

        Private Shared ReadOnly aCamposCodigo As String() = {"CodigoLista", "Codigo", "Code", "evnevioID", "verialID", "ID"}
        Private Shared ReadOnly aCamposValor As String() = {"ValorLista", "Valor", "Nombre", "Value", "Name"}

        Private _DatosLista As Data.DataSourceBase
        Private lDatosPropios As Boolean
        Private nSinEventos As Integer
        Private _Internals As InternalsGet

        Public Custom Event Click As ClickEventHandler
            AddHandler(value As ClickEventHandler)
                MyBase.AddHandler(ClickEvent, value)
            End AddHandler
            RemoveHandler(value As ClickEventHandler)
                MyBase.RemoveHandler(ClickEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As ClickEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Custom Event CodigoChanged As CodigoChangedEventHandler
            AddHandler(value As CodigoChangedEventHandler)
                MyBase.AddHandler(CodigoChangedEvent, value)
            End AddHandler
            RemoveHandler(value As CodigoChangedEventHandler)
                MyBase.RemoveHandler(CodigoChangedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As CodigoChangedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        ''' <summary>The code (id) of the value: the record or list entry the text stands for; 0 for none.</summary>
        Public Overridable Property Codigo As Integer
            Get
                Return CInt(GetValue(CodigoProperty))
            End Get
            Set(value As Integer)
                SetValue(CodigoProperty, value)
            End Set
        End Property

        Public Property Zonas As eFlagsZonas
            Get
                Return CType(GetValue(ZonasProperty), eFlagsZonas)
            End Get
            Set(value As eFlagsZonas)
                SetValue(ZonasProperty, value)
            End Set
        End Property

        Public ReadOnly Property Internals As InternalsGet
            Get
                If _Internals Is Nothing Then _Internals = New InternalsGet(Me)
                Return _Internals
            End Get
        End Property

        ''' <summary>The list the field chooses from (codes and texts); Nothing for a free field.</summary>
        Public Property DatosLista As Data.DataSourceBase
            Get
                Return _DatosLista
            End Get
            Set(value As Data.DataSourceBase)
                If value Is _DatosLista Then Return
                LiberarDatosLista()
                _DatosLista = value
            End Set
        End Property

        ''' <summary>Takes the list as the field's own: its data is disposed with the field or when another list replaces it.</summary>
        Public Sub SetDisposableData(oDatos As Data.DataSourceBase)
            DatosLista = oDatos
            lDatosPropios = oDatos IsNot Nothing
        End Sub

        ''' <summary>
        ''' Shows the list entry with the code: Codigo takes it and the text the entry's; a code the list does not
        ''' hold leaves the text empty. The entry's code and text are the list's first fields named as such
        ''' (CodigoLista, Codigo, Code, evnevioID, verialID, ID; ValorLista, Valor, Nombre, Value, Name).
        ''' lLanzarEventos False changes the code without raising CodigoChanged.
        ''' </summary>
        Public Sub SetValueForList(nCodigo As Integer, Optional lLanzarEventos As Boolean = True)
            Dim cTexto As String = ""
            If _DatosLista IsNot Nothing Then
                Dim cCampoCodigo = CampoLista(aCamposCodigo)
                Dim cCampoValor = CampoLista(aCamposValor)
                If cCampoCodigo <> "" Then
                    For nFila = 0 To _DatosLista.Count - 1
                        Dim xCodigo = _DatosLista(cCampoCodigo, nFila)
                        If xCodigo Is Nothing OrElse IsDBNull(xCodigo) OrElse Convert.ToInt64(xCodigo) <> nCodigo Then Continue For
                        If cCampoValor <> "" Then cTexto = Convert.ToString(_DatosLista(cCampoValor, nFila))
                        Exit For
                    Next
                End If
            End If
            SetCodeAndValue(nCodigo, cTexto, lLanzarEventos)
        End Sub

        ''' <summary>The first field of DatosLista with one of the names (any case), or "".</summary>
        Private Function CampoLista(aNombres As String()) As String
            Dim lstCampos = _DatosLista.Columns
            For Each cNombre In aNombres
                Dim oCampo = lstCampos.FirstOrDefault(Function(c) String.Equals(c.Name, cNombre, StringComparison.OrdinalIgnoreCase))
                If oCampo IsNot Nothing Then Return oCampo.Name
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Sets the code and the text together; lLanzarEventos False without raising CodigoChanged, lValidar True
        ''' has the field validated afterwards (an indirect validation).
        ''' </summary>
        Public Sub SetCodeAndValue(nCodigo As Integer, cValor As String, Optional lLanzarEventos As Boolean = True, Optional lValidar As Boolean = False)
            If Not lLanzarEventos Then nSinEventos += 1
            Try
                Codigo = nCodigo
                Valor = cValor
            Finally
                If Not lLanzarEventos Then nSinEventos -= 1
            End Try
            If lValidar Then Validacion.Validar(Me)
        End Sub

        ''' <summary>Empties the text and the code.</summary>
        Public Overrides Sub BorrarValor()
            BorrarValor(True)
        End Sub

        Public Overloads Sub BorrarValor(lLanzarEventos As Boolean)
            If Not lLanzarEventos Then nSinEventos += 1
            Try
                Codigo = 0
                MyBase.BorrarValor()
            Finally
                If Not lLanzarEventos Then nSinEventos -= 1
            End Try
        End Sub

        Public Overrides ReadOnly Property TipoDatoControl As eTipoDatoControl
            Get
                Return If(Internals.GestionaCodigo, eTipoDatoControl.Codigos, MyBase.TipoDatoControl)
            End Get
        End Property

        Public Overrides ReadOnly Property CtlType As eCtlType
            Get
                Return eCtlType.GET
            End Get
        End Property

        ''' <summary>Folds the inner zone on that side away (a mark such as VCSemaforo takes its place); the stand-in draws no zones.</summary>
        Public Sub CollapseInternalZone(lColapsar As Boolean, lIzquierda As Boolean)
        End Sub

        ' What the XAML of older windows names on the field: where its list comes from, kept as given.
        Public Property FichTipo As String = ""
        Public Property ValorMostrar As String = ""
        Public Property CampoFind As String = ""
        Public Property CampoOrder As String = ""
        Public Property CampoCod As String = ""
        Public Property CampoDesc As String = ""
        Public Property CampoMax As String = ""
        Public Property TipoDatoCampoMax As String = ""
        Public Property TableNameSql As String = ""
        Public Property CtrlType As String = ""
        Public Property FechaUltMasUno As String = ""
        Public Property ShowHelp As String = ""

        Private Shared Sub OnCodigoChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim oGet = DirectCast(d, VCget)
            If oGet.nSinEventos = 0 Then oGet.RaiseEvent(New CodigoChangedEventArgs(oGet, CInt(e.OldValue), CInt(e.NewValue)))
        End Sub

        Private Sub LiberarDatosLista()
            If lDatosPropios AndAlso _DatosLista IsNot Nothing AndAlso TypeOf _DatosLista.NativeData Is IDisposable Then DirectCast(_DatosLista.NativeData, IDisposable).Dispose()
            lDatosPropios = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            LiberarDatosLista()
            _DatosLista = Nothing
        End Sub
    End Class

    ''' <summary>One of a VCget's own buttons, of a kind (search, operate, a custom option).</summary>
    Public Class VCbtnGet
        Inherits Button

        Public Enum eTipos
            Ninguno = 0
            Buscar
            Operar
            Opcion_Personalizada_1
        End Enum

        Public Property Tipo As eTipos
    End Class
End Namespace
