Imports Xunit
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette
Imports Prop = CyroLio.ElvatiaToolPalette.CommandRef.CmdDefPropName

''' <summary>
''' The palette editor's parts in the host, behind the licence check: a drawing and a data file of
''' the test's own, the editor's Friend LayoutStore reached by name, and the command sheet's grid.
''' </summary>
Friend Module EditorHost
    ''' <summary>
    ''' The host's output goes to a StringWriter in memory, and every test in the module shares this
    ''' one host.
    ''' </summary>
    Friend ReadOnly Host As New AcadHost With {.Output = New IO.StringWriter}
    ''' <summary>
    ''' Set after the first NewData so that the add-in is loaded into the shared host only once.
    ''' </summary>
    Private Loaded As Boolean

    ''' <summary>
    ''' Opens a drawing of these lines and a new data file as ShowPaletteManager imports it:
    ''' palette Walls (Wall, Door) in palette group Site and its reference, Spare on no palette,
    ''' command categories Arch and Mech.
    ''' </summary>
    Function NewData(ParamArray drawing As String()) As PaletteDefs
        If Not Loaded Then Host.LoadAddIn(GetType(StartUp).Assembly.Location)
        Loaded = True
        ' Each call gets a folder of its own under the temp path, so the drawing and the data file
        ' of one test never collide with another's.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        ' With no arguments the drawing file is empty;
        ' PickerCellsTakeTheirDialogsChoiceAndOkWritesItBack passes two LAYER lines so the layer
        ' dialog has layers to list.
        IO.File.WriteAllLines(IO.Path.Combine(dir, "d.txt"), drawing)
        Host.OpenDrawing(IO.Path.Combine(dir, "d.txt"))
        ' Main is reused across tests; Open points it at the new folder's p.json before anything
        ' is added.
        Dim defs = PaletteDefs.Main
        defs.Open(IO.Path.Combine(dir, "p.json"))
        defs.CommandCategories.Add("Arch")
        defs.CommandCategories.Add("Mech")
        Dim p As New PaletteDef("Walls", defs)
        p.Group.Add(defs.PaletteGroups.Add("Site"))
        ' Wall gets the macro LINE so AReferenceOverridesTheCellsUnlockedAndKeepsTheLockedOnes can
        ' check that the definition keeps it.
        p.AddCommand(New CommandDef("Wall", defs.Commands) With {.MacroScript = "LINE"})
        p.AddCommand(New CommandDef("Door", defs.Commands))
        p.CreatePaletteRef()
        ' Spare is created in defs.Commands but added to no palette, which is what the Purge test
        ' expects to be dropped.
        Dim spare As New CommandDef("Spare", defs.Commands)
        ' Saving, reopening the same path and importing make the returned data the objects read
        ' back from the file, not those built above; tests therefore look commands up by name
        ' through Cmd.
        defs.Save()
        defs.Open(defs.DataPath)
        defs.Import_Palettes_All()
        Toolbox.MessageBoxX.Clear()
        Return defs
    End Function

    ''' <summary>
    ''' Calls a shared method of LayoutStore; the optional parameters left out take their defaults.
    ''' </summary>
    Function Store(name As String, ParamArray args As Object()) As Object
        ' LayoutStore is Friend, so it is reached by its full name in the add-in's assembly;
        ' GetMethod without flags finds only public members and fails if the name is overloaded.
        Dim m = GetType(StartUp).Assembly.GetType("PaletteEditing.LayoutStore").GetMethod(name)
        ' Pads the call with Type.Missing up to the method's parameter count; for example, one
        ' argument to a method of six parameters adds five Missing, which OptionalParamBinding
        ' replaces with their defaults. More arguments than parameters make the Repeat count
        ' negative and throw.
        Dim all = args.Concat(Enumerable.Repeat(Type.Missing, m.GetParameters.Length - args.Length)).ToArray
        ' The target is Nothing because the method is Shared; its return value comes back boxed,
        ' such as the DialogResult checked in the first test.
        Return m.Invoke(Nothing, Reflection.BindingFlags.OptionalParamBinding, Nothing, all, Nothing)
    End Function

    Function Cmd(defs As PaletteDefs, name As String) As CommandDef
        ' FirstOrDefault yields Nothing for an unknown name, which the tests use to check that a
        ' command was deleted or purged.
        Return defs.Commands.FirstOrDefault(Function(c) c.Name = name)
    End Function

    ''' <summary>
    ''' Acts on the command sheet when it opens, with its grid.
    ''' </summary>
    Function OnSheet(act As Action(Of Form, DataGridView)) As Timer
        ' The tests wrap the returned timer in Using, so it is disposed once the blocking call
        ' that opened the sheet has returned.
        Return Ui.OnNextForm(Sub(f) act(f, Ui.Find(Of DataGridView)(f, "DataGrid")), "PaletteEditorForm")
    End Function

    ''' <summary>
    ''' The grid column of a command property; the row of a command name.
    ''' </summary>
    Function Col(g As DataGridView, p As Prop) As Integer
        ' A column is matched by its Tag holding the enum's integer as text, so a property of
        ' value 3 matches the Tag "3"; First throws when no column has it.
        Return g.Columns.Cast(Of DataGridViewColumn).First(Function(c) CStr(c.Tag) = CInt(p).ToString).Index
    End Function
    Function Row(g As DataGridView, name As String) As Integer
        ' The first row whose Name cell equals the name wins; First throws when none does.
        Return g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(Col(g, Prop.Name)).Value) = name).Index
    End Function

    ''' <summary>
    ''' Enters a value into a cell as a user does: select it, start editing, type (or tick), leave.
    ''' </summary>
    Sub Enter(g As DataGridView, r As Integer, c As Integer, value As Object)
        g.CurrentCell = g.Rows(r).Cells(c)
        ' BeginEdit(True) selects the cell's text; asserting that it starts makes a read-only or
        ' locked cell fail here instead of silently taking no value.
        Assert.True(g.BeginEdit(True))
        ' Text cells edit through a hosted control; a checkbox cell has none and is its own
        ' editing cell.
        If g.EditingControl IsNot Nothing Then
            g.EditingControl.Text = CStr(value)
        Else
            ' The value is set on the cell itself and marked dirty, so the EndEdit below commits
            ' it as a tick would.
            CType(g.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = value
            g.NotifyCurrentCellDirty(True)
        End If
        ' EndEdit commits the value and runs the grid's validation, as leaving the cell does.
        g.EndEdit()
    End Sub

    ''' <summary>
    ''' Starts editing a command's cell whose editor is a dialog, answered by act; returns the
    ''' cell's value afterwards.
    ''' </summary>
    Function Pick(g As DataGridView, name As String, p As Prop, dialog As String, act As Action(Of Form)) As String
        ' The handler must be waiting before the edit starts, because the dialog opens modally
        ' inside BeginEdit and blocks until act closes it.
        Using Ui.OnNextForm(act, dialog)
            g.CurrentCell = g.Rows(Row(g, name)).Cells(Col(g, p))
            ' These cells open a dialog instead of an in-place editor, so the grid reports that no
            ' edit began.
            Assert.False(g.BeginEdit(True))
        End Using
        ' Read after the dialog has closed, so it is the value the dialog wrote back.
        Return CStr(g.CurrentCell.Value)
    End Function
End Module

''' <summary>
''' The command sheet (PaletteEditorForm) as LayoutStore opens it, driven through its buttons and
''' cells.
''' </summary>
Public Class CommandSheetTests
    <Fact>
    Public Sub AllCommandsAreEditedFilteredAddedAndDeletedAndOkWritesThemBack()
        Dim defs = NewData()
        Dim shown As String = Nothing
        ' The actions run on the sheet while ShowCommandEditor below blocks until OK closes it.
        Using OnSheet(Sub(f, g)
                          Enter(g, Row(g, "Wall"), Col(g, Prop.MacroScript), "CIRCLE")
                          ' Row 0 takes a filter text; of Wall, Door and Spare only Door contains
                          ' "oo", so the label read next starts with "1 ". The empty entry after
                          ' it clears the filter.
                          Enter(g, 0, Col(g, Prop.Name), "oo")
                          shown = Ui.Find(Of Label)(f, "DescriptionLabel").Text
                          Enter(g, 0, Col(g, Prop.Name), "")
                          g.ClearSelection()
                          g.Rows(Row(g, "Door")).Cells(Col(g, Prop.Name)).Selected = True
                          ' Deleting the selected Door also takes it off palette Walls, leaving
                          ' the single command counted below.
                          Ui.Click(f, "DeleteButton")
                          Ui.Click(f, "InsertRowButton")
                          ' The inserted row is the selected one, so its index is where the new
                          ' name goes.
                          Enter(g, g.SelectedRows(0).Index, Col(g, Prop.Name), "Window")
                          Ui.Click(f, "OkButton")
                      End Sub)
            Assert.Equal(DialogResult.OK, Store("ShowCommandEditor", defs.Commands))
        End Using
        Ui.Done()
        Assert.StartsWith("1 ", shown)
        Assert.Equal("CIRCLE", Cmd(defs, "Wall").MacroScript)
        Assert.Null(Cmd(defs, "Door"))
        Assert.Equal(1, defs.ItemViaName("Walls").CountCommands)
        Assert.NotNull(Cmd(defs, "Window"))
    End Sub

    <Fact>
    Public Sub APalettesCommandsAreEditedWithoutAddingOrDeleting()
        Dim defs = NewData()
        ' The palette's own command list is passed in and edited in place; the order checked at
        ' the end shows it is neither reordered nor extended.
        Dim list = defs.ItemViaName("Walls").AllCommands(False)
        Using OnSheet(Sub(f, g)
                          Assert.False(Ui.Find(Of Button)(f, "InsertRowButton").Visible OrElse Ui.Find(Of Button)(f, "DeleteButton").Visible)
                          Assert.Equal(3, g.RowCount)
                          Enter(g, Row(g, "Door"), Col(g, Prop.Description), "Front door")
                          Ui.Click(f, "OkButton")
                      End Sub)
            ' The arguments are positional; the parameters after "Walls" are left to Store's
            ' defaults.
            Store("ShowCommandEditor", defs.Commands, list, False, False, Nothing, "Walls")
        End Using
        Ui.Done()
        Assert.Equal("Front door", Cmd(defs, "Door").Description)
        Assert.Equal({"Wall", "Door"}, list.Select(Function(c) c.Name))
    End Sub

    <Fact>
    Public Sub AReferenceOverridesTheCellsUnlockedAndKeepsTheLockedOnes()
        Dim defs = NewData()
        ' The only palette that is not a definition is the reference made by CreatePaletteRef in
        ' NewData.
        Dim ref = CType(defs.First(Function(p) Not p.IsPaletteDefinition), PaletteRef)
        ' These settings on the definition must survive the reference's edit, as checked at the
        ' end.
        With Cmd(defs, "Wall")
            .InsertBlock = New cmdInsertBlock With {.BlockName = "Door"}
            .InsertHatch = New cmdInsertHatch With {.PatternName = "ANSI31"}
            .SetupProps = New cmdSetUpProps With {.Layer = "Walls"}
        End With
        Using OnSheet(Sub(f, g)
                          ' Ctrl+A (which takes the hidden palette cells too) and Lock/Unlock twice
                          ' leave every cell as it was.
                          For i = 1 To 2
                              g.SelectAll()
                              Ui.Click(f, "LockUnlockButton")
                          Next
                          Dim w = Row(g, "Wall")
                          ' After the two toggles the Wall row's macro cell is still read-only,
                          ' i.e. locked to the definition.
                          Assert.True(g.Rows(w).Cells(Col(g, Prop.MacroScript)).ReadOnly)
                          g.ClearSelection()
                          g.Rows(w).Cells(Col(g, Prop.MacroScript)).Selected = True
                          g.Rows(w).Cells(Col(g, Prop.Description)).Selected = True
                          ' Unlocking just these two cells lets the Enter calls below start their
                          ' edits; Enter asserts that they do.
                          Ui.Click(f, "LockUnlockButton")
                          Enter(g, w, Col(g, Prop.MacroScript), "ARC")
                          Enter(g, w, Col(g, Prop.Description), "Mine")
                          g.ClearSelection()
                          g.Rows(w).Cells(Col(g, Prop.Description)).Selected = True
                          ' Locking the description again drops the "Mine" override, so the
                          ' reference's entry ends with no description and LockDescription set.
                          Ui.Click(f, "LockUnlockButton")
                          Ui.Click(f, "OkButton")
                      End Sub)
            Store("EditPaletteCommands", ref)
        End Using
        Ui.Done()
        ' The reference holds exactly one override entry, for Wall, and its lock flags are
        ' compared below with the definition's entry.
        Dim wall = Assert.Single(ref.CustomCommandList.mRefs)
        Assert.Equal("ARC", wall.MacroScript)
        Assert.Null(wall.Description)
        Assert.False(wall.LockMacroScript)
        Assert.True(wall.LockDescription)
        Assert.Equal(wall.Lock, Assert.Single(ref.PaletteDefOrg.CustomCommandList.mRefs).Lock)
        ' ARC lives only on the reference; the definition keeps the macro LINE that NewData gave
        ' it.
        Assert.Equal("LINE", Cmd(defs, "Wall").MacroScript)
        ' The locked cells, empty on the reference's row, leave the definition's settings alone.
        With Cmd(defs, "Wall")
            Assert.Equal({"Door", "ANSI31", "Walls"}, {.InsertBlock.BlockName, .InsertHatch.PatternName, .SetupProps.Layer})
        End With
    End Sub

    <Fact>
    Public Sub PurgeDropsTheCommandsOnNoPalette()
        Dim defs = NewData()
        Using OnSheet(Sub(f, g)
                          Ui.Click(f, "PurgeButton")
                          Assert.Equal(4, g.RowCount)
                          Ui.Click(f, "OkButton")
                      End Sub)
            Store("ShowCommandEditor", defs.Commands)
        End Using
        Ui.Done()
        Assert.Null(Cmd(defs, "Spare"))
        ' After Purge only Wall and Door remain, the two commands on palette Walls.
        Assert.Equal(2, defs.Commands.Count)
    End Sub

    <Fact>
    Public Sub PickerCellsTakeTheirDialogsChoiceAndOkWritesItBack()
        ' The drawing has two layers; the layer dialog lists "0" ahead of them, as asserted below.
        Dim defs = NewData("LAYER Walls", "LAYER Doors")
        Dim dir = IO.Path.GetDirectoryName(defs.DataPath)
        Dim png = IO.Path.Combine(dir, "i.png")
        Using b As New Bitmap(16, 16)
            b.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        For Each n In {"t1.dwg", "t2.dwg"}
            IO.File.WriteAllText(IO.Path.Combine(dir, n), "")
        Next
        ' The file dialogs open in the folder of the file already set.
        Cmd(defs, "Wall").OpenFileName = IO.Path.Combine(dir, "t1.dwg")
        Cmd(defs, "Wall").TemplateDrawings = New List(Of String) From {IO.Path.Combine(dir, "t1.dwg")}
        Dim layers As List(Of String) = Nothing
        Using OnSheet(Sub(f, g)
                          Pick(g, "Wall", Prop.JumpToPalette, "frmEditCategoriesTree",
                               Sub(d)
                                   ' The palette under its group.
                                   Dim tree = Ui.Find(Of TreeView)(d, "TreeView2")
                                   ' Node 0 of the tree is group Site, under which Walls is
                                   ' picked; hence the jump group "Site".
                                   tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Walls")
                                   Ui.Click(d, "cmdOK")
                               End Sub)
                          Pick(g, "Wall", Prop.LayersOn, Nothing,
                               Sub(d)
                                   layers = Ui.AllControls(d).OfType(Of ListBox).First.Items.Cast(Of String).ToList
                                   ' The text box docked at the top takes the layers as one
                                   ' semicolon-separated string.
                                   Ui.AllControls(d).OfType(Of TextBox).First(Function(t) t.Dock = DockStyle.Top).Text = "Walls;Doors"
                                   Ui.Click(d, "OK")
                               End Sub)
                          Pick(g, "Wall", Prop.OpenFileName, Nothing, Sub(d) Ui.ChooseFile(d, png))
                          ' Two files chosen at once, each quoted, as a multi-select file dialog
                          ' returns them.
                          Pick(g, "Wall", Prop.TemplateDwgs, Nothing, Sub(d) Ui.ChooseFile(d, """t1.dwg"" ""t2.dwg"""))
                          ' The icon cell is a button: a click on it browses for the image.
                          Using Ui.OnNextForm(Sub(d) Ui.ChooseFile(d, png))
                              ' OnCellContentClick is protected, so it is invoked by reflection to
                              ' raise the event that a click on the button cell would.
                              g.GetType.GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(Col(g, Prop.Icon), Row(g, "Wall"))})
                          End Using
                          Ui.Click(f, "OkButton")
                      End Sub)
            Store("ShowCommandEditor", defs.Commands)
        End Using
        Ui.Done()
        Dim wall = Cmd(defs, "Wall")
        Assert.Equal({"0", "Walls", "Doors"}, layers)
        Assert.Same(defs.ItemViaName("Walls"), wall.JumpToPalette)
        Assert.Equal("Site", wall.JumpToPaletteGroup.Value)
        Assert.Equal("Walls;Doors", wall.LayersOn)
        Assert.Equal(png, wall.OpenFileName)
        Assert.Equal({"t1.dwg", "t2.dwg"}, wall.TemplateDrawings.Select(Function(t) IO.Path.GetFileName(t)))
        Assert.Equal(png, CommandButtonIcons.GetIconPath(wall.IconIndex))
    End Sub

    <Fact>
    Public Sub LoadedCategoriesArePickedAddedAndRenamedKeptOnOkAndRolledBackOnCancel()
        Dim main = NewData()
        ' Saved so that both loads below read Door's category Mech from the file.
        Cmd(main, "Door").Category.Value = "Mech"
        main.Save()
        ' Cancel runs first, so its rollback is checked on data loaded before any OK has saved.
        For Each button In {"CancelButton", "OkButton"}
            ' Loaded anew: for Cancel, one palette's commands (partial import); for OK, all.
            Dim defs As New PaletteDefs(main.DataPath)
            If button = "OkButton" Then defs.Import_Palettes_All() Else defs.Import_Palettes_Partial(defs.ItemViaName("Walls").Key)
            Assert.Single(defs.CommandCategories.Objects(defs.CommandCategories.Has("Mech")))
            Using OnSheet(Sub(f, g)
                              Dim cell = Pick(g, "Wall", Prop.Category, "frmEditCategories",
                                              Sub(d)
                                                  Dim dg = Ui.Find(Of DataGridView)(d, "DataGridView1")
                                                  Dim named = Function(n As String) dg.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("dcolName").Value) = n).Index
                                                  ' The added category is named "Category 1", which
                                                  ' the checks below expect ticked along with Arch.
                                                  Ui.Click(d, "cmdAdd")
                                                  Enter(dg, named("Arch"), dg.Columns("dcolCheckbox").Index, True)
                                                  Enter(dg, named("Mech"), dg.Columns("dcolName").Index, "Mechanical")
                                                  Ui.Click(d, "cmdOK")
                                              End Sub)
                              Assert.Equal("Arch; Category 1", cell)
                              ' Renaming Mech in the dialog is reflected at once in Door's cell,
                              ' before OK or Cancel.
                              Assert.Equal("Mechanical", g.Rows(Row(g, "Door")).Cells(Col(g, Prop.Category)).Value)
                              Ui.Click(f, button)
                          End Sub)
                Store("ShowCommandEditor", defs.Commands)
            End Using
            Ui.Done()
            Dim kept = button = "OkButton"
            ' On Cancel, Wall is back to no category and Door to Mech, so neither the ticks nor
            ' the rename are kept.
            Assert.Equal(If(kept, "Arch; Category 1", ""), Cmd(defs, "Wall").Category.Value)
            Assert.Equal(If(kept, "Mechanical", "Mech"), Cmd(defs, "Door").Category.Value)
        Next
    End Sub

    <Fact>
    Public Sub ABadCellIsReportedWithItsRowAndColumn()
        Dim defs = NewData()
        Dim report As String = Nothing
        Dim r, c As Integer
        Using OnSheet(Sub(f, g)
                          ' Pasted from a spreadsheet: a lineweight that is not a number.
                          r = Row(g, "Wall")
                          c = Col(g, Prop.SetupProps)
                          ' Paste acts on the current cell, so Wall's SetupProps cell is made
                          ' current first.
                          g.CurrentCell = g.Rows(r).Cells(c)
                          Clipboard.SetText("LineWeight=heavy")
                          g.ContextMenuStrip.Items.Cast(Of ToolStripItem).First(Function(x) x.Text = "Paste").PerformClick()
                          ' Registered before OK because the report opens while OK is handled; the
                          ' handler records its text and closes it.
                          Ui.OnNextForm(Sub(m)
                                            report = Ui.MessageText(m)
                                            m.Close()
                                        End Sub)
                          Ui.Click(f, "OkButton")
                      End Sub)
            Store("ShowCommandEditor", defs.Commands)
        End Using
        Ui.Done()
        ' The report names the cell as "r, column c", using the grid row and column indexes found
        ' above.
        Assert.Contains(r & ", column " & c, report)
        Assert.Contains("heavy", report)
    End Sub
End Class
