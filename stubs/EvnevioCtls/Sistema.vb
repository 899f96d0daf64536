' Stand-in for EvnevioCtls' Sistema: disposal of the members an object owns (also called without the module's name).
Imports System.Reflection

Namespace EvnevioCtls
    Public Module Sistema

        ''' <summary>
        ''' Disposes every IDisposable held in a field of oObjeto (of its class and of its bases, and inside the
        ''' structures it holds, such as its xVars) and clears the field, except the members marked &lt;NoDispose&gt;,
        ''' which belong to someone else. A WithEvents variable counts as its property. Each object is disposed
        ''' once, and never oObjeto itself.
        ''' </summary>
        Public Sub DisposeAllMembersOfClass(oObjeto As Object)
            If oObjeto Is Nothing Then Exit Sub
            Dim oHechos As New HashSet(Of Object)(ReferenceEqualityComparer.Instancia) From {oObjeto}
            Dim tTipo As Type = oObjeto.GetType
            While tTipo IsNot Nothing AndAlso tTipo IsNot GetType(Object)
                oObjeto = DisposeCampos(oObjeto, tTipo, oHechos)
                tTipo = tTipo.BaseType
            End While
        End Sub

        ''' <summary>Disposes and clears the fields tTipo declares in oObjeto; returns oObjeto (a boxed structure, changed).</summary>
        Private Function DisposeCampos(oObjeto As Object, tTipo As Type, oHechos As HashSet(Of Object)) As Object
            Const eFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
            ' VB hands a boxed structure on as a copy wherever it goes as Object; as ValueType the box itself is set.
            Dim oEstructura As ValueType = TryCast(oObjeto, ValueType)
            For Each oCampo As FieldInfo In tTipo.GetFields(eFlags)
                If EsNoDispose(tTipo, oCampo, eFlags) Then Continue For
                Dim tCampo As Type = oCampo.FieldType
                If tCampo.IsValueType Then
                    ' The program's own structures are gone through; the framework's (numbers, dates...) hold nothing to dispose.
                    If tCampo.IsPrimitive OrElse tCampo.IsEnum OrElse tCampo.Assembly Is GetType(Object).Assembly Then Continue For
                    Dim oCaja As Object = DisposeCampos(oCampo.GetValue(oObjeto), tCampo, oHechos)
                    If oCampo.IsInitOnly Then Continue For
                    If oEstructura IsNot Nothing Then oCampo.SetValue(oEstructura, oCaja) Else oCampo.SetValue(oObjeto, oCaja)
                    Continue For
                End If
                Dim oValor = TryCast(oCampo.GetValue(oObjeto), IDisposable)
                If oValor Is Nothing OrElse Not oHechos.Add(oValor) Then Continue For
                Try
                    oValor.Dispose()
                Catch ex As Exception
                    Aplicacion.Log.WriteLine("DisposeAllMembersOfClass: {0}.{1}: {2}", tTipo.Name, oCampo.Name, ex.Message)
                End Try
                If oCampo.IsInitOnly Then Continue For
                If oEstructura IsNot Nothing Then oCampo.SetValue(oEstructura, Nothing) Else oCampo.SetValue(oObjeto, Nothing)
            Next
            Return oObjeto
        End Function

        Private Function EsNoDispose(tTipo As Type, oCampo As FieldInfo, eFlags As BindingFlags) As Boolean
            If oCampo.IsDefined(GetType(NoDisposeAttribute), True) Then Return True
            ' WithEvents x is a property x over a field _x; the attribute stays on the property.
            If oCampo.Name.StartsWith("_") Then
                Dim oPropiedad = tTipo.GetProperty(oCampo.Name.Substring(1), eFlags)
                If oPropiedad IsNot Nothing AndAlso oPropiedad.IsDefined(GetType(NoDisposeAttribute), True) Then Return True
            End If
            Return False
        End Function

        ''' <summary>Compares objects by reference (a disposed object may no longer answer Equals).</summary>
        Private NotInheritable Class ReferenceEqualityComparer
            Implements IEqualityComparer(Of Object)
            Public Shared ReadOnly Instancia As New ReferenceEqualityComparer

            Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
                Return x Is y
            End Function

            Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
                Return Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
            End Function
        End Class
    End Module
End Namespace
