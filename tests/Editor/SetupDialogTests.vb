Imports Xunit
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette
Imports Prop = CyroLio.ElvatiaToolPalette.CommandRef.CmdDefPropName

''' <summary>
''' The setup dialogs as the command sheet opens them from Wall's cells: each shows the settings of
''' the cell, and changes the cell only on OK.
''' </summary>
Public Class SetupDialogTests
    ''' <summary>
    ''' Opens the command sheet, answers the dialog of Wall's cell with each act in turn, and closes
    ''' the sheet with OK; returns the cell's text after each. All on a machine whose decimal
    ''' separator is a comma.
    ''' </summary>
    Private Shared Function Setup(defs As PaletteDefs, p As Prop, dialog As String, ParamArray acts As Action(Of Form)()) As List(Of String)
        ' One entry is added per act, in the order the acts are given, so cells(i) is the cell
        ' text after act i has closed its dialog.
        Dim cells As New List(Of String)
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE the comma is the decimal separator and the dot groups thousands, so a
        ' culture-bound parse of the "2.5" the tests type would give 25; running every dialog
        ' under this culture checks that the values typed and shown keep the dot.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' The callback is built before Store runs inside the Using, so it is in place for the
            ' whole Store call; it answers the dialog of Wall's cell once for each act, then
            ' closes the sheet.
            Using OnSheet(Sub(f, g)
                              For Each act In acts
                                  cells.Add(Pick(g, "Wall", p, dialog, act))
                              Next
                              ' OK on the sheet comes only after every act has run, so each act
                              ' sees the values left by the acts before it.
                              Ui.Click(f, "OkButton")
                          End Sub)
                Store("ShowCommandEditor", defs.Commands)
            End Using
        Finally
            ' This is in Finally, so a failed assertion inside an act still gives the thread its
            ' own culture back and later tests do not run under de-DE.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Ui.Done()
        Return cells
    End Function

    ''' <summary>
    ''' This sets the Text of any control found by name, which lets the same helper fill text boxes
    ''' and combo boxes alike, such as cbPatternName.
    ''' </summary>
    Private Shared Sub Text(f As Form, name As String, value As String)
        Ui.Find(Of Control)(f, name).Text = value
    End Sub

    <Fact>
    Public Sub BlockSettings()
        Dim defs = NewData()
        ' The source file sits next to the data file and holds one block, Door, so the dialog
        ' finds the file and has a block of that name to offer.
        Dim dwg = IO.Path.Combine(IO.Path.GetDirectoryName(defs.DataPath), "b.txt")
        IO.File.WriteAllText(dwg, "BLOCK Door")
        Dim cells = Setup(defs, Prop.InsertBlock, "frmSetupBlock",
                          Sub(f)
                              ' With the cell still empty, the dialog starts with the
                              ' current-drawing box checked.
                              Assert.True(Ui.Find(Of CheckBox)(f, "CurrentDrawingCheckBox").Checked)
                              Text(f, "BlockNameTextBox", "Door")
                              ' Unchecking the box makes the dialog use the file typed into
                              ' SourceFileTextBox.
                              Ui.Find(Of CheckBox)(f, "CurrentDrawingCheckBox").Checked = False
                              Text(f, "SourceFileTextBox", dwg)
                              Text(f, "ScaleTextBox", "2.5")
                              Text(f, "RotationTextBox", "22.5")
                              Ui.Click(f, "OkButton")
                          End Sub,
                          Sub(f)
                              ' The second act reopens the dialog, which must show what the first
                              ' act saved, still written with a dot under de-DE.
                              Assert.Equal(dwg, Ui.Find(Of TextBox)(f, "SourceFileTextBox").Text)
                              ' The label stays hidden because dwg exists on disk.
                              Assert.False(Ui.Find(Of Label)(f, "MissingFileLabel").Visible)
                              Assert.Equal({"2.5", "22.5"}, {Ui.Find(Of TextBox)(f, "ScaleTextBox").Text, Ui.Find(Of TextBox)(f, "RotationTextBox").Text})
                              ' Editing the name and then cancelling must leave the cell as it
                              ' was; the check after Setup compares cells(1) with cells(0).
                              Text(f, "BlockNameTextBox", "Window")
                              Ui.Click(f, "CancelButton")
                          End Sub)
        Assert.Equal(cells(0), cells(1))
        ' After OK on the sheet the command definition holds the numbers as 2.5 and 22.5, not 25
        ' and 225 as a comma-culture parse would give.
        Dim block = Cmd(defs, "Wall").InsertBlock
        Assert.Equal({"Door", dwg}, {block.BlockName, block.SourceFile})
        Assert.Equal({2.5, 22.5}, {block.Scale, block.Rotation})
    End Sub

    <Fact>
    Public Sub HatchSettings()
        Dim defs = NewData()
        Dim cells = Setup(defs, Prop.InsertHatch, "frmSetupHatch",
                          Sub(f)
                              ' An unset angle shows empty.
                              Assert.Equal("", Ui.Find(Of TextBox)(f, "txAngle").Text)
                              ' The pattern name goes through the combo box's text, so a name
                              ' typed by hand is taken as well as one picked from the list.
                              Text(f, "cbPatternName", "ANSI31")
                              Text(f, "txScale", "2.5")
                              Text(f, "txAngle", "22.5")
                              Text(f, "txSpacing", "0.5")
                              Ui.Click(f, "cmdOK")
                          End Sub,
                          Sub(f)
                              Assert.Equal("ANSI31", Ui.Find(Of ComboBox)(f, "cbPatternName").Text)
                              Assert.Equal({"2.5", "22.5", "0.5"}, {"txScale", "txAngle", "txSpacing"}.Select(Function(n) Ui.Find(Of TextBox)(f, n).Text))
                              ' Clearing the angle before Cancel must not reach the cell, so the
                              ' angle saved stays 22.5.
                              Text(f, "txAngle", "")
                              Ui.Click(f, "cmdCancel")
                          End Sub)
        Assert.Equal(cells(0), cells(1))
        Dim hatch = Cmd(defs, "Wall").InsertHatch
        Assert.Equal("ANSI31", hatch.PatternName)
        Assert.Equal({2.5, 22.5, 0.5}, {hatch.Scale, hatch.Angle, hatch.Spacing})
    End Sub

    <Fact>
    Public Sub PropertySettingsOfferTheDrawingsStylesAndTheNotSetEntry()
        ' The drawing behind the data holds these layers and styles, and the dialog's drop-down
        ' lists are filled from them.
        Dim defs = NewData("LAYER Walls", "LAYER Doors", "LTYPE Dashed", "STYLE Notes", "MLEADERSTYLE Tag")
        ' The cell starts with a layer, a colour and a line weight, so the first act can check how
        ' stored values are shown.
        Cmd(defs, "Wall").SetupProps = New cmdSetUpProps With {.Layer = "Doors", .Color = "3", .LineWeight = 25}
        ' The not-set entry is read from the dialog itself as the first item of cbLayer, so the
        ' test does not depend on its wording.
        Dim notSet As String = Nothing
        Dim combo = Function(f As Form, name As String) Ui.Find(Of ComboBox)(f, name)
        Dim cells = Setup(defs, Prop.SetupProps, "frmSetupProps",
                          Sub(f)
                              notSet = CStr(combo(f, "cbLayer").Items(0))
                              ' The layer list holds the not-set entry first, then layer 0, which
                              ' was not in the drawing lines, then the drawing's layers in the
                              ' order they were given.
                              Assert.Equal({notSet, "0", "Walls", "Doors"}, combo(f, "cbLayer").Items.Cast(Of String))
                              Assert.Contains("Dashed", combo(f, "cbLinetype").Items.Cast(Of String))
                              Assert.Contains("Notes", combo(f, "cbTextStyle").Items.Cast(Of String))
                              Assert.Contains("Tag", combo(f, "cbMleaderStyle").Items.Cast(Of String))
                              ' An unset line type shows the not-set entry, the colour button
                              ' shows the stored colour "3", and line weight 25 shows in the same
                              ' text that LineWeightToString gives.
                              Assert.Equal({"Doors", notSet, "3", AcadDrawingSource.LineWeightToString(25)},
                                           {combo(f, "cbLayer").Text, combo(f, "cbLinetype").Text, Ui.Find(Of Button)(f, "cmdColor").Text, combo(f, "cbLineweight").Text})
                              combo(f, "cbLayer").SelectedItem = "Walls"
                              combo(f, "cbLinetype").SelectedItem = "Dashed"
                              combo(f, "cbLineweight").SelectedItem = AcadDrawingSource.LineWeightToString(Autodesk.AutoCAD.DatabaseServices.LineWeight.ByLayer)
                              Text(f, "txScale", "2.5")
                              ' Clearing the colour makes the button show the not-set entry, as
                              ' the second act checks.
                              Ui.Click(f, "cmdClearColor")
                              Ui.Click(f, "cmdOK")
                          End Sub,
                          Sub(f)
                              Assert.Equal({"Walls", notSet}, {combo(f, "cbLayer").Text, Ui.Find(Of Button)(f, "cmdColor").Text})
                              ' Choosing the not-set layer and then cancelling must keep Walls,
                              ' which the final check on props.Layer confirms.
                              combo(f, "cbLayer").SelectedIndex = 0
                              Ui.Click(f, "cmdCancel")
                          End Sub,
                          Sub(f)
                              ' The third act changes the cell by clearing the line type and
                              ' picking an RGB colour, so only cells(0) and cells(1) are compared
                              ' afterwards.
                              combo(f, "cbLinetype").SelectedIndex = 0
                              ' The handler is set before cmdColor is clicked, so it is in place
                              ' to answer the colour dialog that the click opens.
                              Using Ui.OnNextForm(Sub(c)
                                                      ' The last text box of the colour dialog is taken as
                                                      ' the blue field.
                                                      Dim blue = Ui.AllControls(c).OfType(Of TextBox).Last
                                                      ' Mono's dialog takes a typed value only after a key press.
                                                      blue.GetType.GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(blue, {New KeyPressEventArgs("5"c)})
                                                      ' Blue 255 with the other fields left alone gives
                                                      ' the colour 0,0,255 that the final check reads
                                                      ' back.
                                                      blue.Text = "255"
                                                      Ui.Click(c, "OK")
                                                  End Sub)
                                  Ui.Click(f, "cmdColor")
                              End Using
                              Ui.Click(f, "cmdOK")
                          End Sub)
        Assert.Equal(cells(0), cells(1))
        Dim props = Cmd(defs, "Wall").SetupProps
        ' The linetype is Nothing because the third act chose the not-set entry, while the layer
        ' still holds Walls from the first act.
        Assert.Equal({"Walls", Nothing}, {props.Layer, props.LineType})
        ' The line weight is stored as the integer value of the ByLayer enum member.
        Assert.Equal(CInt(Autodesk.AutoCAD.DatabaseServices.LineWeight.ByLayer), props.LineWeight)
        Assert.Equal(2.5, props.LinetypeScale)
        ' The RGB colour picked is read back as the same colour.
        Assert.Equal("0,0,255", AcadDrawingSource.ColorFromString(props.Color).ToString)
    End Sub

    <Fact>
    Public Sub VariablesAreAddedEditedAndDeleted()
        Dim defs = NewData()
        ' An entry as imported, with spaces; selecting it leaves it as it is.
        Cmd(defs, "Wall").SetVariables = "CLAYER = Walls"
        ' The list keeps one extra last item: two variables plus that item give the count of 3
        ' checked later. Selecting it and typing a name and value adds a variable.
        Dim add = Sub(f As Form, name As String, value As String)
                      Dim list = Ui.Find(Of ListBox)(f, "lbSetVariables")
                      list.SelectedIndex = list.Items.Count - 1
                      Text(f, "txName", name)
                      Text(f, "txValue", value)
                  End Sub
        ' This selects row i and returns the name and value fields joined by a space; at 162 and
        ' 164 it is called only to select a row.
        Dim shown = Function(f As Form, i As Integer) As String
                        Ui.Find(Of ListBox)(f, "lbSetVariables").SelectedIndex = i
                        Return Ui.Find(Of TextBox)(f, "txName").Text & " " & Ui.Find(Of TextBox)(f, "txValue").Text
                    End Function
        Dim cells = Setup(defs, Prop.SetVariables, "frmSetupVariables",
                          Sub(f)
                              add(f, "DIMSCALE", "20")
                              add(f, "FILLMODE", "0")
                              shown(f, 1)
                              ' Row 1 is DIMSCALE, so its value changes from 20 to 40.
                              Text(f, "txValue", "40")
                              shown(f, 2)
                              ' Row 2 is FILLMODE, so the delete leaves CLAYER and DIMSCALE.
                              Ui.Click(f, "cmdDelete")
                              Ui.Click(f, "cmdOK")
                          End Sub,
                          Sub(f)
                              Assert.Equal(3, Ui.Find(Of ListBox)(f, "lbSetVariables").Items.Count)
                              ' The imported "CLAYER = Walls" shows in the fields without the
                              ' spaces around "=".
                              Assert.Equal({"CLAYER Walls", "DIMSCALE 40"}, {shown(f, 0), shown(f, 1)})
                              ' The delete is cancelled, so the cell keeps both variables.
                              Ui.Click(f, "cmdDelete")
                              Ui.Click(f, "cmdCancel")
                          End Sub,
                          Sub(f) Ui.Click(f, "cmdOK"))
        ' The imported entry keeps its spaces in the cell text, because selecting it did not
        ' rewrite it.
        Assert.StartsWith("CLAYER = Walls", cells(0))
        Assert.Equal(cells(0), cells(1))
        ' The third act only opens the dialog and presses OK, and the text must come back
        ' unchanged, with nothing reformatted.
        Assert.Equal(cells(0), cells(2))
        Assert.Equal(cells(0), Cmd(defs, "Wall").SetVariables)
    End Sub
End Class
