' Stands in for the injection attributes of the composite UI library and its object builder.
Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Marks a constructor parameter or a property that receives a service of its declared type
    ''' from the work item the object is built in (or one of its parents). A parameter or property
    ''' of type WorkItem receives that work item itself.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)>
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

End Namespace

Namespace Microsoft.Practices.ObjectBuilder

    ''' <summary>
    ''' Marks a property that receives a newly built object of the property's type; the new object
    ''' is added to the Items of the same work item.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' Marks the constructor used when the object is built.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Constructor)>
    Public Class InjectionConstructorAttribute
        Inherits Attribute
    End Class

End Namespace
