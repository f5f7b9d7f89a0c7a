Imports Xunit
Imports Toolbox
Imports CyroLio.ElvatiaToolPalette
Namespace TB
''' <summary>
''' Tests for the palette category dialogs and the shared MessageBoxX progress window and message
''' queue, each driven through Ui's timer so the modal windows don't block the test.
''' </summary>
Public Class ToolboxTests
    ''' <summary>
    ''' Matches rows by the key in the dcolKey cell; First throws when no row has that key, so a
    ''' missing row fails the test.
    ''' </summary>
    Private Shared Function RowOf(g As DataGridView, key As Integer) As DataGridViewRow
        Return g.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("dcolKey").Value) = key)
    End Function

    ''' <summary>
    ''' The category dialog on a palette's groups, opened as the palette sheet's group column opens
    ''' it: a name that is taken or empty is refused; Cancel changes nothing, OK keeps the edits.
    ''' </summary>
    <Fact>
    Public Sub EditCategoriesTag_RefusesBadNames_ChangesOnlyOnOK()
        ' A fresh random path under the temp folder, so no run shares its path with another.
        Dim defs As New PaletteDefs(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()))
        ' The values Add returns are the keys that RowOf matches in dcolKey.
        Dim walls = defs.PaletteGroups.Add("Walls"), doors = defs.PaletteGroups.Add("Doors"), roofs = defs.PaletteGroups.Add("Roofs")
        Dim plan = New PaletteDef("Plan", defs), tag = plan.Group
        tag.Add(walls)
        Dim refused As New List(Of String)
        ' Cancel runs before OK, so the OK pass starts from the untouched groups and the Cancel
        ' pass can check that nothing changed.
        For Each button In {"cmdCancel", "cmdOK"}
            ' The action is queued before Categories.Edit opens the modal dialog, and the timer
            ' runs it while that dialog is shown.
            OnNextForm(Sub(f)
                           Dim g = Find(Of DataGridView)(f, "DataGridView1")
                           Assert.Equal(True, RowOf(g, walls).Cells("dcolCheckbox").Value)
                           ' "walls" differs from "Walls" only in case, and " " is blank. Each is
                           ' expected to raise a message box, so two per pass give the four
                           ' refusals checked below.
                           For Each bad In {"walls", " "}
                               ' The answer is queued before the cell is set, because setting it
                               ' opens the message box.
                               OnNextForm(Sub(m)
                                              refused.Add(MessageText(m))
                                              Click(m, "OK")
                                          End Sub)
                               RowOf(g, doors).Cells("dcolName").Value = bad
                           Next
                           RowOf(g, doors).Cells("dcolName").Value = "Windows"
                           RowOf(g, doors).Cells("dcolDesc").Value = "glass"
                           RowOf(g, walls).Cells("dcolCheckbox").Value = False
                           RowOf(g, doors).Cells("dcolCheckbox").Value = True
                           g.ClearSelection()
                           ' Only the Roofs name cell is selected, so cmdDelete removes Roofs and
                           ' nothing else.
                           RowOf(g, roofs).Cells("dcolName").Selected = True
                           Click(f, "cmdDelete")
                           Click(f, "cmdAdd")
                           Click(f, button)
                       End Sub)
            ' Edit is expected to return True only when the dialog is closed with OK.
            Assert.Equal(button = "cmdOK", Categories.Edit(tag, "Groups", Nothing, True, True))
            ' Rethrows any failure raised inside the dialog actions.
            Done()
            Dim kept = button = "cmdOK"
            ' After OK, Roofs is gone, Doors is now Windows and cmdAdd has added "Category 1".
            ' Sorted, that gives Category 1, Walls, Windows.
            Assert.Equal(If(kept, {"Category 1", "Walls", "Windows"}, {"Doors", "Roofs", "Walls"}), defs.PaletteGroups.Values.OrderBy(Function(v) v))
            Assert.Equal(If(kept, {"Windows", "Category 1"}, {"Walls"}), plan.Group.Values)
        Next
        ' The description is still read through the doors key after the rename, so the key
        ' outlives the name.
        Assert.Equal("glass", defs.PaletteGroups.Description(doors))
        Assert.Equal(4, refused.Count)
        Assert.All(refused, Sub(m) Assert.Equal("Duplicate or empty entry is not allowed", m))

        ' A tag that holds one key shows no checkboxes and takes the picked row.
        Dim one As New CategoriesTag(defs.PaletteGroups, False)
        one.Add(walls)
        OnNextForm(Sub(f)
                       Dim g = Find(Of DataGridView)(f, "DataGridView1")
                       g.ClearSelection()
                       ' The doors row now shows "Windows" after the OK pass, and picking it
                       ' replaces walls in the tag.
                       RowOf(g, doors).Selected = True
                       Click(f, "cmdOK")
                   End Sub)
        Assert.True(Categories.Edit(one, "Groups"))
        Done()
        Assert.Equal({"Windows"}, one.Values)
    End Sub

    ''' <summary>
    ''' The groups tree shown again by the same form: one key press adds one group.
    ''' </summary>
    <Fact>
    Public Sub EditCategoriesTree_ShownAgain_OneKeyOneGroup()
        Dim defs As New PaletteDefs(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()))
        defs.PaletteGroups.Add("Walls")
        Dim tree As New frmEditCategoriesTree(), counts As New List(Of Integer)
        tree.SetupSelection(Nothing, 0)
        For i = 1 To 2
            OnNextForm(Sub(f)
                           ' OnKeyDown is not public, so it is invoked by reflection to stand in
                           ' for a press of Insert in the tree.
                           tree.TreeView2.GetType.GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree.TreeView2, {New KeyEventArgs(Keys.Insert)})
                           counts.Add(tree.TreeView2.Nodes.Count)
                           Click(f, "cmdCancel")
                       End Sub)
            ' The call blocks until the queued action clicks Cancel.
            tree.EditCategories(defs.PaletteGroups, defs, "Groups", "palettes", "groups")
            Done()
        Next
        ' Each showing holds Walls plus one inserted node. A third node on the second showing
        ' would mean one key press added two groups.
        Assert.Equal({2, 2}, counts)
    End Sub

    <Fact>
    Public Sub ProgressWindow_CountsStepsAndReportsCancel()
        ' MessageBoxX keeps shared state, so it is reset before the test.
        MessageBoxX.Clear()
        Dim raised As Integer
        ' The handler counts how often the event is raised and shows the bar only while the flag
        ' is still False.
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
            ' Four steps in this stage, and two are taken, so the bar stands at 50.
            Assert.Equal(50, bar.Value)
            Assert.False(win.CancelClicked)
            Click(win, "Cancel")
            Assert.True(win.CancelClicked)
            ' A second stage fills the rest of the bar: 2 steps of 2 from 50.
            MessageBoxX.StartProgressionBarX(Nothing, "Commands", 2, -1, -1, Nothing)
            MessageBoxX.NextStepForward(1, Nothing)
            Assert.Equal(75, bar.Value)
            ' The second stage does not raise ShowWithoutParent again.
            Assert.Equal(1, raised)
            Assert.True(win.CancelClicked)
            MessageBoxX.CloseProgressBar()
            Assert.False(win.Visible)
            ' Closing the bar resets CancelClicked.
            Assert.False(MessageBoxX.mProgBar.CancelClicked)
        Finally
            ' The handler is removed so it does not stay on the shared event for other tests.
            RemoveHandler ProgressionBarX.ShowWithoutParent, handler
        End Try
    End Sub

    <Fact>
    Public Sub MessageBoxX_CollectsWhileLocked_ShowsAtOnceOrOnRelease_ClearDrops_LockTrueShowsLog()
        MessageBoxX.Clear()
        MessageBoxX.Title = "Box"
        Dim seen As New List(Of String)
        Dim answer As Action(Of Form) = Sub(m)
                                            seen.Add(m.Text & ":" & MessageText(m))
                                            Click(m, "OK")
                                        End Sub
        ' Locked, messages wait for the release, which shows them together under its caption;
        ' one marked at once is shown straight away. Clear drops what waits.
        MessageBoxX.Lock(False)
        ' Guard timer: if a message opened while locked, it would be recorded, and the final list
        ' would no longer match.
        Dim guard = OnNextForm(answer)
        Assert.Equal(DialogResult.None, MessageBoxX.Show("one", False, False, False))
        Assert.Equal(DialogResult.None, MessageBoxX.Show("two", True, False, False))
        Application.DoEvents()
        ' Disposed so it cannot answer the window that the next call opens.
        guard.Dispose()
        OnNextForm(answer)
        Assert.Equal(DialogResult.OK, MessageBoxX.Show("now", True, True, False))
        Done()
        OnNextForm(answer)
        ' The two waiting messages are shown together, joined by a line break, under the caption
        ' "Import".
        MessageBoxX.Release("Import")
        Done()
        MessageBoxX.Lock(False)
        MessageBoxX.Show("dropped", False, False, False)
        MessageBoxX.Clear()
        guard = OnNextForm(answer)
        ' Clear has dropped "dropped", so this release opens no box.
        MessageBoxX.Release(Nothing)
        Application.DoEvents()
        guard.Dispose()
        Assert.Equal({"Box:now", "Import:one" & vbCrLf & "two"}, seen)

        MessageBoxX.Lock(True)
        MessageBoxX.mLogTexts.Add("Import", "", True).Status = "2 files"
        MessageBoxX.Show("a.atc", False, False, False)
        MessageBoxX.Lock(False)
        MessageBoxX.Show("b.atc", False, False, False)
        ' The Log form is found open after Release returns, so it is shown modeless and must be
        ' closed by the test.
        MessageBoxX.Release("Log")
        Dim log = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Log")
        Assert.Equal("a.atc" & vbCrLf & "b.atc", AllControls(log).OfType(Of TextBox).Single.Text)
        log.Close()
    End Sub
End Class
End Namespace
