' Shared helpers for input controls: they test whether a VCget holds or manages a code, clear an
' empty VCget, and choose the value a control contributes.
Imports System.Windows
Imports System.Windows.Controls
Imports EvnevioCtls

Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Grid

Public Class ctlsHelper
    Public Shared Function IsCodigoAsignado(ByVal oControl As Object) As Boolean
        If TypeOf oControl Is VCget Then
            Return (CType(oControl, VCget).Codigo <> 0)
        End If

        Return False
    End Function

    Public Shared Function GestionaCodigo(ByVal oControl As Object) As Boolean
        If TypeOf oControl Is VCget AndAlso CType(oControl, VCget).Internals.GestionaCodigo Then
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' Besides returning True for an empty GetStr, it zeroes Codigo and resets the original text.
    ''' </summary>
    Public Shared Function CheckVacio(ByVal oGet As VCget) As Boolean
        If oGet.GetStr = "" Then
            oGet.Codigo = 0
            oGet.ResetOriginalText()
            Return True
        End If
        Return False
    End Function

    Public Shared Function ValorObject(ByVal oCtl As IEvnevioValorCtls) As Object
        If TypeOf oCtl Is VCget Then
            Dim oGet As VCget = CType(oCtl, VCget)
            ' A code-managing control returns Codigo even in list mode; LISTA_IDs is used only in
            ' list mode when that tag exists.
            If oGet.Internals.GestionaCodigo Then
                Return oGet.Codigo
            ElseIf oGet.EditMode = VCtxt.eEditMode.Lista AndAlso CType(oCtl, VCget).Tags.ContainsKey("LISTA_IDs") Then
                Return oGet.Tags("LISTA_IDs")
            Else
                Return oGet.Valor
            End If

        ElseIf TypeOf oCtl Is VCchk Then
            ' A null IsChecked defaults to False, so unchecked and indeterminate both give 0.
            Return If(CType(oCtl, VCchk).IsChecked.GetValueOrDefault, 1, 0)
        Else
            Return oCtl.Valor
        End If
    End Function

End Class
