' Backs the designer smart-tag panel of an XREvnevioLabelMascara label. GetSortedActionItems
' returns entries that name properties of this class by string, and the panel reads and writes
' those properties. Plain values pass through to the label taken from Component. The ...Binding
' properties pass a label property name to the label's XREvnevioLabelMascaraDesigner.
' MarkReportAsChanged finds the label's root report and sets the state of that report's design
' panel.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports DevExpress.XtraReports.UI

Namespace ReportForm
''' <summary>
''' Smart-tag panel for XREvnevioLabelMascara. Every setter writes straight to the label and then
''' calls MarkReportAsChanged, so the edit counts as an unsaved change in the designer.
''' </summary>
Public Class XREvnevioLabelMascaraActionList
    Inherits XRLabelDesignerActionList1


    ''' <summary>
    ''' The designer goes to the base list. GetSortedActionItems checks the base designer field and
    ''' returns an empty collection when that field is Nothing.
    ''' </summary>
    Sub New(designer As DevExpress.XtraReports.Design.XRTextControlDesigner)
        MyBase.New(designer)
    End Sub

    ''' <summary>
    ''' Component is converted implicitly to XREvnevioLabelMascara, so using this list on any other
    ''' component type throws InvalidCastException.
    ''' </summary>
    Public ReadOnly Property EtiquetaEvnevio As XREvnevioLabelMascara
        Get
            Return Component
        End Get
    End Property

    ''' <summary>
    ''' TryCast gives Nothing for any other designer type. The binding properties below use the
    ''' result without a check, so they need an XREvnevioLabelMascaraDesigner.
    ''' </summary>
    Public ReadOnly Property EtiquetaDesigner() As XREvnevioLabelMascaraDesigner
        Get
            Return TryCast(ControlDesigner, XREvnevioLabelMascaraDesigner)
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the mask stored on the label itself. A binding on the same label property
    ''' is handled separately by MascaraBinding.
    ''' </summary>
    Public Property Mascara As String
        Get
            Return EtiquetaEvnevio.Mascara
        End Get
        Set(value As String)
            EtiquetaEvnevio.Mascara = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' RefreshProperties.All makes the panel re-read every property after a binding change, so the
    ''' entries shown beside it stay current. The string "Mascara" must match the label property the
    ''' binding targets.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)>
    Public Property MascaraBinding As DevExpress.Data.Browsing.Design.DesignBinding
        Get
            Return EtiquetaDesigner.GetDesignBindingInternal("Mascara")
        End Get
        Set(value As DevExpress.Data.Browsing.Design.DesignBinding)
            EtiquetaDesigner.SetBindingInternal("Mascara", value)
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Static text of the label. TextBinding below reads and writes the binding on the same "Text"
    ''' property through the designer.
    ''' </summary>
    Public Property Text As String
        Get
            Return EtiquetaEvnevio.Text
        End Get
        Set(value As String)
            EtiquetaEvnevio.Text = value
            MarkReportAsChanged()
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Property TextBinding As DevExpress.Data.Browsing.Design.DesignBinding
        Get
            Return EtiquetaDesigner.GetDesignBindingInternal("Text")
        End Get
        Set(value As DevExpress.Data.Browsing.Design.DesignBinding)
            EtiquetaDesigner.SetBindingInternal("Text", value)
            MarkReportAsChanged()
        End Set
    End Property

    Public Property MostrarSiVacio As Boolean
        Get
            Return EtiquetaEvnevio.MostrarSiVacio
        End Get
        Set(value As Boolean)
            EtiquetaEvnevio.MostrarSiVacio = value
            MarkReportAsChanged()
        End Set
    End Property

    Public Property RojoSiNegativo As Boolean
        Get
            Return EtiquetaEvnevio.RojoSiNegativo
        End Get
        Set(value As Boolean)
            EtiquetaEvnevio.RojoSiNegativo = value
            MarkReportAsChanged()
        End Set
    End Property


    Public Property BorderWidth As Single
        Get
            Return EtiquetaEvnevio.BorderWidth
        End Get
        Set(value As Single)
            EtiquetaEvnevio.BorderWidth = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Exposed here as BorderDash but backed by the label's BorderDashStyle. The action item
    ''' therefore uses the name BorderDash, because items refer to this class's property names.
    ''' </summary>
    Public Property BorderDash As BorderDashStyle
        Get
            Return EtiquetaEvnevio.BorderDashStyle
        End Get
        Set(value As BorderDashStyle)
            EtiquetaEvnevio.BorderDashStyle = value
            MarkReportAsChanged()
        End Set
    End Property

    Public Property Borders As BorderSide
        Get
            Return EtiquetaEvnevio.Borders
        End Get
        Set(value As BorderSide)
            EtiquetaEvnevio.Borders = value
            MarkReportAsChanged()
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return EtiquetaEvnevio.ForeColor
        End Get
        Set(value As Color)
            EtiquetaEvnevio.ForeColor = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as TextBinding, keyed on the label's "ForeColor" property. Its action item is
    ''' added without a description.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)>
    Public Property ForeColorBinding As DevExpress.Data.Browsing.Design.DesignBinding
        Get
            Return EtiquetaDesigner.GetDesignBindingInternal("ForeColor")
        End Get
        Set(value As DevExpress.Data.Browsing.Design.DesignBinding)
            EtiquetaDesigner.SetBindingInternal("ForeColor", value)
            MarkReportAsChanged()
        End Set
    End Property

    Public Property BackColor As Color
        Get
            Return EtiquetaEvnevio.BackColor
        End Get
        Set(value As Color)
            EtiquetaEvnevio.BackColor = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Both summary properties change members of the label's existing Summary object. Running and
    ''' Func set separately therefore end up on the same summary.
    ''' </summary>
    Public Property SummaryRunning() As SummaryRunning
        Get
            Return EtiquetaEvnevio.Summary.Running
        End Get
        Set(ByVal value As SummaryRunning)
            EtiquetaEvnevio.Summary.Running = value
            MarkReportAsChanged()
        End Set
    End Property

    Public Property SummaryFunc() As DevExpress.XtraReports.UI.SummaryFunc
        Get
            Return EtiquetaEvnevio.Summary.Func
        End Get
        Set(ByVal value As DevExpress.XtraReports.UI.SummaryFunc)
            EtiquetaEvnevio.Summary.Func = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' The type is the label's own nested eReducirFuente enum, which is a different type from the
    ''' enum of the same name nested in XREvnevioTable.
    ''' </summary>
    Property AjustarFuente As XREvnevioLabelMascara.eReducirFuente
        Get
            Return EtiquetaEvnevio.AjustarFuente
        End Get
        Set(value As XREvnevioLabelMascara.eReducirFuente)
            EtiquetaEvnevio.AjustarFuente = value
            MarkReportAsChanged()
        End Set
    End Property

    Property FontSizeMinimo As Single
        Get
            Return EtiquetaEvnevio.FontSizeMinimo
        End Get
        Set(value As Single)
            EtiquetaEvnevio.FontSizeMinimo = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Only a binding is offered for the label's "Ocultar" property. This list has no plain Ocultar
    ''' value property.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)>
    Property OcultarBinding As DevExpress.Data.Browsing.Design.DesignBinding
        Get
            Return EtiquetaDesigner.GetDesignBindingInternal("Ocultar")
        End Get
        Set(value As DevExpress.Data.Browsing.Design.DesignBinding)
            EtiquetaDesigner.SetBindingInternal("Ocultar", value)
            MarkReportAsChanged()
        End Set
    End Property

    Property Formato As XREvnevioLabelMascara.eFormato
        Get
            Return EtiquetaEvnevio.Formato
        End Get
        Set(value As XREvnevioLabelMascara.eFormato)
            EtiquetaEvnevio.Formato = value
            MarkReportAsChanged()
        End Set
    End Property

    ''' <summary>
    ''' The first argument of each DesignerActionPropertyItem is the name of a property of this
    ''' class, which the panel looks up by name. The remaining arguments are the display name, the
    ''' category used for grouping and the description.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As DesignerActionItemCollection = New DesignerActionItemCollection()
        ' With no designer the empty collection is returned. The panel then shows no entries and
        ' never reaches the binding properties, which need the designer.
        If MyBase.designer IsNot Nothing Then
            items.Add(New DesignerActionPropertyItem("Text", "Texto", "Contenido", "Texto") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("TextBinding", "Enlace al texto", "Contenido", "Texto") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("Mascara", "Máscara", "Apariencia", "Máscara") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("MascaraBinding", "Enlace a la máscara", "Apariencia", "Máscara") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("MostrarSiVacio", "Mostrar valor por defecto", "Apariencia", "Muestra los valores por defecto") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("RojoSiNegativo", "Negativos en rojo", "Apariencia", "Cambia el color del texto a rojo si es un número negativo") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("Borders", "Bordes", "Bordes", "Bordes") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("BorderDash", "Estilo de borde", "Bordes", "Estilo de borde") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("BorderWidth", "Anchura del borde", "Bordes", "Anchura del borde") With {.AllowAssociate = True})
            ' A text item, not a property item: it only adds the caption "Color" in the Colores
            ' category and edits nothing.
            items.Add(New DesignerActionTextItem("Color", "Colores") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("ForeColor", "Color del texto", "Colores", "Color del texto") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("ForeColorBinding", "Enlace al color del texto", "Colores") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("BackColor", "Color del fondo", "Colores", "Color del fondo") With {.AllowAssociate = True})
            items.Add(New DesignerActionTextItem("Sumario", "Sumario") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("SummaryRunning", "Sumario", "Sumario", "Sumario") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("SummaryFunc", "Función de agrupación", "Sumario", "Función de agrupación") With {.AllowAssociate = True})

            ' AjustarFuente and FontSizeMinimo share a category of their own, named after the
            ' first of them.
            items.Add(New DesignerActionPropertyItem("AjustarFuente", "Ajustar fuente", "AjustarFuente", "Ajustar fuente al tamaño de la celda") With {.AllowAssociate = True})
            items.Add(New DesignerActionPropertyItem("FontSizeMinimo", "Tamaño minimo de fuente", "AjustarFuente", "Minímo tamaño de la fuente para ajustar") With {.AllowAssociate = True})
            ' OcultarBinding is grouped under Apariencia with the mask entries, not with the
            ' colour or text bindings.
            items.Add(New DesignerActionPropertyItem("OcultarBinding", "Ocultar etiqueta", "Apariencia", "Ocultar") With {.AllowAssociate = True})

            items.Add(New DesignerActionPropertyItem("Formato", "Formato", "Formato", "Formato del texto") With {.AllowAssociate = True})

        End If

        Return items
    End Function

    ''' <summary>
    ''' Acts only when the root report is a cXtraReport or a cXtraSchedulerReport and has a
    ''' DesignPanel. For any other root, or when there is no panel, the setter's change still
    ''' reaches the label but the report state is left as it was.
    ''' </summary>
    Private Sub MarkReportAsChanged()
        If TypeOf (EtiquetaEvnevio.RootReport) Is cXtraReport Then
            If CType(EtiquetaEvnevio.RootReport, cXtraReport).DesignPanel IsNot Nothing Then
                CType(EtiquetaEvnevio.RootReport, cXtraReport).DesignPanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
            End If
        Else
            If TypeOf (EtiquetaEvnevio.RootReport) Is cXtraSchedulerReport Then
                If CType(EtiquetaEvnevio.RootReport, cXtraSchedulerReport).DesignPanel IsNot Nothing Then
                    CType(EtiquetaEvnevio.RootReport, cXtraSchedulerReport).DesignPanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
                End If
            End If
        End If
    End Sub

End Class

End Namespace
