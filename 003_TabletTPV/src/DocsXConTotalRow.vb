' Adds a total and a supplier code to a document row, plus two read-only display helpers for units
' and gift units. The total and supplier code getters throw until a value has been assigned, and
' their setters raise change notification only when the stored value actually changes. The list
' type creates its SQL helper on first access and hands that same instance back as its base SQL.
Imports EvnevioCtls
Imports EvnevioDatos

Public Class DocsXConTotalRow : Inherits DocsXRow

    Public ReadOnly Property V_UdsCompletas As String
        Get
            ' The rounded unit count is followed by "+" and the rounded gift count when gift units
            ' are nonzero.
            Dim s = Uds.Redondear(0).ToString
            If UdsRegalo <> 0 Then
                s = $"{s}+{UdsRegalo.Redondear(0):N0}"
            End If
            Return s
        End Get
    End Property

    Public ReadOnly Property V_HayUdsRegalo As Boolean
        Get
            Return UdsRegalo > 0
        End Get
    End Property

    Protected _Total As Decimal
    Protected l_Total As Boolean

    Public Property Total As Decimal
        Get
            If l_Total Then
                Return _Total
            Else
                Throw NoInicializado("Total")
            End If
        End Get
        Set(value As Decimal)
            ' The flag is set even when the value is unchanged, so assigning 0 first marks Total
            ' readable without raising a notification.
            l_Total = True


            If _Total <> value Then
                _Total = value


                OnPropertyChanged("Total")
            End If
        End Set
    End Property


    Protected _CodigoProveedor As String
    Protected l_CodigoProveedor As Boolean

    Public Property CodigoProveedor As String
        Get
            If l_CodigoProveedor Then
                Return _CodigoProveedor
            Else
                Throw NoInicializado("CodigoProveedor")
            End If
        End Get
        Set(value As String)
            l_CodigoProveedor = True
            ' Calling Equals on a Nothing field would fail, so a Nothing field notifies only when
            ' a non-null value arrives.
            If _CodigoProveedor IsNot Nothing Then
                If Not _CodigoProveedor.Equals(value) Then
                    _CodigoProveedor = value
                    OnPropertyChanged("CodigoProveedor")
                End If
            Else
                If value IsNot Nothing Then
                    _CodigoProveedor = value
                    OnPropertyChanged("CodigoProveedor")
                End If
            End If
        End Set
    End Property


End Class

Public Class DocsXConTotalList : Inherits DatosList(Of DocsXConTotalRow)

    <NoDispose>
    Private _SQL As DocsXSQL

    Public ReadOnly Property SQL As DocsXSQL
        Get
            ' Created once and reused, so SQLBase always returns this same instance.
            If _SQL Is Nothing Then _SQL = New DocsXSQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
