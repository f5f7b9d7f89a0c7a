''' <summary>
''' A dialog for editing how the objects of a collection are grouped into categories. The left tree
''' (TreeView1) lists the collection's objects, and the right tree (TreeView2) lists each category
''' with its member objects. All edits work on a clone of the Categories object; only OK rebuilds
''' the real one from TreeView2 through SetupCat. Callers must call SetupSelection before
''' EditCategories. On return, mSelectedObj and mSelectedCatKey hold whatever was selected in
''' whichever tree last had focus (mActiveTreeView). Dragging from the left tree copies an object
''' into a category, while dragging inside the right tree moves objects or reorders categories.
''' </summary>
Public Class frmEditCategoriesTree
    ''' <summary>
    ''' The data format under which a dragged TreeNode travels.
    ''' </summary>
    Public Const CategoryTagNodeKey As String = "System.Windows.Forms.TreeNode"
    ''' <summary>
    ''' Late bound: the code only uses its Count and its default indexer, so any indexable list with
    ''' a Count works.
    ''' </summary>
    Private mCollection As Object
    Private mCategories As Categories
    ''' <summary>
    ''' Working copy that renames, adds and deletes change, so Cancel leaves mCategories untouched.
    ''' </summary>
    Private mCategoriesClone As Categories
    Public mSelectedObj As Object
    ''' <summary>
    ''' Means no category is selected. Cancel sets it to 0, and OK resets it to -1 before filling it
    ''' from the chosen category node.
    ''' </summary>
    Public mSelectedCatKey As Integer = -1
    Private mNoEdit As Boolean
    ''' <summary>
    ''' Set on GotFocus and at the end of SetupTreeViews; OK reads the selected node from this tree.
    ''' </summary>
    Private mActiveTreeView As TreeView         'select cat def tv based on last focus

    ''' <summary>
    ''' Must run before EditCategories, because EditCategories reads mNoEdit to decide on the key
    ''' and select handlers, and the tree setup uses the two selection values to preselect nodes.
    ''' </summary>
    Public Sub SetupSelection(ByVal SelectedObj As Object, ByVal SelectedCategoryKey As Integer, Optional ByVal NoEdit As Boolean = False)
        'Setup the class, call SetupSelection and then EditList to display the dialog
        mSelectedObj = SelectedObj
        mSelectedCatKey = SelectedCategoryKey
        mNoEdit = NoEdit

        If NoEdit Then
            Me.AddCommand.Visible = False
            Me.DeleteCommand.Visible = False
            Me.EditCommand.Visible = False
            TreeView2.AllowDrop = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when OK set DialogResult; Cancel just hides the form, so the result is not
    ''' OK and this returns False. The clone is taken again on every call, so each showing starts
    ''' from the current categories.
    ''' </summary>
    Public Function EditCategories(ByVal Categories As Categories, ByVal ObjectsCollection As Object, _
                                   Optional ByVal Title As String = Nothing, Optional ByVal ObjectTypeName As String = Nothing, _
                                   Optional ByVal CategoryTypeName As String = Nothing, Optional ByVal ParentForm As Form = Nothing) As Boolean

        If Not mNoEdit Then
            ' These handlers are attached only when editing is allowed, so NoEdit mode never
            ' re-enables Edit. A form shown again keeps them once.
            RemoveHandler Me.TreeView2.KeyDown, AddressOf TreeView2_KeyDown
            RemoveHandler Me.TreeView2.AfterSelect, AddressOf TreeView2_AfterSelect
            AddHandler Me.TreeView2.KeyDown, AddressOf TreeView2_KeyDown
            AddHandler Me.TreeView2.AfterSelect, AddressOf TreeView2_AfterSelect
        End If

        'Show the use the categories tree form
        Me.Owner = ParentForm
        If Title <> Loc.cEmpty Then Me.Text = Title
        mCollection = ObjectsCollection
        mCategories = Categories
        ' Everything shown in TreeView2 and every edit comes from this copy.
        mCategoriesClone = Categories.Clone

        If ObjectTypeName <> Loc.cEmpty Then
            ' Each label shows a count followed by a type name placed between the Loc bracket
            ' strings.
            Label1.Text = mCollection.Count.ToString & Loc.str_OpeningBracket & ObjectTypeName & Loc.str_ClosingBracket
            Label2.Text = mCategoriesClone.Count.ToString & Loc.str_OpeningBracket & CategoryTypeName & Loc.str_ClosingBracket
        End If

        SetupTreeViews()
        If Me.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            EditCategories = True
        Else
            EditCategories = False
        End If
    End Function

    ''' <summary>
    ''' mCategories was never touched, so hiding is enough to discard the edits made to the clone.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelCommand.Click
        'On exit we reset the catgories so calule is not changed  
        mSelectedObj = Nothing
        mSelectedCatKey = 0  'must, since integer cannot be nothing

        Me.Hide()
    End Sub
    ''' <summary>
    ''' Rebuilds mCategories from TreeView2. Every object's tags are reset, then each top-level node
    ''' becomes a category in tree order, and each direct child adds that category's key to its
    ''' object's CategoriesTag. Deeper nodes are not read.
    ''' </summary>
    Private Sub SetupCat()
        'Set up the cat from mCategoriesClone
        'First we must clear the categories

        mCategories.Clear()
        mCategories.ResetCategoriesTags(mCollection)

        'Create the new categories
        For Each N As TreeNode In TreeView2.Nodes
            ' Category nodes carry their integer key in Tag, so moving or renaming a node keeps
            ' its identity.
            Dim Key As Integer = N.Tag
            ' The description is not shown in the tree, so it comes from the clone by key.
            Dim D As String = mCategoriesClone.Description(Key)

            mCategories.CloneAdd(N.Text, D, Key, Nothing, Nothing)
            For Each N2 As TreeNode In N.Nodes
                Dim CatList As CategoriesTag = Categories.GetCategoriesTag(N2.Tag)
                CatList.Add(Key)
            Next
        Next
    End Sub

    ''' <summary>
    ''' SetupCat runs first, so the later mCategories.Has lookup sees the edited names. In NoEdit
    ''' mode a selection is required; the dialog stays open if there is none.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkCommand.Click
        'On exit we set up mCategories from the TreeView
        If Not mNoEdit Then
            SetupCat()  'Only if it is possible to edit 
        End If
        mSelectedObj = Nothing
        mSelectedCatKey = -1

        ' mActiveTreeView is assigned in SetupTreeViews, so it is set by the time OK can be
        ' clicked.
        Dim N As TreeNode = mActiveTreeView.SelectedNode
        If mNoEdit AndAlso N Is Nothing Then
            MessageBoxX.Show(Loc.str_SelectAviewOrSetOfObjects, False, False, False)
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
        If N IsNot Nothing Then
            Dim N1 As TreeNode
            ' A category node yields only a category. An object node yields its object plus its
            ' parent's category; a top-level left-tree node has no parent, so only the object is
            ' set.
            If N.ImageKey = Loc.str_Category Then
                N1 = N
                N = Nothing
            Else
                N1 = N.Parent
            End If
            If N IsNot Nothing Then
                mSelectedObj = N.Tag
            End If
            If N1 IsNot Nothing Then
                mSelectedCatKey = mCategories.Has(N1.Text)
            End If

        End If

    End Sub


#Region " TreeView Control Code"
    ''' <summary>
    ''' TreeView1 keeps its nodes between showings, so it is filled only on the first one. Later
    ''' showings just reselect mSelectedObj among its top-level nodes. TreeView2 is rebuilt every
    ''' time from the clone.
    ''' </summary>
    Private Sub SetupTreeViews()
        'Setup the two tree views
        'First we remove any categories

        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView2.Nodes.Clear()
        Me.TreeView2.FullRowSelect = True
        Me.TreeView2.HideSelection = False

        If Me.TreeView1.Nodes.Count = 0 Then
            'if no node exist yet then showCat Def list of items; not objects
            Call SetupTreeWithCatDef()
        ElseIf mSelectedObj IsNot Nothing Then  'make sure selected object is highlighted on tv1 
            For Each tn As TreeNode In Me.TreeView1.Nodes
                Try
                    If tn.Tag Is mSelectedObj Then
                        Me.TreeView1.SelectedNode = tn
                        Exit For
                    End If
                Catch
                End Try
            Next
        End If
        Call SetupTreeWithObjects()

        ' SelectedNode may be Nothing; the resulting exception falls back to the first node.
        Try
            Me.TreeView1.SelectedNode.EnsureVisible()
        Catch
            If TreeView1.Nodes.Count > 0 Then
                Me.TreeView1.Nodes(0).EnsureVisible()
            End If
        End Try

        Try
            Me.TreeView2.SelectedNode.EnsureVisible()
            Me.TreeView2.SelectedNode.Expand()
        Catch
            If TreeView2.Nodes.Count > 0 Then
                Me.TreeView2.Nodes(0).EnsureVisible()
            End If
        End Try
        ' Assigned directly so OK has a tree to read even if no GotFocus has fired yet.
        mActiveTreeView = Me.TreeView2
        Me.TreeView2.Select()
    End Sub

    ''' <summary>
    ''' Builds one top-level node per category key, tagged with the key, with its member objects as
    ''' children. It then selects the category matching mSelectedCatKey and, within it, the node for
    ''' mSelectedObj.
    ''' </summary>
    Private Sub SetupTreeWithObjects()
        'Setup the right hand (category information) treeview with data 
        Dim N As TreeNode = Nothing
        For Each I As Integer In mCategoriesClone.Keys
            Dim D As String = mCategoriesClone(I)
            Dim N1 As TreeNode = Me.TreeView2.Nodes.Add(D)
            N1.ImageKey = Loc.str_Category
            N1.SelectedImageKey = N1.ImageKey
            If mSelectedCatKey = I Then
                N = N1
            End If
            N1.Tag = I
            AddObjectsToCatNode(N1, I)
        Next
        If N IsNot Nothing Then
            Me.TreeView2.SelectedNode = N

            'In this dialog, a category can have a sub category
            'In this case we want to select the object from the proper categoryNode
            If mSelectedObj IsNot Nothing Then
                ' AddTag may already have selected a copy of the object under another category;
                ' this loop moves the selection to the copy under the chosen one.
                For Each node As TreeNode In N.Nodes
                    Try
                        If node.Tag Is mSelectedObj Then
                            Me.TreeView2.SelectedNode = node
                            Exit For
                        End If
                    Catch
                    End Try
                Next
            End If
        End If
    End Sub
    Private Sub AddObjectsToCatNode(ByVal Node As TreeNode, ByVal Key As Integer)
        ' Each CategoriesTag in the list belongs to one member object, reached through Owner.
        Dim CatTags As List(Of CategoriesTag) = mCategoriesClone.Objects(Key)
        For Each TI As CategoriesTag In CatTags
            Dim O As Object = TI.Owner
            Dim tn As TreeNode = Node.Nodes.Add(O.ToString)
            AddTag(tn, O)
        Next
    End Sub

    ''' <summary>
    ''' Picks the image key in three steps: the object's type name if ImageList1 has it, else the
    ''' ImageKey of the TreeView1 node holding the same object, else Loc.str_Default. Left-tree
    ''' nodes find themselves in step two with an unset ImageKey, so in practice they get the type
    ''' image or the default.
    ''' </summary>
    Private Sub AddTag(ByVal Node As TreeNode, ByVal Tag As Object)
        Node.Tag = Tag
        Dim K As String = Tag.GetType.Name
        Dim I As System.Drawing.Image = Nothing
        Dim Key As String = K
        ' The Try blocks turn a failed image lookup into Nothing, so it falls through to the next
        ' step.
        Try
            I = Me.ImageList1.Images(K)
        Catch
        End Try
        If I Is Nothing Then
            Key = GetKeyFromTag(Tag)
            Try
                I = Me.ImageList1.Images(Key)
            Catch
            End Try
        End If
        If I Is Nothing Then
            Key = Loc.str_Default
        End If
        Node.ImageKey = Key
        Node.SelectedImageKey = Key
        Node.StateImageKey = Key

        ' The node is already added, so Node.TreeView is set here.
        If Tag Is mSelectedObj Then
            Node.TreeView.SelectedNode = Node
        End If
    End Sub

    Private Function GetKeyFromTag(ByVal Tag As Object) As String
        Return GetKeyFromTag(Me.TreeView1.Nodes, Tag)
    End Function

    ''' <summary>
    ''' Depth-first search by reference. It returns Nothing when no node holds Tag, which makes
    ''' AddTag fall back to the default key.
    ''' </summary>
    Private Function GetKeyFromTag(ByVal Nodes As TreeNodeCollection, ByVal Tag As Object) As String
        For Each T As TreeNode In Nodes
            If T.Tag Is Tag Then
                Return T.ImageKey
            End If
            Dim Key As String = GetKeyFromTag(T.Nodes, Tag)
            If Key IsNot Nothing Then
                Return Key
            End If
        Next
    End Function

    ''' <summary>
    ''' One top-level node per collection item, in index order, so the left tree mirrors the
    ''' collection.
    ''' </summary>
    Private Sub SetupTreeWithCatDef()
        'Setup the left hand (category definition) treeview with data

        For I As Integer = 0 To mCollection.Count - 1
            Dim O As Object = mCollection(I)
            Dim N As TreeNode = Me.TreeView1.Nodes.Add(O.ToString)
            AddTag(N, O)

            If mSelectedObj Is O Then
                Me.TreeView1.SelectedNode = N
            End If

        Next
    End Sub

#End Region

    ''' <summary>
    ''' TreeView1.Left is used as the margin on the left, between the trees and on the right.
    ''' Example: Width 600 and Left 10 give widths of (600-30)/2 = 285, and TreeView2.Left = 20+285
    ''' = 305.
    ''' </summary>
    Private Sub frmEditCategoriesTree_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        'Resize the trees
        Me.TreeView1.Width = CInt((Me.Width - Me.TreeView1.Left * 3) / 2)
        Me.TreeView2.Width = Me.TreeView1.Width
        Me.TreeView2.Left = Me.TreeView1.Left * 2 + Me.TreeView1.Width
        Me.Label2.Left = Me.TreeView2.Left
    End Sub

#Region " ToolBar Button Code"
    ''' <summary>
    ''' In NoEdit mode the buttons are hidden, so this is skipped. Otherwise Edit's state is
    ''' recomputed through AfterSelect, which ignores its arguments.
    ''' </summary>
    Private Sub TreeView_GotFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TreeView1.GotFocus, _
                                                                                                    TreeView2.GotFocus
        mActiveTreeView = DirectCast(eventSender, TreeView)
        'enable buttons if and only if TreeView2 was selected last
        If AddCommand.Visible Then
            AddCommand.Enabled = mActiveTreeView Is TreeView2
            DeleteCommand.Enabled = AddCommand.Enabled
            EditCommand.Enabled = AddCommand.Enabled
            If AddCommand.Enabled Then TreeView2_AfterSelect(TreeView2, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Only category nodes can be renamed, so Edit is enabled only for them.
    ''' </summary>
    Private Sub TreeView2_AfterSelect(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs)
        Dim N As TreeNode = Me.TreeView2.SelectedNode
        If N Is Nothing Then
            EditCommand.Enabled = False
        ElseIf N.ImageKey = Loc.str_Category Then
            EditCommand.Enabled = True
        Else
            EditCommand.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The new name is written to the clone first; the node text changes only if that succeeds. An
    ''' exception from the clone's setter is reported as a duplicate name. An empty result, which is
    ''' also what cancelling the InputBox gives, changes nothing.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EditCommand.Click
        'Edit the category name
        Dim N As TreeNode = Me.TreeView2.SelectedNode
        If N IsNot Nothing Then
            If N.ImageKey = Loc.str_Category Then
                Dim I As Integer = N.Tag
                Dim D As String = N.Text
                Dim Result As String = InputBox(Loc.str_PleaseEnterNewCategoryName, Loc.str_EditCategoryName, D)
                If Result <> Loc.cEmpty Then
                    Try
                        mCategoriesClone(I) = Result
                        N.Text = Result
                    Catch
                        MessageBox.Show(Loc.str_CategoryExists, My.Application.Info.ProductName)
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Climbs to the top-level category so the new one is inserted right after it. Example:
    ''' selecting an object under the category at index 1 inserts the new category at index 2. With
    ''' nothing selected, it is appended.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddCommand.Click
        'Add a new category
        Dim N As TreeNode = Me.TreeView2.SelectedNode

        If N IsNot Nothing Then
            While (N.Parent IsNot Nothing)
                N = N.Parent
            End While
        End If
        ' The clone creates the key and a default name, which becomes the node text.
        Dim I As Integer = mCategoriesClone.Add
        Dim D As String = mCategoriesClone(I)
        If N Is Nothing Then
            N = Me.TreeView2.Nodes.Add(D)
        Else
            N = Me.TreeView2.Nodes.Insert(N.Index + 1, D)
        End If
        N.Tag = I
        N.ImageKey = Loc.str_Category
        N.SelectedImageKey = N.ImageKey
        Me.TreeView2.SelectedNode = N
        N.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Deleting a category also removes it from the clone, and its member nodes go with its node.
    ''' Deleting an object node only changes the tree; SetupCat drops that membership on OK.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DeleteCommand.Click
        'Delete a category

        Dim N As TreeNode = Me.TreeView2.SelectedNode

        If N IsNot Nothing Then
            If N.ImageKey = Loc.str_Category Then
                Dim I As Integer = N.Tag
                mCategoriesClone.Remove(I)
            End If
            N.Remove()
        End If

    End Sub
    ''' <summary>
    ''' PerformClick raises Click only when the button can be selected, so hidden or disabled
    ''' buttons ignore these keys.
    ''' </summary>
    Private Sub TreeView2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Delete
                DeleteCommand.PerformClick()
            Case Keys.Insert
                AddCommand.PerformClick()
            Case Keys.F2
                EditCommand.PerformClick()
        End Select
    End Sub
#End Region

#Region " Move Handlers"
    ''' <summary>
    ''' The TreeNode itself is the drag data, so it travels under its type name, CategoryTagNodeKey.
    ''' </summary>
    Public Sub TreeView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView2.ItemDrag, _
                                                      TreeView1.ItemDrag
        ' Set the drop effect to move node.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    ''' <summary>
    ''' Only TreeView2 sets an effect when a drag enters it.
    ''' </summary>
    Public Sub TreeView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView2.DragEnter
        ' Set the drop effect to move node.
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' A drop on a category node targets that category at its top. A drop on an object node targets
    ''' that node's category, just after the node. Left-tree objects are copied in, right-tree
    ''' objects are moved, and categories are reordered.
    ''' </summary>
    Public Sub TreeView_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView2.DragDrop, _
                                                      TreeView1.DragDrop

        If e.Data.GetDataPresent(CategoryTagNodeKey, False) Then
            Dim DraggedNode As TreeNode
            Dim Position As Point
            Dim TargetNode As TreeNode       'next normal node where selected cat def node should be dragged to
            Dim DragTargetNode As TreeNode = Nothing
            ' The event gives screen coordinates, and GetNodeAt needs client ones.
            Position = DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            TargetNode = DirectCast(sender, TreeView).GetNodeAt(Position)

            If TargetNode IsNot Nothing Then
                If TargetNode.ImageKey = Loc.str_Category Then
                    DragTargetNode = TargetNode
                    TargetNode = Nothing
                Else
                    DragTargetNode = TargetNode.Parent
                End If
            End If

            DraggedNode = DirectCast(e.Data.GetData(CategoryTagNodeKey), TreeNode)
            If TreeView1 Is DraggedNode.TreeView AndAlso DragTargetNode IsNot Nothing Then
                'an object of the cat definition tv is copied into the target category
                MoveBaseTreeNode(DragTargetNode, TargetNode, DraggedNode)
                Exit Sub
            End If

            If DraggedNode.ImageKey = Loc.str_Category Then 'always move a cat
                'To move a cat node to another TV, first delete from orginal treeview
                If DraggedNode.Parent Is Nothing Then
                    TreeView2.Nodes.RemoveAt(DraggedNode.Index)
                Else
                    DraggedNode.Parent.Nodes.RemoveAt(DraggedNode.Index)
                End If

                'Then add it to the TV2
                Dim Nodes As TreeNodeCollection

                If DragTargetNode Is Nothing Then
                    Nodes = TreeView2.Nodes
                ElseIf DragTargetNode.Parent IsNot Nothing Then
                    Nodes = DragTargetNode.Parent.Nodes
                Else
                    Nodes = TreeView2.Nodes
                End If

                If DragTargetNode Is Nothing Then
                    Nodes.Add(DraggedNode)
                Else
                    ' The index is read after the dragged node was removed. Example: with A,B,C,
                    ' dragging A onto C leaves B,C, C's index is 1, and the result is B,A,C.
                    Nodes.Insert(DragTargetNode.Index, DraggedNode)
                End If

            ElseIf DragTargetNode IsNot Nothing Then

                ' On False (dropped onto its own existing copy) the original stays. The Try covers
                ' a dragged node that MoveBaseTreeNode already removed because it sat in the same
                ' category.
                If MoveBaseTreeNode(DragTargetNode, TargetNode, DraggedNode) Then
                    Try
                        DraggedNode.Remove()
                    Catch
                    End Try
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Keeps at most one node per object in a category. An existing copy is removed before the
    ''' childless clone is inserted. Example: with children X,Y,Z, dragging X onto Z leaves Y,Z, Z's
    ''' index is 1, and X is inserted at 2, giving Y,Z,X.
    ''' </summary>
    Private Function MoveBaseTreeNode(ByVal DragTargetNode As TreeNode, ByVal TargetNode As TreeNode, ByVal DraggedNode As TreeNode) As Boolean
        'moving is base.targetnode
        Dim NewNode As TreeNode = CType(DraggedNode.Clone, TreeNode)
        ' Only the node itself is copied, not any nodes below it.
        NewNode.Nodes.Clear()
        For Each TN As TreeNode In DragTargetNode.Nodes
            If TN.Tag Is DraggedNode.Tag Then
                'then NewNode equals TN, no change needed but must be selected at end of routine
                If TN Is TargetNode Then
                    Return False 'no change cancel drag
                Else
                    'remove old one because newnode is insertet before the targetnode, targetnode already exists
                    TN.Remove()
                    Exit For
                End If
            End If
        Next

        If TargetNode IsNot Nothing Then
            DragTargetNode.Nodes.Insert(TargetNode.Index + 1, NewNode)
        Else
            DragTargetNode.Nodes.Insert(0, NewNode)
        End If
        TreeView2.SelectedNode = NewNode
        DragTargetNode.Expand()
        Return True

    End Function

#End Region

End Class
