Imports Xunit
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette

''' <summary>
''' The add-in in the host: its start and its three commands, typed at the host's command line.
''' </summary>
Public Class AddInTests
    ''' <summary>
    ''' Output from every test goes into this one shared writer; Load and Run clear its buffer
    ''' first, so each returns only the text written by its own step.
    ''' </summary>
    Private Shared ReadOnly Out As New IO.StringWriter
    Private Shared ReadOnly Host As New AcadHost With {.Output = Out}
    ''' <summary>
    ''' Set by Load, so Run loads the add-in only when no test in this class has loaded it yet.
    ''' </summary>
    Private Shared Loaded As Boolean

    ''' <summary>
    ''' Loads the add-in into the host as AutoCAD does, with a new drawing open; returns what it wrote.
    ''' </summary>
    Private Shared Function Load() As String
        Out.GetStringBuilder.Clear()
        Host.Output = Out
        ' Opens a new drawing (no file) before the add-in loads, so its start code finds an active
        ' drawing.
        Host.OpenDrawing(Nothing)
        Host.LoadAddIn(GetType(StartUp).Assembly.Location)
        Loaded = True
        Return Out.ToString
    End Function

    ''' <summary>
    ''' Runs a command line with these answers to its prompts; returns what it wrote.
    ''' </summary>
    Private Shared Function Run(line As String, ParamArray answers As String()) As String
        ' Lazy first load, so a command test can run on its own.
        If Not Loaded Then Load()
        Out.GetStringBuilder.Clear()
        Host.Output = Out
        ' Each answer becomes one line of input for the command's prompts; with no answers the
        ' reader is empty.
        Host.Input = New IO.StringReader(String.Join(vbLf, answers))
        Host.RunCommandLine(line)
        Return Out.ToString
    End Function

    ''' <summary>
    ''' A Friend member of the add-in (a shared field or property of typeName, or a user setting).
    ''' </summary>
    Private Shared Function Friendly(typeName As String, name As String) As Object
        Dim t = GetType(StartUp).Assembly.GetType(typeName)
        ' Looks for a non-public shared field first; when none matches, it falls back to a
        ' property.
        Dim f = t.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        If f IsNot Nothing Then Return f.GetValue(Nothing)
        Dim p = t.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance)
        ' For an instance property, the instance comes from the same type's "Default" member, read
        ' by a recursive call (as with My.MySettings.Default).
        Return p.GetValue(If(p.GetGetMethod(True).IsStatic, Nothing, Friendly(typeName, "Default")))
    End Function

    Private Shared Function NewFolder() As String
        ' A random name under the temp folder gives every test its own empty folder.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub LoadingTheAddInCreatesTheLicenceAndWritesTheBanner()
        Dim banner = Load()
        Assert.NotNull(Friendly("CyroLio.StartUp_Class_1", "License"))
        ' The banner must carry the product name and the version read from the add-in assembly's
        ' attributes.
        Dim info As New ApplicationServices.AssemblyInfo(GetType(StartUp).Assembly)
        Assert.Contains(info.ProductName, banner)
        Assert.Contains(info.Version.ToString, banner)
    End Sub

    <Fact>
    Public Sub FixLostFocusSetsTheSetbackSavesItAndRebuildsAnOpenPalette()
        Dim defs As New PaletteDefs(IO.Path.Combine(NewFolder(), "f.json"))
        Dim view As New PaletteView
        ' A palette is shown in the view before the command runs, so the test can check that the
        ' open palette is rebuilt.
        view.m.ShowPalette(New PaletteDef("F", defs))
        Dim field = GetType(PaletteCommands).GetField("PaletteControl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' Puts the view into PaletteCommands' private shared field, so the command sees an open
        ' palette. The Finally block clears the field again so other tests see none.
        field.SetValue(Nothing, view)
        Try
            ' "Yes" sets the setback to 2, saves the setting and passes it on to the palette's
            ' panel button.
            Run("FENROTORToolPalettes_FixLostFocus", "Yes")
            Assert.Equal(2.0F, ucPaletteControl.setback)
            Assert.True(CBool(Friendly("My.MySettings", "SetFocusManually")))
            Assert.True(view.m.PanelButtonWr.SetFocusManually)
            ' With no answer, the value stays as it was: still 2.
            Run("FENROTORToolPalettes_FixLostFocus")
            Assert.Equal(2.0F, ucPaletteControl.setback)
            Run("FENROTORToolPalettes_FixLostFocus", "No")
            Assert.Equal(0.0F, ucPaletteControl.setback)
            Assert.False(CBool(Friendly("My.MySettings", "SetFocusManually")))
            Assert.False(view.m.PanelButtonWr.SetFocusManually)
        Finally
            field.SetValue(Nothing, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub SelectDataFileSavesTheChosenFileReloadsAndWarnsWithoutImages()
        Dim dir = NewFolder()
        ' The folder's texts are cleared first, so the name read next is the one used when none is
        ' saved.
        Main1.DataFolder.Texts.Clear()
        Dim file = IO.Path.Combine(dir, Main1.DataFileName) ' the default data file name
        Dim defs As New PaletteDefs(file)
        Dim p As New PaletteDef("Chosen", defs)
        defs.Save(file)
        Dim warning As String = Nothing
        Dim watch As Timer = Nothing
        Dim said As String
        ' Records the message box text and closes the box, so the command does not wait on it.
        Dim catchWarning = Sub(m As Form)
                               warning = Ui.MessageText(m)
                               m.Close()
                           End Sub
        ' The dialog lists it in its folder, and it is picked by clicking it.
        Using Ui.OnNextForm(Sub(f)
                                ' The catcher is armed from inside the dialog handler, so it takes
                                ' the next form, the warning shown after Open, and not the dialog
                                ' itself.
                                watch = Ui.OnNextForm(catchWarning)
                                Ui.ChooseFile(f, dir)
                                Ui.ClickListedFile(f, IO.Path.GetFileName(file))
                                Ui.Click(f, "Open")
                            End Sub)
            said = Run("FENROTORToolPalettes_SelectDataFile")
        End Using
        watch.Dispose()
        Ui.Done()
        Assert.Equal(dir, Main1.DataFolderPath)
        Assert.Equal(IO.Path.GetFileName(file), Main1.DataFileName)
        Assert.NotNull(PaletteDefs.Main.ItemViaName("Chosen"))
        Assert.Contains(dir, said)
        Assert.Contains(IO.Path.GetFileName(file), said)
        ' The chosen folder has no images folder yet, so a warning must have been shown.
        Assert.NotNull(warning)

        ' Cancel keeps the chosen file; with the images folder there, nothing warns.
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, CStr(Friendly("CyroLio.Ln", "AcadImg_Dir"))))
        warning = Nothing
        Using Ui.OnNextForm(Sub(f)
                                watch = Ui.OnNextForm(catchWarning)
                                Ui.Click(f, "Cancel")
                            End Sub)
            Run("FENROTORToolPalettes_SelectDataFile")
        End Using
        watch.Dispose()
        Ui.Done()
        Assert.Equal(dir, Main1.DataFolderPath)
        Assert.Equal(IO.Path.GetFileName(file), Main1.DataFileName)
        Assert.Null(warning)
    End Sub

    <Fact>
    Public Sub PaletteStaysClosedWithoutLicence()
        ' Version 25.1 passes and 24.0 fails.
        Assert.True(PaletteCommands.ValidCadVersion(25.1))
        Assert.False(PaletteCommands.ValidCadVersion(24.0))
        ' Also where a comma is the decimal separator and a period groups thousands.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE the number must still be read as 25.1, not as 251.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.True(PaletteCommands.ValidCadVersion(25.1))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Run("FENROTORToolPalettes")
        ' After the command runs, the add-in's MainPalette field must still be Nothing.
        Assert.Null(Friendly("CyroLio.ElvatiaToolPalette.PaletteCommands", "MainPalette"))
    End Sub
End Class
