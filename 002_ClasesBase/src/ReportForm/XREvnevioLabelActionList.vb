' Lets the DevExpress report designer edit an XREvnevioLabel from its smart-tag panel and marks
' the open report as modified after each edit. Plain value properties read and write straight
' through to the label component. Binding properties go through the label's designer, using the
' property name as the key. Every setter writes first and then calls MarkReportAsChanged, which
' sets the hosting design panel's ReportState to Changed. GetSortedActionItems lists which
' properties the panel shows and groups them, naming each one by a string that must match a
' property declared here.
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports DevExpress.XtraReports.Design
Imports DevExpress.Data.Browsing.Design
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.Utils.Serializing
Imports System.Collections.Generic
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraReports.Design.Commands
Imports DevExpress.XtraReports.UI

Namespace ReportForm
    ''' <summary>
    ''' Holds no fields of its own: every property reaches the label or its designer through
    ''' Component and ControlDesigner when it is called, so it always reflects the currently
    ''' selected component.
    ''' </summary>
    Public Class XREvnevioLabelActionList
        Inherits XRLabelDesignerActionList1
        ''' <summary>
        ''' The designer only goes to the base class. EtiquetaDesigner later tries to cast the
        ''' base's ControlDesigner, so only an XREvnevioLabelDesigner makes the binding properties
        ''' work.
        ''' </summary>
        Public Sub New(ByVal designer As XRTextControlDesigner)
            MyBase.New(designer)
        End Sub
        Public ReadOnly Property EtiquetaEvnevio() As XREvnevioLabel
            Get
                ' CType throws InvalidCastException if the component is not an XREvnevioLabel.
                Return CType(Me.Component, XREvnevioLabel)
            End Get
        End Property

        Public ReadOnly Property EtiquetaDesigner() As XREvnevioLabelDesigner
            Get
                ' TryCast gives Nothing when the control designer is not an
                ' XREvnevioLabelDesigner. The binding properties below then throw
                ' NullReferenceException.
                Return TryCast(MyBase.ControlDesigner, XREvnevioLabelDesigner)
            End Get
        End Property

        ''' <summary>
        ''' Forwards to the label's own Mascara. The matching binding is set separately through
        ''' MascaraBinding.
        ''' </summary>
        Public Property Mascara() As String
            Get
                Return EtiquetaEvnevio.Mascara

            End Get
            Set(ByVal value As String)
                Me.EtiquetaEvnevio.Mascara = value
                ' Runs after the write, so the report is flagged only once the label holds the new
                ' value. If the setter throws, the report stays unflagged.
                Me.MarkReportAsChanged()

            End Set
        End Property


        ''' <summary>
        ''' RefreshProperties.All makes the designer re-read every property after a binding change,
        ''' so the panel shows the values the new binding produces.
        ''' </summary>
        <RefreshProperties(RefreshProperties.All)>
        Public Property MascaraBinding() As DesignBinding
            Get
                ' The string must match the name of the bound property on XREvnevioLabel.
                Return EtiquetaDesigner.GetDesignBindingInternal("Mascara")
            End Get
            Set(ByVal value As DesignBinding)
                EtiquetaDesigner.SetBindingInternal("Mascara", value)
                Me.MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Typed as Object, so any value passes through to the label unchanged. Any conversion or
        ''' validation is left to XREvnevioLabel.
        ''' </summary>
        Public Property Valor() As Object
            Get
                Return Me.EtiquetaEvnevio.Valor
            End Get
            Set(ByVal value As Object)
                Me.EtiquetaEvnevio.Valor = value
                Me.MarkReportAsChanged()
            End Set
        End Property


        ''' <summary>
        ''' Keyed by "Valor", which must name the bindable property on the label, as for the other
        ''' binding properties.
        ''' </summary>
        <RefreshProperties(RefreshProperties.All)>
        Public Property ValorBinding() As DesignBinding
            Get
                Return Me.EtiquetaDesigner.GetDesignBindingInternal("Valor")
            End Get
            Set(ByVal value As DesignBinding)
                Me.EtiquetaDesigner.SetBindingInternal("Valor", value)
                Me.MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Plain pass-through to the label's flag. The panel text in GetSortedActionItems describes
        ''' it as showing default values.
        ''' </summary>
        Public Property MostrarSiVacio() As Boolean
            Get
                Return Me.EtiquetaEvnevio.MostrarSiVacio
            End Get
            Set(ByVal value As Boolean)
                Me.EtiquetaEvnevio.MostrarSiVacio = value
                Me.MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Plain pass-through. The panel describes it as turning negative numbers red.
        ''' </summary>
        Public Property RojoSiNegativo() As Boolean
            Get
                Return Me.EtiquetaEvnevio.RojoSiNegativo
            End Get
            Set(ByVal value As Boolean)
                Me.EtiquetaEvnevio.RojoSiNegativo = value
                Me.MarkReportAsChanged()
            End Set
        End Property

        Public Property BorderWidth() As Single
            Get
                Return Me.EtiquetaEvnevio.BorderWidth
            End Get
            Set(ByVal value As Single)
                Me.EtiquetaEvnevio.BorderWidth = value
                Me.MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' The name exposed here differs from the label's BorderDashStyle property.
        ''' GetSortedActionItems refers to this class's name, "BorderDash".
        ''' </summary>
        Public Property BorderDash() As BorderDashStyle
            Get
                Return Me.EtiquetaEvnevio.BorderDashStyle
            End Get
            Set(ByVal value As BorderDashStyle)
                Me.EtiquetaEvnevio.BorderDashStyle = value
                Me.MarkReportAsChanged()
            End Set
        End Property

        Public Property Borders() As BorderSide
            Get
                Return Me.EtiquetaEvnevio.Borders
            End Get
            Set(ByVal value As BorderSide)
                Me.EtiquetaEvnevio.Borders = value
                Me.MarkReportAsChanged()
            End Set
        End Property


        Public Property ForeColor() As Color
            Get
                Return Me.EtiquetaEvnevio.ForeColor
            End Get
            Set(ByVal value As Color)
                Me.EtiquetaEvnevio.ForeColor = value
                Me.MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Lets the text colour come from a data binding rather than a fixed value. BackColor below
        ''' has no such binding counterpart.
        ''' </summary>
        <RefreshProperties(RefreshProperties.All)>
        Public Property ForeColorBinding() As DesignBinding
            Get
                Return Me.EtiquetaDesigner.GetDesignBindingInternal("ForeColor")
            End Get
            Set(ByVal value As DesignBinding)
                Me.EtiquetaDesigner.SetBindingInternal("ForeColor", value)
                Me.MarkReportAsChanged()
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return Me.EtiquetaEvnevio.BackColor
            End Get
            Set(ByVal value As Color)
                Me.EtiquetaEvnevio.BackColor = value
                Me.MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Exposes only a binding for "Ocultar". This class has no plain Ocultar value property.
        ''' </summary>
        <RefreshProperties(RefreshProperties.All)>
        Public Property OcultarBinding() As DesignBinding
            Get
                Return Me.EtiquetaDesigner.GetDesignBindingInternal("Ocultar")
            End Get
            Set(ByVal value As DesignBinding)
                Me.EtiquetaDesigner.SetBindingInternal("Ocultar", value)
                Me.MarkReportAsChanged()
            End Set
        End Property


        ''' <summary>
        ''' Integer pass-through to the label. It is listed under the "Tabla" category in the panel.
        ''' </summary>
        Public Property Indice() As Integer
            Get
                Return EtiquetaEvnevio.Indice
            End Get
            Set(ByVal value As Integer)
                EtiquetaEvnevio.Indice = value
                MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Uses the label's nested eFormato enumeration, so the panel offers that enum's members.
        ''' </summary>
        Public Property Formato() As XREvnevioLabel.eFormato
            Get
                Return EtiquetaEvnevio.Formato
            End Get
            Set(ByVal value As XREvnevioLabel.eFormato)
                EtiquetaEvnevio.Formato = value
                MarkReportAsChanged()
            End Set
        End Property

        ''' <summary>
        ''' Each DesignerActionPropertyItem's first argument must be the exact name of a property on
        ''' this class, because the designer looks members up by that string. The third argument is
        ''' the category that groups items in the panel.
        ''' </summary>
        Public Overrides Function GetSortedActionItems() As System.ComponentModel.Design.DesignerActionItemCollection
            Dim list As New DesignerActionItemCollection()
            ' If no designer is attached, the panel receives an empty collection and shows
            ' nothing.
            If Me.designer IsNot Nothing Then
                list.Add(New DesignerActionPropertyItem("Valor", "Valor", "Contenido", "Valor") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("ValorBinding", "Enlace al valor", "Contenido", "Valor") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("Mascara", "Máscara", "Apariencia", "Máscara") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("MascaraBinding", "Enlace a la máscara", "Apariencia", "Máscara") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("Indice", "Índice", "Tabla", "Índice") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("MostrarSiVacio", "Mostrar valor por defecto", "Apariencia", "Muestra los valores por defecto") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("RojoSiNegativo", "Negativos en rojo", "Apariencia", "Cambia el color del texto a rojo si es un número negativo") With {.AllowAssociate = True})

                list.Add(New DesignerActionPropertyItem("Borders", "Bordes", "Bordes", "Bordes") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("BorderDash", "Estilo de borde", "Bordes", "Estilo de borde") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("BorderWidth", "Anchura del borde", "Bordes", "Anchura del borde") With {.AllowAssociate = True})

                ' A header text item titled "Colores", placed in the "Colores" category above the
                ' three colour properties.
                list.Add(New DesignerActionTextItem("Color", "Colores") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("ForeColor", "Color del texto", "Colores", "Color del texto") With {.AllowAssociate = True})
                ' Unlike its neighbours, this item is constructed without a description argument.
                list.Add(New DesignerActionPropertyItem("ForeColorBinding", "Enlace al color del texto", "Colores") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("BackColor", "Color del fondo", "Colores", "Color del fondo") With {.AllowAssociate = True})

                ' This header is in its own "Sumario" category, while OcultarBinding is listed
                ' under "Apariencia". As a result, the header does not sit with that item.
                list.Add(New DesignerActionTextItem("Sumario", "Sumario") With {.AllowAssociate = True})
                list.Add(New DesignerActionPropertyItem("OcultarBinding", "Ocultar etiqueta", "Apariencia", "Ocultar") With {.AllowAssociate = True})


                ' Formato is added last and in its own "Formato" category.
                list.Add(New DesignerActionPropertyItem("Formato", "Formato", "Formato", "Formato del texto") With {.AllowAssociate = True})

            End If
            Return list
        End Function

        ''' <summary>
        ''' Handles only two root report types, cXtraReport and cXtraSchedulerReport, with identical
        ''' logic for each. Any other root report leaves the report state untouched.
        ''' </summary>
        Private Sub MarkReportAsChanged()
            ' TypeOf ... Is gives False for Nothing, so a label with no root report falls through
            ' both branches and nothing is flagged.
            If TypeOf (EtiquetaEvnevio).RootReport Is cXtraReport Then
                ' DesignPanel may be Nothing. In that case the edit is applied, but no panel is
                ' told the report changed.
                If CType(EtiquetaEvnevio.RootReport, cXtraReport).DesignPanel IsNot Nothing Then
                    CType(EtiquetaEvnevio.RootReport, cXtraReport).DesignPanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
                End If

            ElseIf TypeOf (EtiquetaEvnevio).RootReport Is cXtraSchedulerReport Then
                If CType(EtiquetaEvnevio.RootReport, cXtraSchedulerReport).DesignPanel IsNot Nothing Then
                    CType(EtiquetaEvnevio.RootReport, cXtraSchedulerReport).DesignPanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
                End If
            End If
        End Sub
    End Class

End Namespace
