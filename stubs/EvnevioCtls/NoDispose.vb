' Stand-in for EvnevioCtls' NoDispose: marks a member that its owner must not dispose along with itself.
Namespace EvnevioCtls
    <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)>
    Public NotInheritable Class NoDispose
        Inherits Attribute
    End Class
End Namespace
