' Defines the AutoCAD commands behind the tool palette: opening and toggling the palette set, the
' palette editor, choosing the data file and the focus workaround. The commands that open anything
' first pass ValidCadVersion and then a licence check against StartUp_Class_1.License. MainPalette
' and PaletteControl are shared between calls, so the palette is built once and later calls only
' toggle it. The focus choice is kept both in ucPaletteControl.setback and in the saved settings.
' The alias helpers rewrite path tokens in palette text into real folders.
Imports System.IO
Imports Autodesk.AutoCAD 'https://help.autodesk.com/view/OARX/2021/ENU/?guid=OARX-ObjectARX-Reference
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports ApplicationServices = Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Windows
Namespace CyroLio.ElvatiaToolPalette
    Public Class PaletteCommands
        Friend Shared MainPalette As PaletteSet
        Friend Shared PaletteControl As PaletteView
        ''' <summary>
        ''' Value that CheckLicenseOrTrial must return before the palette or the editor is opened.
        ''' </summary>
        Private Shared db_oldStartInModelSpace As String = "0"


        ''' <summary>
        ''' Parses the first four characters of ACADVER with the invariant culture. For example,
        ''' "24.1" gives 24.1, which passes a maximum of 25.1; "25.1" passes, because the comparison
        ''' is inclusive; and "26.0" fails. An unparsable value also returns False.
        ''' </summary>
        Public Shared Function ValidCadVersion(maxversion As Double) As Boolean
            Dim valid As Boolean = False
            Dim ver = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("ACADVER")
            If ver IsNot Nothing Then
                Dim val As Double
                If Double.TryParse(ver.ToString.Substring(0, 4), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, val) Then
                    If val <= maxversion Then
                        valid = True
                    End If
                End If
            End If
            Return valid
        End Function


        <CommandMethod("JTBWPLUGINS", "FENROTORToolPalettes_FixLostFocus", CommandFlags.Modal)>
        Public Shared Sub ElvatiaSetFocus()

            Dim ed As Editor = JTBW_AutoCAD.Commons1.ThisEditor()
            ed.WriteMessage(Ln.cmd_ChangeFocusUpdate_msg1)
            ed.WriteMessage(vbLf & Ln.cmd_ChangeFocusUpdate_msg2)
            ' The keywords come from the string table, and the choice is compared against
            ' Ln.cmd_ChangeFocusUpdate_2021.
            Dim KSPrompt As Autodesk.AutoCAD.EditorInput.PromptKeywordOptions = New Autodesk.AutoCAD.EditorInput.PromptKeywordOptions(Ln.cmd_ChangeFocusUpdate_msg3, Global.Strings.StringTable.GetString68())
            KSPrompt.AppendKeywordsToMessage = True
            Dim KSResult As Autodesk.AutoCAD.EditorInput.PromptResult = JTBW_AutoCAD.Commons1.ThisEditor.GetKeywords(KSPrompt)

            ' A cancelled or failed prompt leaves the current setting untouched.
            If KSResult.Status = PromptStatus.OK Then
                If KSResult.StringResult = Ln.cmd_ChangeFocusUpdate_2021 Then 'Check result
                    SetFocusManually(True)
                Else
                    SetFocusManually(False)
                End If
            End If 'set flags
        End Sub

        ''' <summary>
        ''' True sets setback to 2 and False sets it to 0. The flag is also stored in the settings,
        ''' so that the next palette start can read it.
        ''' </summary>
        Private Shared Sub SetFocusManually(FlagStatus As Boolean)
            If FlagStatus = True Then
                ucPaletteControl.setback = 2
                Global.My.Settings.SetFocusManually = True
            Else
                ucPaletteControl.setback = 0
                Global.My.Settings.SetFocusManually = False
            End If
            ' An open palette is told to apply the new setback at once; without one, only the
            ' settings change.
            If PaletteControl IsNot Nothing Then
                PaletteControl.m.SetBackChange()
            End If
            Global.My.Settings.Save() 'save all settings
        End Sub

        'reserlect datafile
        <CommandMethod("JTBWPLUGINS", "FENROTORToolPalettes_SelectDataFile", CommandFlags.Modal)>
        Public Shared Sub OpenOtherData()
            ' The same version gate is used by the palette and editor commands: 25.1 is the
            ' highest accepted ACADVER.
            If ValidCadVersion(25.1) = False Then
                MessageBox.Show(Ln.cmd_ChangeFocusUpdate_2, Ln.cat_elvatiaTaskPalette, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The dialog starts in the current data folder; on OK, the folder and file name are
            ' split from the chosen path and saved.
            Dim OFD As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog With {.InitialDirectory = Main1.DataFolderPath, .Filter = Ln.cmd_selectdata_filter}
            Dim F As String
            If OFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                F = OFD.FileName
                Main1.DataFolderPath = IO.Path.GetDirectoryName(F)
                Main1.DataFileName = IO.Path.GetFileName(F)
                Main1.Save()
            End If
            ' Reload runs even when the dialog was cancelled, so the current data file is read
            ' again.
            PaletteDefs.Main.Reload()
            JTBW_AutoCAD.Commons1.ThisEditor.WriteMessage(Ln.cmd_selectdata_msg2 & vbLf & Main1.DataFolderPath & vbLf)
            JTBW_AutoCAD.Commons1.ThisEditor.WriteMessage(Ln.cmd_selectdata_msg3 & vbLf & Main1.DataFileName & vbLf)
            ' A data folder without the Ln.AcadImg_Dir subfolder gets an alert instead of the wait
            ' message.
            If IO.Directory.Exists(IO.Path.Combine(Main1.DataFolderPath, Ln.AcadImg_Dir)) = False Then
                Toolbox.MessageBoxX.Show(Ln.MsgKey_NoElvatiaFolderAlertV21msg3, False, True, False)
                JTBW_AutoCAD.Commons1.ThisEditor.WriteMessage(Ln.MsgKey_NoElvatiaFolderAlertV21msg2)
            Else
                JTBW_AutoCAD.Commons1.ThisEditor.WriteMessage("Please wait for pop up message")
            End If
            Toolbox.MessageBoxX.Clear()

        End Sub

        'Setup events
        Public Shared Event RunCommandDone()

        'Main Palette in classic style
        <CommandMethod("JTBWPLUGINS", "FENROTORToolPalettes", CommandFlags.NoUndoMarker)>
        Public Shared Sub ElvatiaPalettes()
            If ValidCadVersion(25.1) = False Then
                MessageBox.Show(Ln.cmd_ChangeFocusUpdate_2, Ln.cat_elvatiaTaskPalette, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A call made while the control waits for a command string to finish does not toggle
            ' the palette. It restores the general properties and raises RunCommandDone to signal
            ' that the command is done.
            If ucPaletteControl.mWaitingForStringExecuted = True Then
                ucPaletteControl.RestoreGeneralProps()
                RaiseEvent RunCommandDone()
                Exit Sub
            End If

            Toolbox.MessageBoxX.Title = Global.My.Application.Info.ProductName
            Toolbox.MessageBoxX.Clear()

            'check licence for trial
            Dim dbl As FENROTOR_World.License = CyroLio.StartUp_Class_1.License
            Dim checkFlag As Boolean = False
            Dim trialValue As Integer = 0
            ' Nothing is shown unless the licence check returns the same value as
            ' db_oldStartInModelSpace ("0").
            If dbl.CheckLicenseOrTrial(checkFlag, trialValue, False) = db_oldStartInModelSpace Then
                Try
                    ' The palette set is built only when none exists or it has no palettes;
                    ' otherwise the call only toggles visibility.
                    If MainPalette Is Nothing OrElse MainPalette.Count = 0 Then
                        Dim osname = (New Devices.ComputerInfo).OSFullName
                        ' When the OS name matches the Ln.cmd_ChangeFocusUpdate_6 pattern, the
                        ' manual focus setting is switched off and saved before it is read.
                        If osname Like Ln.cmd_ChangeFocusUpdate_6 Then
                            JTBW_AutoCAD.Commons1.ThisEditor.WriteMessage(vbLf & osname & Ln.cmd_ChangeFocusUpdate_3)
                            SetFocusManually(False)
                        End If
                        ' With manual focus saved as on, a new palette starts with setback 5;
                        ' SetFocusManually would use 2.
                        If Global.My.Settings.SetFocusManually = True Then
                            ucPaletteControl.setback = 5
                        Else
                            ucPaletteControl.setback = 0
                        End If

                        MainPalette = New PaletteSet(Global.My.Application.Info.ProductName, Ln.PaletteNameJG & Ln.PaletteNameJG, New Guid(Ln.CommandInst_cat_Elvatia))
                        MainPalette.Text = Ln.PaletteNameJG
                        MainPalette.Icon = New System.Drawing.Icon(IO.Path.Combine(Global.My.Application.Info.DirectoryPath, "Resources\tools.ico"))

                        PaletteControl = New PaletteView ' our custom user control
                        PaletteControl.SetupLayout(MainPalette)
                        ' The palette set is made 20 units wider than the control's minimum size,
                        ' so the hosted control keeps its minimum width.
                        Dim s = PaletteControl.MinimumSize
                        s.Width += 20
                        MainPalette.MinimumSize = s
                        MainPalette.Add(Ln.PaletteNameJG, PaletteControl)
                    End If
                    MainPalette.Dock = DockSides.Left
                    ' Each successful run flips visibility, so the command opens and closes the
                    ' palette in turn.
                    MainPalette.Visible = Not MainPalette.Visible

                Catch writeEx As System.Exception
                    ' On any failure the palette set is disposed and cleared, so the next call
                    ' rebuilds it from scratch; an error while disposing is ignored.
                    Toolbox.MessageBoxX.Show(Ln.Msg_catlogfile_retry_msg1 & writeEx.Message, False, True, False)
                    Try
                        MainPalette.Dispose()
                    Catch
                    End Try

                    MainPalette = Nothing
                End Try
            End If
        End Sub

        ''' <summary>
        ''' The palette editor: the same version and licence checks as the palette, then the
        ''' palette sheet of the main palettes.
        ''' </summary>
        <CommandMethod("JTBWPLUGINS", "FENROTORToolPalettes_Editor", CommandFlags.Modal)>
        Public Shared Sub ElvatiaPaletteEditor()
            If ValidCadVersion(25.1) = False Then
                MessageBox.Show(Ln.cmd_ChangeFocusUpdate_2, Ln.cat_elvatiaTaskPalette, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim dbl As FENROTOR_World.License = CyroLio.StartUp_Class_1.License
            Dim checkFlag As Boolean = False
            Dim trialValue As Integer = 0
            If dbl.CheckLicenseOrTrial(checkFlag, trialValue, False) = db_oldStartInModelSpace Then
                ' Opens the palette manager on the shared PaletteDefs.Main definitions.
                Global.PaletteEditing.LayoutStore.ShowPaletteManager(PaletteDefs.Main)
            End If
        End Sub



        Public Shared Function SelectJumpToPalette(ByVal PalDefs As PaletteDefs, ByRef jumptoPal As PaletteDef, ByRef jumptoPalGroup As Toolbox.CategoriesTag, Optional ParentForm As Form = Nothing, Optional Title As String = Nothing,
               Optional SelectOnly As Boolean = True) As Boolean
            ' A Nothing list falls back to the shared definitions. An empty list shows a message
            ' and returns True without changing the ByRef selections.
            If PalDefs Is Nothing Then PalDefs = PaletteDefs.Main
            If PalDefs.Count = 0 Then
                Toolbox.MessageBoxX.Show(Ln.JPTPPE_cap, False, True, False)
                Return True
            End If
            Dim AllEC = New Toolbox.frmEditCategoriesTree()
            Dim catkeyvalue As Integer = -1
            ' When the group has no keys or is Nothing, catkeyvalue stays -1 for the preselection.
            Try
                catkeyvalue = jumptoPalGroup.Keys(0)
            Catch ex As System.Exception

            End Try
            AllEC.SetupSelection(jumptoPal, catkeyvalue, SelectOnly)
            ' Builds a two-level tree with palette definitions at the top and their references as
            ' children. Each node's Tag holds the object that becomes the selection.
            For Each pd As PaletteDef In PalDefs
                If pd.IsPaletteDefinition Then
                    Dim jnode As TreeNode = AllEC.TreeView1.Nodes.Add(pd.Name)
                    jnode.Tag = pd
                    jnode.ImageKey = Ln.tne_imgKey_palette
                    jnode.SelectedImageKey = jnode.ImageKey
                    jnode.StateImageKey = jnode.ImageKey
                    For Each dispPal As PaletteRef In pd.AllReferences
                        Dim d As TreeNode = jnode.Nodes.Add(dispPal.Name)
                        d.Tag = dispPal
                        d.ImageKey = Ln.tne_imgKey_palettedisp
                        d.SelectedImageKey = d.ImageKey
                        d.StateImageKey = d.ImageKey
                    Next
                End If
            Next
            If Title = Ln.Ld_Empty_str Then Title = Ln.JPTPPE_cap1
            ' On success, the selected object replaces jumptoPal and the selected category key
            ' becomes the only key of jumptoPalGroup; a group is created first when none was
            ' passed.
            If AllEC.EditCategories(PalDefs.PaletteGroups, PalDefs, Title, Ln.JPTPPE_msg1, Ln.JPTPPE_msg2, ParentForm) = True Then
                jumptoPal = AllEC.mSelectedObj
                If jumptoPalGroup Is Nothing Then
                    jumptoPalGroup = New Toolbox.CategoriesTag(PalDefs.PaletteGroups, False, Nothing)
                End If
                jumptoPalGroup.Keys.Clear()
                jumptoPalGroup.Add(AllEC.mSelectedCatKey)
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Maps an alias token to a folder or replacement text. The default-location token becomes
        ''' the folder read from the COM application property, plus "ACAD" and the product culture
        ''' name such as "en-US". The home token becomes the user profile folder, and an unmatched
        ''' token returns Ln.Ld_Empty_str.
        ''' </summary>
        Public Shared Function AcadToolPaletteAlias([alias] As String) As String
            Dim origCode As String = Ln.Ld_Empty_str 'leave blank
            Select Case [alias].ToUpper

                Case Ln.ClassicAdefaultpaletteLOC 'default classic palette location
                    Dim cultureInfo = New System.Globalization.CultureInfo(Autodesk.AutoCAD.Runtime.SystemObjects.DynamicLinker.ProductLcid)
                    origCode = IO.Path.Combine(CStr(CallByName(Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication, Global.Strings.StringTable.GetString94(), CallType.Get)), "ACAD", cultureInfo.Name)

                Case Ln.ClassicAdefaultpaletteLNK
                    origCode = Ln.ClassicAdefaultpaletteLNKALIAS
                Case Ln.ClassicAdefaultpalette2015LNK 'Home
                    origCode = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) 'Alias for home
            End Select
            Return origCode
        End Function

        Public Shared Sub AcadToolPaletteAliasRemover(ByRef formulaText As String)

            If formulaText = Ln.Ld_Empty_str Then Exit Sub ' no formla set at move on

            Dim cmd() As String = {Ln.ClassicAdefaultpaletteLOC,
                                   Ln.ClassicAdefaultpaletteLNK,
                                   Ln.ClassicAdefaultpalette2015LNK}
            ' Matching is done on an upper-case copy, while the replacement works on the original
            ' text.
            Dim word As String = formulaText.ToUpper
            For Each item In cmd
                If word.Contains(item) Then
                    Dim alias1 = AcadToolPaletteAlias(item)
                    If alias1 <> Ln.Ld_Empty_str Then
                        ' The first match's position in the upper-case copy selects the same span
                        ' from the original, and every occurrence with that exact casing is
                        ' replaced. The copy is then rebuilt so that later tokens are searched in
                        ' the changed text.
                        Dim selectitem As Integer = word.IndexOf(item)
                        Dim s = formulaText.Substring(selectitem, item.Length)
                        formulaText = formulaText.Replace(s, alias1)
                        word = formulaText.ToUpper
                    End If
                End If
            Next

        End Sub


    End Class

End Namespace
