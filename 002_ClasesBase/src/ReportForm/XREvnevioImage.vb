' Prints a picture taken from one row of a list in the report's data source, chosen by Indice.
' Before printing, it walks the data member of the ImageSource binding by reflection. It starts
' from either the first data-source element or the report's current row, picks row Indice from the
' list it reaches, and decodes that row's bytes into a bitmap. The designer class registers a
' custom action list and makes the base binding getter and setter callable from outside.
Imports EvnevioDatos
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Design
Imports DevExpress.Utils.Serializing
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Reflection
Imports DevExpress.Data.Browsing.Design
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports.Localization
Imports System.Drawing.Imaging

Namespace ReportForm
<DefaultBindableProperty("Picture")>
<ToolboxItem(True)>
<ToolboxBitmap(GetType(XREvnevioImage))>
<DXDisplayNameIgnore>
<XRDesigner("ClasesBase.ReportForm.XREvnevioImageDesigner")>
Public Class XREvnevioImage
    Inherits XRPictureBox

    ''' <summary>
    ''' -1 means no row is selected, and OnBeforePrint then keeps whatever image the base control
    ''' produced.
    ''' </summary>
    Private nIndice As Integer = -1


    Protected Overrides ReadOnly Property DefaultHeight As Integer

        Get
            Return 150
        End Get

    End Property

    Protected Overrides ReadOnly Property DefaultWidth As Integer

        Get
            Return 150
        End Get

    End Property


    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(False)>
    <SRCategory(ReportStringId.CatData)>
    <DefaultValue(-1)>
    <XtraSerializableProperty()>
    Public Property Indice As Integer

        Get
            Return nIndice
        End Get

        Set(ByVal value As Integer)
            ' Any negative value is stored as -1, e.g. -5 becomes -1, which matches DefaultValue
            ' so it is not serialized.
            If (value < 0) Then
                nIndice = -1
            Else
                nIndice = value
            End If
        End Set

    End Property


    Protected Overrides Sub OnBeforePrint(e As PrintEventArgs)

        ' Base processing runs first; the image assigned below replaces its result.
        MyBase.OnBeforePrint(e)

        Try

            If Indice < 0 Then Exit Sub

            ' DirectCast throws if the data source is another type, and the Catch then clears the
            ' image.
            Dim DS As cReportDataSource = DirectCast(Report.DataSource, cReportDataSource)

            If DS Is Nothing Then
                ImageSource = Nothing
                Exit Sub
            End If

            Dim bdg As XRBinding = DataBindings("ImageSource")


            ' For a binding "A.B.C", A and B are properties to walk and C is the column read from
            ' the row.
            Dim Fields = bdg.DataMember.Split(".")
            Dim Rows As Object = DS(0)


            ' If the report iterates a member that prefixes the binding path, the walk starts at
            ' the current row. For example, member "A" with binding "A.B.C" gives fields
            ' {"B","C"}.
            If Not String.IsNullOrEmpty(Report.DataMember) AndAlso bdg.DataMember.StartsWith(Report.DataMember & ".") Then

                Rows = Report.GetCurrentRow()
                Fields = bdg.DataMember.Substring(Report.DataMember.Length + 1).Split(".")

            End If


            ' Every segment except the last is read through its public property by reflection.
            For I As Integer = 0 To Fields.Length - 2

                Rows = Rows.GetType.GetProperty(Fields(I)).GetValue(Rows, New Object() {})

            Next

            Dim listado As IList = Rows
            Dim ElName As String = Fields(Fields.Length - 1)


            ' A null list or an index past its end clears the image, e.g. 3 rows with Indice 3.
            If listado Is Nothing OrElse listado.Count <= Indice Then
                ImageSource = Nothing
                Exit Sub
            End If

            Dim Row As cRowBase = listado(Indice)

            ' The bitmap reads MStream for as long as it lives, so the stream is left open.
            Dim MStream As New IO.MemoryStream(CType(Row.GetItem(ElName), Byte()))
            Dim myFile As New Drawing.Bitmap(MStream)

            ImageSource = New ImageSource(myFile)


        Catch

            ' Any failure clears the image instead of interrupting printing. This includes a
            ' missing binding, an unknown property, an unexpected type or bytes that are not an
            ' image.
            ImageSource = Nothing

        End Try

    End Sub

End Class


Public Class XREvnevioImageDesigner
    Inherits XRPictureBoxDesigner

    Protected Overrides Sub RegisterActionLists(list As DesignerActionListCollection)
        list.Add(New XREvnevioImageActionList(Me))
    End Sub


    ''' <summary>
    ''' Makes the protected base binding helpers callable by the action list.
    ''' </summary>
    Function GetDesignBindingInternal(ByVal propName As String) As DesignBinding

        Return MyBase.GetDesignBinding(propName)

    End Function

    Sub SetBindingInternal(ByVal propName As String, ByVal value As DesignBinding)

        MyBase.SetBinding(propName, value)

    End Sub

End Class

End Namespace
