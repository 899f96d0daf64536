' Stand-in for EvnevioCtls' VCflt: the maker's filter field, a value with an operator (TipoFiltro), a "hasta" partner for ranges, a list of codes or a list of numeric ranges, which ClasesBase turns into SQL.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows

Namespace EvnevioCtls
    ''' <summary>
    ''' A filter field. Its value is read through the mask like a VCget's; TipoFiltro is the operator. A field named
    ''' X finds its "hasta" partner in the field named XHasta (FiltroHasta; the partner's FiltroDesde is X): the
    ''' two make a range. SetRangeValues puts the field in range mode (TipoFiltro Rango), with both bounds held by
    ''' the field itself (ControlDesdeAplicado and ControlHastaAplicado).
    ''' </summary>
    Public Class VCflt
        Inherits VCget

        ''' <summary>The operators of a filter. Several names stand for one operator (the date filters' own names among them).</summary>
        Public Enum eTipoFiltro
            ''' <summary>The operator is read from the text ("abc*", "*abc*", "=abc", "!abc"...): EmpiezaPor for plain text.</summary>
            Neutro = 0
            None = Neutro
            Todos = Neutro
            Wide = Neutro
            Ninguna = Neutro
            EmpiezaPor = 1
            NoEmpiezaPor = 2
            AcabaEn = 3
            NoAcabaEn = 4
            Contiene = 5
            NoContiene = 6
            ''' <summary>Every word of the text, anywhere ("**" words, "a||b" any, "a&amp;&amp;b" all).</summary>
            PorPalabras = 7
            ''' <summary>One of the codes of FiltroLista ("1,4,7", or "@SUBQUERY=select...").</summary>
            Lista = 8
            stoFiltroLista = Lista
            LookUp = Lista
            Igual = 9
            EsIgual = Igual
            stoFiltroFecha = Igual
            Distinto = 10
            stoFiltroFechasDistintas = Distinto
            Mayor = 11
            MayorQue = Mayor
            stoFiltroFechaDesdeIncluido = Mayor
            MayorIgual = 12
            stoFiltroFechaDesde = MayorIgual
            Menor = 13
            stoFiltroFechaHastaIncluido = Menor
            MenorIgual = 14
            stoFiltroFechaHasta = MenorIgual
            ''' <summary>Any of a list of numeric ranges (Filters), typed "1-5; &gt;10; 7".</summary>
            Multi = 15
            ''' <summary>A range held by the field itself (SetRangeValues).</summary>
            Rango = 16
            ''' <summary>A pattern of bit flags: the text itself is the filter.</summary>
            FlagPattern = 17
            ''' <summary>The filter is not used (IsIgnored).</summary>
            NoUsar = 18
            ''' <summary>The operators offered: all but the date ones.</summary>
            SinFiltroFechas = 19
            ''' <summary>The operators offered: all but text, list and the text operators.</summary>
            SinFiltroTextoListaOperadorTexto = 20
        End Enum

        ''' <summary>Which operators the field offers.</summary>
        Public Enum eOpcionesTipoFiltro
            Ninguna = 0
            OpcionesIDs
            OpcionesTextoAndLista
        End Enum

        ''' <summary>One range of a Multi filter: Min with FiltroMin (Igual, Mayor or MayorIgual), and Max with FiltroMax (None: open above).</summary>
        Public Class SingleFilter
            Public Sub New(nMin As Decimal, nFiltroMin As eTipoFiltro, Optional nMax As Decimal = 0D, Optional nFiltroMax As eTipoFiltro = eTipoFiltro.None)
                Min = nMin
                FiltroMin = nFiltroMin
                Max = nMax
                FiltroMax = nFiltroMax
            End Sub

            Public ReadOnly Property Min As Decimal
            Public ReadOnly Property FiltroMin As eTipoFiltro
            Public ReadOnly Property Max As Decimal
            Public ReadOnly Property FiltroMax As eTipoFiltro
        End Class

        Private Shared ReadOnly rxRango As New Regex("^(>=|<=|>|<|=)?\s*(-?[\d.,]+)(\s*-\s*(-?[\d.,]+))?$")

        Private _TipoFiltro As eTipoFiltro = eTipoFiltro.Neutro
        Private _FiltroDesde As VCflt
        Private _FiltroHasta As VCflt
        Private _Hasta As String = ""
        Private oRangoDesde As VCflt

        ''' <summary>The operator chosen for the filter.</summary>
        Public Property TipoFiltro As eTipoFiltro
            Get
                Return _TipoFiltro
            End Get
            Set(value As eTipoFiltro)
                _TipoFiltro = value
            End Set
        End Property

        ''' <summary>
        ''' The operator the filter applies: in range mode the lower bound's; for Neutro with a value, the range
        ''' bound's (MayorIgual for a field with a "hasta" partner, MenorIgual for the partner) or Igual for a number
        ''' or date; otherwise TipoFiltro.
        ''' </summary>
        Public ReadOnly Property TipoFiltroAplicado As eTipoFiltro
            Get
                If IsRangePopup Then Return ControlDesdeAplicado.TipoFiltroAplicado
                If TipoFiltro <> eTipoFiltro.Neutro OrElse IsEmpty Then Return TipoFiltro
                If FiltroDesde IsNot Nothing Then Return eTipoFiltro.MenorIgual
                If FiltroHasta IsNot Nothing Then Return eTipoFiltro.MayorIgual
                If Not MaskInfo.IsString AndAlso Not MaskInfo.IsMaskedText Then Return eTipoFiltro.Igual
                Return eTipoFiltro.Neutro
            End Get
        End Property

        Public Property OpcionesTipoFiltro As eOpcionesTipoFiltro
        ''' <summary>The operators the field is limited to (SinFiltroFechas...); Ninguna: no limit.</summary>
        Public Property OpcionesForzadasTipoFiltro As eTipoFiltro

        ''' <summary>The codes of a list filter ("1,4,7").</summary>
        Public Property FiltroLista As String = ""
        ''' <summary>The texts the list filter's codes stand for, shown to the user.</summary>
        Public Property FiltroListaAltText As String = ""

        ''' <summary>True when the filter is switched off (operator NoUsar): its value is not applied.</summary>
        Public Overrides ReadOnly Property IsIgnored As Boolean
            Get
                Return TipoFiltro = eTipoFiltro.NoUsar
            End Get
        End Property

        ''' <summary>Empty: a list filter without codes, a Multi filter without ranges, otherwise no text.</summary>
        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Select Case TipoFiltro
                    Case eTipoFiltro.Lista : Return FiltroLista.Trim = ""
                    Case eTipoFiltro.Multi : Return Filters.Count = 0
                    Case eTipoFiltro.Rango : If IsRangePopup Then Return ControlDesdeAplicado.IsEmpty AndAlso ControlHastaAplicado.IsEmpty
                End Select
                Return MyBase.IsEmpty
            End Get
        End Property

        ''' <summary>The code the filter holds; -1 when it holds none (no text and no code).</summary>
        Public Overrides Property Codigo As Integer
            Get
                Dim nCodigo = MyBase.Codigo
                Return If(nCodigo = 0 AndAlso GetStr.Trim = "", -1, nCodigo)
            End Get
            Set(value As Integer)
                MyBase.Codigo = Math.Max(value, 0)
            End Set
        End Property

        Public Overrides Sub BorrarValor()
            MyBase.BorrarValor()
            FiltroLista = ""
            FiltroListaAltText = ""
        End Sub

        ''' <summary>The ranges of a Multi filter, read from its text: items split by ";" — "a-b", "&gt;a", "&gt;=a", "&lt;b", "&lt;=b", "a".</summary>
        Public ReadOnly Property Filters As List(Of SingleFilter)
            Get
                Dim lst As New List(Of SingleFilter)
                For Each cItem In GetStr.Split(";"c)
                    Dim m = rxRango.Match(cItem.Trim)
                    If Not m.Success Then Continue For
                    Dim nValor As Decimal, nHasta As Decimal
                    If Not Decimal.TryParse(m.Groups(2).Value, NumberStyles.Number, CultureInfo.CurrentCulture, nValor) Then Continue For
                    If m.Groups(4).Success Then
                        If Not Decimal.TryParse(m.Groups(4).Value, NumberStyles.Number, CultureInfo.CurrentCulture, nHasta) Then Continue For
                        lst.Add(New SingleFilter(nValor, eTipoFiltro.MayorIgual, nHasta, eTipoFiltro.MenorIgual))
                        Continue For
                    End If
                    Select Case m.Groups(1).Value
                        Case ">" : lst.Add(New SingleFilter(nValor, eTipoFiltro.Mayor))
                        Case ">=" : lst.Add(New SingleFilter(nValor, eTipoFiltro.MayorIgual))
                        Case "<" : lst.Add(New SingleFilter(Decimal.MinValue, eTipoFiltro.MayorIgual, nValor, eTipoFiltro.Menor))
                        Case "<=" : lst.Add(New SingleFilter(Decimal.MinValue, eTipoFiltro.MayorIgual, nValor, eTipoFiltro.MenorIgual))
                        Case Else : lst.Add(New SingleFilter(nValor, eTipoFiltro.Igual))
                    End Select
                Next
                Return lst
            End Get
        End Property

        ''' <summary>True when the value is a date with a time of day other than midnight.</summary>
        Public ReadOnly Property ValorTieneHora As Boolean
            Get
                Dim xValor = ValorObject
                Return TypeOf xValor Is Date AndAlso CDate(xValor).TimeOfDay <> TimeSpan.Zero
            End Get
        End Property

        ''' <summary>The field's "hasta" partner: the one set, else the VCflt named like this one with "Hasta" added.</summary>
        Public Property FiltroHasta As VCflt
            Get
                If _FiltroHasta IsNot Nothing Then Return _FiltroHasta
                Return If(Name = "", Nothing, Pareja(Name & "Hasta"))
            End Get
            Set(value As VCflt)
                _FiltroHasta = value
            End Set
        End Property

        ''' <summary>The field this one is the "hasta" partner of: the one set, else the VCflt named like this one without "Hasta".</summary>
        Public Property FiltroDesde As VCflt
            Get
                If _FiltroDesde IsNot Nothing Then Return _FiltroDesde
                If Not Name.EndsWith("Hasta") OrElse Name.Length = 5 Then Return Nothing
                Return Pareja(Name.Substring(0, Name.Length - 5))
            End Get
            Set(value As VCflt)
                _FiltroDesde = value
            End Set
        End Property

        ''' <summary>"*" marks the field as the lower end of a range whose partner is FiltroHasta ("" when it has none).</summary>
        Public Property Hasta As String
            Get
                If _Hasta <> "" Then Return _Hasta
                Return If(FiltroHasta IsNot Nothing, "*", "")
            End Get
            Set(value As String)
                _Hasta = If(value, "")
            End Set
        End Property

        ''' <summary>True in range mode (SetRangeValues): both bounds are held by the field.</summary>
        Public ReadOnly Property IsRangePopup As Boolean
            Get
                Return TipoFiltro = eTipoFiltro.Rango AndAlso oRangoDesde IsNot Nothing
            End Get
        End Property

        ''' <summary>The field that holds the lower bound and its operator: in range mode the range's, else the field itself.</summary>
        Public ReadOnly Property ControlDesdeAplicado As VCflt
            Get
                Return If(IsRangePopup, oRangoDesde, Me)
            End Get
        End Property

        ''' <summary>The field that holds the upper bound: in range mode the range's, else the "hasta" partner (Nothing when none).</summary>
        Public ReadOnly Property ControlHastaAplicado As VCflt
            Get
                Return If(IsRangePopup, oRangoDesde.FiltroHasta, FiltroHasta)
            End Get
        End Property

        ''' <summary>Puts the field in range mode: from xDesde (operator nTipoDesde) to xHasta (operator nTipoHasta).</summary>
        Public Sub SetRangeValues(xDesde As Object, xHasta As Object, nTipoDesde As eTipoFiltro, nTipoHasta As eTipoFiltro)
            If oRangoDesde Is Nothing Then
                oRangoDesde = New VCflt
                oRangoDesde.FiltroHasta = New VCflt With {.FiltroDesde = oRangoDesde}
            End If
            For Each oBound In {oRangoDesde, oRangoDesde.FiltroHasta}
                oBound.Mascara = Mascara
                oBound.CaracteresValidos = CaracteresValidos
            Next
            oRangoDesde.Valor = xDesde
            oRangoDesde.TipoFiltro = nTipoDesde
            oRangoDesde.FiltroHasta.Valor = xHasta
            oRangoDesde.FiltroHasta.TipoFiltro = nTipoHasta
            TipoFiltro = eTipoFiltro.Rango
        End Sub

        Public Overrides ReadOnly Property CtlType As eCtlType
            Get
                Return eCtlType.Filter
            End Get
        End Property

        ''' <summary>The other VCflt named cNombre in this field's tree, or Nothing.</summary>
        Private Function Pareja(cNombre As String) As VCflt
            Dim oPartner = TryCast(BuscarPorNombre(cNombre), VCflt)
            Return If(oPartner Is Me, Nothing, oPartner)
        End Function

        ''' <summary>The element named cNombre in the tree this field belongs to (its window, or the topmost element above it).</summary>
        Private Function BuscarPorNombre(cNombre As String) As DependencyObject
            Dim oRaiz As DependencyObject = Me
            Do
                Dim oPadre = If(LogicalTreeHelper.GetParent(oRaiz), If(TypeOf oRaiz Is Media.Visual, Media.VisualTreeHelper.GetParent(oRaiz), Nothing))
                If oPadre Is Nothing Then Exit Do
                oRaiz = oPadre
            Loop
            If oRaiz Is Me Then Return Nothing
            Return LogicalTreeHelper.FindLogicalNode(oRaiz, cNombre)
        End Function
    End Class
End Namespace
