Imports System.ComponentModel

Namespace Infrastructure.Control

    ''' <summary>
    ''' A tree view built from a list of items. The top-level group named by MappingName describes the
    ''' root items; each group's Relations name the properties holding the child items, shown with the
    ''' child group of the same Category. Only nodes of groups with CheckBox = True can be checked, and a
    ''' disabled node (greyed) takes no check from the user.
    ''' </summary>
    Public Class WICFoodBenefitTreeview
        Inherits TreeView

        ''' <summary>Width of the check box Mono paints left of the node text.</summary>
        Private Const MonoCheckBoxWidth As Integer = 19

        Private _groups As New TreeViewGroupCollection
        Private _mappingName As String
        Private _dataSource As Object

        Public Sub New()
            MyBase.New()
            DrawMode = TreeViewDrawMode.OwnerDrawText
        End Sub

#Region "Properties"

        ''' <summary>The top-level groups; MappingName picks the one for the root items.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property Groups() As TreeViewGroupCollection
            Get
                Return _groups
            End Get
            Set(ByVal value As TreeViewGroupCollection)
                _groups = If(value, New TreeViewGroupCollection)
            End Set
        End Property

        ''' <summary>
        ''' Name of the top-level group used for the root items. Set it before DataSource.
        ''' </summary>
        Public Property MappingName() As String
            Get
                Return _mappingName
            End Get
            Set(ByVal value As String)
                _mappingName = value
            End Set
        End Property

        ''' <summary>
        ''' The root items (a list). Setting it rebuilds every node at once with the group named by
        ''' MappingName; Nothing leaves the tree empty.
        ''' </summary>
        <AttributeProvider(GetType(IListSource))> _
        Public Property DataSource() As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                BuildNodes()
            End Set
        End Property

#End Region

#Region "Public methods"

        ''' <summary>
        ''' Every node of the given Category at any depth, expanded or not, in tree order. Never Nothing.
        ''' </summary>
        Public Function CategoricalNodes(ByVal category As Integer) As Microsoft.VisualBasic.Collection
            Dim result As New Microsoft.VisualBasic.Collection
            CollectNodes(Nodes, category, result)
            Return result
        End Function

        ''' <summary>
        ''' Expands the tree so that every node of the level (Category) given by the code, e.g. "4   ",
        ''' is visible; nodes of that level and below are collapsed.
        ''' </summary>
        Public Sub SelectNode(ByVal levelCode As String)
            Dim level As Integer = CInt(levelCode.Trim())
            BeginUpdate()
            Try
                For Each node As System.Windows.Forms.TreeNode In Nodes
                    ShowLevel(node, level)
                Next
            Finally
                EndUpdate()
            End Try
        End Sub

#End Region

#Region "Building"

        Private Sub BuildNodes()
            BeginUpdate()
            Try
                Nodes.Clear()
                Dim root As TreeViewGroup = _groups.FirstOrDefault(Function(g) String.Equals(g.Name, _mappingName, StringComparison.OrdinalIgnoreCase))
                If root IsNot Nothing AndAlso _dataSource IsNot Nothing Then
                    AddNodes(Nodes, DirectCast(_dataSource, IEnumerable), root)
                End If
            Finally
                EndUpdate()
            End Try
        End Sub

        Private Sub AddNodes(ByVal target As TreeNodeCollection, ByVal items As IEnumerable, ByVal group As TreeViewGroup)
            For Each item As Object In items
                Dim node As New TreeNode(Convert.ToString(ReadMember(item, group.DisplayMember)))
                node.Name = Convert.ToString(ReadMember(item, group.ValueMember))
                node.Value = item
                node.Category = group.Category
                node.CheckBox = group.CheckBox
                If group.Font IsNot Nothing Then node.NodeFont = group.Font
                node.GroupForeColor = group.ForeColor
                target.Add(node)

                For Each relation As Relation In group.Relations
                    Dim childGroup As TreeViewGroup = group.Groups.FirstOrDefault(Function(g) g.Category = relation.Category)
                    If childGroup Is Nothing Then
                        Throw New InvalidOperationException(String.Format("Group {0} has no child group of category {1}.", group.Name, relation.Category))
                    End If
                    Dim children As IEnumerable = DirectCast(ReadMember(item, relation.Name), IEnumerable)
                    If children IsNot Nothing Then
                        AddNodes(node.Nodes, children, childGroup)
                    End If
                Next
            Next
        End Sub

        ''' <summary>The value of the named property of the item; no name gives the item itself.</summary>
        Private Shared Function ReadMember(ByVal item As Object, ByVal member As String) As Object
            If item Is Nothing OrElse String.IsNullOrEmpty(member) Then Return item
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(member, True)
            If prop Is Nothing Then
                Throw New ArgumentException(String.Format("{0} has no property {1}.", item.GetType().Name, member), "member")
            End If
            Return prop.GetValue(item)
        End Function

        Private Shared Sub CollectNodes(ByVal source As TreeNodeCollection, ByVal category As Integer, ByVal result As Microsoft.VisualBasic.Collection)
            For Each node As System.Windows.Forms.TreeNode In source
                Dim ours As TreeNode = TryCast(node, TreeNode)
                If ours IsNot Nothing AndAlso ours.Category = category Then
                    result.Add(ours)
                End If
                CollectNodes(node.Nodes, category, result)
            Next
        End Sub

        ''' <summary>Expands a node when a node of the level lies below it, else collapses it.</summary>
        ''' <returns>True when the node or a node below it is of the level.</returns>
        Private Shared Function ShowLevel(ByVal node As System.Windows.Forms.TreeNode, ByVal level As Integer) As Boolean
            Dim levelBelow As Boolean = False
            For Each child As System.Windows.Forms.TreeNode In node.Nodes
                If ShowLevel(child, level) Then levelBelow = True
            Next
            If levelBelow Then
                node.Expand()
            Else
                node.Collapse()
            End If
            Dim ours As TreeNode = TryCast(node, TreeNode)
            Return levelBelow OrElse (ours IsNot Nothing AndAlso ours.Category = level)
        End Function

#End Region

#Region "Check boxes"

        ''' <summary>
        ''' Refuses every check of a node without check box, and a user's check of a disabled node.
        ''' Checks set by code on enabled or disabled nodes with a check box go through.
        ''' </summary>
        Protected Overrides Sub OnBeforeCheck(ByVal e As TreeViewCancelEventArgs)
            Dim node As TreeNode = TryCast(e.Node, TreeNode)
            If node IsNot Nothing Then
                If Not node.CheckBox Then
                    e.Cancel = True
                ElseIf Not node.Enabled AndAlso (e.Action = TreeViewAction.ByMouse OrElse e.Action = TreeViewAction.ByKeyboard) Then
                    e.Cancel = True
                End If
            End If
            If Not e.Cancel Then
                MyBase.OnBeforeCheck(e)
            End If
        End Sub

        ''' <summary>
        ''' Owner-drawn text: paints the background over the check box Mono paints for a node that has
        ''' none, then draws the node text, highlighted when selected.
        ''' </summary>
        Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
            Dim node As TreeNode = TryCast(e.Node, TreeNode)
            Dim bounds As Rectangle = e.Node.Bounds
            If CheckBoxes AndAlso node IsNot Nothing AndAlso Not node.CheckBox Then
                Using brush As New SolidBrush(BackColor)
                    e.Graphics.FillRectangle(brush, bounds.X - MonoCheckBoxWidth, bounds.Y, MonoCheckBoxWidth, bounds.Height)
                End Using
            End If

            Dim textColor As Color = If(e.Node.ForeColor.IsEmpty, ForeColor, e.Node.ForeColor)
            If (e.State And TreeNodeStates.Selected) <> 0 AndAlso (Focused OrElse Not HideSelection) Then
                Using brush As New SolidBrush(If(Focused, SystemColors.Highlight, SystemColors.Control))
                    e.Graphics.FillRectangle(brush, bounds)
                End Using
                If Focused Then textColor = SystemColors.HighlightText
            End If
            Using brush As New SolidBrush(textColor), format As New StringFormat(StringFormatFlags.NoWrap)
                format.LineAlignment = StringAlignment.Center
                format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.None
                e.Graphics.DrawString(e.Node.Text, If(e.Node.NodeFont, Font), brush, bounds, format)
            End Using
            If (e.State And TreeNodeStates.Focused) <> 0 AndAlso Focused Then
                ControlPaint.DrawFocusRectangle(e.Graphics, bounds)
            End If

            e.DrawDefault = False
            MyBase.OnDrawNode(e)
        End Sub

#End Region

        ''' <summary>
        ''' A node of the tree: the item it shows, its level and whether it takes checks.
        ''' </summary>
        Public Class TreeNode
            Inherits System.Windows.Forms.TreeNode

            Private _enabled As Boolean = True
            Private _groupForeColor As Color = Color.Empty

            Public Sub New(ByVal text As String)
                MyBase.New(text)
            End Sub

            ''' <summary>The item the node shows.</summary>
            Public Property Value() As Object

            ''' <summary>The level (Category of the node's group).</summary>
            Public Property Category() As Integer

            ''' <summary>True when the node has a check box.</summary>
            Public Property CheckBox() As Boolean

            ''' <summary>
            ''' False greys the node and makes it refuse checks by the user (code may still check it).
            ''' </summary>
            Public Property Enabled() As Boolean
                Get
                    Return _enabled
                End Get
                Set(ByVal value As Boolean)
                    _enabled = value
                    ForeColor = If(value, _groupForeColor, SystemColors.GrayText)
                End Set
            End Property

            ''' <summary>The text colour of the node's group, shown while the node is enabled.</summary>
            Friend Property GroupForeColor() As Color
                Get
                    Return _groupForeColor
                End Get
                Set(ByVal value As Color)
                    _groupForeColor = value
                    If _enabled Then ForeColor = value
                End Set
            End Property

        End Class

    End Class

End Namespace
