' Keeps session values for the whole process: the admin flag, user, key, cash register, branch and
' company name. EstablecerDatosBase writes them and read-only properties expose them. Helpers
' enable and focus a control, or disable it, with GridControl handled in its own branch. Another
' helper normalizes ButtonEdit text to a whole number. Small shared types sit alongside: two
' weekday enums, a list of DataTables and empty classes.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Printing
Imports System.Data
Imports System.Windows.Controls
Imports System.Windows
Imports DevExpress.Xpf.Editors.Settings
Imports System.IO.Packaging
Imports DevExpress.Office
Imports System.Windows.Markup
Imports EvnevioCtls.FrmMsg
Imports DevExpress.XtraReports.UI
Imports EvnevioCtls.frmLoading
Imports EvnevioDatos
Imports System.Security.Cryptography
Imports DevExpress.XtraPrinting

Module Utilidades

    ''' <summary>
    ''' Shared by every caller. Only EstablecerDatosBase writes these fields, so the strings stay
    ''' Nothing and _esAdmin stays False until it runs.
    ''' </summary>
    Private _razonSocial As String
    Private _vusuario As String
    Private _vclave As String
    Private _vcaja As String
    Private _vsucursal As String
    Private _esAdmin As Boolean

    ''' <summary>
    ''' Exposed read-only through SeparacionComponentes as 10.
    ''' </summary>
    Const SEPARACION As Integer = 10


    Public ReadOnly Property SeparacionComponentes As Integer
        Get
            Return SEPARACION
        End Get
    End Property


    Public ReadOnly Property EsAdmin As Boolean
        Get
            Return _esAdmin
        End Get
    End Property

    Public ReadOnly Property Usuario As String
        Get
            Return _vusuario
        End Get
    End Property

    ''' <summary>
    ''' Has no As clause, so the property is typed Object; it returns the string stored in _vclave.
    ''' </summary>
    Public ReadOnly Property Clave
        Get
            Return _vclave
        End Get
    End Property

    Public ReadOnly Property Caja As String
        Get
            Return _vcaja
        End Get
    End Property

    Public ReadOnly Property Sucursal As String
        Get
            Return _vsucursal
        End Get
    End Property
    Public ReadOnly Property razonSocial As String
        Get
            Return _razonSocial
        End Get
    End Property
    ''' <summary>
    ''' Overwrites all six stored values on every call. The parameter order (idcaja, RazonSocial,
    ''' Sucursal) differs from the order of the fields, so positional callers must follow this
    ''' signature.
    ''' </summary>
    Public Sub EstablecerDatosBase(nuevoEsAdmin As Boolean, nuevoUsuario As String, nuevoClave As String, claveCripto As String, idcaja As String, RazonSocial As String, Sucursal As String)
        _esAdmin = nuevoEsAdmin


        _vusuario = nuevoUsuario
        _vclave = nuevoClave
        _vcaja = idcaja
        _razonSocial = RazonSocial
        _vsucursal = Sucursal

    End Sub

    ''' <summary>
    ''' Counterpart of Validando: it re-enables a control, restores hit testing and gives it focus.
    ''' Nothing is ignored.
    ''' </summary>
    Public Sub Poniendofoco(oControl As Control)

        If oControl Is Nothing Then Exit Sub

        Dim grid As GridControl = TryCast(oControl, GridControl)
        If grid IsNot Nothing Then
            grid.IsEnabled = True
            grid.IsHitTestVisible = True


            grid.Focus()
            ' After focusing, the first row becomes the current item, so the grid opens on row 0.
            grid.CurrentItem = grid.GetRow(0)
            Return
        End If


        ' Enabled first, like the grid, because a disabled WPF element cannot take focus.
        oControl.IsEnabled = True
        oControl.IsHitTestVisible = True
        oControl.Focus()
        ' For a TextEdit or ButtonEdit inside a Panel, focus moves to the panel's first child and
        ' the method returns there.
        If TypeOf oControl Is TextEdit OrElse TypeOf oControl Is ButtonEdit Then
            Dim contenedor As System.Windows.Controls.Panel = TryCast(oControl.Parent, System.Windows.Controls.Panel)
            If contenedor IsNot Nothing Then
                ' The loop returns on its first pass, so only the first child gets focus. An empty
                ' panel leaves focus on oControl itself.
                For Each col As UIElement In contenedor.Children
                    col.Focus()
                    Return
                Next
            End If
        End If


    End Sub
    ''' <summary>
    ''' Replaces the text with its whole-number part. For example, " 0045 " is trimmed, gives 45,
    ''' and becomes "45". Int rounds toward negative infinity for fractional values. "0120" is kept
    ''' as typed, because Int would otherwise turn it into "120". Empty or non-numeric text makes
    ''' CDbl throw before Campo is changed.
    ''' </summary>
    Public Sub ConvertirANumero(Campo As ButtonEdit)
        Dim strNumero As String
        Dim strTexto As String = Campo.Text.Trim
        Dim entero As Double
        Dim print0120 As Boolean

        print0120 = False
        If strTexto = "0120" Then print0120 = True
        entero = Int(CDbl(strTexto))
        strNumero = entero.ToString

        If print0120 Then strNumero = "0120"
        Campo.Text = strNumero

    End Sub
    ''' <summary>
    ''' Disables the control and stops hit testing. The grid branch does the same two steps and
    ''' exits early.
    ''' </summary>
    Public Sub Validando(oControl As Control)

        If oControl Is Nothing Then Exit Sub

        Dim grid As GridControl = TryCast(oControl, GridControl)
        If grid IsNot Nothing Then

            grid.IsEnabled = False
            grid.IsHitTestVisible = False
            Exit Sub
        End If

        oControl.IsEnabled = False
        oControl.IsHitTestVisible = False
    End Sub
    Private Vars As New MessageParameters("", Nothing)



End Module

Public Class UtilidadesDes

    ''' <summary>
    ''' Numbers Sunday as 7, unlike EDiasSemana.
    ''' </summary>
    Enum Day
        Lunes = 1
        Martes = 2
        Miercoles = 3
        Jueves = 4
        Viernes = 5
        Sabado = 6
        Domingo = 7
    End Enum

    Public Shared LanguagesColors As ObservableCollection(Of Data)

    ''' <summary>An entry of LanguagesColors; nothing in the repository fills or reads the list yet.</summary>
    Public Class Data
    End Class

End Class

''' <summary>
''' Lunes to Sabado are 1 to 6 and Domingo is 0, the same numbering as System.DayOfWeek, so values
''' cast directly between the two.
''' </summary>
Enum EDiasSemana
    Lunes = 1
    Martes = 2
    Miercoles = 3
    Jueves = 4
    Viernes = 5
    Sabado = 6
    Domingo = 0
End Enum

''' <summary>
''' A named List(Of DataTable) with no members of its own.
''' </summary>
Public Class ListTable
    Inherits List(Of DataTable)
End Class

Namespace Global.ControlesDEV
''' <summary>
''' Empty class; the Global prefix places ControlesDEV at the root namespace rather than under the
''' project's root namespace.
''' </summary>
Public Class Global1
End Class
End Namespace
