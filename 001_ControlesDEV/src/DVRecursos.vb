' Loads the grid resource dictionary from the ControlesDEV XAML the first time CellBaseStyle is
' read. It keeps the dictionary in a shared field, so every later read reuses that same dictionary
' and its style.
Option Explicit On
Option Strict On

Imports System.Windows

Public Class DVRecursos
#Region "Grid"
    Public Class Grid
        Private Shared oDicRecursos As ResourceDictionary

        Public Shared ReadOnly Property CellBaseStyle As Windows.Style
            Get
                CargarDiccionarioRecursos()
                Return CType(oDicRecursos("DVGridCellBaseStyle"), Windows.Style)
            End Get
        End Property

        Private Shared Sub CargarDiccionarioRecursos()
            If oDicRecursos IsNot Nothing Then
                Exit Sub
            End If

            oDicRecursos = New ResourceDictionary()
            Dim oUri As New Uri("pack://application:,,,/ControlesDEV;component/xaml/DVGridRecursos.xaml", UriKind.Absolute)
            oDicRecursos.Source = oUri
        End Sub
    End Class
#End Region

End Class
