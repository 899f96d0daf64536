' Stand-in for the maker's data layer EvnevioDatos: the row base (cRowBase) and the generic rows built on it.
Imports System.ComponentModel
Imports System.Reflection

Namespace EvnevioDatos

    ''' <summary>
    ''' Base of the rows. Properties of a subclass keep an l_ flag and throw NoInicializado until assigned (unless
    ''' NoThrow). Values that match no property are kept by name (GetItem/SetItem), which makes a plain
    ''' cRowBase a bag of columns.
    ''' </summary>
    Public Class cRowBase
        Implements INotifyPropertyChanged

        ''' <summary>Links a row property with its number (the Props enum of the row, SetValue).</summary>
        <AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
        Public NotInheritable Class PropID
            Inherits Attribute
            Public ReadOnly Property ID As Integer
            Public Sub New(nID As Integer)
                ID = nID
            End Sub
        End Class

        ''' <summary>While set, getters of unassigned properties return their default instead of throwing.</summary>
        Public Shared NoThrow As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Friend dicValores As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private _ControlarCambios As Boolean
        Private _Modificado As Boolean

        Public Sub New()
        End Sub

        ''' <summary>Whether changes are tracked (Modificado); copied into child lists.</summary>
        Public Property ControlarCambios As Boolean
            Get
                Return _ControlarCambios
            End Get
            Set(value As Boolean)
                _ControlarCambios = value
            End Set
        End Property

        Private _Seleccionada As Boolean

        ''' <summary>Whether the row is ticked in a selection (filled by a column "Seleccionada" too).</summary>
        Public Property Seleccionada As Boolean
            Get
                Return _Seleccionada
            End Get
            Set(value As Boolean)
                If _Seleccionada = value Then Return
                _Seleccionada = value
                OnPropertyChanged(NameOf(Seleccionada))
            End Set
        End Property

        ''' <summary>A tracked change happened since the last AceptarCambios.</summary>
        Public ReadOnly Property Modificado As Boolean
            Get
                Return _Modificado
            End Get
        End Property

        Public Sub AceptarCambios()
            _Modificado = False
        End Sub

        ''' <summary>The exception a getter throws when its property was never assigned.</summary>
        Protected Function NoInicializado(cPropiedad As String) As Exception
            Return New InvalidOperationException("La propiedad " & Me.GetType.Name & "." & cPropiedad & " no se ha inicializado (no se leyó de la base de datos ni se asignó).")
        End Function

        Protected Sub OnPropertyChanged(<Runtime.CompilerServices.CallerMemberName> Optional cPropiedad As String = "")
            If _ControlarCambios Then _Modificado = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(cPropiedad))
        End Sub

        ''' <summary>Moves the change notification of a nested row or list from the old object to the new one.</summary>
        Protected Sub ChangeHandlers(oOld As Object, oNew As Object)
            Dim oAnt = TryCast(oOld, INotifyPropertyChanged)
            If oAnt IsNot Nothing Then RemoveHandler oAnt.PropertyChanged, AddressOf HijoCambiado
            Dim oNue = TryCast(oNew, INotifyPropertyChanged)
            If oNue IsNot Nothing AndAlso oNue IsNot oOld Then AddHandler oNue.PropertyChanged, AddressOf HijoCambiado
        End Sub

        Private Sub HijoCambiado(sender As Object, e As PropertyChangedEventArgs)
            If _ControlarCambios Then _Modificado = True
        End Sub

        ''' <summary>Assigns a property by its PropID; lSet tells whether the number was known.</summary>
        Public Overridable Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
            Dim p = PropiedadPorID(Me.GetType, nID_Property)
            If p Is Nothing OrElse Not p.CanWrite Then
                lSet = False
                Return
            End If
            p.SetValue(Me, ConvertirValor(xValue, p.PropertyType))
            lSet = True
        End Sub

        ''' <summary>Marks every public property as assigned with its current (default) value.</summary>
        Public Overridable Sub Init()
            Dim lThrow = NoThrow
            NoThrow = True
            Try
                For Each p In Me.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                    If p.DeclaringType Is GetType(cRowBase) OrElse Not p.CanRead OrElse Not p.CanWrite OrElse p.GetIndexParameters.Length > 0 Then Continue For
                    If GetType(cRowBase).IsAssignableFrom(p.PropertyType) OrElse GetType(IDatosList).IsAssignableFrom(p.PropertyType) Then Continue For
                    ' A reference value already held stays; one never assigned (its getter throws) becomes Nothing.
                    Dim oValor As Object = Nothing
                    Try
                        If Not p.PropertyType.IsValueType Then oValor = p.GetValue(Me)
                    Catch ex As TargetInvocationException
                    End Try
                    Try
                        p.SetValue(Me, If(p.PropertyType.IsValueType, Activator.CreateInstance(p.PropertyType), oValor))
                    Catch ex As TargetInvocationException
                    End Try
                Next
            Finally
                NoThrow = lThrow
            End Try
        End Sub

        ''' <summary>Empties the row's own columns: numbers 0, texts "", dates and other values empty; nested rows and lists stay.</summary>
        Friend Sub Vaciar()
            For Each p In Me.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If p.DeclaringType Is GetType(cRowBase) OrElse Not p.CanWrite OrElse p.GetIndexParameters.Length > 0 Then Continue For
                If GetType(cRowBase).IsAssignableFrom(p.PropertyType) OrElse GetType(IDatosList).IsAssignableFrom(p.PropertyType) Then Continue For
                p.SetValue(Me, If(p.PropertyType Is GetType(String), "", If(p.PropertyType.IsValueType, Activator.CreateInstance(p.PropertyType), Nothing)))
            Next
            For Each k In dicValores.Keys.ToList
                dicValores(k) = Nothing
            Next
        End Sub

        ''' <summary>The child list held in the property cPropiedad (a dotted path goes through nested rows).</summary>
        Public Function GetList(cPropiedad As String) As IDatosList
            Return TryCast(GetItem(cPropiedad), IDatosList)
        End Function

        ''' <summary>A column by name, as GetItem and SetItem.</summary>
        Default Public Property Item(cPropiedad As String) As Object
            Get
                Return GetItem(cPropiedad)
            End Get
            Set(value As Object)
                SetItem(cPropiedad, value)
            End Set
        End Property

        ''' <summary>Fills the row from a DataRow (columns by alias, key&lt;Join&gt;__Col into nested rows).</summary>
        Public Sub Init(oDataRow As DataRow)
            If oDataRow Is Nothing Then Return
            Dim oMapa = cCargador.Mapa(Me.GetType, oDataRow.Table)
            oMapa.Rellenar(Me, oDataRow)
        End Sub

        ''' <summary>Runs the query on the principal connection and fills the row from its first row; False when there is none.</summary>
        Public Function InitSQL(cSQL As String, Optional lMostrarError As Boolean = True, Optional oADO As cADO = Nothing, Optional oX As Object = Nothing, Optional lY As Boolean = False) As Boolean
            Dim oDS = cDatosSQL.Ejecutar(New cTextoSQL(cSQL), oADO)
            If oDS Is Nothing Then Return False
            For Each dt As DataTable In oDS.Tables
                If dt.Rows.Count > 0 Then
                    Init(dt.Rows(0))
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>The value of a property (a dotted path goes through nested rows) or of a loaded column.</summary>
        Public Function GetItem(cPropiedad As String) As Object
            If cPropiedad Is Nothing Then Return Nothing
            Dim x As Object = Nothing
            If dicValores.TryGetValue(cPropiedad, x) Then Return x
            Dim nPunto = cPropiedad.IndexOf("."c)
            Dim cNombre = If(nPunto < 0, cPropiedad, cPropiedad.Substring(0, nPunto))
            Dim p = cCargador.Propiedad(Me.GetType, cNombre)
            If p Is Nothing Then
                dicValores.TryGetValue(cNombre, x)
            Else
                x = p.GetValue(Me)
            End If
            If nPunto < 0 Then Return x
            Dim oHijo = TryCast(x, cRowBase)
            If oHijo Is Nothing Then Return Nothing
            Return oHijo.GetItem(cPropiedad.Substring(nPunto + 1))
        End Function

        ''' <summary>Assigns a property (or a loaded column) by name.</summary>
        Public Sub SetItem(cPropiedad As String, valor As Object)
            Dim nPunto = cPropiedad.IndexOf("."c)
            If nPunto >= 0 Then
                Dim oHijo = TryCast(GetItem(cPropiedad.Substring(0, nPunto)), cRowBase)
                If oHijo IsNot Nothing Then
                    oHijo.SetItem(cPropiedad.Substring(nPunto + 1), valor)
                    Return
                End If
            End If
            Dim p = If(nPunto >= 0, Nothing, cCargador.Propiedad(Me.GetType, cPropiedad))
            If p IsNot Nothing AndAlso p.CanWrite Then
                p.SetValue(Me, ConvertirValor(valor, p.PropertyType))
            Else
                dicValores(cPropiedad) = If(TypeOf valor Is DBNull, Nothing, valor)
                OnPropertyChanged(cPropiedad)
            End If
        End Sub

        ''' <summary>Shallow copy, with the assigned flags and the loaded columns.</summary>
        Public Overridable Function Clone() As cRowBase
            Dim o = DirectCast(MemberwiseClone(), cRowBase)
            o.dicValores = New Dictionary(Of String, Object)(dicValores, StringComparer.OrdinalIgnoreCase)
            o.PropertyChangedEvent = Nothing
            Return o
        End Function

        Private Shared ReadOnly dicPorID As New Dictionary(Of Type, Dictionary(Of Integer, PropertyInfo))

        Friend Shared Function PropiedadPorID(t As Type, nID As Integer) As PropertyInfo
            Dim dic As Dictionary(Of Integer, PropertyInfo) = Nothing
            SyncLock dicPorID
                If Not dicPorID.TryGetValue(t, dic) Then
                    dic = New Dictionary(Of Integer, PropertyInfo)
                    For Each p In t.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                        Dim a = p.GetCustomAttribute(Of PropID)(True)
                        If a IsNot Nothing AndAlso Not dic.ContainsKey(a.ID) Then dic(a.ID) = p
                    Next
                    dicPorID(t) = dic
                End If
            End SyncLock
            Dim r As PropertyInfo = Nothing
            dic.TryGetValue(nID, r)
            Return r
        End Function

        ''' <summary>Converts a database value to the type of a property (DBNull → default, a text's is "", numbers → enums, VB conversions).</summary>
        Friend Shared Function ConvertirValor(v As Object, t As Type) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                If t Is GetType(String) Then Return ""
                If t.IsValueType Then Return Activator.CreateInstance(t)
                Return Nothing
            End If
            If t.IsInstanceOfType(v) Then Return v
            Dim tBase = If(Nullable.GetUnderlyingType(t), t)
            If tBase.IsEnum Then
                If TypeOf v Is String Then Return [Enum].Parse(tBase, CStr(v))
                Return [Enum].ToObject(tBase, Convert.ToInt64(v))
            End If
            If tBase Is GetType(Boolean) AndAlso TypeOf v Is IConvertible AndAlso Not TypeOf v Is String Then Return Convert.ToInt64(v) <> 0
            If tBase Is GetType(Date) AndAlso TypeOf v Is TimeSpan Then Return Date.MinValue.Add(DirectCast(v, TimeSpan))
            If tBase Is GetType(Object) Then Return v
            Return CTypeDynamic(v, tBase)
        End Function
    End Class

    ''' <summary>A row of two values (columns Item1 and Item2).</summary>
    Public Class cAnonima(Of T1, T2)
        Inherits cRowBase

        Private _Item1 As T1
        Private _Item2 As T2

        Public Property Item1 As T1
            Get
                Return _Item1
            End Get
            Set(value As T1)
                _Item1 = value
                OnPropertyChanged(NameOf(Item1))
            End Set
        End Property

        Public Property Item2 As T2
            Get
                Return _Item2
            End Get
            Set(value As T2)
                _Item2 = value
                OnPropertyChanged(NameOf(Item2))
            End Set
        End Property
    End Class

    ''' <summary>A code/value pair of a CodigoValorList (ticked through the rows' Seleccionada).</summary>
    Public Class CodigoValorRow
        Inherits cRowBase

        Private _CodigoLista As Integer
        Private _ValorLista As String = ""

        Public Property CodigoLista As Integer
            Get
                Return _CodigoLista
            End Get
            Set(value As Integer)
                _CodigoLista = value
                OnPropertyChanged(NameOf(CodigoLista))
            End Set
        End Property

        Public Property ValorLista As String
            Get
                Return _ValorLista
            End Get
            Set(value As String)
                _ValorLista = If(value, "")
                OnPropertyChanged(NameOf(ValorLista))
            End Set
        End Property
    End Class

End Namespace
