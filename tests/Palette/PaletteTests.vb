Imports Xunit
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Windows
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette
Imports A = Autodesk.AutoCAD.ApplicationServices.Application

''' <summary>
''' The palette in the host, opened as FENROTORToolPalettes opens it behind its licence check (a
''' data file and a drawing of each test's own): showing palettes and clicking their buttons.
''' </summary>
Public Class PaletteTests
    Implements IDisposable

    ''' <summary>
    ''' One writer is shared by all tests; Click and RunPosted empty it first, so each returns only
    ''' what its own call printed.
    ''' </summary>
    Private Shared ReadOnly Out As New IO.StringWriter
    ''' <summary>
    ''' The host and the loaded add-in are created once for the class and shared by every test,
    ''' which is why Dispose resets the shared state that tests change.
    ''' </summary>
    Private Shared ReadOnly Host As AcadHost = NewHost()
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own random temporary folder
    ''' for its data file and drawings.
    ''' </summary>
    Private ReadOnly Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    Private ReadOnly Defs As New PaletteDefs(IO.Path.Combine(Dir, "pal.json"))
    ''' <summary>
    ''' OpenPalette sets this and Dispose disposes it, so each test's palette window is closed when
    ''' the test ends.
    ''' </summary>
    Private Window As PaletteSet

    Private Shared Function NewHost() As AcadHost
        Dim h As New AcadHost With {.Output = Out}
        h.LoadAddIn(GetType(StartUp).Assembly.Location)
        Return h
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Window?.Dispose()
        ' TheFocusFixInsetsThePaletteAndKeepsTheButtonColours changes this shared value, and it is
        ' set back to 0 so other tests start with no inset.
        ucPaletteControl.setback = 0
    End Sub

    ''' <summary>Writes a drawing file of these lines; opens it in the host when open.</summary>
    Private Function Drawing(name As String, open As Boolean, ParamArray lines As String()) As String
        Dim file = IO.Path.Combine(Dir, name)
        IO.File.WriteAllLines(file, lines)
        ' A drawing written with open False is only a file on disk, used as a template or a source
        ' for inserts.
        If open Then Host.OpenDrawing(file)
        Return file
    End Function

    Private Shared ReadOnly Property Db As Database
        Get
            Return JTBW_AutoCAD.Commons1.ThisDatabase
        End Get
    End Property

    ''' <summary>
    ''' Saves Defs as the data file, selects it in the settings and opens the palette window as
    ''' FENROTORToolPalettes does once the licence is checked.
    ''' </summary>
    Private Function OpenPalette() As PaletteView
        ' The palette reads the saved file through PaletteDefs.Main, not the Defs object. Saving
        ' and reloading is therefore what turns a jump target into a reference found again in the
        ' loaded data.
        Defs.Save()
        Main1.DataFolderPath = Dir
        Main1.DataFileName = "pal.json"
        PaletteDefs.Main.Reload()
        Window = New PaletteSet("P", "P", Guid.NewGuid)
        Dim view As New PaletteView
        ' The layout has to be set up before MinimumSize is read, and the window is then made 20
        ' wider than the view's minimum.
        view.SetupLayout(Window)
        Window.MinimumSize = view.MinimumSize + New Size(20, 0)
        Window.Add("P", view)
        Window.Dock = DockSides.Left
        Window.Visible = True
        Return view
    End Function

    ''' <summary>The add-in's user settings (My.Settings), where the editor keeps the view mode.</summary>
    Private Shared ReadOnly Property Settings As Object
        Get
            ' The settings are reached by reflection on the add-in assembly and returned as
            ' Object, so the tests set ViewMode late-bound.
            Return GetType(StartUp).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing)
        End Get
    End Property

    Private Shared Function Items(view As PaletteView) As List(Of Control)
        Return view.m.pnButtons.Controls.Cast(Of Control).ToList
    End Function

    ''' <summary>
    ''' Clicks the button of that text as a user does, with these answers to its prompts; returns
    ''' what the command line showed.
    ''' </summary>
    Private Shared Function Click(view As PaletteView, text As String, ParamArray answers As String()) As String
        ' Output is cleared and reattached, and the answers are joined by line feeds, so each
        ' answer replies to one prompt in the order given.
        Out.GetStringBuilder.Clear()
        Host.Output = Out
        Host.Input = New IO.StringReader(String.Join(vbLf, answers))
        ' First throws when no button has exactly this text.
        Items(view).OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
        Return Out.ToString
    End Function

    ''' <summary>The text of the message box that the last RunPosted closed; Nothing when none opened.</summary>
    Private Shared Box As String

    ''' <summary>
    ''' Lets the host run what the command posted, closing a message box that it opens; returns
    ''' what the command line showed.
    ''' </summary>
    Private Shared Function RunPosted() As String
        ' Box is reset first, so after the call it holds a message only if this run opened one.
        Out.GetStringBuilder.Clear()
        Box = Nothing
        ' The handler is set before Host.RunPosted and closes the first form that opens, recording
        ' its text, so a message box does not stop the run.
        Using Ui.OnNextForm(Sub(f)
                                Box = Ui.MessageText(f)
                                f.Close()
                            End Sub)
            Host.RunPosted()
        End Using
        Ui.Done()
        Return Out.ToString
    End Function

    Private Shared Function Var(name As String) As String
        Return CStr(A.GetSystemVariable(name))
    End Function

    Private Shared Function Layer(name As String) As LayerTableRecord
        ' Each call opens a new transaction and reads the layer from the current database.
        Dim tr = JTBW_AutoCAD.Commons1.NewTrans(Nothing)
        Return tr.GetObject(New JTBW_AutoCAD.AcadDrawing(Db, tr).Layers(OpenMode.ForRead)(name), OpenMode.ForRead)
    End Function

    Private Shared Function Inserted() As List(Of BlockReference)
        Dim tr = JTBW_AutoCAD.Commons1.NewTrans(Nothing)
        ' Every entity of the current space is cast to BlockReference, so these tests leave only
        ' block references in the drawing.
        Return New JTBW_AutoCAD.AcadDrawing(Db, tr).CurSpace(OpenMode.ForRead).Select(Function(id) CType(tr.GetObject(id, OpenMode.ForRead), BlockReference)).ToList
    End Function

    <Fact>
    Public Sub ShowsTheHomePaletteInEachViewModeAndAReferenceWithItsOverrides()
        Host.OpenDrawing(Nothing)
        Dim icon = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Core", "data", "line.png")
        ' The icon is loaded into the cache first, so its index is known when the command
        ' definition takes it.
        CommandButtonIcons.GetIcon(icon)
        Assert.False(CommandButtonIcons.IconIsUnKnown(CommandButtonIcons.GetIconIndex(icon)))
        Dim home As New PaletteDef("Home", Defs) With {.Description = "Everyday tools"}
        Dim line As New CommandDef("Line", Defs.Commands) With {.Description = "Draws a line from point to point", .ToolTipText = "Line tip", .IconIndex = CommandButtonIcons.GetIconIndex(icon)}
        home.AddCommand(line)
        home.AddLabel("Walls")
        home.AddSpace()
        home.AddLine()
        home.AddCommand(New CommandDef("Copy", Defs.Commands) With {.Description = "copy", .ToolTipText = "COPY"})
        Defs.HomePalette = home
        Dim ref = home.CreatePaletteRef()
        ' The reference overrides only the line command's name; the check at 357 shows "My line"
        ' while the other items keep their definition's text.
        ref.CustomCommandList.mRefs.Add(New CommandRef(line) With {.Name = "My line"})
        ' The palette shows the view mode chosen in the editor, again after a reload.
        Settings.ViewMode = ucPaletteControl.ViewMode.MediumIcon
        ' The view mode set before opening is taken up by the palette, and the mode changed later
        ' is taken up again by the reload.
        Dim view = OpenPalette()
        Assert.Equal(ucPaletteControl.ViewMode.MediumIcon, view.m.CurrentViewMode)
        Settings.ViewMode = ucPaletteControl.ViewMode.LargeIconWidthDesc
        PaletteDefs.Main.Reload()
        Assert.Equal(ucPaletteControl.ViewMode.LargeIconWidthDesc, view.m.CurrentViewMode)

        Assert.Equal({"Home", "Everyday tools"}, {view.m.lbName.Text, view.m.lbDescription.Text})
        Assert.True(view.m.lbDescription.Visible)
        ' The tooltip component is private, so it is read through reflection to check each
        ' button's tip.
        Dim tip = CType(GetType(ucPaletteControl).GetProperty("mToolTip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(view.m), ToolTip)
        For Each mode As ucPaletteControl.ViewMode In [Enum].GetValues(GetType(ucPaletteControl.ViewMode))
            view.m.CurrentViewMode = mode
            Dim c = Items(view)
            ' A description that differs from the name is shown in the Desc modes, else it is the tooltip.
            Dim withDesc = mode.ToString.Contains("Desc")
            ' Modes whose names contain "Desc" put the description into the button text and leave
            ' the tooltip empty; the other modes show ToolTipText as the tip instead.
            Assert.Equal(withDesc, c(0).Text.Contains("Draws a line"))
            Assert.Equal(If(withDesc, "", "Line tip"), tip.GetToolTip(c(0)))
            ' The enum value indexes this array, so the six modes in order give icon heights 16,
            ' 48, 16, 48, 24 and 24.
            Assert.Equal({16, 48, 16, 48, 24, 24}(mode), CType(c(0), Button).Image.Height)
            ' Items are, in order: the Line button, the label, the space, the separator and Copy.
            Assert.Equal({"Walls", "", "Copy"}, {c(1).Text, c(2).Text, c(4).Text})
            Assert.Equal("", tip.GetToolTip(c(4)))
            ' A label, then a space and a separator, which only edit mode can click.
            Assert.IsType(Of Label)(c(1))
            ' The space and the separator are disabled outside edit mode; the separator still
            ' carries text.
            Assert.Equal({True, False, False, True}, {c(0).Enabled, c(2).Enabled, c(3).Enabled, c(3).Text <> ""})
            ' Each of the five items starts at or below the bottom of the one before, so none
            ' overlap.
            Assert.True(Enumerable.Range(1, 4).All(Function(i) c(i).Top >= c(i - 1).Bottom))
        Next

        ' The wrap panel lays the buttons out across the window's width.
        Window.Width = 600
        ' At 600 wide the first button is wider and lower than at 200, where the text wraps within
        ' a narrower button.
        Dim wide = Items(view)(0).Size
        Window.Width = 200
        Dim narrow = Items(view)(0).Size
        Assert.True(narrow.Width < wide.Width AndAlso narrow.Height > wide.Height)
        Assert.True(Items(view)(1).Top >= Items(view)(0).Bottom)

        ' A reference shows its definition's items with its own overrides, and is not edited.
        view.m.ShowPalette(PaletteDefs.Main.HomePalette.AllReferences()(0))
        ' The reference shows the definition's label and Copy in the same places as in Home.
        Dim shown = Items(view)
        Assert.StartsWith("My line", shown(0).Text)
        Assert.Equal({"Walls", "Copy"}, {shown(1).Text, shown(4).Text})
        ' The edit buttons are disabled while a reference is shown.
        Assert.False(view.m.pnEditButtons.Enabled)
    End Sub

    <Fact>
    Public Sub ClickingAButtonWithAJumpToPaletteShowsThatPalette()
        Host.OpenDrawing(Nothing)
        Dim home As New PaletteDef("Home", Defs)
        Dim details As New PaletteDef("Details", Defs)
        details.AddLabel("Notes")
        details.AddCommand(New CommandDef("Detail", Defs.Commands))
        home.AddCommand(New CommandDef("Stay", Defs.Commands))
        ' The jump goes to a reference, found once the data file is loaded again.
        home.AddCommand(New CommandDef("Go", Defs.Commands) With {.JumpToPalette = details.CreatePaletteRef()})
        Defs.HomePalette = home
        Dim view = OpenPalette()

        ' A button with no jump leaves the Home palette shown after its posted work runs.
        Click(view, "Stay")
        RunPosted()
        Assert.Equal("Home", view.m._palette.Name)
        ' The jump happens only once the posted work has run, and it shows the reference found in
        ' the reloaded data.
        Click(view, "Go")
        RunPosted()
        Assert.IsType(Of PaletteRef)(view.m._palette)
        Assert.Equal({"Notes", "Detail"}, Items(view).Select(Function(c) c.Text))
        ' The label takes the width that the panel gives its items.
        Assert.Equal(view.m.pnButtons.Width - 40, Items(view)(0).Width)
    End Sub

    <Fact>
    Public Sub ClickingAButtonAppliesEachSettingInTurn()
        ' The template is written but not opened, so styles come into the drawing only by import.
        Dim template = Drawing("t.txt", False, "LTYPE Dashed", "STYLE Titles")
        ' The ";off" and ";frozen" suffixes start those layers in the state the command has to
        ' change.
        Drawing("d.txt", True, "LAYER Walls", "LAYER Hidden;off", "LAYER Doors", "LAYER Tmp", "LAYER Old;frozen", "DIMSTYLE Arch",
                "MLEADERSTYLE Callout", "TABLESTYLE Schedule", "BLOCK Chair")
        Dim home As New PaletteDef("Home", Defs)
        home.AddCommand(New CommandDef("All", Defs.Commands) With {
            .SetVariables = "USERI1=5" & vbCr & "USERS1=abc",
            .LayersOn = "hid*", .LayersOff = "Doors", .LayerFreeze = "Tmp", .LayersThaw = "Old",
            .SetupProps = New cmdSetUpProps With {.Color = "1", .Layer = "Walls", .LineType = "Dashed", .LinetypeScale = 2, .LineWeight = 50,
                                                   .TextStyle = "Titles", .DimStyle = "Arch", .MLeaderStyle = "Callout", .TableStyle = "Schedule"},
            .TemplateDrawings = New List(Of String) From {template},
            .InsertBlock = New cmdInsertBlock With {.BlockName = "Chair", .Scale = 2, .Rotation = 0.5},
            .InsertHatch = New cmdInsertHatch With {.PatternName = "ANSI37", .Angle = 45, .Scale = 3},
            .OpenFileName = IO.Path.Combine(Dir, "notes.txt"),
            .MacroScript = "^C^C_LINE;0,0;10,10;;"})
        Defs.HomePalette = home
        Dim view = OpenPalette()

        ' "10,20" answers the block's insertion point prompt.
        Dim said = Click(view, "All", "10,20")
        ' LayersOn "hid*" matches the layer Hidden, so a wildcard given in lower case still turns
        ' it on.
        Assert.False(Layer("Hidden").IsOff)
        Assert.True(Layer("Doors").IsOff)
        Assert.True(Layer("Tmp").IsFrozen)
        Assert.False(Layer("Old").IsFrozen)
        ' Layer, line type, text, dimension, multileader and table styles and the line type scale
        ' are all set when the button is clicked; Dashed and Titles exist only in the template.
        Assert.Equal({"Walls", "Dashed", "Titles", "Arch", "Callout", "Schedule", "2"}, {"CLAYER", "CELTYPE", "TEXTSTYLE", "DIMSTYLE", "CMLEADERSTYLE", "CTABLESTYLE", "CELTSCALE"}.Select(AddressOf Var))
        Assert.Equal(1, Db.Cecolor.ColorIndex)
        Assert.Equal(LineWeight.LineWeight050, Db.Celweight)
        Assert.Equal({"ANSI37", "45", "3"}, {"HPNAME", "HPANG", "HPSCALE"}.Select(AddressOf Var))
        Dim chair = Inserted.Single
        ' The block lands at the answered point with scale 2 and rotation 0.5, on Walls, the layer
        ' the settings made current.
        Assert.Equal({"Chair", "10", "20", "2", "0.5", "Walls"}, {chair.Name, chair.Position.X, chair.Position.Y, chair.Scale, chair.Rotation, chair.Layer}.Select(Function(x) CStr(x)))
        ' The command line shows the steps in this order: layers, the file to open, the block and
        ' then the regeneration.
        InOrder(said, "All", "Hidden", "Doors", "Tmp", "Old", "notes.txt", "Chair", "Regenerating")

        Dim posted = RunPosted()
        ' The variables and the macro are sent only in the posted run: the text value goes in
        ' quotes and the number does not.
        InOrder(posted, "USERI1", "5", "USERS1", ChrW(34) & "abc" & ChrW(34), "LINE")
        Assert.DoesNotContain(ChrW(34) & "5", posted)
    End Sub

    ''' <summary>Each text is in said, after the one before it.</summary>
    Private Shared Sub InOrder(said As String, ParamArray texts As String())
        ' Each search starts at the index of the previous match rather than after it, so two texts
        ' may match the same spot; for "USERI1" then "5", the "5" is searched from where "USERI1"
        ' starts.
        Dim at = 0
        For Each t In texts
            at = said.IndexOf(t, at)
            Assert.True(at >= 0, t & " is not in order in: " & said)
        Next
    End Sub

    <Fact>
    Public Sub AfterTheCommandTheSettingsAreRestoredAndRunCommandDoneIsRaised()
        Drawing("d.txt", True, "LAYER Walls", "TABLESTYLE Schedule")
        Dim home As New PaletteDef("Home", Defs)
        home.AddCommand(New CommandDef("Wall", Defs.Commands) With {.MacroScript = "_LINE",
            .SetupProps = New cmdSetUpProps With {.Color = "2", .Layer = "Walls", .LinetypeScale = 3, .LineWeight = 35, .TableStyle = "Schedule"}})
        Defs.HomePalette = home
        Dim view = OpenPalette()
        Dim done = 0
        ' The counter shows whether RunCommandDone has fired, and how often.
        Dim handler As PaletteCommands.RunCommandDoneEventHandler = Sub() done += 1
        AddHandler PaletteCommands.RunCommandDone, handler
        Try
            Click(view, "Wall")
            ' The settings are applied at the click, before any posted work runs.
            Assert.Equal({"Walls", "3", "Schedule"}, {"CLAYER", "CELTSCALE", "CTABLESTYLE"}.Select(AddressOf Var))
            ' The event is not raised at the click; it waits for the posted command to end.
            Assert.Equal(0, done)
            Dim posted = RunPosted()
            ' The posted run must print nothing naming FENROTORToolPalettes and open no message
            ' box.
            Assert.DoesNotContain("FENROTORToolPalettes", posted)
            Assert.Null(Box)
            Assert.Equal(1, done)
        Finally
            ' The event is shared, so the handler is removed in Finally to keep it from counting
            ' in other tests.
            RemoveHandler PaletteCommands.RunCommandDone, handler
        End Try
        ' Once the command is done, the layer, line type scale and table style are back at 0, 1
        ' and Standard.
        Assert.Equal({"0", "1", "Standard"}, {"CLAYER", "CELTSCALE", "CTABLESTYLE"}.Select(AddressOf Var))
        Assert.True(Db.Cecolor.IsByLayer)
        Assert.Equal(LineWeight.ByLayer, Db.Celweight)
        ' The waiting flag is cleared after the posted run.
        Assert.False(ucPaletteControl.mWaitingForStringExecuted)
    End Sub

    <Fact>
    Public Sub TheFocusFixInsetsThePaletteAndKeepsTheButtonColours()
        Host.OpenDrawing(Nothing)
        Dim home As New PaletteDef("Home", Defs)
        home.AddCommand(New CommandDef("Line", Defs.Commands))
        Defs.HomePalette = home
        Dim view = OpenPalette()
        ' The button panel sits in an inner panel inside a border panel, and the inset is measured
        ' between those two.
        Dim inner = view.m.pnButtons.Parent
        Dim border = inner.Parent
        Dim move = Sub(c As Control, x As Integer)
                       ' OnMouseMove is protected, so it is called through reflection to act as a
                       ' mouse move over the control.
                       GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.None, 0, x, x, 0)})
                   End Sub

        ucPaletteControl.setback = 5
        view.m.SetBackChange()
        ' An inset of 5 moves the inner panel in 5 on each side, so it is 10 narrower and 10 lower
        ' than the border.
        Assert.Equal(New Rectangle(5, 5, border.Width - 10, border.Height - 10), inner.Bounds)
        Assert.True(view.m.PanelButtonWr.SetFocusManually)
        Dim button = Items(view).Single
        Dim colour = button.BackColor
        ' A mouse move over a button gives the focus to the button panel, and the button keeps its
        ' colour.
        move(button, 3)
        Assert.True(view.m.pnButtons.Focused)
        Assert.Equal(colour, button.BackColor)

        ucPaletteControl.setback = 0
        view.m.SetBackChange()
        Assert.Equal(New Rectangle(0, 0, border.Width, border.Height), inner.Bounds)
        ' With the inset back at 0 the inner panel fills the border and the focus is no longer set
        ' by hand.
        Assert.False(view.m.PanelButtonWr.SetFocusManually)
    End Sub

    <Fact>
    Public Sub TheDrawingSourceListsStylesAndImportsThemFromATemplate()
        Drawing("d.txt", True, "LAYER Walls", "STYLE Notes")
        Dim template = Drawing("t.txt", False, "LAYER Grid", "LTYPE Dashed", "STYLE Titles", "DIMSTYLE Arch", "MLEADERSTYLE Callout", "TABLESTYLE Schedule")
        Dim current = AcadDrawingSource.GetCurrentDrawing()
        ' Layer 0 and the Standard text style are listed even though the drawing lines do not give
        ' them.
        Assert.Equal({"0", "Walls"}, current.GetLayerList())
        Assert.Equal({"Standard", "Notes"}, current.GetTextStyleList())
        Dim source = AcadDrawingSource.GetDrawing(template)
        Assert.Equal({"0", "Grid"}, source.GetLayerList())
        ' Line types start with ByBlock, ByLayer and Continuous before the drawing's own.
        Assert.Equal({"ByBlock", "ByLayer", "Continuous", "Dashed"}, source.GetLinetypeList())
        Assert.Equal({"Standard", "Titles"}, source.GetTextStyleList())
        Assert.Equal({"Standard", "Arch"}, source.GetDimStyleList())
        Assert.Equal({"Standard", "Callout"}, source.GetMLeaderStyleList())
        Assert.Equal({"Standard", "Schedule"}, source.GetTableStyleList())
        ' A path with no file gives Nothing rather than a drawing.
        Assert.Null(AcadDrawingSource.GetDrawing(IO.Path.Combine(Dir, "none.txt")))

        ' Line weights: the drop-down list, and texts that read back as the same weight.
        Dim weights = AcadDrawingSource.GetLineWeightList()
        ' The drop-down list has 27 line weights.
        Assert.Equal(27, weights.Count)
        For Each w In {LineWeight.ByLineWeightDefault, LineWeight.ByBlock, LineWeight.ByLayer, LineWeight.LineWeight000, LineWeight.LineWeight050, LineWeight.LineWeight211}
            ' Each of these weights, including the three By entries, converts to text and back to
            ' the same weight.
            Assert.Equal(w, AcadDrawingSource.LineWeightFromString(AcadDrawingSource.LineWeightToString(w)))
        Next
        Assert.Equal(AcadDrawingSource.LineWeightToString(LineWeight.LineWeight050), weights(14))
        ' With LWUNITS at 1 the texts are in millimetres, and entry 14 is 0.50 mm.
        Assert.Equal(0.5, Val(weights(14)))
        A.SetSystemVariable("LWUNITS", 0)
        Try
            ' With LWUNITS at 0 the texts are in inches: 0.50 mm is 0.5 / 25.4 ≈ 0.0197, shown as
            ' 0.02, which still reads back as weight 050.
            Assert.Equal(0.02, Val(AcadDrawingSource.LineWeightToString(LineWeight.LineWeight050)))
            Assert.Equal(LineWeight.LineWeight050, AcadDrawingSource.LineWeightFromString(AcadDrawingSource.LineWeightToString(LineWeight.LineWeight050)))
            Assert.Equal(LineWeight.LineWeight000, AcadDrawingSource.LineWeightFromString(AcadDrawingSource.LineWeightToString(LineWeight.LineWeight000)))
        Finally
            ' Millimetres are restored in Finally, because the shared host keeps the setting for
            ' later tests.
            A.SetSystemVariable("LWUNITS", 1)
        End Try

        ' The chosen styles that the drawing lacks come from the template; those it holds stay.
        Dim wanted As New AcadDrawingSource.ImportList With {.Layer = "Walls", .LineType = "Dashed", .DimStyle = "Arch", .TableStyle = "Schedule"}
        AcadDrawingSource.Import(wanted, New List(Of String) From {template})
        ' Done turns True once the import has run.
        Assert.True(wanted.Done)
        ' The current drawing's lists are reset before they are read again, so the new styles
        ' show.
        current.ResetAll()
        ' Walls was already in the drawing and Grid was not asked for, so the layers stay 0 and
        ' Walls.
        Assert.Equal({"0", "Walls"}, current.GetLayerList())
        Assert.Contains("Dashed", current.GetLinetypeList())
        Assert.Contains("Arch", current.GetDimStyleList())
        Assert.DoesNotContain("Titles", current.GetTextStyleList())
        ' Setting the table style succeeds only because Schedule came in from the template.
        A.SetSystemVariable("CTABLESTYLE", "Schedule")
    End Sub

    <Fact>
    Public Sub AFailingSettingIsReportedAndTheOthersStillApply()
        Drawing("d.txt", True, "LAYER Walls", "STYLE Notes")
        Dim home As New PaletteDef("Home", Defs)
        ' The lines hold a valid number, an unknown variable, a line without "=", a text value and
        ' a trailing line break.
        home.AddCommand(New CommandDef("Vars", Defs.Commands) With {.MacroScript = "_TEXT",
            .SetVariables = "USERI1=5" & vbCr & "NOSUCHVAR=1" & vbCr & "USERI2" & vbCr & "USERS1=abc" & vbCrLf,
            .SetupProps = New cmdSetUpProps With {.Layer = "Walls", .TextStyle = "Notes"}})
        home.AddCommand(New CommandDef("Styles", Defs.Commands) With {.MacroScript = "_TEXT",
            .SetupProps = New cmdSetUpProps With {.Color = "3", .Layer = "Walls", .MLeaderStyle = "NoSuchLeader", .TableStyle = "NoSuchTable"}})
        home.AddCommand(New CommandDef("Lost", Defs.Commands) With {.InsertBlock = New cmdInsertBlock With {.SourceFile = IO.Path.Combine(Dir, "lost.txt")}})
        Defs.HomePalette = home
        Dim view = OpenPalette()

        ' An unknown variable or a line without "=" is reported when the command is done; the
        ' other lines are sent.
        Click(view, "Vars")
        ' Layer and text style are applied at the click, although the variables come later.
        Assert.Equal({"Walls", "Notes"}, {"CLAYER", "TEXTSTYLE"}.Select(AddressOf Var))
        Dim posted = RunPosted()
        ' The bad lines are named together in one message box, in their order.
        InOrder(Box, "NOSUCHVAR", "USERI2")
        InOrder(posted, "USERI1", "USERS1")
        ' The bad lines are left out of what is sent, while the valid ones still go.
        Assert.DoesNotContain("NOSUCHVAR", posted)
        Assert.DoesNotContain("USERI2", posted)

        ' Missing styles are reported on the command line; the other properties apply.
        InOrder(Click(view, "Styles"), "NoSuchLeader", "NoSuchTable")
        ' The colour and layer apply even though the two styles are missing.
        Assert.Equal(3, Db.Cecolor.ColorIndex)
        Assert.Equal("Walls", Var("CLAYER"))
        RunPosted()

        ' A missing block file is reported, and nothing is inserted.
        Assert.Contains("lost.txt", Click(view, "Lost", "1,1"))
        ' A source file that is missing stops the insert, so the current space stays empty.
        Assert.Empty(Inserted)
        RunPosted()

        ' With no drawing open the command fails; the palette still takes clicks afterwards.
        Dim doc = A.DocumentManager.MdiActiveDocument
        ' With no active document the click throws, and the document is put back before the
        ' palette is checked.
        A.DocumentManager.MdiActiveDocument = Nothing
        Assert.ThrowsAny(Of Exception)(Sub() Click(view, "Lost"))
        A.DocumentManager.MdiActiveDocument = doc
        ' The palette stays enabled after the failure, so it still takes clicks.
        Assert.True(view.m.Enabled)
    End Sub

    <Fact>
    Public Sub OnlyAButtonThatDrawsChangesTheSettings()
        Drawing("d.txt", True, "LAYER Walls")
        Dim home As New PaletteDef("Home", Defs)
        home.AddCommand(New CommandDef("Props", Defs.Commands) With {.SetupProps = New cmdSetUpProps With {.Layer = "Walls"}})
        home.AddCommand(New CommandDef("Hatch", Defs.Commands) With {.InsertHatch = New cmdInsertHatch With {.PatternName = "ANSI37", .Scale = 2}})
        Defs.HomePalette = home
        Dim view = OpenPalette()

        Click(view, "Props")
        ' A button with only settings and no drawing action leaves the current layer at 0, and
        ' nothing is posted as a macro.
        Assert.Equal("0", Var("CLAYER"))
        Assert.DoesNotContain("Macro", RunPosted())

        ' A hatch with no macro still gets one; its variables last until the command is done.
        Click(view, "Hatch")
        ' The hatch variables are set at the click.
        Assert.Equal({"ANSI37", "2"}, {"HPNAME", "HPSCALE"}.Select(AddressOf Var))
        Assert.Contains("Macro", RunPosted())
        ' After the posted run the hatch variables are back at ANSI31 and 1.
        Assert.Equal({"ANSI31", "1"}, {"HPNAME", "HPSCALE"}.Select(AddressOf Var))
    End Sub

    <Fact>
    Public Sub InsertsABlockOfTheDrawingAWholeFileOrABlockOfAnotherDrawing()
        ' The drawing sets DIMSCALE to 20 for the Chair button's DimScale option.
        Drawing("d.txt", True, "BLOCK Chair", "SET DIMSCALE 20")
        Dim home As New PaletteDef("Home", Defs)
        ' With DimScale True the block goes in at the drawing's DIMSCALE: Scale 2 is given, yet
        ' the check at 610 finds scale 20.
        home.AddCommand(New CommandDef("Chair", Defs.Commands) With {.InsertBlock = New cmdInsertBlock With {.BlockName = "Chair", .Scale = 2, .DimScale = True}})
        ' With no block name the whole file is inserted, and it comes in as a block named desk.
        home.AddCommand(New CommandDef("Desk", Defs.Commands) With {.InsertBlock = New cmdInsertBlock With {.SourceFile = Drawing("desk.txt", False, "LAYER Furniture")}})
        home.AddCommand(New CommandDef("Door", Defs.Commands) With {.InsertBlock = New cmdInsertBlock With {.BlockName = "Door", .SourceFile = Drawing("lib.txt", False, "BLOCK Door"), .Rotation = 1}})
        Defs.HomePalette = home
        Dim view = OpenPalette()

        ' Answering "^C" cancels the second Chair insert, so four runs leave three blocks, at X 1,
        ' 2 and 3.
        For Each run In {({"Chair", "1,1"}), ({"Chair", "^C"}), ({"Desk", "2,2"}), ({"Door", "3,3"})}
            Click(view, run(0), run(1))
            RunPosted()
        Next
        Assert.Equal({"Chair 20 0 1", "desk 1 0 2", "Door 1 1 3"}, Inserted.Select(Function(b) String.Join(" ", b.Name, b.Scale, b.Rotation, b.Position.X)))
        ' The Furniture layer came in with the desk file and is on.
        Assert.False(Layer("Furniture").IsOff)
    End Sub
End Class
