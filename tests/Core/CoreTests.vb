Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports Xunit
Imports Toolbox
Imports CyroLio.ElvatiaToolPalette

''' <summary>
''' The core part's jobs, through its own code. One class, so that they run one after
''' another: Main1, PaletteDefs.Main, CommandButtonIcons and MessageBoxX are shared.
''' </summary>
Public Class CoreTests

    ''' <summary>
    ''' CallerFilePath fills in this source file's path at compile time, so test data is found in
    ''' the "data" folder beside it, whatever the working folder is.
    ''' </summary>
    Private Shared Function DataFile(ByVal name As String, <CallerFilePath> Optional ByVal src As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(src), "data", name)
    End Function

    ''' <summary>
    ''' A new empty folder; Main1's settings file is moved into it and read again on next use.
    ''' </summary>
    Private Shared Function NewFolder() As String
        ' The GUID in "N" form (32 hex digits, no hyphens) keeps every folder apart.
        Dim dir = Path.Combine(Path.GetTempPath(), "coretests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' Points Main1 at a settings file in the new folder.
        SettingsFile(Path.Combine(dir, "settings.json"))
        Return dir
    End Function

    Private Shared Sub SettingsFile(ByVal file As String)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Static
        GetType(Main1).GetField("myfullpath", flags).SetValue(Nothing, file)
        ' Clearing the cached data makes Main1 read the file again on its next use.
        GetType(Main1).GetField("mydata", flags).SetValue(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Every entry of the current log, then the log and its windows are dropped.
    ''' </summary>
    Private Shared Function TakeLog() As String
        Dim text = ""
        Try
            ' Reads at most 100 entries; the loop ends at the first index past the last entry,
            ' which throws ArgumentOutOfRangeException.
            For i = 0 To 99
                text &= MessageBoxX.mLogTexts(i).Title & vbLf & MessageBoxX.mLogTexts(i).Content & vbLf
            Next
        Catch ex As ArgumentOutOfRangeException
        End Try
        ' Clears the log and its windows, so the next test starts with an empty log.
        MessageBoxX.Clear()
        Return text
    End Function

    <Fact>
    Public Sub Main1_KeepsSettingsInItsFile()
        Dim dir = NewFolder(), file = Path.Combine(dir, "settings.json")
        Dim defaultName = Main1.DataFileName
        ' The new folder has no settings file yet, so the data folder path is the default one.
        Assert.Equal(Main1.DataFolder.DefaultPath, Main1.DataFolderPath)
        Main1.DataFolderPath = dir
        Main1.DataFileName = "mine.json"
        Main1.DataFolder.Integers("width") = 7
        Main1.Save()
        ' Dropping the cache before Save means this save runs with nothing read yet. The checks
        ' after the next reset require that it writes back the values in the file (dir,
        ' "mine.json", 7) and not the defaults.
        SettingsFile(file)
        ' A save before any read keeps the settings in the file.
        Main1.Save()
        SettingsFile(file)
        Assert.Equal(dir, Main1.DataFolderPath)
        Assert.Equal("mine.json", Main1.DataFileName)
        Assert.Equal(7, Main1.DataFolder.Integers("width"))
        ' A file that is not JSON must give the defaults again: the default path and the name read
        ' at the start.
        IO.File.WriteAllText(file, "{ not json")
        SettingsFile(file)
        Assert.Equal(Main1.DataFolder.DefaultPath, Main1.DataFolderPath)
        Assert.Equal(defaultName, Main1.DataFileName)
    End Sub

    <Fact>
    Public Sub PaletteDefs_SaveThenLoad()
        Dim file = Path.Combine(NewFolder(), "palettes.json")
        Dim d As New PaletteDefs(file)
        Assert.Equal(0, d.Count)
        Dim grp = d.PaletteGroups.Add("Main"), cat = d.CommandCategories.Add("Draw")
        Dim p1 As New PaletteDef("First", d) With {.Description = "first one"}, p2 As New PaletteDef("Second", d)
        p1.Group.Add(grp)
        Dim c1 As New CommandDef("Line", d.Commands) With {.Description = "draws", .MacroScript = "^C^C_line", .LayersOn = "Walls", .JumpToPalette = p2,
                                                         .InsertBlock = New cmdInsertBlock With {.BlockName = "Door"}}
        Dim c2 As New CommandDef("Circle", d.Commands)
        c1.Category.Add(cat)
        p1.AddCommand(c1) : p1.AddLabel("Text") : p1.AddLine() : p1.AddCommand(c2)
        p2.AddCommand(c2)
        ' The reference is added to the palettes after p1 and p2, so it comes third in d2's order
        ' of names.
        Dim r = p1.CreatePaletteRef()
        d.HomePalette = p2
        d.Save()

        Dim d2 As New PaletteDefs(file)
        Assert.Equal({"First", "Second", r.Name}, d2.Select(Function(p) p.Name))
        Assert.Same(d2(p2.Key), d2.HomePalette)
        ' A loaded palette has no items until Import_Palettes_Partial reads them on demand.
        Assert.Equal(0, d2(p1.Key).Count)
        d2.Import_Palettes_Partial(p1.Key)
        Dim q = d2(p1.Key)
        ' The items are command, label, line, command; the label compares as its text "Text".
        Assert.Equal(4, q.Count)
        Assert.Equal("Text", q(1))
        Assert.Equal("first one", q.Description)
        Assert.Equal("Main", q.Group.Value)
        Dim line As CommandDef = q(0)
        ' All the command's own properties, with its category and block, must survive the save and
        ' load.
        Assert.Equal({"draws", "^C^C_line", "Walls", "Draw", "Door"}, {line.Description, line.MacroScript, line.LayersOn, line.Category.Value, line.InsertBlock.BlockName})
        Assert.Same(d2(p2.Key), line.JumpToPalette)
        ' The reference must point at the palette object loaded in d2, not at a copy.
        Assert.Same(q, CType(d2(r.Key), PaletteRef).PaletteDefOrg)
        ' A command erased and brought back stays in its category's list.
        line.Erased = True
        line.Erased = False
        d2.CommandCategories.Remove("Draw")
        Assert.Empty(line.Category.Values)
        d2.Remove(d2(p2.Key))
        ' Undoes the removal: all 3 palettes come back, and p2 is home again.
        d2.RestorePreviousVersion()
        Assert.Equal(3, d2.Count)
        Assert.Same(d2(p2.Key), d2.HomePalette)
    End Sub

    <Fact>
    Public Sub PaletteDefs_LoadsReferenceOnDemandWithItsOverrides()
        Dim file = Path.Combine(NewFolder(), "palettes.json")
        Dim d As New PaletteDefs(file)
        Dim p As New PaletteDef("Source", d)
        Dim a As New CommandDef("A", d.Commands)
        p.AddCommand(a)
        Dim r = p.CreatePaletteRef()
        ' Gives the reference's copy of command A a name of its own, to check that the override is
        ' saved and read back.
        r.CustomCommandList.mRefs.Add(New CommandRef(a) With {.Name = "A here"})
        d.HomePalette = r
        d.Save()
        Dim d2 As New PaletteDefs(file)
        ' Clears the log that the load may have written, so it does not carry over into later
        ' tests.
        TakeLog()
        Assert.Same(d2(r.Key), d2.HomePalette)
        ' The home palette is the reference, and reading it must give the overridden name "A
        ' here".
        Assert.Equal("A here", d2(r.Key)(0).Name)
    End Sub

    <Fact>
    Public Sub ParseAtcs_ImportsToolCatalogs()
        Dim dir = NewFolder(), bad = Path.Combine(dir, "bad.atc")
        File.WriteAllText(bad, "not a tool catalog")
        Dim why As String = Nothing
        Try
            ' The XML reader's message for this text is the one the import is expected to log for
            ' the bad file.
            Call New Xml.XmlTextReader(New StringReader(File.ReadAllText(bad))).Read()
        Catch ex As Exception
            why = ex.Message
        End Try
        Dim d As New PaletteDefs(Path.Combine(dir, "palettes.json"))
        ' The bad file sits between two good ones: it is logged and skipped, and the palettes from
        ' the other two still load.
        d.ParseAtcs({DataFile("drafting.atc"), bad, DataFile("details.atc")})
        Assert.Contains(why, TakeLog())
        Assert.Equal({"Drafting", "Details"}, d.Select(Function(p) p.Name))
        ' Drafting and Details share a command (details(1) is wall), so the 4 commands are counted
        ' once each.
        Assert.Equal(4, d.Commands.Count)
        Dim drafting = d.ItemViaName("Drafting")
        ' Index 2 is the label "Inserts", so the door and the hatch sit at 3 and 4.
        Dim wall As CommandDef = drafting(0), door As CommandDef = drafting(3), hatch As CommandDef = drafting(4)
        Assert.Equal({"Wall line", "Draws a line on layer Walls", "^C^C_line"}, {wall.Name, wall.Description, wall.MacroScript})
        Assert.Equal("line.png", Path.GetFileName(CommandButtonIcons.GetIconPath(wall.IconIndex)))
        Assert.False(wall.IconIsUnknown)
        With wall.SetupProps
            ' The linetype scale is formatted with the invariant culture, so "2.5" does not depend
            ' on the machine's settings.
            Assert.Equal({"Walls", "DASHED", "2.5", "35", "16711680"}, {.Layer, .LineType, .LinetypeScale.ToString(Globalization.CultureInfo.InvariantCulture), .LineWeight.ToString, .Rgb.ToString})
        End With
        Assert.Equal("Inserts", drafting(2))
        With door.InsertBlock
            Assert.Equal({"Door", "doors.dwg", "2", "90", "True"}, {.BlockName, .SourceFile, .Scale.ToString, .Rotation.ToString, .Explode.ToString})
        End With
        Assert.Equal({"ANSI31", "45", "2"}, {hatch.InsertHatch.PatternName, hatch.InsertHatch.Angle.ToString, hatch.InsertHatch.Scale.ToString})
        Dim details = d.ItemViaName("Details")
        Assert.Equal("Metric", CType(details(0), CommandDef).SetupProps.DimStyle)
        Assert.Same(wall, details(1))
        ' A multileader style laid out over lines is read to its end.
        Dim mleader = Path.Combine(dir, "mleader.atc"), parser As New PaletteDefs.Atc_Parser
        ' A line feed inside the MLeaderStyle element checks that a value laid out over lines is
        ' still read.
        File.WriteAllText(mleader, "<ToolPalette><Tools><Tool><ItemID idValue=""{M}""/><Properties><ItemName>Note</ItemName></Properties><Data><MLeader><MLeaderStyle>" &
                          vbLf & "<BaseValue/><Value val=""Dot""/></MLeaderStyle></MLeader></Data></Tool></Tools></ToolPalette>")
        ' The parse runs on a background thread with a 20-second join, so a parse that never ends
        ' fails the test and does not hang the process.
        Dim parse As New Threading.Thread(Sub() parser.Parse(mleader)) With {.IsBackground = True}
        parse.Start()
        Assert.True(parse.Join(20000))
        Assert.Equal("Dot", parser._Pals.mCommands(0).SetupProps.MLeaderStyle)
    End Sub

    <Fact>
    Public Sub ParseAtcs_AgainUpdatesOrAddsCopies()
        Dim d As New PaletteDefs(Path.Combine(NewFolder(), "palettes.json"))
        d.ParseAtcs({DataFile("drafting.atc")})
        Dim wall = d.Commands.First
        wall.MacroScript = "changed"
        ' A second import of the same file updates the commands in place: the counts stay at 1
        ' palette and 3 commands, and the changed macro is put back.
        d.ParseAtcs({DataFile("drafting.atc")})
        Assert.Equal({1, 3}, {d.Count, d.Commands.Count})
        Assert.Equal("^C^C_line", wall.MacroScript)
        ' With False, the import adds copies instead, doubling the counts to 2 and 6.
        d.ParseAtcs({DataFile("drafting.atc")}, False)
        TakeLog()
        Assert.Equal({2, 6}, {d.Count, d.Commands.Count})
    End Sub

    <Fact>
    Public Sub ParseArg_GroupsThePalettes()
        Dim d As New PaletteDefs(Path.Combine(NewFolder(), "palettes.json"))
        d.ParseAtcs({DataFile("drafting.atc"), DataFile("details.atc")})
        TakeLog()
        d.ParseArg(DataFile("groups.arg"))
        ' ParseArg's summary is the current log entry; its content is split at CRLF into one line
        ' per result.
        Dim results = MessageBoxX.mLogTexts.Current.Content.Split({vbCrLf}, StringSplitOptions.None)
        TakeLog()
        Assert.Equal({"Drafting", "Details"}, d.PaletteGroups.Values)
        Assert.Equal({"Drafting"}, d.ItemViaName("Drafting").Group.Values)
        Assert.Equal({"Drafting", "Details"}, d.ItemViaName("Details").Group.Values)
        ' Groups imported, palettes not assigned (the ID that is not loaded), palettes assigned.
        Assert.Equal(3, results.Length)
        Assert.Contains("2", results(0))
        Assert.Contains("1", results(1))
        Assert.Contains("3", results(2))
        ' A group whose name element is empty leaves the groups after it in place.
        Dim arg = Path.Combine(NewFolder(), "empty.arg"), parser As New PaletteDefs.Arg_Parser
        File.WriteAllText(arg, "<?xml version=""1.0""?>" & vbLf & "<ToolPalettes><ToolPaletteGroups><ToolPaletteGroup><Name>All</Name><Description/><Children>" &
                          "<ToolPaletteGroup><Name/><Description/><Children><Palette ID=""a""/></Children></ToolPaletteGroup>" &
                          "<ToolPaletteGroup><Name>Details</Name><Description/><Children><Palette ID=""b""/></Children></ToolPaletteGroup></Children></ToolPaletteGroup></ToolPaletteGroups></ToolPalettes>")
        ' The nested group with an empty Name element must give a group named Nothing and keep
        ' "Details" after it.
        parser.ParseArg(arg)
        Assert.Equal({Nothing, "Details"}, parser.mToolPalG.mPalGroups.Select(Function(g) g.Name))
    End Sub

    <Fact>
    Public Sub Fixes_JumpsIconsTestPaletteAndPurge()
        ' This test works on the shared main definitions, so it opens a new file in its own
        ' folder.
        Dim d = PaletteDefs.Main
        d.Open(Path.Combine(NewFolder(), "palettes.json"))
        Dim grp = d.PaletteGroups.Add("Grp")
        Dim home As New PaletteDef("Home", d), target As New PaletteDef("Details", d)
        Dim toPal As New CommandDef("ToDetails", d.Commands) With {.MacroScript = "^C^C_tpnavigate;Details;"}
        Dim toGrp As New CommandDef("ToGroup", d.Commands) With {.MacroScript = "^C^C_TPNAVIGATE;_G;Grp;;"}
        Dim lost As New CommandDef("Lost", d.Commands) With {.MacroScript = "^C^C_tpnavigate;Nowhere;"}
        Dim noIcon As New CommandDef("NoIcon", d.Commands)
        ' A path that does not exist registers an icon that stays unknown, so FixIcon has
        ' something to log.
        CommandButtonIcons.GetIcon("/no/such/icon.png")
        noIcon.IconIndex = CommandButtonIcons.GetIconIndex("/no/such/icon.png")
        Dim unused As New CommandDef("Unused", d.Commands)
        For Each c In {toPal, toGrp, lost, noIcon}
            home.AddCommand(c)
        Next
        ' Navigation macros to a known palette become JumpToPalette with an empty macro, and a _G
        ' navigation becomes a group jump. A palette name that is not found leaves the macro as it
        ' was.
        d.FixTPNavigateMacro()
        d.FixIcon()
        Assert.Same(target, toPal.JumpToPalette)
        Assert.Equal({"", "Grp", "^C^C_tpnavigate;Nowhere;"}, {toPal.MacroScript, toGrp.JumpToPaletteGroup.Value, lost.MacroScript})
        ' Purge returns and removes only the command that no palette uses.
        Assert.Equal({unused}, d.Purge())
        Assert.False(d.Commands.Contains(unused))
        Dim summary As New LogText
        d.CreateSummary(d.Commands.ToDictionary(Function(c) c.Key), summary)
        Assert.Contains("tpnavigate", summary.Content)
        ' The test palette must be added to the definitions and must hold the command whose jump
        ' could not be fixed.
        Dim lab = d.CreateTestLab()
        Assert.Contains(lab, d)
        Assert.Contains(lost, lab.AllCommands)
        d.FixLogsShow()
        ' The log window is taken as the last open form that holds a ListView.
        Dim logs = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Controls.OfType(Of ListView).Any)
        Dim list = logs.Controls.OfType(Of ListView).Single, box = logs.Controls.OfType(Of TextBox).Single
        ' In the order of the fix logs: icons, palette groups, palettes not found.
        list.Items(0).Selected = True
        ' The fix logs show their entries in upper case.
        Assert.Equal("/NO/SUCH/ICON.PNG", box.Text)
        list.Items(2).Selected = True
        Assert.Equal("NOWHERE", box.Text)
        logs.Close()
        TakeLog()
    End Sub

    <Fact>
    Public Sub CommandRef_OverridesLocksAndSync()
        Dim d As New PaletteDefs(Path.Combine(NewFolder(), "palettes.json"))
        Dim a As New CommandDef("A", d.Commands) With {.Description = "about A", .MacroScript = "^C^C_line"}
        Dim b As New CommandDef("B", d.Commands)
        Dim cr As New CommandRef(a) With {.Name = "A2", .MacroScript = "^C^C_pline"}
        ' Only Name and MacroScript are overridden; the description still comes from the master,
        ' A.
        Assert.Equal({"A2", "about A", "^C^C_pline"}, {cr.Name, cr.Description, cr.MacroScript})
        cr.Lock = CommandRef.CmdDefPropName.Name
        ' Locking Name drops the override: the name follows the master again, and one lock is
        ' counted.
        Assert.Equal({"A", "1"}, {cr.Name, cr.CountLocks.ToString})
        cr.Lock = 0
        ' Unlocking does not bring the dropped override back.
        Assert.Equal("A", cr.Name)
        ' Locking and unlocking category and jump leaves them to the master again.
        a.JumpToPalette = New PaletteDef("P", d)
        cr.Lock = CommandRef.CmdDefPropName.Category Or CommandRef.CmdDefPropName.JumpToPalette
        cr.Lock = 0
        Assert.Same(a.Category, cr.Category)
        Assert.Same(a.JumpToPalette, cr.JumpToPalette)
        Assert.Same(a.JumpToPaletteGroup, cr.JumpToPaletteGroup)
        Dim t As New CommandDef("T", d.Commands)
        ' TransferToDef copies the effective values: the master's name and description, and the
        ' macro that is still overridden.
        cr.TransferToDef(t)
        Assert.Equal({"A", "about A", "^C^C_pline"}, {t.Name, t.Description, t.MacroScript})
        Dim primary As New CommandRefList(a)
        primary.mRefs.Add(New CommandRef(b) With {.Lock = CommandRef.LockAll})
        Dim myB As New CommandRef(b) With {.Name = "mine"}
        Dim mine As New CommandRefList(myB)
        ' SyncFrom takes the primary list's order and locks. The existing ref to B is kept as the
        ' same object but gets LockAll, so its name becomes the master's "B". The new ref to A has
        ' no locks.
        mine.SyncFrom(primary)
        Assert.Equal({a, b}, mine.mRefs.Select(Function(x) x.CommandDefOrg))
        Assert.Same(myB, mine.mRefs(1))
        Assert.Equal({"0", CommandRef.LockAll.ToString, "B"}, {mine.mRefs(0).Lock.ToString, myB.Lock.ToString, myB.Name})
        ' No count, or none that matches, removes nothing.
        Assert.Null(mine.RemoveCommandRef(a))
        Assert.Same(myB, mine.RemoveCommandRef(b, 1))
        Assert.Single(mine.mRefs)
    End Sub

    <Fact>
    Public Sub CommandTools_TextFormReadsBack()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE the decimal separator is a comma, so the round trip through text checks that
        ' 2.5 and 12.5 come back whole.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim block As New cmdInsertBlock
            block.FromString(New cmdInsertBlock With {.BlockName = "Door", .Scale = 2.5, .Rotation = 12.5}.ToString)
            Assert.Equal({2.5, 12.5}, {block.Scale, block.Rotation})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub CommandDef_DividesMacros()
        ' "^C" must give exactly one part, an array holding one empty string.
        Assert.Equal({""}, CommandDef.divideScriptToRun("^C").Single)
    End Sub

    <Fact>
    Public Sub CommandButtonIcons_ReadsImageFiles()
        Dim dir = NewFolder()
        Directory.CreateDirectory(Path.Combine(dir, "Images"))
        File.Copy(DataFile("line.png"), Path.Combine(dir, "Images", "found.png"))
        Main1.DataFolderPath = dir
        ' Reload reads the icons again with the data folder set to this test's folder.
        CommandButtonIcons.Reload()
        Assert.Null(CommandButtonIcons.GetIcon(""))
        Assert.False(CommandButtonIcons.IconIsUnKnown(0))
        Assert.Equal(16, CommandButtonIcons.GetIcon(DataFile("line.png")).Width)
        ' The icon is named by a path that does not exist; it must still be found by its file name
        ' in the data folder's Images folder.
        CommandButtonIcons.GetIcon("/elsewhere/found.png")
        Dim i = CommandButtonIcons.GetIconIndex("/elsewhere/found.png")
        Assert.False(CommandButtonIcons.IconIsUnKnown(i))
        ' The four sizes must come out as 26x16, 34x24, 42x32 and 58x48, each 10 pixels wider than
        ' high.
        Assert.Equal({"26x16", "34x24", "42x32", "58x48"}, {CommandButtonIcons.GetIcon16(i), CommandButtonIcons.GetIcon24(i), CommandButtonIcons.GetIcon32(i), CommandButtonIcons.GetIcon48(i)}.Select(Function(m) m.Width & "x" & m.Height))
        CommandButtonIcons.GetIcon("/elsewhere/later.png")
        Dim u = CommandButtonIcons.GetIconIndex("/elsewhere/later.png")
        Assert.True(CommandButtonIcons.IconIsUnKnown(u))
        ' ReinitUnknownIcons returns 1 while later.png is missing. Once the file is copied in, it
        ' returns 0 and the icon is known.
        Assert.Equal(1, CommandButtonIcons.ReinitUnknownIcons(u))
        File.Copy(DataFile("line.png"), Path.Combine(dir, "Images", "later.png"))
        Assert.Equal(0, CommandButtonIcons.ReinitUnknownIcons(u))
        Assert.False(CommandButtonIcons.IconIsUnKnown(u))
    End Sub
End Class
