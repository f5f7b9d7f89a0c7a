Imports Xunit
Imports Toolbox
Imports Newtonsoft.Json
Namespace TB
''' <summary>
''' An object that categories hold: found by Key, tagged through its CategoriesTag property.
''' </summary>
Public Class Owner
    Public Property Key As String
    Public Property Tags As CategoriesTag
    Public Overrides Function ToString() As String
        Return Key
    End Function
End Class

Public Class Owners
    Inherits ObjectModel.KeyedCollection(Of String, Owner)
    Public Sub New(ParamArray keys As String())
        For Each k In keys
            Add(New Owner With {.Key = k})
        Next
    End Sub
    Protected Overrides Function GetKeyForItem(item As Owner) As String
        Return item.Key
    End Function
End Class

Public Class ToolboxTests
    Private Shared Function RowOf(g As DataGridView, key As Integer) As DataGridViewRow
        Return g.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("dcolKey").Value) = key)
    End Function

    Private Shared Function NodeOf(nodes As TreeNodeCollection, text As String) As TreeNode
        Return nodes.Cast(Of TreeNode).First(Function(n) n.Text = text)
    End Function

    ''' <summary>
    ''' Categories with owners a, b in A, and B empty.
    ''' </summary>
    Private Shared Function Sample(items As Owners) As Categories
        Dim c As New Categories("Groups")
        Dim a = c.Add("A")
        c.Add("B")
        c.Description(a) = "first"
        For Each o In items
            o.Tags = New CategoriesTag(c, True, o)
        Next
        items("a").Tags.Add(a)
        items("b").Tags.Add(a)
        Return c
    End Function

    <Fact>
    Public Sub EditCategories_AddsRenamesDescribesDeletes_RefusesBadNames()
        Dim c As New Categories("Groups")
        Dim walls = c.Add("Walls"), doors = c.Add("Doors")
        Dim refused As New List(Of String)
        OnNextForm(Sub(f)
                       Dim g = Find(Of DataGridView)(f, "DataGridView1")
                       For Each bad In {"walls", " "}
                           OnNextForm(Sub(m)
                                          refused.Add(MessageText(m))
                                          Click(m, "OK")
                                      End Sub)
                           RowOf(g, doors).Cells("dcolName").Value = bad
                       Next
                       RowOf(g, doors).Cells("dcolName").Value = "Windows"
                       RowOf(g, doors).Cells("dcolDesc").Value = "glass"
                       g.ClearSelection()
                       RowOf(g, walls).Cells("dcolName").Selected = True
                       Click(f, "cmdDelete")
                       Click(f, "cmdAdd")
                       Click(f, "cmdOK")
                   End Sub)
        Assert.True(Categories.Edit(c, "Groups"))
        Done()
        Assert.Equal({"Category 1", "Windows"}, c.Values.OrderBy(Function(v) v))
        Assert.Equal("glass", c.Description(doors))
        Assert.Equal(2, refused.Count)
        Assert.All(refused, Sub(m) Assert.Equal("Duplicate or empty entry is not allowed", m))

        OnNextForm(Sub(f)
                       RowOf(Find(Of DataGridView)(f, "DataGridView1"), doors).Cells("dcolName").Value = "Gates"
                       Click(f, "cmdCancel")
                   End Sub)
        Assert.False(Categories.Edit(c, "Groups"))
        Done()
        Assert.Equal({"Category 1", "Windows"}, c.Values.OrderBy(Function(v) v))
    End Sub

    <Fact>
    Public Sub EditCategoriesTag_ChangesKeysOnlyOnOK()
        Dim c As New Categories("Groups")
        Dim walls = c.Add("Walls"), doors = c.Add("Doors")
        Dim tag As New CategoriesTag(c)
        tag.Add(walls)
        For Each button In {"cmdCancel", "cmdOK"}
            OnNextForm(Sub(f)
                           Dim g = Find(Of DataGridView)(f, "DataGridView1")
                           Assert.Equal(True, RowOf(g, walls).Cells("dcolCheckbox").Value)
                           RowOf(g, walls).Cells("dcolCheckbox").Value = False
                           RowOf(g, doors).Cells("dcolCheckbox").Value = True
                           Assert.Equal({walls}, tag.Keys)
                           Click(f, button)
                       End Sub)
            Assert.Equal(button = "cmdOK", Categories.Edit(tag, "Pick"))
            Done()
        Next
        Assert.Equal({doors}, tag.Keys)
    End Sub

    <Fact>
    Public Sub EditCategoriesTree_MovesByDragAndDrop_AddsAndRenames()
        Dim items As New Owners("a", "b", "c")
        Dim cats = Sample(items)
        Dim frm As New frmEditCategoriesTree
        OnNextForm(Sub(f)
                       Dim tree = frm.TreeView2
                       Assert.Equal("3 (Items)", frm.Label1.Text)
                       Dim drop = Sub(node As TreeNode, target As TreeNode)
                                      Dim pt = tree.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
                                      frm.TreeView_DragDrop(tree, New DragEventArgs(New DataObject(node), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
                                  End Sub
                       drop(NodeOf(NodeOf(tree.Nodes, "A").Nodes, "a"), NodeOf(tree.Nodes, "B"))
                       drop(NodeOf(frm.TreeView1.Nodes, "c"), NodeOf(tree.Nodes, "A"))
                       tree.SelectedNode = NodeOf(tree.Nodes, "B")
                       Click(f, "cmdAdd")
                       OnNextForm(Sub(box)
                                      AllControls(box).OfType(Of TextBox).First.Text = "C"
                                      Click(box, "OK")
                                  End Sub)
                       Click(f, "cmdEdit")
                       Click(f, "cmdOK")
                   End Sub)
        Assert.True(frm.EditCategories(cats, items, "Groups", "Items", "Categories"))
        Done()
        Assert.Equal({"A", "B", "C"}, cats.Values)
        Dim keysOf = Function(k As String) items(k).Tags.Values
        Assert.Equal({"B"}, keysOf("a"))
        Assert.Equal({"A"}, keysOf("b"))
        Assert.Equal({"A"}, keysOf("c"))
    End Sub

    <Fact>
    Public Sub EditCategoriesTree_SelectionModeReturnsObjectAndCategory()
        Dim items As New Owners("a", "b")
        Dim cats = Sample(items)
        Dim frm As New frmEditCategoriesTree
        frm.SetupSelection(Nothing, -1, True)
        OnNextForm(Sub(f)
                       Assert.False(Find(Of Button)(f, "cmdAdd").Visible)
                       frm.TreeView2.SelectedNode = NodeOf(NodeOf(frm.TreeView2.Nodes, "A").Nodes, "b")
                       Click(f, "cmdOK")
                   End Sub)
        Assert.True(frm.EditCategories(cats, items))
        Done()
        Assert.Same(items("b"), frm.mSelectedObj)
        Assert.Equal(cats.Has("A"), frm.mSelectedCatKey)
    End Sub

    <Fact>
    Public Sub Categories_JsonRoundTrip()
        Dim cats = Sample(New Owners("a", "b", "c"))
        Dim json = JsonConvert.SerializeObject(cats.ToSerializableData())
        Dim items As New Owners("a", "b", "c")
        Dim back As New Categories(JsonConvert.DeserializeObject(Of _Catergories)(json))
        back.ApplyToObjectsCollection(items)
        Assert.Equal({"A", "B"}, back.Values)
        Assert.Equal("first", back.Description(back.Has("A")))
        Assert.Equal("", back.Description(back.Has("B")))
        Assert.Equal({"a", "b"}, back.Objects(back.Has("A")).Select(Function(t) CType(t.Owner, Owner).Key))
        Assert.Equal({"A"}, items("b").Tags.Values)
        Assert.Empty(items("c").Tags.Keys)
    End Sub

    <Fact>
    Public Sub MessageBoxX_CollectsWhileLockedAndShowsOnRelease()
        MessageBoxX.Clear()
        MessageBoxX.Lock(False)
        Dim shown As String = Nothing
        Dim guard = OnNextForm(Sub(m)
                                   shown = "too early"
                                   m.Close()
                               End Sub)
        Assert.Equal(DialogResult.None, MessageBoxX.Show("one", False, False, False))
        Assert.Equal(DialogResult.None, MessageBoxX.Show("two", True, False, False))
        Application.DoEvents()
        guard.Dispose()
        OnNextForm(Sub(m)
                       shown = m.Text & ":" & MessageText(m)
                       Click(m, "OK")
                   End Sub)
        MessageBoxX.Release("Import")
        Done()
        Assert.Equal("Import:one" & vbCrLf & "two", shown)
    End Sub

    <Fact>
    Public Sub ProgressWindow_CountsStepsAndReportsCancel()
        MessageBoxX.Clear()
        Dim raised As Integer
        Dim handler As ProgressionBarX.ShowWithoutParentEventHandler = Sub(bar As Form, ByRef flag As Boolean)
                                                                           raised += 1
                                                                           If Not flag Then bar.Show()
                                                                           flag = True
                                                                       End Sub
        AddHandler ProgressionBarX.ShowWithoutParent, handler
        Try
            MessageBoxX.StartProgressionBarX("Import", "Files", 4, -1, -1, Nothing)
            Dim win = MessageBoxX.mProgBar
            Dim bar = AllControls(win).OfType(Of ProgressBar).Single
            MessageBoxX.NextStepForward(1, "a.atc")
            MessageBoxX.NextStepForward(1, "b.atc")
            Assert.True(win.Visible)
            Assert.Equal(50, bar.Value)
            Assert.False(win.CancelClicked)
            Click(win, "Cancel")
            Assert.True(win.CancelClicked)
            ' A second stage fills the rest of the bar: 2 steps of 2 from 50.
            MessageBoxX.StartProgressionBarX(Nothing, "Commands", 2, -1, -1, Nothing)
            MessageBoxX.NextStepForward(1, Nothing)
            Assert.Equal(75, bar.Value)
            Assert.Equal(1, raised)
            Assert.True(win.CancelClicked)
            MessageBoxX.CloseProgressBar()
            Assert.False(win.Visible)
            Assert.False(MessageBoxX.mProgBar.CancelClicked)
        Finally
            RemoveHandler ProgressionBarX.ShowWithoutParent, handler
        End Try
    End Sub

    <Fact>
    Public Sub MessageBoxX_ShowsAtOnceWhileLocked_ClearDrops_LockTrueShowsLog()
        MessageBoxX.Clear()
        Dim seen As New List(Of String)
        Dim answer As Action(Of Form) = Sub(m)
                                            seen.Add(MessageText(m))
                                            Click(m, "OK")
                                        End Sub
        MessageBoxX.Lock(False)
        Dim guard = OnNextForm(answer)
        MessageBoxX.Show("dropped", False, False, False)
        guard.Dispose()
        OnNextForm(answer)
        Assert.Equal(DialogResult.OK, MessageBoxX.Show("now", True, True, False))
        Done()
        MessageBoxX.Clear()
        guard = OnNextForm(answer)
        MessageBoxX.Release(Nothing)
        Application.DoEvents()
        guard.Dispose()
        Assert.Equal({"now"}, seen)

        MessageBoxX.Lock(True)
        MessageBoxX.mLogTexts.Add("Import", "", True).Status = "2 files"
        MessageBoxX.Show("a.atc", False, False, False)
        MessageBoxX.Lock(False)
        MessageBoxX.Show("b.atc", False, False, False)
        MessageBoxX.Release("Log")
        Dim log = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Log")
        Assert.Equal("a.atc" & vbCrLf & "b.atc", AllControls(log).OfType(Of TextBox).Single.Text)
        log.Close()
    End Sub

    <Fact>
    Public Sub Spreadsheet_FilterRowHidesRowsAndCounts()
        Using f As New Form
            Dim g As New DataGridView
            g.Columns.Add("Name", "Name")
            For Each n In {"Wall", "Door", "Window"}
                g.Rows.Add(n)
            Next
            f.Controls.Add(g)
            f.Show()
            Dim sheet As New datagridSpreadsheet(g)
            Dim filtered As Integer
            AddHandler sheet.Filtered, Sub() filtered += 1
            sheet.SetFilter(True)
            Assert.Same(g.Rows(0), sheet.filterrow)
            sheet.filterrow.Cells(0).Value = "w"
            Dim total, shown As Integer
            Assert.Equal("2 of 3 rows shown", sheet.FilterStatus(total, shown))
            Assert.Equal({3, 2}, {total, shown})
            Assert.False(g.Rows(2).Visible)
            Assert.Equal(2, filtered)
            g.Rows.Clear()
            g.Rows.Add("Roof")
            sheet.SetFilter(True)
            Assert.Same(g.Rows(0), sheet.filterrow)
            Assert.Equal("1 rows", sheet.FilterStatus(total, shown))
        End Using
    End Sub

    <Fact>
    Public Sub CategoryColumn_EditsCellThroughDialog()
        Dim cats As New Categories("Groups")
        cats.Add("A")
        Dim b = cats.Add("B")
        Using f As New Form
            Dim g As New DataGridView
            g.Columns.Add("Groups", "Groups")
            g.Rows.Add("A")
            f.Controls.Add(g)
            f.Show()
            Dim column As New clsNameValues_Col(New datagridSpreadsheet(g), g.Columns(0), cats, "Groups", False)
            Dim asked As Integer
            AddHandler column.CellBeginEdit, Sub(s, e) asked += 1
            OnNextForm(Sub(d)
                           RowOf(Find(Of DataGridView)(d, "DataGridView1"), b).Cells("dcolCheckbox").Value = True
                           Click(d, "cmdOK")
                       End Sub)
            g.CurrentCell = g.Rows(0).Cells(0)
            g.BeginEdit(False)
            Done()
            Assert.Equal("A; B", g.Rows(0).Cells(0).Value)
            Assert.Equal(1, asked)
        End Using
    End Sub
End Class
End Namespace
