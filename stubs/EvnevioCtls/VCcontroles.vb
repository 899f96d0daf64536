' Stand-in for EvnevioCtls' simple controls: VCchk, VCgroup, VCdataPanel and VCWindowBackgroundPanel.
Imports System.Windows.Controls

Namespace EvnevioCtls
    ''' <summary>The maker's check box.</summary>
    Public Class VCchk
        Inherits CheckBox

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
    End Class

    ''' <summary>The maker's group box (a header over its content).</summary>
    Public Class VCgroup
        Inherits GroupBox

        ''' <summary>How the group's value filters a report.</summary>
        Public Enum eModoFiltro
            No_Usar
            eIN
            [AND]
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

        Public Event ValorChanged As ValorChangedEventHandler
    End Class

    ''' <summary>The maker's panel of data fields, laid out in rows (a label and its field).</summary>
    Public Class VCdataPanel
        Inherits WrapPanel
    End Class

    ''' <summary>The background panel of a frameless window (VWindowNaked): its content fills the window.</summary>
    Public Class VCWindowBackgroundPanel
        Inherits Grid
    End Class
End Namespace
