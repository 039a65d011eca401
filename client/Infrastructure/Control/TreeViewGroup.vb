Namespace Infrastructure.Control

    ''' <summary>
    ''' Describes how one kind of item appears in a WICFoodBenefitTreeview: its text and key members,
    ''' look, check box, and the groups and relations of its children.
    ''' </summary>
    Public Class TreeViewGroup

        Private ReadOnly _groups As New TreeViewGroupCollection
        Private ReadOnly _relations As New List(Of Relation)

        ''' <summary>Name of the group; a top-level group is chosen by MappingName.</summary>
        Public Property Name() As String

        ''' <summary>The level number given to every node of this group.</summary>
        Public Property Category() As Integer

        ''' <summary>True when the nodes of this group have a check box.</summary>
        Public Property CheckBox() As Boolean

        ''' <summary>Font of the nodes (Nothing keeps the tree's font).</summary>
        Public Property Font() As Font

        ''' <summary>Text colour of the nodes (Empty keeps the tree's colour).</summary>
        Public Property ForeColor() As Color

        ''' <summary>Property of the item shown as the node text.</summary>
        Public Property DisplayMember() As String

        ''' <summary>Property of the item used as the node key (Name).</summary>
        Public Property ValueMember() As String

        ''' <summary>The groups of the child items.</summary>
        Public ReadOnly Property Groups() As TreeViewGroupCollection
            Get
                Return _groups
            End Get
        End Property

        ''' <summary>The child lists of the items, each shown with the child group of its Category.</summary>
        Public ReadOnly Property Relations() As List(Of Relation)
            Get
                Return _relations
            End Get
        End Property

    End Class

End Namespace
