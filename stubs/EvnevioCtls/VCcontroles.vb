' Stand-in for EvnevioCtls' check controls VCchk and VCgroup (a group of check boxes or radio buttons with one value), VCdataPanel and VCWindowBackgroundPanel.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Namespace EvnevioCtls
    ''' <summary>What VCchk and VCgroup share as value controls: tags, previous value, grid column, where they stand.</summary>
    Friend NotInheritable Class ValorCtlComun
        Public ReadOnly Property Tags As New VCtags
        Public Property PreviousValue As Object
        Public Property ColumnKey As String = ""
        Public Property VC_base As VC_base
    End Class

    ''' <summary>The maker's check box; Valor is its state (True, False, or Nothing when undetermined).</summary>
    Public Class VCchk
        Inherits CheckBox
        Implements IEvnevioValorCtls

        ''' <summary>The parts of the box's template (the stand-in draws none: loose elements that stand for them).</summary>
        Public Class ChkParts
            ''' <summary>The box itself (the mark).</summary>
            Public ReadOnly Property Bullet As New Border
        End Class

        Private ReadOnly oComun As New ValorCtlComun
        Private nBitMaskValue As Integer

        Public ReadOnly Property PARTS As New ChkParts

        ''' <summary>The field of the record the box stands for.</summary>
        Public Property DataField As String
        ''' <summary>The caption goes at the left of the box (right to left).</summary>
        <ComponentModel.TypeConverter(GetType(BooleanTFConverter))>
        Public Property IsR2L As Boolean
            Get
                Return FlowDirection = Windows.FlowDirection.RightToLeft
            End Get
            Set(value As Boolean)
                FlowDirection = If(value, Windows.FlowDirection.RightToLeft, Windows.FlowDirection.LeftToRight)
            End Set
        End Property

        ''' <summary>Checked (an undetermined box is not).</summary>
        Public ReadOnly Property ValorAsBoolean As Boolean
            Get
                Return IsChecked.GetValueOrDefault
            End Get
        End Property

        Public Property Valor As Object Implements IEvnevioValorCtls.Valor, IEvnevioCtls.Valor
            Get
                Return IsChecked
            End Get
            Set(value As Object)
                IsChecked = If(value Is Nothing OrElse IsDBNull(value), If(IsThreeState, CType(Nothing, Boolean?), False), Convertir.ToBoolean(value))
            End Set
        End Property

        ''' <summary>The group that holds the box, or Nothing.</summary>
        Public ReadOnly Property ParentGroup As VCgroup
            Get
                Dim o As DependencyObject = LogicalTreeHelper.GetParent(Me)
                Do While o IsNot Nothing AndAlso TypeOf o IsNot VCgroup
                    o = LogicalTreeHelper.GetParent(o)
                Loop
                Return TryCast(o, VCgroup)
            End Get
        End Property

        ''' <summary>The bit the box stands for in its group's value: the one set, else 2^(its place among the group's boxes).</summary>
        Public Property BitMaskValue As Integer
            Get
                If nBitMaskValue <> 0 Then Return nBitMaskValue
                Dim oGrupo = ParentGroup
                Dim nIndice = If(oGrupo Is Nothing, 0, oGrupo.Casillas.IndexOf(Me))
                Return 1 << Math.Max(0, nIndice)
            End Get
            Set(value As Integer)
                nBitMaskValue = value
            End Set
        End Property

        ''' <summary>The value of the box's group (0 outside one).</summary>
        Public ReadOnly Property Valor_VCgroup As Integer
            Get
                Return If(ParentGroup?.Valor, 0)
            End Get
        End Property

        ''' <summary>How the box's group filters a report (No_Usar outside one).</summary>
        Public ReadOnly Property ModoFiltro_VCgroup As VCgroup.eModoFiltro
            Get
                Return If(ParentGroup?.ModoFiltro, VCgroup.eModoFiltro.No_Usar)
            End Get
        End Property

        ''' <summary>With lDisabled the box only shows its state (it cannot be changed).</summary>
        Public Sub DisabledAllButStatus(lDisabled As Boolean)
            IsHitTestVisible = Not lDisabled
            Focusable = Not lDisabled
        End Sub

        Public Property Mascara As String = "" Implements IEvnevioValorCtls.Mascara

        Public ReadOnly Property MaskInfo As MaskInfo Implements IEvnevioValorCtls.MaskInfo
            Get
                Return New MaskInfo(Mascara)
            End Get
        End Property

        Public ReadOnly Property TipoDatoControl As eTipoDatoControl Implements IEvnevioValorCtls.TipoDatoControl
            Get
                Return eTipoDatoControl.Numero
            End Get
        End Property

        Public ReadOnly Property GetDate As Date Implements IEvnevioValorCtls.GetDate
            Get
                Return MaskInfo.FechaVacia
            End Get
        End Property

        ''' <summary>An undetermined box holds no value.</summary>
        Public ReadOnly Property IsEmpty As Boolean Implements IEvnevioValorCtls.IsEmpty
            Get
                Return Not IsChecked.HasValue
            End Get
        End Property

        ''' <summary>An undetermined three-state box filters nothing.</summary>
        Public ReadOnly Property IsIgnored As Boolean Implements IEvnevioValorCtls.IsIgnored
            Get
                Return IsThreeState AndAlso Not IsChecked.HasValue
            End Get
        End Property

        Public Sub BorrarValor() Implements IEvnevioValorCtls.BorrarValor
            IsChecked = False
        End Sub

        Public Property PreviousValue As Object Implements IEvnevioValorCtls.PreviousValue
            Get
                Return oComun.PreviousValue
            End Get
            Set(value As Object)
                oComun.PreviousValue = value
            End Set
        End Property

        Public ReadOnly Property Tags As VCtags Implements IEvnevioValorCtls.Tags
            Get
                Return oComun.Tags
            End Get
        End Property

        Public ReadOnly Property CtlType As eCtlType Implements IEvnevioCtls.CtlType
            Get
                Return eCtlType.Check
            End Get
        End Property

        Public ReadOnly Property AsControl As Control Implements IEvnevioCtls.AsControl
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ParentWindow As VWindowBase Implements IEvnevioCtls.ParentWindow
            Get
                Return TryCast(Window.GetWindow(Me), VWindowBase)
            End Get
        End Property

        Public ReadOnly Property VC_base As VC_base Implements IEvnevioCtls.VC_base
            Get
                If oComun.VC_base Is Nothing Then oComun.VC_base = New VC_base(Me)
                Return oComun.VC_base
            End Get
        End Property

        Public Property ColumnKey As String Implements IEvnevioCtls.ColumnKey
            Get
                Return oComun.ColumnKey
            End Get
            Set(value As String)
                oComun.ColumnKey = value
            End Set
        End Property

        Private ReadOnly Property IEvnevioBaseCtl_Name As String Implements IEvnevioBaseCtl.Name
            Get
                Return Name
            End Get
        End Property

        Private ReadOnly Property IEvnevioCtls_Visibility As Visibility Implements IEvnevioCtls.Visibility
            Get
                Return Visibility
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The maker's group box of check boxes or radio buttons with one value: for check boxes the sum of the bits
    ''' (BitMaskValue) of those checked; for radio buttons the number (1 = the first) of the one checked, or its
    ''' AltValue.
    ''' </summary>
    Public Class VCgroup
        Inherits GroupBox
        Implements IEvnevioValorCtls

        ''' <summary>How the group's value filters a report.</summary>
        Public Enum eModoFiltro
            No_Usar
            ''' <summary>Any of the bits checked.</summary>
            eIN
            ''' <summary>All the bits checked.</summary>
            [AND]
            ''' <summary>A list of codes.</summary>
            stoCodigos
        End Enum

        Public Delegate Sub ValorChangedEventHandler(sender As Object, e As ValorChangedEventArgs)

        ''' <summary>The group's value changed: from OldValue to NewValue.</summary>
        Public Class ValorChangedEventArgs
            Inherits EventArgs

            Public Sub New(nAnterior As Integer, nNuevo As Integer)
                OldValue = nAnterior
                NewValue = nNuevo
            End Sub

            Public ReadOnly Property OldValue As Integer
            Public ReadOnly Property NewValue As Integer
        End Class

        ''' <summary>Direct access to the group's state.</summary>
        Public Class GroupInternals
            Private ReadOnly oGrupo As VCgroup

            Friend Sub New(oVCgroup As VCgroup)
                oGrupo = oVCgroup
            End Sub

            ''' <summary>Checks the radio button number nOrdinal (1 = the first), whatever its AltValue.</summary>
            Public Sub SetOrdinalValueWithoutCheckingAltValues(nOrdinal As Integer)
                oGrupo.Valor = nOrdinal
            End Sub

            ''' <summary>Enables or disables every control the group holds.</summary>
            Public Sub CheckIsEnabledForAllContainedControls(lEnabled As Boolean)
                For Each oControl In New FrameworkElementDictionary(oGrupo).OfType(Of Control)
                    oControl.IsEnabled = lEnabled
                Next
            End Sub
        End Class

        Public Event ValorChanged As ValorChangedEventHandler

        Private ReadOnly oComun As New ValorCtlComun
        Private nValorAnterior As Integer
        Private lCambiando As Boolean

        Public Sub New()
            Internals = New GroupInternals(Me)
            MyBase.AddHandler(ToggleButton.CheckedEvent, New RoutedEventHandler(AddressOf Hijo_Cambiado))
            MyBase.AddHandler(ToggleButton.UncheckedEvent, New RoutedEventHandler(AddressOf Hijo_Cambiado))
        End Sub

        Public ReadOnly Property Internals As GroupInternals
        Public Property ModoFiltro As eModoFiltro = eModoFiltro.No_Usar

        ''' <summary>The check boxes of the group, in order.</summary>
        Public ReadOnly Property Casillas As List(Of VCchk)
            Get
                Return New FrameworkElementDictionary(Me).OfType(Of VCchk).ToList
            End Get
        End Property

        ''' <summary>The radio buttons of the group, in order.</summary>
        Public ReadOnly Property Radios As List(Of VCradio)
            Get
                Return New FrameworkElementDictionary(Me).OfType(Of VCradio).ToList
            End Get
        End Property

        Public ReadOnly Property IsCheckBoxGroup As Boolean
            Get
                Return Casillas.Any
            End Get
        End Property

        Public ReadOnly Property IsRadioGroup As Boolean
            Get
                Return Radios.Any
            End Get
        End Property

        ''' <summary>Check boxes: the sum of the bits of those checked. Radio buttons: the number (1 = the first) of the one checked, 0 if none.</summary>
        Public Property Valor As Integer
            Get
                If IsCheckBoxGroup Then Return Casillas.Where(Function(c) c.ValorAsBoolean).Sum(Function(c) c.BitMaskValue)
                Return Radios.FindIndex(Function(r) r.IsChecked.GetValueOrDefault) + 1
            End Get
            Set(value As Integer)
                Cambiar(Sub()
                            If IsCheckBoxGroup Then
                                For Each oChk In Casillas
                                    oChk.IsChecked = (value And oChk.BitMaskValue) <> 0
                                Next
                            Else
                                Dim lstRadios = Radios
                                For i = 0 To lstRadios.Count - 1
                                    lstRadios(i).IsChecked = (i + 1 = value)
                                Next
                            End If
                        End Sub)
            End Set
        End Property

        ''' <summary>Radio buttons: the AltValue of the one checked (its number where it has none); setting it checks the one with that AltValue.</summary>
        Public Property AltValue As Integer
            Get
                Dim oRadio = Radios.FirstOrDefault(Function(r) r.IsChecked.GetValueOrDefault)
                If oRadio Is Nothing Then Return If(IsCheckBoxGroup, Valor, 0)
                Return If(oRadio.AltValue = Integer.MinValue, Radios.IndexOf(oRadio) + 1, oRadio.AltValue)
            End Get
            Set(value As Integer)
                If IsCheckBoxGroup Then
                    Valor = value
                    Return
                End If
                Cambiar(Sub()
                            Dim lstRadios = Radios
                            For i = 0 To lstRadios.Count - 1
                                lstRadios(i).IsChecked = (If(lstRadios(i).AltValue = Integer.MinValue, i + 1, lstRadios(i).AltValue) = value)
                            Next
                        End Sub)
            End Set
        End Property

        Public ReadOnly Property GetInt As Integer
            Get
                Return Valor
            End Get
        End Property

        ''' <summary>Changes several boxes at once and raises ValorChanged once, at the end.</summary>
        Private Sub Cambiar(oCambio As Action)
            lCambiando = True
            Try
                oCambio()
            Finally
                lCambiando = False
            End Try
            AvisarCambio()
        End Sub

        Private Sub Hijo_Cambiado(sender As Object, e As RoutedEventArgs)
            If Not lCambiando Then AvisarCambio()
        End Sub

        Private Sub AvisarCambio()
            Dim nNuevo = Valor
            If nNuevo = nValorAnterior Then Return
            Dim nAnterior = nValorAnterior
            nValorAnterior = nNuevo
            RaiseEvent ValorChanged(Me, New ValorChangedEventArgs(nAnterior, nNuevo))
        End Sub

        Private Property IEvnevioValorCtls_Valor As Object Implements IEvnevioValorCtls.Valor
            Get
                Return If(IsCheckBoxGroup, Valor, AltValue)
            End Get
            Set(value As Object)
                If IsCheckBoxGroup Then Valor = Convertir.ToInt(value) Else AltValue = Convertir.ToInt(value)
            End Set
        End Property

        Private ReadOnly Property IEvnevioCtls_Valor As Object Implements IEvnevioCtls.Valor
            Get
                Return IEvnevioValorCtls_Valor
            End Get
        End Property

        Public Property Mascara As String = "" Implements IEvnevioValorCtls.Mascara

        Public ReadOnly Property MaskInfo As MaskInfo Implements IEvnevioValorCtls.MaskInfo
            Get
                Return New MaskInfo(Mascara)
            End Get
        End Property

        Public ReadOnly Property TipoDatoControl As eTipoDatoControl Implements IEvnevioValorCtls.TipoDatoControl
            Get
                Return eTipoDatoControl.Numero
            End Get
        End Property

        Public ReadOnly Property GetDate As Date Implements IEvnevioValorCtls.GetDate
            Get
                Return MaskInfo.FechaVacia
            End Get
        End Property

        ''' <summary>No box (or radio button) is checked.</summary>
        Public ReadOnly Property IsEmpty As Boolean Implements IEvnevioValorCtls.IsEmpty
            Get
                Return Valor = 0
            End Get
        End Property

        ''' <summary>A group's value always applies (its filter mode says how).</summary>
        Public ReadOnly Property IsIgnored As Boolean Implements IEvnevioValorCtls.IsIgnored
            Get
                Return False
            End Get
        End Property

        Public Sub BorrarValor() Implements IEvnevioValorCtls.BorrarValor
            Valor = 0
        End Sub

        Public Property PreviousValue As Object Implements IEvnevioValorCtls.PreviousValue
            Get
                Return oComun.PreviousValue
            End Get
            Set(value As Object)
                oComun.PreviousValue = value
            End Set
        End Property

        Public ReadOnly Property Tags As VCtags Implements IEvnevioValorCtls.Tags
            Get
                Return oComun.Tags
            End Get
        End Property

        Public ReadOnly Property CtlType As eCtlType Implements IEvnevioCtls.CtlType
            Get
                Return eCtlType.Group
            End Get
        End Property

        Public ReadOnly Property AsControl As Control Implements IEvnevioCtls.AsControl
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ParentWindow As VWindowBase Implements IEvnevioCtls.ParentWindow
            Get
                Return TryCast(Window.GetWindow(Me), VWindowBase)
            End Get
        End Property

        Public ReadOnly Property VC_base As VC_base Implements IEvnevioCtls.VC_base
            Get
                If oComun.VC_base Is Nothing Then oComun.VC_base = New VC_base(Me)
                Return oComun.VC_base
            End Get
        End Property

        Public Property ColumnKey As String Implements IEvnevioCtls.ColumnKey
            Get
                Return oComun.ColumnKey
            End Get
            Set(value As String)
                oComun.ColumnKey = value
            End Set
        End Property

        Private ReadOnly Property IEvnevioBaseCtl_Name As String Implements IEvnevioBaseCtl.Name
            Get
                Return Name
            End Get
        End Property

        Private ReadOnly Property IEvnevioCtls_Visibility As Visibility Implements IEvnevioCtls.Visibility
            Get
                Return Visibility
            End Get
        End Property
    End Class

    ''' <summary>The maker's panel of data fields, laid out in rows (a label and its field).</summary>
    Public Class VCdataPanel
        Inherits WrapPanel

        ''' <summary>How an element starts a new row of the panel.</summary>
        Public Enum eNewRowOptions
            No
            Yes
            ''' <summary>A new row, and Enter in the element moves on to the next row.</summary>
            IntroAsTrigger
        End Enum

        Public Shared ReadOnly NewRowProperty As DependencyProperty = DependencyProperty.RegisterAttached("NewRow", GetType(eNewRowOptions), GetType(VCdataPanel),
            New FrameworkPropertyMetadata(eNewRowOptions.No, FrameworkPropertyMetadataOptions.AffectsParentMeasure))

        Public Shared Sub SetNewRow(o As DependencyObject, value As eNewRowOptions)
            o.SetValue(NewRowProperty, value)
        End Sub
    End Class

    ''' <summary>The background panel of a frameless window (VWindowNaked): its content fills the window.</summary>
    Public Class VCWindowBackgroundPanel
        Inherits Grid
    End Class
End Namespace
