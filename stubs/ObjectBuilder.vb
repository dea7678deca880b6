' Stand-in for Microsoft.Practices.ObjectBuilder: the attributes that WorkItem.BuildNew reads.
Namespace Microsoft.Practices.ObjectBuilder

    ''' <summary>Marks the constructor that BuildNew uses.</summary>
    <AttributeUsage(AttributeTargets.Constructor)>
    Public Class InjectionConstructorAttribute
        Inherits Attribute
    End Class

    ''' <summary>The property gets a newly built object of its type, in the same work item.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class

End Namespace
