' Stand-in for DevExpress 19.1's TreeListControl: its View is a TreeListView (frmCategorias expands the nodes through it).
Namespace DevExpress.Xpf.Grid
    Partial Public Class TreeListControl
        Public Shadows Property View As TreeListView
            Get
                Return TryCast(MyBase.View, TreeListView)
            End Get
            Set(value As TreeListView)
                MyBase.View = value
            End Set
        End Property
    End Class
End Namespace
