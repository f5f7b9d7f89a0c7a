Imports Xunit
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette

''' <summary>
''' The palette sheet (PaletteManagerForm) as the editor command opens it behind the licence check
''' (LayoutStore.ShowPaletteManager), in the host with a drawing and a data file of the test's own,
''' driven through its buttons, menu items and cells.
''' </summary>
Public Class PaletteSheetTests
    Implements IDisposable

    Private Shared ReadOnly Host As New AcadHost With {.Output = New IO.StringWriter}
    Private Shared Loaded As Boolean
    Private ReadOnly Before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
    Private File As String

    ''' <summary>
    ''' Closes the windows that the test left open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form).Except(Before).ToList
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Opens a new drawing and data file (Alpha: Line, Circle and a label, group G1, with its
    ''' reference AlphaRef; Beta: Circle, group G2, the home palette; command Unused on no palette)
    ''' and the sheet on it, as the editor command does once the licence is granted.
    ''' </summary>
    Private Function OpenSheet() As Form
        If Not Loaded Then Host.LoadAddIn(GetType(StartUp).Assembly.Location)
        Loaded = True
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "d.txt"), "LAYER Walls")
        Host.OpenDrawing(IO.Path.Combine(dir, "d.txt"))
        File = IO.Path.Combine(dir, "p.json")
        Dim defs As New PaletteDefs(File)
        Dim alpha As New PaletteDef("Alpha", defs) With {.Description = "first"}
        Dim beta As New PaletteDef("Beta", defs)
        Dim circle As New CommandDef("Circle", defs.Commands)
        alpha.AddCommand(New CommandDef("Line", defs.Commands))
        alpha.AddCommand(circle)
        alpha.AddLabel("lab")
        beta.AddCommand(circle)
        Dim unused As New CommandDef("Unused", defs.Commands)
        Dim reference As New PaletteRef("AlphaRef", alpha)
        alpha.Group.Add(defs.PaletteGroups.Add("G1"))
        beta.Group.Add(defs.PaletteGroups.Add("G2"))
        defs.HomePalette = beta
        defs.Save(File)
        PaletteDefs.Main.Open(File)
        Main1.DataFolderPath = dir
        Main1.DataFileName = "p.json"
        GetType(StartUp).Assembly.GetType("PaletteEditing.LayoutStore").GetMethod("ShowPaletteManager").Invoke(Nothing, {PaletteDefs.Main, Nothing, False})
        Pump()
        Return Application.OpenForms.Cast(Of Form).Single(Function(f) f.Name = "PaletteEditorForm2")
    End Function

    ''' <summary>
    ''' A Friend member (control, menu item, field) of the object or its base classes.
    ''' </summary>
    Private Shared Function Member(o As Object, name As String) As Object
        Const flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly
        Dim t = o.GetType
        Do
            Dim p = t.GetProperty(name, flags)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim fi = t.GetField(name, flags)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        Loop
    End Function

    Private Shared Sub Press(o As Object, name As String)
        CallByName(Member(o, name), "PerformClick", CallType.Method)
    End Sub

    Private Shared Function Grid(f As Form) As DataGridView
        Return CType(Member(f, "Grid"), DataGridView)
    End Function

    Private Shared Function Preview(f As Form) As ucPaletteEditor
        Return CType(Member(f, "PaletteEditor"), ucPaletteEditor)
    End Function

    ''' <summary>
    ''' The grid's row of that palette name (the filter row is row 0).
    ''' </summary>
    Private Shared Function Row(g As DataGridView, name As String) As DataGridViewRow
        Return g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Index > 0 AndAlso CStr(r.Cells(1).Value) = name)
    End Function

    ''' <summary>
    ''' The palette names of the rows shown (not the filter row and the new row).
    ''' </summary>
    Private Shared Function Names(g As DataGridView) As List(Of String)
        Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Index > 0 AndAlso Not r.IsNewRow AndAlso r.Visible).Select(Function(r) CStr(r.Cells(1).Value)).ToList
    End Function

    ''' <summary>
    ''' Clicks into the row, as a user selects a palette.
    ''' </summary>
    Private Shared Sub Pick(g As DataGridView, name As String)
        g.CurrentCell = Row(g, name).Cells(1)
    End Sub

    ''' <summary>
    ''' Types text into a cell as a user does: select, edit, leave.
    ''' </summary>
    Private Shared Sub Type(g As DataGridView, r As DataGridViewRow, column As Integer, text As String)
        g.CurrentCell = r.Cells(column)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        g.EndEdit()
    End Sub

    Private Shared Function Data(name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Core", "data", name)
    End Function

    ''' <summary>
    ''' The entries (title=status) of the log window that is open, which is then closed; Nothing
    ''' when none is open.
    ''' </summary>
    Private Shared Function TakeLog() As List(Of String)
        Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso Ui.AllControls(x).OfType(Of ListView).Any)
        If f Is Nothing Then Return Nothing
        TakeLog = Ui.AllControls(f).OfType(Of ListView).First.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToList
        f.Close()
    End Function

    Private Shared Function Settings() As Object
        Return GetType(StartUp).Assembly.GetType("My.MySettings").GetProperty("Default", Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    <Fact>
    Public Sub EditorCommandIsRefusedWithoutLicence()
        ' The sheet works behind the check (OpenSheet), but the command, refused, opens none.
        OpenSheet().Close()
        Assert.True(Host.RunCommandLine("FENROTORToolPalettes_Editor"))
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.Name = "PaletteEditorForm2")
    End Sub

    <Fact>
    Public Sub SheetListsPalettesEditsThemInTheGridAndSavesOnOK()
        Dim f = OpenSheet(), g = Grid(f)
        Assert.Equal({"Alpha", "AlphaRef", "Beta"}, Names(g))
        Assert.Equal({"first", "G1", "", "2"}, Enumerable.Range(2, 4).Select(Function(c) CStr(Row(g, "Alpha").Cells(c).FormattedValue)))
        Assert.Equal("Alpha", Row(g, "AlphaRef").Cells(4).Value)
        Assert.True(Row(g, "Beta").Cells(1).Style.Font.Bold)
        ' The row selected at the start is the palette shown.
        Assert.Same(PaletteDefs.Main.ItemViaName("Alpha"), Preview(f)._palette)

        ' A new palette, named in its row, is shown once it is added.
        Press(f, "AddNewItem")
        Type(g, g.SelectedRows(0), 1, "Gamma")
        Assert.Same(PaletteDefs.Main.ItemViaName("Gamma"), Preview(f)._palette)
        Pick(g, "Alpha")
        Press(f, "CopySelectedItem")
        Pick(g, "Beta")
        Press(f, "CreatePaletteRefItem")
        Assert.Equal(6, Names(g).Count)
        Pick(g, "AlphaRef")
        Press(f, "SetHomeButton")
        Assert.True(Row(g, "AlphaRef").Cells(1).Style.Font.Bold)
        Assert.False(Row(g, "Beta").Cells(1).Style.Font.Bold)

        ' The group cell opens the category dialog on the palette's own groups.
        Ui.OnNextForm(Sub(d)
                          Ui.Find(Of DataGridView)(d, "DataGridView1").Rows(0).Cells("dcolCheckbox").Value = True
                          Ui.Click(d, "cmdOK")
                      End Sub)
        g.CurrentCell = Row(g, "Beta").Cells(3)
        g.BeginEdit(True)
        Ui.Done()
        Assert.Equal({"G1", "G2"}, PaletteDefs.Main.ItemViaName("Beta").Group.Values.OrderBy(Function(v) v))

        Type(g, g.Rows(0), 1, "alpha")
        Assert.Equal(3, Names(g).Count)
        Type(g, g.Rows(0), 1, "")
        ' Delete, then purge the commands that no palette holds.
        Pick(g, "Gamma")
        Ui.OnNextForm(Sub(m) Ui.Click(m, "Yes"))
        Press(f, "DeleteButton")
        Ui.Done()
        Assert.Null(PaletteDefs.Main.ItemViaName("Gamma"))
        Assert.DoesNotContain(PaletteDefs.Main.Commands, Function(c) c.Name = "Unused")

        Press(f, "OkButton")
        Pump()
        Assert.False(f.Visible)
        Dim saved As New PaletteDefs(File)
        saved.Import_Palettes_All()
        Assert.Equal(5, saved.Count)
        Assert.Equal("AlphaRef", saved.HomePalette.Name)
        Assert.Equal(2, saved.Cast(Of PaletteDef).Count(Function(p) p.Description = "first" AndAlso p.IsPaletteDefinition))
        Assert.Equal({"G1", "G2"}, saved.ItemViaName("Beta").Group.Values.OrderBy(Function(v) v))
        Assert.Equal(2, saved.Commands.Count)
    End Sub

    <Fact>
    Public Sub PreviewShowsTheSelectedPaletteInTheChosenViewEditsItAndCancelRestores()
        Dim f = OpenSheet(), g = Grid(f), pe = Preview(f)
        Pick(g, "Beta")
        Assert.Same(PaletteDefs.Main.ItemViaName("Beta"), pe._palette)
        Press(f, "LargeViewWithDescItem")
        Assert.Equal(ucPaletteControl.ViewMode.LargeIconWidthDesc, pe.CurrentViewMode)
        Assert.Equal(CInt(ucPaletteControl.ViewMode.LargeIconWidthDesc), CInt(CallByName(Settings(), "ViewMode", CallType.Get)))

        Pick(g, "Alpha")
        Dim alpha = PaletteDefs.Main.ItemViaName("Alpha")
        Press(pe, "AddSpaceToolStripMenuItem")
        Press(pe, "AddLineSeparatorToolStripMenuItem")
        Ui.OnNextForm(Sub(b)
                          Ui.AllControls(b).OfType(Of TextBox).First.Text = "Heading"
                          Ui.Click(b, "OK")
                      End Sub)
        Press(pe, "AddLabelToolStripMenuItem")
        Ui.Done()
        Ui.OnNextForm(Sub(d)
                          Dim dg = Ui.Find(Of DataGridView)(d, "DataGrid")
                          dg.ClearSelection()
                          dg.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) Equals(c.Value, "Unused"))).Selected = True
                          Ui.Click(d, "OkButton")
                      End Sub)
        Press(pe, "AddCommandButtonToolStripMenuItem")
        Ui.Done()
        Assert.Equal(7, alpha.Count)
        Assert.Equal("Heading", alpha(5))
        Assert.Equal("Unused", CType(alpha(6), CommandDef).Name)
        Assert.Equal("3", CStr(Row(g, "Alpha").Cells(5).FormattedValue))

        ' The label (third item) moves up, down again, and is removed.
        Dim item = Function(i As Integer) CType(CType(PanelOfButtonAutoWrap.GetButtonsFromTop(CType(Member(pe, "pnButtons"), Panel)), List(Of Control))(i), Button)
        item(2).PerformClick()
        Press(pe, "cmdUp")
        Assert.Equal("lab", alpha(1))
        Press(pe, "cmdDown")
        Assert.Equal("lab", alpha(2))
        item(2).PerformClick()
        Press(pe, "cmdRemove")
        Assert.Equal(6, alpha.Count)
        Assert.DoesNotContain("lab", Enumerable.Range(0, 6).Select(Function(i) TryCast(alpha(i), String)))
        ' A reference is shown, not edited.
        Pick(g, "AlphaRef")
        Assert.False(CType(Member(pe, "pnEditButtons"), Control).Enabled)

        Type(g, Row(g, "Beta"), 1, "Renamed")
        ' A definition deleted together with its reference.
        g.ClearSelection()
        Row(g, "AlphaRef").Selected = True
        Row(g, "Alpha").Selected = True
        Ui.OnNextForm(Sub(m) Ui.Click(m, "No"))
        Press(f, "DeleteButton")
        Ui.Done()
        Assert.Equal({"Renamed"}, Names(g))
        Press(f, "CancelButton")
        Pump()
        PaletteDefs.Main.Import_Palettes_All()
        Assert.NotNull(PaletteDefs.Main.ItemViaName("Beta"))
        Assert.Equal(3, PaletteDefs.Main.ItemViaName("Alpha").Count)
    End Sub

    <Fact>
    Public Sub ImportsAtcFilesAndArgGroupsWithTheirLogs()
        Dim f = OpenSheet(), g = Grid(f)
        Dim logs As New List(Of List(Of String))

        Ui.OnNextForm(Sub(d) Ui.ChooseFile(d, Data("drafting.atc")))
        Press(f, "ImportAtcFileItem")
        Pump()
        Ui.Done()
        logs.Add(TakeLog())
        Assert.Equal("3", CStr(Row(g, "Drafting").Cells(5).FormattedValue))

        ' A palette already there is imported once.
        Ui.OnNextForm(Sub(d) Ui.ChooseFile(d, """" & Data("details.atc") & """ """ & Data("drafting.atc") & """"))
        Press(f, "ImportAtcFileItem")
        Pump()
        Ui.Done()
        logs.Add(TakeLog())
        Assert.Single(Names(g).Where(Function(n) n = "Drafting"))
        Assert.Equal("2", CStr(Row(g, "Details").Cells(5).FormattedValue))

        Ui.OnNextForm(Sub(d) Ui.ChooseFile(d, Data("groups.arg")))
        Press(f, "ImportArgFileItem")
        Pump()
        Ui.Done()
        logs.Add(TakeLog())
        Assert.Equal({"Details", "Drafting"}, PaletteDefs.Main.ItemViaName("Details").Group.Values.OrderBy(Function(v) v))
        Assert.Contains("Drafting", CStr(Row(g, "Drafting").Cells(3).Value))
        Assert.Equal(3, logs.Count)
        Assert.All(logs, Sub(l) Assert.NotEmpty(l))

        ' The recent log window shows the last import's log again.
        Press(f, "LogWindowItem")
        Pump()
        Assert.Equal(logs(2), TakeLog())
    End Sub

    <Fact>
    Public Sub SavesAsOpensAndReloadsDataFiles()
        Dim f = OpenSheet(), g = Grid(f)
        Dim other = IO.Path.Combine(IO.Path.GetDirectoryName(File), "other.json")
        Type(g, Row(g, "Alpha"), 1, "Alpha2")
        Ui.OnNextForm(Sub(d)
                          Ui.AllControls(d).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = other
                          Ui.Click(d, "Save")
                      End Sub)
        Press(f, "SaveAsDataFileItem")
        Ui.Done()
        Assert.Contains(other, f.Text)
        Assert.NotNull(New PaletteDefs(other).ItemViaName("Alpha2"))

        Ui.OnNextForm(Sub(d) Ui.ChooseFile(d, File))
        Press(f, "OpenDataFileItem")
        Ui.Done()
        Assert.Contains(File, f.Text)
        Assert.Equal({"Alpha", "AlphaRef", "Beta"}, Names(g))

        ' Reload reads the data settings' file, with every palette's description and commands.
        Main1.DataFileName = "other.json"
        Press(f, "ReloadDataItem")
        Assert.Contains(other, f.Text)
        Assert.Equal({"first", "2"}, {CStr(Row(g, "Alpha2").Cells(2).Value), CStr(Row(g, "Alpha2").Cells(5).FormattedValue)})
    End Sub

    <Fact>
    Public Sub PaletteGroupsTroubleShooterAndSignOut()
        Dim f = OpenSheet(), g = Grid(f)
        ' The groups tree lists the palettes of each group by name; Beta is moved into G1, Alpha
        ' from the palette list is put into G2 as well, and a group is added and named G3.
        Dim tree As List(Of String) = Nothing
        Ui.OnNextForm(Sub(d)
                          Dim e = CType(d, Toolbox.frmEditCategoriesTree), t = e.TreeView2
                          tree = t.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & ":" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(x) x.Text))).ToList
                          Dim drop = Sub(node As TreeNode, target As TreeNode)
                                         Dim at = t.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
                                         e.TreeView_DragDrop(t, New DragEventArgs(New DataObject(node), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
                                     End Sub
                          drop(t.Nodes(1).Nodes(0), t.Nodes(0))
                          drop(e.TreeView1.Nodes(0), t.Nodes(1))
                          t.SelectedNode = t.Nodes(1)
                          Ui.Click(d, "cmdAdd")
                          Ui.OnNextForm(Sub(b)
                                            Ui.AllControls(b).OfType(Of TextBox).First.Text = "G3"
                                            Ui.Click(b, "OK")
                                        End Sub)
                          Ui.Click(d, "cmdEdit")
                          Ui.Click(d, "cmdOK")
                      End Sub)
        Press(f, "EditPaletteGroupsItem")
        Ui.Done()
        Assert.Equal({"G1:Alpha", "G2:Beta"}, tree)
        Assert.Equal({"G1", "G1; G2"}, {Row(g, "Beta").Cells(3).Value, Row(g, "Alpha").Cells(3).Value})
        Assert.Equal({"G1", "G2", "G3"}, PaletteDefs.Main.PaletteGroups.Values)

        ' Convert macros: a navigation macro becomes a jump; a missing palette is logged; the
        ' test palette is collected, listed and shown.
        Dim line = PaletteDefs.Main.Commands.First(Function(c) c.Name = "Line")
        line.MacroScript = "^C^C_TPNAVIGATE;Beta;"
        PaletteDefs.Main.Commands.First(Function(c) c.Name = "Circle").MacroScript = "^C^C_TPNAVIGATE;Nowhere;"
        Dim rows = Names(g).Count
        Press(f, "ConvertMacrosItem")
        Pump()
        Dim log = TakeLog()
        Assert.Same(PaletteDefs.Main.ItemViaName("Beta"), line.JumpToPalette)
        Assert.Equal("", line.MacroScript)
        Assert.Contains(log, Function(e) e.EndsWith("=1"))
        Assert.Equal(rows + 1, Names(g).Count)
        Assert.Same(Preview(f)._palette, PaletteDefs.Main.ItemViaName(CStr(g.CurrentRow.Cells(1).Value)))

        Press(f, "PurgeItem")
        Assert.DoesNotContain(PaletteDefs.Main.Commands, Function(c) c.Name = "Unused")

        CallByName(Settings(), "AdminPassword", CallType.Let, "secret")
        Ui.OnNextForm(Sub(m) Ui.Click(m, "OK"))
        Press(f, "SignOutButton")
        Ui.Done()
        Assert.Equal("", CStr(CallByName(Settings(), "AdminPassword", CallType.Get)))
        Assert.False(CType(Member(f, "SignOutButton"), Button).Enabled)
    End Sub
End Class
