' Stand-in for EvnevioCtls' NoDispose: marks a member that its owner must not dispose along with itself (Sistema.DisposeAllMembersOfClass skips it).
Namespace EvnevioCtls
    <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)>
    Public NotInheritable Class NoDisposeAttribute
        Inherits Attribute
    End Class
End Namespace
