' Stand-in for DevExpress 19.1's report design-time pieces (DevExpress.XtraReports.Design and the attributes the report controls carry): designers, smart-tag action lists, binding helpers.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports DevExpress.Data.Browsing.Design
Imports DevExpress.XtraReports.UI

Namespace DevExpress.XtraReports
    ''' <summary>The property grid category of a report property, by its localized string id.</summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class SRCategoryAttribute
        Inherits CategoryAttribute

        Public Sub New(id As Localization.ReportStringId)
            MyBase.New(id.ToString.Replace("Cat", ""))
        End Sub
    End Class

    ''' <summary>The property a control binds when a field is dropped on it.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class DefaultBindablePropertyAttribute
        Inherits Attribute

        Public Sub New(name As String)
        End Sub
    End Class

    ''' <summary>The designer class (by name) of a report control.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class XRDesignerAttribute
        Inherits Attribute

        Public Sub New(designerTypeName As String)
        End Sub
    End Class

    ''' <summary>Keeps a control's class name out of the names the designer shows.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class DXDisplayNameIgnoreAttribute
        Inherits Attribute
    End Class
End Namespace

Namespace DevExpress.XtraReports.Design
    ''' <summary>Designer of a report control: its smart-tag action lists and access to its bindings.</summary>
    Public Class XRControlDesigner
        Inherits ComponentDesigner

        Protected ReadOnly Property XRControl As XRControl
            Get
                Return DirectCast(Component, XRControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ActionLists As DesignerActionListCollection
            Get
                Dim list As New DesignerActionListCollection
                RegisterActionLists(list)
                Return list
            End Get
        End Property

        Protected Overridable Sub RegisterActionLists(list As DesignerActionListCollection)
        End Sub

        ''' <summary>The binding of a property, as the smart tag shows it.</summary>
        Protected Function GetDesignBinding(propName As String) As DesignBinding
            Dim oBinding = XRControl.DataBindings(propName)
            Return If(oBinding Is Nothing, New DesignBinding, New DesignBinding(oBinding.DataSource, oBinding.DataMember))
        End Function

        ''' <summary>Binds a property to the smart tag's choice; a null binding removes it.</summary>
        Protected Sub SetBinding(propName As String, value As DesignBinding)
            Dim oBinding = XRControl.DataBindings(propName)
            If oBinding IsNot Nothing Then XRControl.DataBindings.Remove(oBinding)
            If value IsNot Nothing AndAlso Not value.IsNull Then XRControl.DataBindings.Add(New XRBinding(propName, value.DataSource, value.DataMember))
        End Sub
    End Class

    Public Class XRTextControlDesigner
        Inherits XRControlDesigner
    End Class

    Public Class XRLabelDesigner
        Inherits XRTextControlDesigner
    End Class

    Public Class XRCheckBoxDesigner
        Inherits XRTextControlDesigner
    End Class

    Public Class XRRichTextDesigner
        Inherits XRTextControlDesigner
    End Class

    Public Class XRBarCodeDesigner
        Inherits XRControlDesigner
    End Class

    Public Class XRPictureBoxDesigner
        Inherits XRControlDesigner
    End Class

    ''' <summary>Smart-tag action list of a report control's designer.</summary>
    Public Class XRDesignerActionList
        Inherits DesignerActionList

        Protected designer As XRControlDesigner

        Public Sub New(designer As XRControlDesigner)
            MyBase.New(designer.Component)
            Me.designer = designer
        End Sub

        Protected ReadOnly Property ControlDesigner As XRControlDesigner
            Get
                Return designer
            End Get
        End Property
    End Class

    Public Class XRLabelDesignerActionList1
        Inherits XRDesignerActionList
        Public Sub New(designer As XRTextControlDesigner)
            MyBase.New(designer)
        End Sub
    End Class

    Public Class XRCheckBoxDesignerActionList
        Inherits XRDesignerActionList
        Public Sub New(designer As XRCheckBoxDesigner)
            MyBase.New(designer)
        End Sub
    End Class

    Public Class XRBarCodeDesignerActionList3
        Inherits XRDesignerActionList
        Public Sub New(designer As XRBarCodeDesigner)
            MyBase.New(designer)
        End Sub
    End Class

    Public Class XRPictureBoxImageSourceDesignerActionList
        Inherits XRDesignerActionList
        Public Sub New(designer As XRPictureBoxDesigner)
            MyBase.New(designer)
        End Sub
    End Class

    Public Class XRRichTextBoxBaseDesignerActionList1
        Inherits XRDesignerActionList
        Public Sub New(designer As XRTextControlDesigner)
            MyBase.New(designer)
        End Sub
    End Class

    ''' <summary>Editor of the formatting rules applied to the selected controls.</summary>
    Public Class FormattingRulesEditorForm
        Inherits System.Windows.Forms.Form

        Public Sub New(panel As UserDesigner.XRDesignPanel, controls As XRControl())
        End Sub
    End Class

    ''' <summary>Editor of a report's sheet of formatting rules.</summary>
    Public Class FormattingRuleSheetEditorForm
        Inherits System.Windows.Forms.Form

        Public Sub New(report As XtraReport, panel As UserDesigner.XRDesignPanel)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Data.Browsing.Design
    ''' <summary>A data source and a field path in it, as chosen in the designer; IsNull when there is none.</summary>
    Public Class DesignBinding
        Public Sub New()
        End Sub

        Public Sub New(dataSource As Object, dataMember As String)
            Me.DataSource = dataSource
            Me.DataMember = If(dataMember, "")
        End Sub

        Public ReadOnly Property DataSource As Object
        Public ReadOnly Property DataMember As String = ""
        Public ReadOnly Property IsNull As Boolean
            Get
                Return DataSource Is Nothing AndAlso DataMember = ""
            End Get
        End Property
    End Class
End Namespace
