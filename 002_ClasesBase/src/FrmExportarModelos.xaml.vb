' Once the user confirms, loads the report rows that have a stored design and are not marked
' personalised, then writes each design's bytes to its own .repx file while a progress bar tracks
' the row count. ModelosList holds ModelosRow items filled by Init from the SQL text. Each
' ModelosRow property pairs a backing field with an l_ flag, so reading a value that was never
' assigned throws instead of returning a default. The OK button is disabled during the export and
' enabled again just before the dialog closes.
Imports System.Windows
Imports EvnevioAppBase
Imports EvnevioCtls
Imports EvnevioDatos

Public Class ExportModelsForm
    Inherits EvnevioCtls.VWindowDialog

    Private Sub OkCancel_Aceptar(sender As Object, e As RoutedEventArgs) Handles OkCancel.Aceptar
        If Not EvnevioDatos.RutTexto.YN_Message("¿Exportar los modelos actuales?", "Confirmación") Then Exit Sub
        OkCancel.IsEnabled = False

        Dim w As New ModelosList
        ' Design is aliased to Contenido to match the property the loop reads. ISNULL treats a
        ' null Personalizado as 0, so those rows are exported too.
        Dim sql = $"SELECT I.evnevioID, I.Nombre, I.TipoInforme, I.Proceso, I.Design AS Contenido FROM {xTablas.InformesCFG} I " &
            "WHERE NOT I.Design IS NULL AND ISNULL(I.Personalizado,0)=0"
        w.Init(sql)

        ' With 3 rows the bar shows 1, 2, 3. With no rows the loop never runs and only the
        ' completion message appears.
        pgbProgreso.Minimum = 1
        pgbProgreso.Maximum = w.Count

        For n As Integer = 0 To w.Count - 1
            Dim mRow = w(n)
            pgbProgreso.Value = n + 1

            ' The name is TipoInforme$Proceso$Nombre, so 2, 5 and "Ventas" give "2$5$Ventas.repx".
            ' FileMode.Create overwrites an existing file, so rows sharing all three values keep
            ' only the last one.
            Dim FS As New IO.FileStream($"G:\ModelosReports\{mRow.TipoInforme}${mRow.Proceso}${mRow.Nombre}.repx", IO.FileMode.Create)
            ' The WHERE clause excludes null designs, so Salida is not Nothing here.
            Dim Salida As Byte() = mRow.Contenido
            FS.Write(Salida, 0, Salida.Length)
            FS.Close()
            FS.Dispose()
        Next

        EvnevioDatos.RutTexto.OK_Message("El proceso ha terminado correctamente")
        OkCancel.IsEnabled = True
        Close()
    End Sub

    Private Sub OkCancel_Cancelar(sender As Object, e As RoutedEventArgs) Handles OkCancel.Cancelar
        Close()
    End Sub

    Public Class ModelosList
        Inherits EvnevioDatos.DatosList(Of ModelosRow)
    End Class

    Public Class ModelosRow
        Inherits EvnevioDatos.cRowBase

        Protected _evnevioID As Integer
        Protected _TipoInforme As Integer
        Protected _Proceso As Integer
        Protected _Nombre As String
        Protected _Contenido As Byte()
        Protected l_evnevioID As Boolean
        Protected l_TipoInforme As Boolean
        Protected l_Proceso As Boolean
        Protected l_Nombre As Boolean
        Protected l_Contenido As Boolean

        Public Property evnevioID() As Integer
            Get
                ' The flag, not the value, decides. A never-set Integer throws NoInicializado
                ' rather than returning 0.
                If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
            End Get
            Set(v As Integer)
                ' The flag is set before the comparison, so assigning 0 to a fresh row marks it
                ' loaded without raising PropertyChanged.
                l_evnevioID = True
                If _evnevioID <> v Then
                    _evnevioID = v
                    OnPropertyChanged("evnevioID")
                End If
            End Set
        End Property

        Public Property TipoInforme() As Integer
            Get
                If l_TipoInforme Then Return _TipoInforme Else Throw NoInicializado("TipoInforme")
            End Get
            Set(v As Integer)
                l_TipoInforme = True
                If _TipoInforme <> v Then
                    _TipoInforme = v
                    OnPropertyChanged("TipoInforme")
                End If
            End Set
        End Property

        Public Property Proceso() As Integer
            Get
                If l_Proceso Then Return _Proceso Else Throw NoInicializado("Proceso")
            End Get
            Set(v As Integer)
                l_Proceso = True
                If _Proceso <> v Then
                    _Proceso = v
                    OnPropertyChanged("Proceso")
                End If
            End Set
        End Property

        Public Property Nombre() As String
            Get
                If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
            End Get
            Set(v As String)
                l_Nombre = True
                ' The null check avoids calling Equals on Nothing. Nothing to Nothing raises no
                ' event, and "A" to Nothing does.
                If _Nombre IsNot Nothing Then
                    If Not _Nombre.Equals(v) Then
                        _Nombre = v
                        OnPropertyChanged("Nombre")
                    End If
                ElseIf v IsNot Nothing Then
                    _Nombre = v
                    OnPropertyChanged("Nombre")
                End If
            End Set
        End Property

        Public Property Contenido() As Byte()
            Get
                If l_Contenido Then Return _Contenido Else Throw NoInicializado("Contenido")
            End Get
            Set(v As Byte())
                l_Contenido = True
                If _Contenido IsNot Nothing Then
                    ' Array Equals compares references, so a new array with identical bytes still
                    ' counts as a change and raises the event.
                    If Not _Contenido.Equals(v) Then
                        _Contenido = v
                        OnPropertyChanged("Contenido")
                    End If
                ElseIf v IsNot Nothing Then
                    _Contenido = v
                    OnPropertyChanged("Contenido")
                End If
            End Set
        End Property
    End Class

End Class
