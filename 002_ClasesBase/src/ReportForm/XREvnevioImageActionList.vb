' Builds the smart-tag panel for an image report control. Text, Picture and Indice forward to the
' XREvnevioImage component, and after each write they call MarkReportAsChanged.
' MarkReportAsChanged finds the root report's design panel and sets its state. TextBinding and
' ImageBinding go through the public binding helpers of XREvnevioImageDesigner.
' GetSortedActionItems decides which of these members appear in the panel.
Imports System.Drawing
Imports System.Drawing.Printing

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.BrickExporters
Imports System.Resources
Imports System.ComponentModel.Design

Imports System.ComponentModel
Imports DevExpress.XtraReports.Design
Imports System.Windows
Imports DevExpress.Data.Browsing.Design


Namespace ReportForm
''' <summary>
''' Smart-tag panel for XREvnevioImage. The setters that write to the control also flag the owning
''' report as changed, so the designer shows unsaved edits.
''' </summary>
Public Class XREvnevioImageActionList
    Inherits XRPictureBoxImageSourceDesignerActionList

    Public Sub New(ByVal designer As XRPictureBoxDesigner)
        MyBase.New(designer)
    End Sub

    Shadows ReadOnly Property Imagen() As XREvnevioImage
        Get
            ' DirectCast throws InvalidCastException if the component is not an XREvnevioImage.
            Return DirectCast(MyBase.Component, XREvnevioImage)
        End Get
    End Property

    Public ReadOnly Property CheckDesigner As XREvnevioImageDesigner
        Get
            ' This is Nothing when the designer is not an XREvnevioImageDesigner. TextBinding and
            ' ImageBinding require it to be that type.
            Return TryCast(Me.ControlDesigner, XREvnevioImageDesigner)
        End Get
    End Property

    Public Shadows Property Text As String
        Get
            Return Imagen.Text
        End Get
        Set(value As String)
            Imagen.Text = value
            MarkReportAsChanged()
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Shadows Property TextBinding As DesignBinding
        Get
            Return CheckDesigner.GetDesignBindingInternal("Text")
        End Get
        Set(ByVal value As DesignBinding)
            CheckDesigner.SetBindingInternal("Text", value)
        End Set
    End Property

    Shadows Property Picture As Image
        Get
            Return Imagen.Image
        End Get
        Set(value As Image)
            Imagen.Image = value
            MarkReportAsChanged()
        End Set


    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Shadows Property ImageBinding As DesignBinding
        Get
            ' The binding targets the ImageSource property, not Image.
            Return CheckDesigner.GetDesignBindingInternal("ImageSource")
        End Get
        Set(ByVal value As DesignBinding)
            CheckDesigner.SetBindingInternal("ImageSource", value)
        End Set
    End Property

    Public Property Indice As Integer
        Get
            Return Imagen.Indice
        End Get
        Set(value As Integer)
            ' The value is stored on the control, and the report is then marked as changed.
            Imagen.Indice = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' The arguments are member name, display name, category and description. ImageSource has no
    ''' property in this class, so that item is resolved on the inherited action list.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        If designer Is Nothing Then
            Return items
        End If

        items.Add(New DesignerActionPropertyItem("Text", "Texto", "Contenido", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("TextBinding", "Enlace al texto", "Contenido", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("ImageSource", "Imagen", "Imagen", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("ImageBinding", "Enlace a la imagen", "Imagen", "Texto") With {.AllowAssociate = True})
        ' Indice is placed in its own "Tabla" category.
        items.Add(New DesignerActionPropertyItem("Indice", "Índice", "Tabla", "Índice") With {.AllowAssociate = True})

        Return items
    End Function

    ''' <summary>
    ''' Only cXtraReport and cXtraSchedulerReport roots that have a design panel are flagged. Any
    ''' other root, or a root with no design panel, leaves the state as it is.
    ''' </summary>
    Private Sub MarkReportAsChanged()
        ' The TypeOf check comes first, so the TryCast calls that follow never return Nothing.
        If TypeOf Imagen.RootReport Is cXtraReport Then
            If TryCast(Imagen.RootReport, cXtraReport).DesignPanel IsNot Nothing Then
                TryCast(Imagen.RootReport, cXtraReport).DesignPanel.ReportState = ReportState.Changed
            End If
        ElseIf TypeOf Imagen.RootReport Is cXtraSchedulerReport Then
            If TryCast(Imagen.RootReport, cXtraSchedulerReport).DesignPanel IsNot Nothing Then
                TryCast(Imagen.RootReport, cXtraSchedulerReport).DesignPanel.ReportState = ReportState.Changed
            End If
        End If
    End Sub

End Class
End Namespace
