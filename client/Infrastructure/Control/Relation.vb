Namespace Infrastructure.Control

    ''' <summary>
    ''' Names the property of a tree item that holds its child items, and the Category of the group
    ''' that shows those children.
    ''' </summary>
    Public Class Relation

        ''' <summary>Name of the property holding the child list.</summary>
        Public Property Name() As String

        ''' <summary>Category of the child group (a group in the parent group's Groups).</summary>
        Public Property Category() As Integer

    End Class

End Namespace
