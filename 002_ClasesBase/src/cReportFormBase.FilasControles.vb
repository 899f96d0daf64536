' Holds row classes for a report form and a routine that writes a Flutter bindings text file. Each
' row class keeps, per property, a backing field plus a flag that records whether the setter has
' run. Reading a property before its setter has run throws whatever NoInicializado returns, and
' setters raise OnPropertyChanged only when the stored value actually changes.
' GenerarFicheroBindingsFlutter asks for a table alias and walks tvBindingsControls. From each
' row's control and SQL alias it builds Dart-style declarations and addBinding calls, then saves
' them where the user chooses.
Imports System.IO
Imports System.Windows

Imports ControlesDEV

Imports EvnevioCtls
Imports EvnevioDatos

Imports System.Text
Imports DevExpress.Data

Partial Public Class cReportFormBase : Implements IDisposable


    Partial Public Class BindingControlsRow
        Inherits cRowBase
        'version 2 (17/01/2023) - Nuevo btn Cfg
        Protected _MascaraBits As Integer
        ''' <summary>
        ''' Backing fields; each pairs with an l_ flag below of the same name that its setter sets
        ''' to True.
        ''' </summary>
        Protected _FiltroOr As Boolean
        Protected _NoGuardarCodigoPresets As Boolean
        Protected _Nombre As String
        Protected _Descripcion As String
        Protected _ExpresionFiltro As String
        Protected _AliasJoin As String
        Protected _ValorInicial As Object
        Protected _ValorListaOpciones As Object
        Protected _ExpresionFiltroSQL As cAliasSQL
        Protected _Control As IEvnevioCtls
        Protected _TipoBinding As eBindingRpt
        Protected _DAV As ValidationHandler
        Protected _FiltroInicial As VCflt.eTipoFiltro
        Protected _SqlDbType As SqlDbType
        Protected _ConfigureFlt As eConfigureFlt
        Protected _lstCamposOr As List(Of cAliasSQL)
        Protected _TipoFiltroDateTime As eTipoFiltroDateTime
        ''' <summary>
        ''' Initialisation flags: a getter returns its field only when the matching flag is True, so
        ''' a value never assigned (even a default like 0 or Nothing) is reported as uninitialised
        ''' rather than silently returned.
        ''' </summary>
        Protected l_MascaraBits As Boolean
        Protected l_FiltroOr As Boolean
        Protected l_NoGuardarCodigoPresets As Boolean
        Protected l_Nombre As Boolean
        Protected l_Descripcion As Boolean
        Protected l_ExpresionFiltro As Boolean
        Protected l_AliasJoin As Boolean
        Protected l_ValorInicial As Boolean
        Protected l_ValorListaOpciones As Boolean
        Protected l_ExpresionFiltroSQL As Boolean
        Protected l_Control As Boolean
        Protected l_TipoBinding As Boolean
        Protected l_DAV As Boolean
        Protected l_FiltroInicial As Boolean
        Protected l_SqlDbType As Boolean
        Protected l_ConfigureFlt As Boolean
        Protected l_lstCamposOr As Boolean
        Protected l_TipoFiltroDateTime As Boolean

        ''' <summary>
        ''' Bit mask read by the Flutter generator: a checkbox row with a value above 0 gets an
        ''' opEnum argument carrying this number.
        ''' </summary>
        Public Property MascaraBits As Integer
            Get
                If l_MascaraBits Then
                    Return _MascaraBits
                Else
                    Throw NoInicializado("MascaraBits")
                End If
            End Get
            Set(value As Integer)
                ' The flag is set before the comparison, so assigning the current value (even 0 on
                ' a fresh row) still marks the property initialised without raising
                ' PropertyChanged.
                l_MascaraBits = True
                If _MascaraBits <> value Then
                    _MascaraBits = value
                    OnPropertyChanged("MascaraBits")
                End If
            End Set
        End Property

        Public Property FiltroOr As Boolean
            Get
                If l_FiltroOr Then
                    Return _FiltroOr
                Else
                    Throw NoInicializado("FiltroOr")
                End If
            End Get
            Set(value As Boolean)
                ' Same pattern as MascaraBits: mark initialised first, notify only on a real
                ' change.
                l_FiltroOr = True
                If _FiltroOr <> value Then
                    _FiltroOr = value
                    OnPropertyChanged("FiltroOr")
                End If
            End Set
        End Property

        Public Property NoGuardarCodigoPresets As Boolean
            Get
                If l_NoGuardarCodigoPresets Then
                    Return _NoGuardarCodigoPresets
                Else
                    Throw NoInicializado("NoGuardarCodigoPresets")
                End If
            End Get
            Set(value As Boolean)
                ' Marks initialised on every assignment; notification only when the Boolean flips.
                l_NoGuardarCodigoPresets = True
                If _NoGuardarCodigoPresets <> value Then
                    _NoGuardarCodigoPresets = value
                    OnPropertyChanged("NoGuardarCodigoPresets")
                End If
            End Set
        End Property

        Public Property Nombre As String
            Get
                If l_Nombre Then
                    Return _Nombre
                Else
                    Throw NoInicializado("Nombre")
                End If
            End Get
            Set(value As String)
                ' String setter rule: once a non-null value is stored, a Nothing argument becomes
                ' "" before comparing. While the field is still Nothing, the value is stored and
                ' PropertyChanged raised unconditionally, even when Nothing is assigned again.
                l_Nombre = True
                If _Nombre IsNot Nothing Then
                    ' Keeps the field non-null after its first non-null value, so later Equals
                    ' calls on it cannot hit a null reference.
                    If value Is Nothing Then value = ""
                    If Not _Nombre.Equals(value) Then
                        _Nombre = value
                        OnPropertyChanged("Nombre")
                    End If
                Else
                    ' First assignment path: no equality check, so assigning Nothing twice to a
                    ' fresh row raises PropertyChanged both times.
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End Set
        End Property

        Public Property Descripcion As String
            Get
                If l_Descripcion Then
                    Return _Descripcion
                Else
                    Throw NoInicializado("Descripcion")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty rule as Nombre.
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        OnPropertyChanged("Descripcion")
                    End If
                Else
                    _Descripcion = value
                    OnPropertyChanged("Descripcion")
                End If
            End Set
        End Property

        Public Property ExpresionFiltro As String
            Get
                If l_ExpresionFiltro Then
                    Return _ExpresionFiltro
                Else
                    Throw NoInicializado("ExpresionFiltro")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty rule as Nombre.
                l_ExpresionFiltro = True
                If _ExpresionFiltro IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _ExpresionFiltro.Equals(value) Then
                        _ExpresionFiltro = value
                        OnPropertyChanged("ExpresionFiltro")
                    End If
                Else
                    _ExpresionFiltro = value
                    OnPropertyChanged("ExpresionFiltro")
                End If
            End Set
        End Property

        Public Property AliasJoin As String
            Get
                If l_AliasJoin Then
                    Return _AliasJoin
                Else
                    Throw NoInicializado("AliasJoin")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty rule as Nombre.
                l_AliasJoin = True
                If _AliasJoin IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _AliasJoin.Equals(value) Then
                        _AliasJoin = value
                        OnPropertyChanged("AliasJoin")
                    End If
                Else
                    _AliasJoin = value
                    OnPropertyChanged("AliasJoin")
                End If
            End Set
        End Property

        Public Property ValorInicial As Object
            Get
                If l_ValorInicial Then
                    Return _ValorInicial
                Else
                    Throw NoInicializado("ValorInicial")
                End If
            End Get
            Set(value As Object)
                ' Object setter rule: equality uses the stored object's Equals. When the field is
                ' Nothing, assigning Nothing marks it initialised but raises no notification; any
                ' non-null value is stored and notified.
                l_ValorInicial = True
                If _ValorInicial IsNot Nothing Then
                    ' The comparison depends on the runtime type's Equals, so for reference types
                    ' without an override a new but equal-looking instance counts as a change.
                    If Not _ValorInicial.Equals(value) Then
                        _ValorInicial = value
                        OnPropertyChanged("ValorInicial")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ValorInicial = value
                        OnPropertyChanged("ValorInicial")
                    End If
                End If
            End Set
        End Property

        Public Property ValorListaOpciones As Object
            Get
                If l_ValorListaOpciones Then
                    Return _ValorListaOpciones
                Else
                    Throw NoInicializado("ValorListaOpciones")
                End If
            End Get
            Set(value As Object)
                ' Same object-setter rule as ValorInicial.
                l_ValorListaOpciones = True
                If _ValorListaOpciones IsNot Nothing Then
                    If Not _ValorListaOpciones.Equals(value) Then
                        _ValorListaOpciones = value
                        OnPropertyChanged("ValorListaOpciones")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ValorListaOpciones = value
                        OnPropertyChanged("ValorListaOpciones")
                    End If
                End If
            End Set
        End Property

        Public Property ExpresionFiltroSQL As cAliasSQL
            Get
                If l_ExpresionFiltroSQL Then
                    Return _ExpresionFiltroSQL
                Else
                    Throw NoInicializado("ExpresionFiltroSQL")
                End If
            End Get
            Set(value As cAliasSQL)
                ' Same object-setter rule; the Flutter generator treats a Nothing value here as
                ' the literal null column.
                l_ExpresionFiltroSQL = True
                If _ExpresionFiltroSQL IsNot Nothing Then
                    If Not _ExpresionFiltroSQL.Equals(value) Then
                        _ExpresionFiltroSQL = value
                        OnPropertyChanged("ExpresionFiltroSQL")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ExpresionFiltroSQL = value
                        OnPropertyChanged("ExpresionFiltroSQL")
                    End If
                End If
            End Set
        End Property

        Public Property Control As IEvnevioCtls
            Get
                If l_Control Then
                    Return _Control
                Else
                    Throw NoInicializado("Control")
                End If
            End Get
            Set(value As IEvnevioCtls)
                ' Same object-setter rule; the generator reads this control's runtime type, Name
                ' and sizes, so it must be set on every row that generator visits.
                l_Control = True
                If _Control IsNot Nothing Then
                    If Not _Control.Equals(value) Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                End If
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Typed list of binding rows built on DatosList.
    ''' </summary>
    Public Class BindingControlsList
        Inherits DatosList(Of BindingControlsRow)

    End Class


    Public Class ControlesFocoDefaultList
        Inherits DatosList(Of ControlesFocoDefaultRow)
    End Class
    ''' <summary>
    ''' Row naming a control with a description. Its string setters ignore Nothing while the field
    ''' is still Nothing and do not turn Nothing into "".
    ''' </summary>
    Public Class ControlesFocoDefaultRow
        Inherits cRowBase
        Protected _ControlName As String
        Protected _Descripcion As String
        Protected _Control As IEvnevioCtls
        Protected l_ControlName As Boolean
        Protected l_Descripcion As Boolean
        Protected l_Control As Boolean

        Public Property ControlName As String
            Get
                If l_ControlName Then
                    Return _ControlName
                Else
                    Throw NoInicializado("ControlName")
                End If
            End Get
            Set(value As String)
                ' Initialised even when no change follows; a fresh row assigned Nothing stays
                ' Nothing without notification.
                l_ControlName = True
                If _ControlName IsNot Nothing Then
                    If Not _ControlName.Equals(value) Then
                        _ControlName = value
                        OnPropertyChanged("ControlName")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ControlName = value
                        OnPropertyChanged("ControlName")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion As String
            Get
                If l_Descripcion Then
                    Return _Descripcion
                Else
                    Throw NoInicializado("Descripcion")
                End If
            End Get
            Set(value As String)
                ' Same setter rule as ControlName.
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

        Public Property Control As IEvnevioCtls
            Get
                If l_Control Then
                    Return _Control
                Else
                    Throw NoInicializado("Control")
                End If
            End Get
            Set(value As IEvnevioCtls)
                ' Same setter rule as ControlName, comparing controls with Equals.
                l_Control = True
                If _Control IsNot Nothing Then
                    If Not _Control.Equals(value) Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                End If
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Prompts for an alias, converts each binding row into one Dart-style call plus an optional
    ''' variable name, writes the declarations then the calls, and saves them to a .txt file.
    ''' Cancelling either dialog or giving an empty alias ends without writing anything.
    ''' </summary>
    Private Sub GenerarFicheroBindingsFlutter()

        ' Alias input, prefilled with the first character of cMainTable (for example "C" for a
        ' table named "Clientes").
        Dim ctlAlias As New VCtxt With {.Mascara = "C", .Valor = LEFT(cMainTable, 1), .Width = 200}

        Dim sAlias As String
        Using msg As New VC_Mensaje
            With msg
                .Botones = VC_Mensaje.eBotones.OkCancel
                .Titulo = "Generar fichero Bindings Flutter"
                .Texto = "Elige el alias de la tabla principal"
                .ValorRadioButtons = VC_Mensaje.eRadioButtons.Extern
                .AddCampo("Alias", "Alias", ctlAlias, Nothing)
                ' Cancel aborts here; leaving the Using block disposes the dialog.
                If .Run() = VC_Mensaje.eBotones.Cancel Then Return

                ' An empty alias would produce column paths starting with ".", so it is refused
                ' with an information message.
                If ctlAlias.GetStr = "" Then
                    RutTexto.OK_Message("El alias no puede estar vacío", "Información", VC_Mensaje.eBotones.Ok, VC_Mensaje.eIconos.Info)
                    Return
                End If
                sAlias = ctlAlias.GetStr
            End With
        End Using

        Dim sb As New StringBuilder
        Dim lstVarsInit As New List(Of String)
        Dim lstVarsInitChk As New List(Of String)
        Dim lstCallMethodBind As New List(Of String)
        Dim sColCampoSQLCompleto As String

        For Each row In tvBindingsControls
            ' Exact runtime-type comparison: only controls whose type is exactly one of these six
            ' pass. Subclasses of them are skipped, as are all other control types.
            If row.Control.GetType() IsNot GetType(FrameworkElement) AndAlso
               row.Control.GetType() IsNot GetType(VCflt) AndAlso
               row.Control.GetType() IsNot GetType(VCchk) AndAlso
               row.Control.GetType() IsNot GetType(VCget) AndAlso
               row.Control.GetType() IsNot GetType(VCtxt) AndAlso
               row.Control.GetType IsNot GetType(VCgroup) Then
                Continue For
            End If

            Dim ctlRow As IEvnevioCtls = Nothing
            ' ctlRow stays Nothing only for a control whose exact type is FrameworkElement. Such
            ' rows get a bare addBinding(column) call with no label, width or variable.
            If row.Control.GetType IsNot GetType(FrameworkElement) Then
                ctlRow = row.Control
            End If

            ' Columna SQL - campo.
            sColCampoSQLCompleto = ""
            ' Without an SQL alias the column argument is the literal text null in the generated
            ' call.
            If row.ExpresionFiltroSQL Is Nothing Then
                sColCampoSQLCompleto = "null"
            Else
                ' Builds a dotted path from the alias text. Example: "Clientes__Nombre" becomes
                ' "Clientes.Nombre".
                Dim aliasRow = row.ExpresionFiltroSQL.GetSQLNotIsNull.Replace("__", ".")

                ' Drops a leading "key" marker so only the table and field parts remain.
                If aliasRow.StartsWith("key") Then aliasRow = aliasRow.Substring(3)
                ' A trailing "(EXPRESION)" placeholder is replaced with RightChar of the control's
                ' Name around "__", so the field part comes from the control's own name.
                If aliasRow.EndsWith(".(EXPRESION)") Then aliasRow = aliasRow.Replace("(EXPRESION)", RutTexto.RightChar(row.Control.Name, "__"))

                ' Rewrites each dotted part. A part matching cMainTable case-insensitively becomes
                ' the chosen alias, and every other part goes through ConvertNameToPostgreSQL.
                ' With alias "c" and main table "Clientes", "Clientes.Nombre" becomes "c." plus
                ' the converted "Nombre".
                Dim spItems = aliasRow.Split(".")
                Dim nn = 0
                Do Until nn >= spItems.Length
                    Dim spItem = spItems(nn)
                    If spItem.ToUpper = cMainTable.ToUpper Then
                        spItem = sAlias
                    Else
                        spItem = cFichaDBBase.ConvertNameToPostgreSQL(spItem)
                    End If
                    sColCampoSQLCompleto &= spItem & "."
                    nn += 1
                Loop
                ' Removes the trailing dot added after the last part; Split always yields at least
                ' one part, so the string is never empty here.
                sColCampoSQLCompleto = LEFT(sColCampoSQLCompleto, sColCampoSQLCompleto.Length - 1)
            End If

            Dim sColumnSelectSQL As String = ""

            ' Chooses the output form by control kind: bare binding, checkbox binding, or named
            ' binding with label and width.
            If ctlRow Is Nothing Then
                lstCallMethodBind.Add($"addBinding({sColCampoSQLCompleto});")
            ElseIf row.Control.GetType() Is GetType(VCchk) Then
                ' Variable name: underscores removed, then the first three characters dropped. For
                ' "chkVer_Todo" that is "chkVerTodo", then "VerTodo", giving "bcChkVerTodo".
                ' Checkbox names go to their own list without a duplicate check.
                Dim sAddBindChk = "bcChk" & ctlRow.Name.Replace("_", "").Substring(3)
                lstVarsInitChk.Add(sAddBindChk)
                ' A positive MascaraBits adds opEnum with that number; zero or less omits it. The
                ' label is the checkbox's Content text.
                If row.MascaraBits > 0 Then
                    lstCallMethodBind.Add($"{sAddBindChk} = addBindingChk({sColCampoSQLCompleto}, label:  ""{CType(ctlRow, VCchk).Content.ToString()}"", opEnum: {row.MascaraBits});")
                Else
                    lstCallMethodBind.Add($"{sAddBindChk} = addBindingChk({sColCampoSQLCompleto}, label:  ""{CType(ctlRow, VCchk).Content.ToString()}"");")
                End If
            Else
                ' Default variable name from the control name, same transform as checkboxes. For
                ' "txtCliente_Nombre" that is "txtClienteNombre", then "ClienteNombre", giving
                ' "bcClienteNombre".
                Dim sAddBind = "bc" & row.Control.Name.Replace("_", "").Substring(3)
                ' Width stays 0 unless the control is a VCget or VCtxt, so VCflt rows emit ancho:
                ' 0.
                Dim nWidth As Integer

                If row.Control.GetType() Is GetType(VCget) Then
                    ' A VCget with the VCcodigo bit in Zonas is named with the bcId prefix.
                    If (CType(row.Control, VCget).Zonas And VCget.eTipoControl.VCcodigo) > 0 Then
                        sAddBind = "bcId" & ctlRow.Name.Replace("_", "").Substring(3)
                    End If
                    ' Runs after the VCcodigo check, so a VCget that matches both takes the bcDrop
                    ' name. In the call selection below, the VCcodigo branch is tested first, so
                    ' that row still emits addBindingId.
                    If CType(row.Control, VCget).EditMode = VCtxt.eEditMode.txtConDropDown Then
                        sAddBind = "bcDrop" & ctlRow.Name.Replace("_", "").Substring(3)
                    End If
                    ' CInt rounds the Double ActualWidth to the nearest integer. This is the
                    ' rendered width, so it is 0 if the control has not been laid out.
                    nWidth = CInt(CType(ctlRow, VCget).ActualWidth)
                ElseIf row.Control.GetType() Is GetType(VCtxt) Then
                    nWidth = CInt(CType(ctlRow, VCtxt).ActualWidth)
                ElseIf row.Control.GetType() Is GetType(VCgroup) Then
                    sAddBind = "bcRb" & ctlRow.Name.Replace("_", "").Substring(3)
                End If


                ' Duplicate names are kept once in the declaration list, but every row still adds
                ' its own call line.
                If Not lstVarsInit.Contains(sAddBind) Then lstVarsInit.Add(sAddBind)

                Dim sLabel = ""
                ' Looks for a label named "lbl" plus the control name minus its first three
                ' characters, underscores kept: "txtCliente_Nombre" looks for "lblCliente_Nombre".
                ' A VCtexto label is tried before a VClbl one, and with neither the label is "".
                If Not Me.oFrmPadre.GetElementByName(Of VCtexto)("lbl" & row.Control.Name.Substring(3)) Is Nothing Then
                    sLabel = Me.oFrmPadre.GetElementByName(Of VCtexto)("lbl" & row.Control.Name.Substring(3)).Text
                ElseIf Not Me.oFrmPadre.GetElementByName(Of VClbl)("lbl" & row.Control.Name.Substring(3)) Is Nothing Then
                    sLabel = Me.oFrmPadre.GetElementByName(Of VClbl)("lbl" & row.Control.Name.Substring(3)).Content.ToString()
                End If

                If row.Control.GetType() Is GetType(VCget) AndAlso
                   (CType(row.Control, VCget).Zonas And VCget.eTipoControl.VCcodigo) > 0 Then
                    ' sColumnSelectSQL is assigned only "" above, so oCampoMainSQL is emitted as
                    ' null here.
                    lstCallMethodBind.Add($"{sAddBind} = addBindingId({sColCampoSQLCompleto}, oCampoMainSQL: {If(sColumnSelectSQL = "", "null", sColumnSelectSQL)}, label: ""{sLabel}"");")

                ElseIf row.Control.GetType() Is GetType(VCgroup) Then
                    ' Radio groups get neither label nor width.
                    lstCallMethodBind.Add($"{sAddBind} = addBindingRadio({sColCampoSQLCompleto});")
                ElseIf row.Control.GetType Is GetType(VCget) AndAlso CType(row.Control, VCget).EditMode = VCtxt.eEditMode.txtConDropDown Then
                    lstCallMethodBind.Add($"{sAddBind} = addBindingDropDown({sColCampoSQLCompleto}, label: ""{sLabel}"", ancho: {nWidth});")
                Else
                    lstCallMethodBind.Add($"{sAddBind} = addBinding({sColCampoSQLCompleto}, label: ""{sLabel}"", ancho: {nWidth});")
                End If
            End If

        Next

        '' Generar parte declaraciones variables iniciales.
        Dim sGroup = ""
        ' Emits "late BindingControl a, b, ...;" lines. A new group starts at the first item, at
        ' the last item, and at every index n where n+1 is a multiple of 5. With 7 names: items 0
        ' to 3 form the first line, 4 and 5 the second, and item 6 the third, since the last index
        ' always starts a fresh group.
        For n = 0 To lstVarsInit.Count - 1
            If (n = 0 OrElse n = lstVarsInit.Count - 1) OrElse (n + 1) Mod 5 = 0 Then
                If sGroup <> "" Then
                    ' Flushes the previous group, trimming the trailing ", " and closing it with
                    ' ";".
                    sb.AppendLine(LEFT(sGroup, sGroup.Length - 2) & ";")
                End If
                sGroup = "late BindingControl "
            End If
            sGroup &= lstVarsInit(n) & ", "
        Next
        ' Final flush for the group still open after the loop.
        sb.AppendLine(LEFT(sGroup, sGroup.Length - 2) & ";")

        sGroup = ""
        ' Same grouping for checkbox variables, written after the regular ones.
        For n = 0 To lstVarsInitChk.Count - 1
            If (n = 0 OrElse n = lstVarsInitChk.Count - 1) OrElse (n + 1) Mod 5 = 0 Then
                If sGroup <> "" Then
                    sb.AppendLine(LEFT(sGroup, sGroup.Length - 2) & ";")
                End If
                sGroup = "late BindingControl "
            End If
            sGroup &= lstVarsInitChk(n) & ", "
        Next
        sb.AppendLine(LEFT(sGroup, sGroup.Length - 2) & ";")
        ' A blank line separates the declarations from the binding calls, which follow in the same
        ' order as the rows.
        sb.AppendLine("")


        '' Generar metodo addBindings();
        For Each addMethod In lstCallMethodBind
            sb.AppendLine(addMethod)
        Next

        ' Suggested file name is the parent form's Name plus "_Flutter.txt".
        Dim sdlg As New Microsoft.Win32.SaveFileDialog
        With sdlg
            .Title = "Indique donde guardar el fichero"
            .Filter = "Fichero de imagen (*.txt)|*.txt"
            .FileName = Me.oFrmPadre.Name & "_Flutter.txt"
        End With
        Dim sFileSave As String
        ' ShowDialog returns a nullable Boolean; anything other than True returns without writing.
        If sdlg.ShowDialog().Value Then
            sFileSave = sdlg.FileName
        Else
            Return
        End If

        ' WriteAllText creates the file or overwrites an existing one with the whole generated
        ' text.
        System.IO.File.WriteAllText(sFileSave, sb.ToString())

    End Sub


    ''' <summary>
    ''' Object list implementing DevExpress's IDisplayNameProvider, which DevExpress components
    ''' query for display names.
    ''' </summary>
    Public Class VariablesRptList
        Inherits List(Of Object)
        Implements IDisplayNameProvider

        ''' <summary>
        ''' The data source is given an empty display name.
        ''' </summary>
        Public Function GetDataSourceDisplayName() As String Implements IDisplayNameProvider.GetDataSourceDisplayName
            Return ""
        End Function

        Public Function GetFieldDisplayName(fieldAccessors() As String) As String Implements IDisplayNameProvider.GetFieldDisplayName
            ' A field's display name is the first entry of its accessor path, so nested members
            ' show only their top-level name.
            Return fieldAccessors(0)
        End Function

    End Class


    ''' <summary>
    ''' Typed list of grid-column configuration rows built on DatosList.
    ''' </summary>
    Public Class CfgGridSeleccionList
        Inherits DatosList(Of CfgGridSeleccionRow)

    End Class
    ''' <summary>
    ''' Grid column settings: width, column name, header, mask, binding path and control type. Every
    ''' property uses the same initialised-flag pattern as the other rows, with private fields.
    ''' </summary>
    Public Class CfgGridSeleccionRow
        Inherits cRowBase

        Private _Ancho As Integer
        Private _ColumnName As String
        Private _Cabecera As String
        Private _Mascara As String
        Private _Binding As String
        Private _TipoControl As DVGridColumn.TipoControl
        Private l_Ancho As Boolean
        Private l_ColumnName As Boolean
        Private l_Cabecera As Boolean
        Private l_Mascara As Boolean
        Private l_Binding As Boolean
        Private l_TipoControl As Boolean

        Public Property Ancho As Integer
            Get
                If l_Ancho Then
                    Return _Ancho
                Else
                    Throw NoInicializado("Ancho")
                End If
            End Get
            Set(value As Integer)
                ' Integer setter: marks initialised, notifies only when the width changes.
                l_Ancho = True
                If _Ancho <> value Then
                    _Ancho = value
                    OnPropertyChanged("Ancho")
                End If
            End Set
        End Property

        Public Property ColumnName As String
            Get
                If l_ColumnName Then
                    Return _ColumnName
                Else
                    Throw NoInicializado("ColumnName")
                End If
            End Get
            Set(value As String)
                ' Setter ignores Nothing while the field is Nothing and, unlike Nombre, never
                ' turns Nothing into "". Once set, assigning Nothing stores Nothing and notifies.
                l_ColumnName = True
                If _ColumnName IsNot Nothing Then
                    If Not _ColumnName.Equals(value) Then
                        _ColumnName = value
                        OnPropertyChanged("ColumnName")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ColumnName = value
                        OnPropertyChanged("ColumnName")
                    End If
                End If
            End Set
        End Property

        Public Property Cabecera As String
            Get
                If l_Cabecera Then
                    Return _Cabecera
                Else
                    Throw NoInicializado("Cabecera")
                End If
            End Get
            Set(value As String)
                ' Same setter rule as ColumnName.
                l_Cabecera = True
                If _Cabecera IsNot Nothing Then
                    If Not _Cabecera.Equals(value) Then
                        _Cabecera = value
                        OnPropertyChanged("Cabecera")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Cabecera = value
                        OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If l_Mascara Then
                    Return _Mascara
                Else
                    Throw NoInicializado("Mascara")
                End If
            End Get
            Set(value As String)
                ' Same setter rule as ColumnName.
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

        Public Property Binding As String
            Get
                If l_Binding Then
                    Return _Binding
                Else
                    Throw NoInicializado("Binding")
                End If
            End Get
            Set(value As String)
                ' Same setter rule as ColumnName.
                l_Binding = True
                If _Binding IsNot Nothing Then
                    If Not _Binding.Equals(value) Then
                        _Binding = value
                        OnPropertyChanged("Binding")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Binding = value
                        OnPropertyChanged("Binding")
                    End If
                End If
            End Set
        End Property

        Public Property TipoControl As DVGridColumn.TipoControl
            Get
                If l_TipoControl Then
                    Return _TipoControl
                Else
                    Throw NoInicializado("TipoControl")
                End If
            End Get
            Set(value As DVGridColumn.TipoControl)
                ' Enum value compared with Equals; a fresh row assigned the enum's default value
                ' is marked initialised without notification.
                l_TipoControl = True
                If Not _TipoControl.Equals(value) Then
                    _TipoControl = value
                    OnPropertyChanged("TipoControl")
                End If
            End Set
        End Property

    End Class

#Region "Consola"

    ''' <summary>
    ''' Typed list of MascarasRow built on DatosList.
    ''' </summary>
    Public Class MascarasList
        Inherits DatosList(Of MascarasRow)
    End Class
    ''' <summary>
    ''' Row of string settings, one per quantity or amount kind. Each setter follows the Nombre
    ''' rule: after a non-null value is stored, Nothing becomes "".
    ''' </summary>
    Public Class MascarasRow
        Inherits cRowBase

        Protected _Importe As String
        Protected _PrecioVenta As String
        Protected _PrecioCompra As String
        Protected _UdsVenta As String
        Protected _UdsCompra As String
        Protected _PrecioInformes As String
        Protected _UdsInformes As String
        Protected _Descuento As String
        Protected _Estantes As String
        Protected _Impuestos As String
        Protected l_Importe As Boolean
        Protected l_PrecioVenta As Boolean
        Protected l_PrecioCompra As Boolean
        Protected l_UdsVenta As Boolean
        Protected l_UdsCompra As Boolean
        Protected l_PrecioInformes As Boolean
        Protected l_UdsInformes As Boolean
        Protected l_Descuento As Boolean
        Protected l_Estantes As Boolean
        Protected l_Impuestos As Boolean

        Public Property Importe As String
            Get
                If l_Importe Then
                    Return _Importe
                Else
                    Throw NoInicializado("Importe")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Nombre; a fresh row notifies on its first
                ' assignment whatever the value.
                l_Importe = True
                If _Importe IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Importe.Equals(value) Then
                        _Importe = value
                        OnPropertyChanged("Importe")
                    End If
                Else
                    _Importe = value
                    OnPropertyChanged("Importe")
                End If
            End Set
        End Property

        Public Property PrecioVenta As String
            Get
                If l_PrecioVenta Then
                    Return _PrecioVenta
                Else
                    Throw NoInicializado("PrecioVenta")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_PrecioVenta = True
                If _PrecioVenta IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _PrecioVenta.Equals(value) Then
                        _PrecioVenta = value
                        OnPropertyChanged("PrecioVenta")
                    End If
                Else
                    _PrecioVenta = value
                    OnPropertyChanged("PrecioVenta")
                End If
            End Set
        End Property

        Public Property PrecioCompra As String
            Get
                If l_PrecioCompra Then
                    Return _PrecioCompra
                Else
                    Throw NoInicializado("PrecioCompra")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_PrecioCompra = True
                If _PrecioCompra IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _PrecioCompra.Equals(value) Then
                        _PrecioCompra = value
                        OnPropertyChanged("PrecioCompra")
                    End If
                Else
                    _PrecioCompra = value
                    OnPropertyChanged("PrecioCompra")
                End If
            End Set
        End Property

        Public Property UdsVenta As String
            Get
                If l_UdsVenta Then
                    Return _UdsVenta
                Else
                    Throw NoInicializado("UdsVenta")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_UdsVenta = True
                If _UdsVenta IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _UdsVenta.Equals(value) Then
                        _UdsVenta = value
                        OnPropertyChanged("UdsVenta")
                    End If
                Else
                    _UdsVenta = value
                    OnPropertyChanged("UdsVenta")
                End If
            End Set
        End Property

        Public Property UdsCompra As String
            Get
                If l_UdsCompra Then
                    Return _UdsCompra
                Else
                    Throw NoInicializado("UdsCompra")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_UdsCompra = True
                If _UdsCompra IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _UdsCompra.Equals(value) Then
                        _UdsCompra = value
                        OnPropertyChanged("UdsCompra")
                    End If
                Else
                    _UdsCompra = value
                    OnPropertyChanged("UdsCompra")
                End If
            End Set
        End Property

        Public Property PrecioInformes As String
            Get
                If l_PrecioInformes Then
                    Return _PrecioInformes
                Else
                    Throw NoInicializado("PrecioInformes")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_PrecioInformes = True
                If _PrecioInformes IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _PrecioInformes.Equals(value) Then
                        _PrecioInformes = value
                        OnPropertyChanged("PrecioInformes")
                    End If
                Else
                    _PrecioInformes = value
                    OnPropertyChanged("PrecioInformes")
                End If
            End Set
        End Property

        Public Property UdsInformes As String
            Get
                If l_UdsInformes Then
                    Return _UdsInformes
                Else
                    Throw NoInicializado("UdsInformes")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_UdsInformes = True
                If _UdsInformes IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _UdsInformes.Equals(value) Then
                        _UdsInformes = value
                        OnPropertyChanged("UdsInformes")
                    End If
                Else
                    _UdsInformes = value
                    OnPropertyChanged("UdsInformes")
                End If
            End Set
        End Property

        Public Property Descuento As String
            Get
                If l_Descuento Then
                    Return _Descuento
                Else
                    Throw NoInicializado("Descuento")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_Descuento = True
                If _Descuento IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Descuento.Equals(value) Then
                        _Descuento = value
                        OnPropertyChanged("Descuento")
                    End If
                Else
                    _Descuento = value
                    OnPropertyChanged("Descuento")
                End If
            End Set
        End Property

        Public Property Estantes As String
            Get
                If l_Estantes Then
                    Return _Estantes
                Else
                    Throw NoInicializado("Estantes")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_Estantes = True
                If _Estantes IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Estantes.Equals(value) Then
                        _Estantes = value
                        OnPropertyChanged("Estantes")
                    End If
                Else
                    _Estantes = value
                    OnPropertyChanged("Estantes")
                End If
            End Set
        End Property

        Public Property Impuestos As String
            Get
                If l_Impuestos Then
                    Return _Impuestos
                Else
                    Throw NoInicializado("Impuestos")
                End If
            End Get
            Set(value As String)
                ' Same null-to-empty setter rule as Importe.
                l_Impuestos = True
                If _Impuestos IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Impuestos.Equals(value) Then
                        _Impuestos = value
                        OnPropertyChanged("Impuestos")
                    End If
                Else
                    _Impuestos = value
                    OnPropertyChanged("Impuestos")
                End If
            End Set
        End Property

    End Class

#End Region

End Class
