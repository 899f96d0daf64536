' Stand-in for DevExpress 19.1's grid lookup editor: LookUpEdit, its edit strategy (search text and display filter) and style settings.
Imports System.Windows.Markup
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Editors

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/grid", "DevExpress.Xpf.Grid.LookUp")>

Namespace DevExpress.Xpf.Grid.LookUp
    ''' <summary>A lookup editor over a grid of its items (see LookUpEditBase); no popup list is shown.</summary>
    Public Class LookUpEdit
        Inherits LookUpEditBase

        Public Property AutoPopulateColumns As Boolean = True
    End Class

    ''' <summary>The provider of a lookup's items in its popup list; the stand-in shows no list, so the display filter is not kept.</summary>
    Public Class LookUpItemsProvider
        Public Sub SetDisplayFilterCriteria(oCriteria As CriteriaOperator, oHandle As Object)
        End Sub
    End Class

    ''' <summary>A lookup's edit strategy: UpdateDisplayFilter sets the popup list's filter from the search text (none here).</summary>
    Public Class LookUpEditStrategy
        Inherits EditStrategyBase

        Public Sub New(oEditor As LookUpEdit)
            MyBase.New(oEditor)
        End Sub

        Public ReadOnly Property ItemsProvider As New LookUpItemsProvider
        Public Property AutoSearchText As String = ""
        Public ReadOnly Property CurrentDataViewHandle As Object = Nothing

        Public Overridable Sub UpdateDisplayFilter()
        End Sub
    End Class

    Public Class SearchLookUpEditStyleSettings
        Inherits BaseEditStyleSettings
    End Class
End Namespace
