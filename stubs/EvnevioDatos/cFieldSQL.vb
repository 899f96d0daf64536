' Stand-in for the maker's data layer EvnevioDatos: the typed column of a query builder (cFieldSQL).
Imports System.Text

Namespace EvnevioDatos

    ''' <summary>Holder of the non-generic name (files import EvnevioDatos.cFieldSQL).</summary>
    Public NotInheritable Class cFieldSQL
        Private Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' One column of a table. Created by cDatosSQL.Init (column = field name) or by a field initializer
    ''' with a column name or a PropID; those bind to their table the first time the table is used.
    ''' </summary>
    Public Class cFieldSQL(Of T)
        Inherits cAliasSQL

        ''' <summary>The column name in the table.</summary>
        Friend cColumna As String = ""
        Friend nPropID As Integer
        ''' <summary>False: an empty value is written as is instead of NULL.</summary>
        Public Property CanBeNull As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(cColumna As String)
            Me.cColumna = If(cColumna, "")
            cDatosSQL.AnotarSinEnlazar()
        End Sub

        Public Sub New(nPropID As Integer)
            Me.nPropID = nPropID
            cDatosSQL.AnotarSinEnlazar()
        End Sub

        Public Sub New(cColumna As String, oTabla As cDatosSQL)
            Me.cColumna = If(cColumna, "")
            Me.cNombre = Me.cColumna
            Me.oTabla = oTabla
        End Sub

        Friend Sub Enlazar(oTabla As cDatosSQL, cNombreCampo As String)
            Me.oTabla = oTabla
            If cNombre = "" Then cNombre = cNombreCampo
            If cColumna = "" Then cColumna = cNombreCampo
        End Sub

        Public Overrides ReadOnly Property IsField As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Sentencia As cSentencia
            Get
                Return Me
            End Get
        End Property

        Public Overrides Function GetCampo() As String
            Return cColumna
        End Function

        Public Overrides Function GetTipo() As Type
            Return GetType(T)
        End Function

        Friend Overrides Sub Escribir(sb As StringBuilder, ctx As cContextoSQL)
            Dim oT = Propietario()
            If oT Is Nothing OrElse (ctx.lSinAliasRaiz AndAlso oT Is ctx.Raiz) Then
                sb.Append(cDatosSQL.Identificador(cColumna))
            Else
                sb.Append(oT.cAlias).Append(".").Append(cDatosSQL.Identificador(cColumna))
            End If
        End Sub

        Friend Overrides Sub RecogerTablas(oTablas As HashSet(Of cDatosSQL))
            Dim oT = Propietario()
            If oT IsNot Nothing Then oTablas.Add(oT)
        End Sub

        Friend Overrides Function ValorVacio() As Object
            Dim tipo = If(Nullable.GetUnderlyingType(GetType(T)), GetType(T))
            If tipo Is GetType(String) Then Return New cValorSQL("")
            If tipo Is GetType(Date) Then Return New cValorSQL(New Date(1753, 1, 1))
            Return New cValorSQL(0)
        End Function

#Region "Assignments"
        ''' <summary>col = value for UPDATE/INSERT. Empty values are written as NULL unless lNuloSiVacio is False or the column can't be null.</summary>
        Public Function SET_VALUE(valor As Object, Optional lNuloSiVacio As Boolean = True) As cSentencia
            If lNuloSiVacio AndAlso CanBeNull AndAlso EsVacio(valor) Then valor = Nothing
            If TypeOf valor Is String AndAlso CStr(valor).StartsWith("@") Then Return New cAsignacion(Me, Operando(valor))
            Return New cAsignacion(Me, If(TypeOf valor Is cSentencia, valor, New cValorSQL(valor)))
        End Function

        Public ReadOnly Property SET_NULL As cSentencia
            Get
                Return New cAsignacion(Me, New cValorSQL(Nothing))
            End Get
        End Property

        Public Function SET_BITS(n As Object) As cSentencia
            Return New cAsignacion(Me, New cSentencia("(ISNULL(", Me, ", 0) | ", Operando(n), ")"))
        End Function

        ' The empty value of the project: 0, '', the 1753 date.
        Friend Shared Function EsVacio(v As Object) As Boolean
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return True
            If TypeOf v Is cSentencia Then Return False
            If TypeOf v Is String Then Return CStr(v) = ""
            If TypeOf v Is Date Then Return CDate(v) <= New Date(1753, 1, 1)
            If TypeOf v Is [Enum] Then Return Convert.ToInt64(v) = 0
            If TypeOf v Is Boolean Then Return Not CBool(v)
            If TypeOf v Is Byte() Then Return DirectCast(v, Byte()).Length = 0
            If TypeOf v Is IConvertible Then
                Try
                    Return Convert.ToDecimal(v) = 0D
                Catch ex As Exception
                    Return False
                End Try
            End If
            Return False
        End Function
#End Region

#Region "Blobs"
        ''' <summary>Writes the bytes into this column of the row nID (the table's key), as a parameter.</summary>
        Public Function STORE_BYTES(aBytes As Byte(), Optional nID As Integer = 0, Optional oADO As cADO = Nothing, Optional lX As Boolean = False, Optional lY As Boolean = False, Optional cZ As String = "") As Boolean
            Dim oT = Propietario()
            Return oT.GuardarBlob(Me, aBytes, nID, oADO)
        End Function

        ''' <summary>Encodes the WPF image as the resource type nTipo says (2, eAppBlobs_TipoRecurso.JPEG: JPEG; else PNG) and writes it into this column of the row nID.</summary>
        Public Function STORE_IMAGE(oImagen As System.Windows.Media.Imaging.BitmapSource, nID As Integer, Optional nTipo As Integer = 0, Optional oADO As cADO = Nothing) As Boolean
            Dim aBytes As Byte() = Nothing
            If oImagen IsNot Nothing Then
                Dim oEnc As System.Windows.Media.Imaging.BitmapEncoder = If(nTipo = 2, New System.Windows.Media.Imaging.JpegBitmapEncoder(), CType(New System.Windows.Media.Imaging.PngBitmapEncoder(), System.Windows.Media.Imaging.BitmapEncoder))
                oEnc.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(oImagen))
                Using ms As New IO.MemoryStream
                    oEnc.Save(ms)
                    aBytes = ms.ToArray
                End Using
            End If
            Return Propietario().GuardarBlob(Me, aBytes, nID, oADO)
        End Function
#End Region

    End Class

End Namespace
