' Holds per-column settings (width, column name, header text, mask and a DVGridColumn control
' kind) in a row type, with CfgUltimaBusquedaList as its typed list. Every property follows one
' contract: reading it before any assignment throws the exception built by NoInicializado.
' Assigning a value marks the property as set and calls OnPropertyChanged only when the stored
' value changes.
Imports ControlesDEV

Public Class CfgUltimaBusquedaList
    Inherits EvnevioDatos.DatosList(of CfgUltimaBusquedaRow)

End Class
Public Class CfgUltimaBusquedaRow
    Inherits EvnevioDatos.cRowBase

    ''' <summary>
    ''' Each backing value pairs with an l_ flag below, and its getter returns the value only once
    ''' that flag is True.
    ''' </summary>
    Private _Ancho As Integer
    Private _ColumnName As String
    Private _Header As String
    Private _Mascara As String
    Private _TipoControl As DVGridColumn.TipoControl

    ''' <summary>
    ''' These set-once flags turn True on the first assignment and nothing here clears them, so a
    ''' property stays readable once it has been written.
    ''' </summary>
    Private l_Ancho As Boolean
    Private l_ColumnName As Boolean
    Private l_Header As Boolean
    Private l_Mascara As Boolean
    Private l_TipoControl As Boolean

    Public Property Ancho() As Integer
        Get
            If l_Ancho Then
                Return _Ancho
            Else
                Throw NoInicializado("Ancho")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is raised before the comparison. Assigning 0 to a fresh row makes Ancho
            ' readable (it returns 0), but no notification fires because _Ancho already holds 0.
            l_Ancho = True
            If _Ancho <> Value Then
                _Ancho = Value
                OnPropertyChanged("Ancho")
            End If
        End Set
    End Property

    Public Property ColumnName() As String
        Get
            If l_ColumnName Then
                Return _ColumnName
            Else
                Throw NoInicializado("ColumnName")
            End If
        End Get
        Set(ByVal Value As String)
            l_ColumnName = True
            ' String.Equals is ordinal and case-sensitive, so changing "Id" to "ID" notifies, and
            ' assigning Nothing over "Id" also notifies because Equals(Nothing) is False. While
            ' the field is still Nothing, only a non-Nothing value is stored and notifies.
            If _ColumnName IsNot Nothing Then
                If Not _ColumnName.Equals(Value) Then
                    _ColumnName = Value
                    OnPropertyChanged("ColumnName")
                End If
            Else
                If Not Value Is Nothing Then
                    _ColumnName = Value
                    OnPropertyChanged("ColumnName")
                End If
            End If
        End Set
    End Property

    Public Property Header() As String
        Get
            If l_Header Then
                Return _Header
            Else
                Throw NoInicializado("Header")
            End If
        End Get
        Set(ByVal Value As String)
            l_Header = True
            If _Header IsNot Nothing Then
                If Not _Header.Equals(Value) Then
                    _Header = Value
                    OnPropertyChanged("Header")
                End If
            Else
                If Not Value Is Nothing Then
                    _Header = Value
                    OnPropertyChanged("Header")
                End If
            End If
        End Set
    End Property

    Public Property Mascara() As String
        Get
            If l_Mascara Then
                Return _Mascara
            Else
                Throw NoInicializado("Mascara")
            End If
        End Get
        Set(ByVal Value As String)
            l_Mascara = True
            If _Mascara IsNot Nothing Then
                If Not _Mascara.Equals(Value) Then
                    _Mascara = Value
                    OnPropertyChanged("Mascara")
                End If
            Else
                If Not Value Is Nothing Then
                    _Mascara = Value
                    OnPropertyChanged("Mascara")
                End If
            End If
        End Set
    End Property

    Public Property TipoControl() As DVGridColumn.TipoControl
        Get
            If l_TipoControl Then
                Return _TipoControl
            Else
                Throw NoInicializado("TipoControl")
            End If
        End Get
        Set(ByVal Value As DVGridColumn.TipoControl)
            l_TipoControl = True
            ' The change test uses Equals on the stored value. A first assignment equal to the
            ' field's default marks the property set without notifying.
            If Not _TipoControl.Equals(Value) Then
                _TipoControl = Value
                OnPropertyChanged("TipoControl")
            End If
        End Set
    End Property

End Class
