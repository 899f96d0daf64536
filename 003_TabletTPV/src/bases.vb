' Stores six Decimal figures per row, with a list type to hold such rows. Each property pairs a
' private value with a Boolean flag that its setter turns on. The getter returns the value only
' once that flag is set, and otherwise throws what NoInicializado returns, so every figure must be
' assigned before it is read. Change notifications fire only when the new value differs.
Imports System.Windows.Controls
Imports EvnevioDatos
''' <summary>
''' Adds nothing to DatosList, so all list behaviour is inherited, typed to BasesRow.
''' </summary>
Public Class BasesList
    Inherits DatosList(Of BasesRow)
End Class

Public Class BasesRow
    Inherits EvnevioDatos.cRowBase
    ''' <summary>
    ''' Backing values stay at zero until set, and their properties refuse to expose them until the
    ''' matching l_ flag is true.
    ''' </summary>
    Private _BaseImponible As Decimal
    Private _PorcentajeIVA As Decimal
    Private _PorcentajeRE As Decimal
    Private _ImporteIVA As Decimal
    Private _ImporteRE As Decimal
    Private _Total As Decimal
    Public Property BaseImponible() As Decimal
        Get
            If l_BaseImponible Then Return _BaseImponible Else Throw NoInicializado("BaseImponible")
        End Get
        Set(ByVal Value As Decimal)
            ' The flag is set before the comparison, so assigning 0 to a fresh row makes it
            ' readable yet raises no OnPropertyChanged, since 0 equals the default.
            l_BaseImponible = True
            If _BaseImponible <> Value Then
                _BaseImponible = Value
                OnPropertyChanged("BaseImponible")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing shown clears this flag, so once set the property stays readable.
    ''' </summary>
    Private l_BaseImponible As Boolean
    Public Property PorcentajeIVA() As Decimal
        Get
            If l_PorcentajeIVA Then Return _PorcentajeIVA Else Throw NoInicializado("PorcentajeIVA")
        End Get
        Set(ByVal Value As Decimal)
            l_PorcentajeIVA = True
            If _PorcentajeIVA <> Value Then
                _PorcentajeIVA = Value
                OnPropertyChanged("PorcentajeIVA")
            End If
        End Set
    End Property
    Private l_PorcentajeIVA As Boolean
    Public Property PorcentajeRE() As Decimal
        Get
            If l_PorcentajeRE Then Return _PorcentajeRE Else Throw NoInicializado("PorcentajeRE")
        End Get
        Set(ByVal Value As Decimal)
            l_PorcentajeRE = True
            If _PorcentajeRE <> Value Then
                _PorcentajeRE = Value
                OnPropertyChanged("PorcentajeRE")
            End If
        End Set
    End Property
    Private l_PorcentajeRE As Boolean
    Public Property ImporteIVA() As Decimal
        Get
            If l_ImporteIVA Then Return _ImporteIVA Else Throw NoInicializado("ImporteIVA")
        End Get
        Set(ByVal Value As Decimal)
            l_ImporteIVA = True
            If _ImporteIVA <> Value Then
                _ImporteIVA = Value
                OnPropertyChanged("ImporteIVA")
            End If
        End Set
    End Property
    Private l_ImporteIVA As Boolean
    Public Property ImporteRE() As Decimal
        Get
            If l_ImporteRE Then Return _ImporteRE Else Throw NoInicializado("ImporteRE")
        End Get
        Set(ByVal Value As Decimal)
            l_ImporteRE = True
            If _ImporteRE <> Value Then
                _ImporteRE = Value
                OnPropertyChanged("ImporteRE")
            End If
        End Set
    End Property
    Private l_ImporteRE As Boolean
    ''' <summary>
    ''' Total is stored, not derived from the base and amounts, so callers must keep it consistent
    ''' themselves.
    ''' </summary>
    Public Property Total() As Decimal
        Get
            If l_Total Then Return _Total Else Throw NoInicializado("Total")
        End Get
        Set(ByVal Value As Decimal)
            l_Total = True
            If _Total <> Value Then
                _Total = Value
                OnPropertyChanged("Total")
            End If
        End Set
    End Property
    Private l_Total As Boolean
End Class
