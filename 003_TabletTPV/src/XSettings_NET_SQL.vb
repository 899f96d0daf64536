' Defines the XSettings table for the query layer and a row class that holds one record of it.
' XSettings_NET_SQL names the columns and binds them to the XSettings table, and
' XSettings_NET_List keeps one lazily created instance of it as its query definition.
' XSettings_NET_Row stores each column value together with a flag that records whether it has been
' assigned. SetValue lets generic code fill a row by each property's numeric PropID, the same
' numbers listed in Props.
Imports System.ComponentModel
Imports EvnevioDatos
Public Class XSettings_NET_SQL
    'ojo que facilitamos el AliasOriginal
    Inherits EvnevioDatos.cDatosSQL
    Public verialID As cFieldSQL(Of Integer)
    Public Familia As cFieldSQL(Of Integer)
    Public Opcion As cFieldSQL(Of Integer)
    Public ID_Destino As cFieldSQL(Of Integer)
    Public ID_Puesto As cFieldSQL(Of Integer)
    Public Valor As cFieldSQL(Of String)
    Public Fecha As cFieldSQL(Of DateTime)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.XSettings
        Me.AliasOriginal = "XSettings"
    End Sub

End Class

Public Class XSettings_NET_List
    Inherits DatosList(Of XSettings_NET_Row)
    Private _SQL As XSettings_NET_SQL
    ''' <summary>
    ''' Created on the first read and reused afterwards; SQLBase hands this same instance to the
    ''' base list.
    ''' </summary>
    Public Overloads ReadOnly Property SQL As XSettings_NET_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New XSettings_NET_SQL()
            End If

            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase() As EvnevioDatos.cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class

Public Class XSettings_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each l_ flag becomes True on the first assignment of its column, even when the assigned
    ''' value equals the default, and stays True. The getters use it to tell an unset column from
    ''' one that holds 0 or a default date.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected l_Familia As Boolean
    Protected l_Opcion As Boolean
    Protected l_ID_Destino As Boolean
    Protected l_ID_Puesto As Boolean
    Protected _verialID As Integer
    Protected _Familia As Integer
    Protected _Opcion As Integer
    Protected _ID_Destino As Integer
    Protected _ID_Puesto As Integer
    Protected l_Valor As Boolean
    Protected _Valor As String
    Protected l_Fecha As Boolean
    Protected _Fecha As DateTime

    ''' <summary>
    ''' Reading before any assignment throws the exception NoInicializado returns instead of
    ''' yielding 0. The setter marks the column as assigned on every call but raises
    ''' OnPropertyChanged only when the value differs. The other Integer and DateTime properties
    ''' follow the same pattern.
    ''' </summary>
    <PropID(1)> Public Overloads Property verialID As Integer
        Get
            If l_verialID Then Return _verialID Else Throw NoInicializado("verialID")
        End Get
        Set(value As Integer)
            l_verialID = True
            If _verialID <> value Then
                _verialID = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    <PropID(2)> Public Overloads Property Familia As Integer
        Get
            If l_Familia Then Return _Familia Else Throw NoInicializado("Familia")
        End Get
        Set(value As Integer)
            l_Familia = True
            If _Familia <> value Then
                _Familia = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    <PropID(3)> Public Overloads Property Opcion As Integer
        Get
            If l_Opcion Then Return _Opcion Else Throw NoInicializado("Opcion")
        End Get
        Set(value As Integer)
            l_Opcion = True
            If _Opcion <> value Then
                _Opcion = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    <PropID(4)> Public Overloads Property ID_Destino As Integer
        Get
            If l_ID_Destino Then Return _ID_Destino Else Throw NoInicializado("ID_Destino")
        End Get
        Set(value As Integer)
            l_ID_Destino = True
            If _ID_Destino <> value Then
                _ID_Destino = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing is stored as an empty string, so once set the getter never returns Nothing. On a
    ''' fresh row the first assignment always raises OnPropertyChanged because _Valor starts as
    ''' Nothing, and later assignments raise it only on a real change. For example, setting Nothing
    ''' and then "" raises the event once.
    ''' </summary>
    <PropID(5)> Public Overloads Property Valor As String
        Get
            If l_Valor Then Return _Valor Else Throw NoInicializado("Valor")
        End Get
        Set(value As String)
            l_Valor = True
            If value Is Nothing Then value = ""
            If _Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    _Valor = value
                    OnPropertyChanged()
                End If
            Else
                _Valor = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    <PropID(6)> Public Overloads Property Fecha As DateTime
        Get
            If l_Fecha Then Return _Fecha Else Throw NoInicializado("Fecha")
        End Get
        Set(value As DateTime)
            l_Fecha = True
            If _Fecha <> value Then
                _Fecha = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    <PropID(7)> Public Overloads Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then Return _ID_Puesto Else Throw NoInicializado("ID_Puesto")
        End Get
        Set(value As Integer)
            l_ID_Puesto = True
            If _ID_Puesto <> value Then
                _ID_Puesto = value
                OnPropertyChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dispatches on the PropID number: ids 1 to 7 convert xValue with CInt, CStr or CDate and
    ''' assign it through the matching property, so change notification and the assigned flags still
    ''' apply. Any other id, including Props.Puestos (8), leaves the row untouched and returns lSet
    ''' = False. A value the conversion cannot handle throws from here.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case 1
                verialID = CInt(xValue)
                lSet = True
                Return
            Case 2
                Familia = CInt(xValue)
                lSet = True
                Return
            Case 3
                Opcion = CInt(xValue)
                lSet = True
                Return
            Case 4
                ID_Destino = CInt(xValue)
                lSet = True
                Return
            Case 5
                Valor = CStr(xValue)
                lSet = True
                Return
            Case 6
                Fecha = CDate(xValue)
                lSet = True
                Return
            Case 7
                ID_Puesto = CInt(xValue)
                lSet = True
                Return

        End Select
        lSet = False
    End Sub
    ''' <summary>
    ''' The numbers match the PropID attributes on the properties. Puestos = 8 has no property and
    ''' no SetValue case in this class.
    ''' </summary>
    Public Enum Props
        verialID = 1
        Familia = 2
        Opcion = 3
        ID_Destino = 4
        Valor = 5
        Fecha = 6
        ID_Puesto = 7

        Puestos = 8
    End Enum


End Class
