' Stand-in for the maker's data layer EvnevioDatos: the general helpers (rutGeneral): values kept per session, state of controls.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Namespace EvnevioDatos
    Public Module rutGeneral

        ''' <summary>
        ''' The session whose values the session properties read and write: -1 (the default) is the single
        ''' session of a desktop program, kept in the plain field; 0 and up index each property's list.
        ''' </summary>
        Public Property IndiceSesion As Integer = -1

        ''' <summary>Stores value as the current session's value of a property backed by oValor and lstValores.</summary>
        Public Sub SetPropertySesion(Of T)(value As T, ByRef oValor As T, ByRef lstValores As List(Of T))
            If IndiceSesion = -1 Then
                oValor = value
            Else
                PrepararLista(lstValores)
                lstValores(IndiceSesion) = value
            End If
        End Sub

        ''' <summary>
        ''' The current session's value of a property backed by oValor and lstValores. With a session index,
        ''' the list is created or lengthened first, so the caller can index it afterwards.
        ''' </summary>
        Public Function GetPropertySesion(Of T)(ByRef oValor As T, ByRef lstValores As List(Of T)) As T
            If IndiceSesion = -1 Then Return oValor
            PrepararLista(lstValores)
            Return lstValores(IndiceSesion)
        End Function

        Private Sub PrepararLista(Of T)(ByRef lstValores As List(Of T))
            If lstValores Is Nothing Then lstValores = New List(Of T)
            While lstValores.Count <= IndiceSesion
                lstValores.Add(Nothing)
            End While
        End Sub

        ''' <summary>Shows the controls, or hides them keeping their place (Hidden).</summary>
        Public Sub EstadoVisible(lVisible As Boolean, ParamArray oControles() As Object)
            Visibilidad(If(lVisible, Visibility.Visible, Visibility.Hidden), oControles)
        End Sub

        ''' <summary>Shows the controls, or hides them without keeping their place (Collapsed).</summary>
        Public Sub EstadoVisibleCollapsed(lVisible As Boolean, ParamArray oControles() As Object)
            Visibilidad(If(lVisible, Visibility.Visible, Visibility.Collapsed), oControles)
        End Sub

        Private Sub Visibilidad(eVisibilidad As Visibility, oControles() As Object)
            For Each o In oControles
                Dim oE = TryCast(o, UIElement)
                If oE IsNot Nothing Then oE.Visibility = eVisibilidad
            Next
        End Sub

        ''' <summary>Enables or disables the controls.</summary>
        Public Sub EstadoEnabled(lEnabled As Boolean, ParamArray oControles() As Object)
            For Each o In oControles
                Dim oE = TryCast(o, UIElement)
                If oE IsNot Nothing Then oE.IsEnabled = lEnabled
            Next
        End Sub

        ''' <summary>Lets the list controls (a VCget's list) be opened and chosen from, or not: they are enabled or disabled.</summary>
        Public Sub EstadoList(lEnabled As Boolean, ParamArray oControles() As Object)
            EstadoEnabled(lEnabled, oControles)
        End Sub

        ''' <summary>Lets the controls be edited or not: read-only where the control has IsReadOnly, disabled otherwise.</summary>
        Public Sub EstadoEdit(lEdit As Boolean, ParamArray oControles() As Object)
            For Each o In oControles
                If o Is Nothing Then Continue For
                If TypeOf o Is TextBoxBase Then
                    DirectCast(o, TextBoxBase).IsReadOnly = Not lEdit
                    Continue For
                End If
                Dim p = o.GetType.GetProperty("IsReadOnly", GetType(Boolean))
                If p IsNot Nothing AndAlso p.CanWrite Then
                    p.SetValue(o, Not lEdit)
                ElseIf TypeOf o Is UIElement Then
                    DirectCast(o, UIElement).IsEnabled = lEdit
                End If
            Next
        End Sub

        ''' <summary>The nIndice-th option, counting from 1, as VB's Choose; Nothing when out of range.</summary>
        Public Function Elegir(nIndice As Integer, ParamArray aOpciones() As Object) As Object
            If nIndice < 1 OrElse nIndice > aOpciones.Length Then Return Nothing
            Return aOpciones(nIndice - 1)
        End Function

    End Module
End Namespace
