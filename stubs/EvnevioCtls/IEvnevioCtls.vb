' Stand-in for EvnevioCtls' control interfaces (IEvnevioBaseCtl, IEvnevioCtls, IEvnevioValorCtls, IVCtxt) and the enums they expose.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    ''' <summary>The kind of a maker control. Several names stand for one kind (callers of different ages use different ones).</summary>
    Public Enum eCtlType
        ''' <summary>A control that holds no value of its own.</summary>
        Ninguno = 0
        ''' <summary>VCtxt: a text box with a masked value.</summary>
        Text = 1
        TextBox = Text
        VCtxt = Text
        TEXT_PERMANENCE = Text
        Memo = Text
        ''' <summary>VCget: a text box with a code and buttons (a look-up or a combo).</summary>
        [GET] = 2
        GetCtl = [GET]
        VCget = [GET]
        VCgetMTI = [GET]
        Combo = [GET]
        ''' <summary>VCchk: a check box.</summary>
        Check = 3
        CHK = Check
        VCchk = Check
        Checkbox = Check
        checkS = Check
        ctCheck = Check
        ''' <summary>VCgroup: a group of check boxes or radio buttons.</summary>
        Group = 4
        VCgroup = Group
        ctGroup = Group
        ''' <summary>VCflt: a filter field (a value and an operator).</summary>
        Filter = 5
        Filtro = Filter
        ctFilter = Filter
    End Enum

    ''' <summary>The kind of value a control holds, from its mask (or a code, for a VCget that manages one).</summary>
    Public Enum eTipoDatoControl
        Texto = 0
        Numero = 1
        Fecha = 2
        tdcFecha = Fecha
        Hora = 3
        Codigos = 4
    End Enum

    ''' <summary>What every maker element exposes.</summary>
    Public Interface IEvnevioBaseCtl
        ReadOnly Property Name As String
    End Interface

    ''' <summary>A maker control: its kind, the window and grid it sits in, and its value.</summary>
    Public Interface IEvnevioCtls
        Inherits IEvnevioBaseCtl
        ReadOnly Property CtlType As eCtlType
        ''' <summary>The control itself, as a WPF Control.</summary>
        ReadOnly Property AsControl As Control
        ''' <summary>The maker window the control is in, or Nothing.</summary>
        ReadOnly Property ParentWindow As VWindowBase
        ''' <summary>Where the control stands: the data grid (and grid row) that holds it, if any.</summary>
        ReadOnly Property VC_base As VC_base
        ''' <summary>The key of the grid column the control edits ("" outside a grid).</summary>
        ReadOnly Property ColumnKey As String
        ReadOnly Property Visibility As Visibility
        ReadOnly Property Valor As Object
    End Interface

    ''' <summary>A maker control that holds a value the program reads and writes.</summary>
    Public Interface IEvnevioValorCtls
        Inherits IEvnevioCtls
        Shadows Property Valor As Object
        ''' <summary>The mask ("C50", "N(3)", "D"...) that reads and shows the value.</summary>
        Property Mascara As String
        ReadOnly Property MaskInfo As MaskInfo
        ReadOnly Property TipoDatoControl As eTipoDatoControl
        ''' <summary>The value as a date (the empty date 1/1/1753 where it is empty or not a date).</summary>
        ReadOnly Property GetDate As Date
        ReadOnly Property IsEmpty As Boolean
        ''' <summary>True when the user has switched the control off (a filter not in use): its value is not applied.</summary>
        ReadOnly Property IsIgnored As Boolean
        ''' <summary>The value before the last change, kept by the program to tell changes apart.</summary>
        Property PreviousValue As Object
        ''' <summary>Free keyed values the program hangs on the control.</summary>
        ReadOnly Property Tags As VCtags
        Sub BorrarValor()
    End Interface

    ''' <summary>A maker text control (VCtxt, VCget, VCflt): its value read as text, number or date.</summary>
    Public Interface IVCtxt
        Inherits IEvnevioValorCtls
        ReadOnly Property GetStr As String
        ReadOnly Property GetDec As Decimal
        ''' <summary>False keeps the text typed so far as the "original" text after a validation; ResetOriginalText then takes the current one.</summary>
        Property AutoResetOriginalText As Boolean
        Sub ResetOriginalText()
        ''' <summary>The control as a VCget (Nothing for a plain VCtxt).</summary>
        ReadOnly Property AsVCget As VCget
        ''' <summary>The outermost maker text control this one belongs to (itself when it stands alone).</summary>
        ReadOnly Property IVCtxtRoot As IVCtxt
    End Interface

    ''' <summary>The keyed values of a control's Tags.</summary>
    Public Class VCtags
        Inherits Dictionary(Of String, Object)

        Public Sub AddOrUpdate(cClave As String, xValor As Object)
            Me(cClave) = xValor
        End Sub
    End Class
End Namespace
