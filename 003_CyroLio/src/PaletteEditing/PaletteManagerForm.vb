' Shows the palettes held in a PaletteDefs store as rows of a spreadsheet-style grid and previews
' the selected one in an embedded palette editor. LoadPalettes must run before anything else,
' because it sets defs and builds the grid wrapper, the group column helper and the cell styles.
' FillGrid then writes each definition followed by its references. Selection and edit events move
' row text into palettes through PaletteFromRow and UpdatePaletteFromRow and keep shownPalette
' matched to the side panel. The filtermute flag silences those events while rows are rebuilt or
' deleted. Menu handlers import, open, save, reload, purge or repair data in defs and then reload
' or refresh the rows, while OK and Cancel close the form before acting on defs.
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette
Imports Strings
Imports Toolbox
Namespace PaletteEditing
Friend Class PaletteManagerForm
    ''' <summary>
    ''' Single shared instance handed out by GetInstance. The constructor is private, so no other
    ''' code in this class makes a second form.
    ''' </summary>
    Private Shared mInstance As PaletteManagerForm
    Public Shared Function GetInstance() As PaletteManagerForm
        ' A form that is not visible counts as finished: it is closed and replaced by a fresh one.
        ' For example, a first call creates the form, later calls return it while it is shown, and
        ' a call made after it was closed, or while it is hidden for a command editor, gets a new
        ' form.
        If mInstance Is Nothing OrElse mInstance.Visible = False Then
            If Not mInstance Is Nothing Then mInstance.Close()
            mInstance = New PaletteManagerForm
        End If
        Return mInstance
    End Function
    Private Sub New()
        InitializeComponent()
        ' The editor is created here rather than by the designer and is put into SidePanel before
        ' its properties are set, so Dock Fill applies to the panel.
        PaletteEditor = New ucPaletteEditor
        Me.SidePanel.Controls.Add(Me.PaletteEditor)
        PaletteEditor.AccessibleRole = System.Windows.Forms.AccessibleRole.Application
        PaletteEditor.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        ' Right-clicking the preview opens ViewModesMenu, whose items go through
        ' ViewPaletteChange.
        PaletteEditor.ContextMenuStrip = ViewModesMenu
        ' Only a starting value: LoadPalettes replaces it with the mode saved in My.Settings.
        PaletteEditor.CurrentViewMode = ucPaletteControl.ViewMode.MediumIconWidthDesc
        PaletteEditor.Dock = System.Windows.Forms.DockStyle.Fill
        PaletteEditor.Editmode = True
        PaletteEditor.Frozen = False
        PaletteEditor.Location = New System.Drawing.Point(0, 0)
        PaletteEditor.MinimumSize = New System.Drawing.Size(240, 200)
        PaletteEditor.Name = "ucPalette1"
        PaletteEditor.PanelButtonWr = Nothing
        PaletteEditor.Size = New System.Drawing.Size(508, 434)
        PaletteEditor.TabIndex = 17
    End Sub
#Region "fields"
    ''' <summary>
    ''' Shared across instances. Log rebuilds it with one entry, and LogWindowsmi_Click shows the
    ''' last entry.
    ''' </summary>
    Private Shared mLogTexts As New List(Of LogTexts)
    ''' <summary>
    ''' The list the grid is filled from. It is the same list object LoadPalettes received or got
    ''' from palettes.All(), and StoreRows refills it in grid order.
    ''' </summary>
    Dim listdata As List(Of PaletteDef)
    ''' <summary>
    ''' The palette currently shown in the side panel. DataGridView1_CellEndEdit compares the
    ''' current row against it to decide how much to redraw.
    ''' </summary>
    Private shownPalette As PaletteDef
    ''' <summary>
    ''' Created on the first LoadPalettes and kept for the life of the form, together with its
    ''' Filtered and Modified handlers.
    ''' </summary>
    Private spreadSheet As datagridSpreadsheet
    Private defs As PaletteDefs
    ''' <summary>
    ''' Built once, on the first LoadPalettes, with the PaletteGroups of the defs passed in that
    ''' call.
    ''' </summary>
    Private groupColumnHelper As clsNameValues_Col
    ''' <summary>
    ''' The three styles are rebuilt from Grid.DefaultCellStyle on each LoadPalettes. Home
    ''' definitions use cellstyleHomePalette, the home reference uses cellstyleBold, and other
    ''' references use cellstyleNormal.
    ''' </summary>
    Dim cellstyleHomePalette As DataGridViewCellStyle
    Dim cellstyleBold As DataGridViewCellStyle
    Dim cellstyleNormal As DataGridViewCellStyle
    ''' <summary>
    ''' While True, the selection and edit handlers return at once, so rows that are being filled or
    ''' removed are not read back into palettes.
    ''' </summary>
    Dim filtermute As Boolean
#End Region
    Private Sub lbEdit()
        ' Routes through the menu item so that the group editor has a single entry point.
        EditPaletteGroupsItem.PerformClick()
    End Sub
    ''' <summary>
    ''' Shows the palette of the first selected row in the side panel after first saving the current
    ''' row's edits. Any exception raised while reading the selection or showing the palette ends
    ''' the handler silently.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Grid.SelectionChanged
        If filtermute Then Exit Sub
        Try
            Dim row As DataGridViewRow = Me.spreadSheet.SelectedRows(Nothing).Item(0)
            ' Row 0 and the new-row placeholder have no palette, so the side panel keeps what it
            ' shows.
            If (row.Index = 0) OrElse (row.IsNewRow) Then Exit Try
            ' deleting is False here, so a row whose palette does not exist yet gets a new
            ' PaletteDef as a side effect of being selected.
            Dim palref As PaletteDef = PaletteFromRow(row, False)
            ' This runs before shownPalette is reassigned, so the comparison in
            ' DataGridView1_CellEndEdit still sees the previous palette and shows the newly
            ' selected one in the side panel.
            DataGridView1_CellEndEdit(Nothing, Nothing)
            Me.shownPalette = palref
            ' A row selected by code is not the current row, which the call above shows.
            If Not PaletteEditor._palette Is palref Then PaletteEditor.ShowPalette(palref)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Also raised by spreadSheet.Modified. Pushes the current row's name and description into its
    ''' palette and refreshes the side panel only as far as needed. A different palette is shown in
    ''' full, a changed name only updates the label, and a changed description redraws the palette.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As EventArgs)
        If filtermute Then Exit Sub
        Dim activerow As DataGridViewRow = Nothing
        activerow = Grid.CurrentRow
        ' The filter row and the placeholder row carry no palette and are skipped.
        If Not activerow Is Nothing AndAlso Not activerow.IsNewRow AndAlso Not activerow Is spreadSheet.filterrow Then
            Dim cell_NameCol As DataGridViewCell = activerow.Cells(NameColumn.Index)
            Dim cell_DescCol As DataGridViewCell = activerow.Cells(DescriptionColumn.Index)
            Dim palref As PaletteDef
            Dim updateview As Boolean = False, updateview_description As Boolean = False
            palref = PaletteFromRow(activerow, False)

            If palref.Name <> cell_NameCol.Value Then
                palref.Name = CStr(cell_NameCol.Value)
                updateview = True
            End If
            If palref.Description <> cell_DescCol.Value Then
                palref.Description = CStr(cell_DescCol.Value)
                updateview_description = True
            End If
            ' A different palette is shown in full and the method returns, because ShowPalette
            ' already includes the new name and description.
            If Not Me.shownPalette Is palref Then
                Me.shownPalette = palref
                PaletteEditor.ShowPalette(Me.shownPalette)
                Exit Sub
            End If
            If updateview Then
                PaletteEditor.lbName.Text = shownPalette.Name
            End If
            If updateview_description Then
                PaletteEditor.ShowPalette(Me.shownPalette)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows and their palettes, together with every reference to a deleted
    ''' definition and that reference's row, and then offers to purge defs.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteButton.Click
        Dim selectedrows As List(Of DataGridViewRow) = Nothing
        ' Raised here so that selection changes caused by removing rows do not reach
        ' PaletteFromRow. It is cleared again before the side panel is emptied.
        filtermute = True
        ' selectedrows is filled by LayoutStore.DeleteSelectedRows, and the loop below reads it.
        LayoutStore.DeleteSelectedRows(Grid, selectedrows)
        Dim RowsToRemove As New List(Of DataGridViewRow)
        Dim rowcount As Integer, filteredrowscount As Integer
        Dim row As DataGridViewRow
        Dim palref As PaletteDef
        Dim palref_ref As PaletteRef
        For Each row In selectedrows
            ' With deleting True, a row whose palette was never created yields Nothing rather than
            ' a new palette made only to be removed.
            palref = PaletteFromRow(row, True)
            If Not palref Is Nothing Then
                defs.Remove(palref)
                ' References to a deleted definition are removed from defs as well, and their rows
                ' are collected for removal.
                For Each palref_ref In palref.AllReferences()
                    ' FindPaletteRow returns Nothing when no row has the reference's key. Those
                    ' entries are skipped in the removal loop below.
                    RowsToRemove.Add(FindPaletteRow(palref_ref))
                    defs.Remove(palref_ref)
                Next
            End If
        Next
        For Each row In RowsToRemove
            If Not row Is Nothing Then Grid.Rows.Remove(row)
        Next
        DescriptionLabel.Text = spreadSheet.FilterStatus(rowcount, filteredrowscount)
        ' The shown palette may have been deleted, so the panel is cleared rather than left
        ' pointing at it.
        shownPalette = Nothing
        filtermute = False
        PaletteEditor.ShowPalette(Nothing)
        ' On Yes, Purge returns the CommandDef items it removed, and their count is appended to
        ' the status text.
        If MessageBox.Show(Me, StringTable.GetString79(), My.Application.Info.ProductName, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
            Dim l As List(Of CommandDef) = Me.defs.Purge()
            DescriptionLabel.Text &= StringTable.GetString27() & l.Count.ToString & StringTable.GetString80()
        End If
    End Sub
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddButton.Click
        ' Opens the add menu just above the button's corner.
        AddMenu.Show(Me.AddButton, New Point(2, -2), ToolStripDropDownDirection.AboveRight)
    End Sub

    ''' <summary>
    ''' The guard covers calls made before the first LoadPalettes creates spreadSheet.
    ''' </summary>
    Private Sub FilterStatus()
        Dim rowcount As Integer, filteredrowscount As Integer
        If Not Me.spreadSheet Is Nothing Then Me.DescriptionLabel.Text = Me.spreadSheet.FilterStatus(rowcount, filteredrowscount)
    End Sub
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs) Handles Grid.RowsAdded
        ' Adding rows changes the row counts shown by the filter status.
        Me.FilterStatus()

    End Sub
    ''' <summary>
    ''' Edits every command in PaletteDefs.Main while this form is hidden. Because Hide makes
    ''' Visible False, GetInstance would build a new form during the edit.
    ''' </summary>
    Private Sub EditAllCommandsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditAllCommandsItem.Click
        Try
            Me.Hide()
            If LayoutStore.ShowCommandEditor(PaletteDefs.Main.Commands, Nothing, True, True, Me, Nothing) = System.Windows.Forms.DialogResult.OK Then
                ' After OK, only the Group and Count cells are refreshed, because command edits
                ' change those values and not names.
                RefreshRows(Nothing)
            End If
            MyBase.Show()
        Catch ex As System.Exception
            ' The form is shown again before the error message, so it never stays hidden after a
            ' failure.
            MyBase.Show()
            MessageBoxX.Show(StringTable.GetString81() & ex.Message, False, False, False)
        End Try
    End Sub
    Private Sub EditAllPaletteRefsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditAllPaletteRefsItem.Click

    End Sub
    ''' <summary>
    ''' Hides the form while LayoutStore.EditPaletteCommands runs on the reference and redraws the
    ''' reference only when the dialog returns OK.
    ''' </summary>
    Private Sub EditPaletteRefCommands(ByVal palref As PaletteRef, ByVal list As List(Of CommandDef))
        Me.Hide()
        If LayoutStore.EditPaletteCommands(palref, Nothing) = System.Windows.Forms.DialogResult.OK Then
            Me.PaletteEditor.ShowPalette(palref)
        End If
        MyBase.Show()
    End Sub
    ''' <summary>
    ''' Works only on shownPalette. Nothing happens when no palette is shown, and a palette with no
    ''' commands only gets a message. References are edited through LayoutStore.EditPaletteCommands
    ''' instead.
    ''' </summary>
    Private Sub EditSelectedCommandsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditSelectedCommandsItem.Click
        If shownPalette Is Nothing Then Exit Sub
        Dim list As New List(Of CommandDef)
        list = shownPalette.AllCommands(False)
        If list.Count = 0 Then
            MessageBoxX.Show(StringTable.GetString82(), False, True, False)
            Exit Sub
        End If
        If shownPalette.IsPaletteDefinition = False Then
            EditPaletteRefCommands(CType(shownPalette, PaletteRef), list)
            Exit Sub
        End If
        ' The dialog gets all of defs.Commands plus this palette's commands as the preselected
        ' list, with a title made of a fixed prefix and the palette name.
        If LayoutStore.ShowCommandEditor(defs.Commands, list, False, False, Me, StringTable.GetString83() & shownPalette.Name) = System.Windows.Forms.DialogResult.OK Then
            PaletteEditor.ShowPalette(shownPalette)
        End If
    End Sub
    Private Sub AddNewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddNewItem.Click
        ' The palette for the new row comes into being only when PaletteFromRow or StoreRows first
        ' reads the row.
        LayoutStore.InsertRowAfterSelection(Me.Grid, False)
        Me.FilterStatus()
    End Sub
    ''' <summary>
    ''' Duplicates the selected palette into a new row after the selection. A selected reference is
    ''' handed to CopyRefPaletteMenuItem_Click, so copying a reference gives another reference to
    ''' the same definition.
    ''' </summary>
    Private Sub CopyDefPaletteMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopySelectedItem.Click
        Dim row As DataGridViewRow = Nothing
        Dim palref As PaletteDef = Nothing
        Dim palrefref As PaletteRef = Nothing
        Dim rowselected As DataGridViewRow = Nothing
        GetSelectedPalette(palref, palrefref, rowselected)
        If Not palref Is Nothing Then
            If Not palrefref Is Nothing Then
                CopyRefPaletteMenuItem_Click(Nothing, Nothing)
                Exit Sub
            End If
            row = LayoutStore.InsertRowAfterSelection(Me.Grid, True)
            ' The copy gets the original name plus a fixed suffix, and it is registered in defs by
            ' the constructor's defs argument.
            Dim copy As New PaletteDef(palref.Name & StringTable.GetString84(), defs)
            copy.CopyItemsFrom(palref)
            copy.Description = palref.Description
            ' Group keys are copied as values, so changing the copy's group later leaves the
            ' original's group as it is.
            copy.Group.SetKeys(palref.Group.Keys)
            CreateRowFrom(copy, row)
            ' Clearing first leaves the new row as the only selection, which in turn raises
            ' SelectionChanged and shows the copy.
            Me.Grid.ClearSelection()
            row.Selected = True
            Me.FilterStatus()
        End If
    End Sub
    ''' <summary>
    ''' Resolves the first selected row into its palette and, when that palette is a reference, into
    ''' the same object typed as PaletteRef. Callers test palref for Nothing to learn whether a
    ''' palette was found.
    ''' </summary>
    Private Sub GetSelectedPalette(ByRef palref As PaletteDef, ByRef palrefDefOrg As PaletteRef, Optional ByRef PaletteRow As DataGridViewRow = Nothing)
        ' All outputs are reset first, so every early exit leaves them as Nothing.
        palref = Nothing : palrefDefOrg = Nothing : PaletteRow = Nothing
        Dim row As DataGridViewRow
        Try
            row = Me.spreadSheet.SelectedRows(Nothing).Item(0)
            If (row.Index = 0) OrElse (row.IsNewRow) Then Exit Sub

        Catch ex As Exception
            ' Reached when the selection cannot be read, for example when the selection helper
            ' throws. The user gets a message and the outputs stay Nothing.
            MessageBoxX.Show(StringTable.GetString85(), False, False, False)
            Exit Sub
        End Try
        PaletteRow = row
        ' Text typed in the row is pushed into the palette before callers copy it, so unsaved name
        ' and description edits are included.
        palref = PaletteFromRow(row, False) : UpdatePaletteFromRow(palref, row)
        palrefDefOrg = TryCast(palref, PaletteRef)
    End Sub
    ''' <summary>
    ''' Creates a new reference row after the selection. The new reference always points at a
    ''' definition: a selected definition becomes its target, and a selected reference passes on its
    ''' PaletteDefOrg, so references never point at references.
    ''' </summary>
    Private Sub CopyRefPaletteMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreatePaletteRefItem.Click
        Dim row As DataGridViewRow = Nothing
        Dim palref As PaletteDef = Nothing
        Dim palrefref As PaletteRef = Nothing
        Dim rowselected As DataGridViewRow = Nothing
        GetSelectedPalette(palref, palrefref, rowselected)
        If Not palref Is Nothing Then
            Dim palrefdef As PaletteDef
            If Not palrefref Is Nothing Then
                palrefdef = palrefref.PaletteDefOrg
            Else
                palrefdef = palref
            End If
            ' Example: with reference R of definition D selected, the new reference is named D's
            ' name plus the suffix and targets D. With D itself selected, the result is the same
            ' name and target, but nothing is copied below.
            Dim reference As New PaletteRef(palrefdef.Name & StringTable.GetString86(), palrefdef)

            ' Only a copied reference takes over the source's items, description and group keys. A
            ' reference made from a definition starts with none of them.
            If Not palrefref Is Nothing Then
                reference.CopyItemsFrom(palrefref)
                reference.Description = palrefref.Description
                reference.Group.SetKeys(palrefref.Group.Keys)
            End If

            row = LayoutStore.InsertRowAfterSelection(Me.Grid, True)
            CreateRowFrom(reference, row)
            Me.Grid.ClearSelection()
            row.Selected = True
            Me.FilterStatus()
        End If
    End Sub
    Private Sub PaletteEditor_Added_Removed() Handles PaletteEditor.Added_Removed
        ' Adding or removing commands in the editor changes the command counts and can change
        ' groups, so both columns are refreshed for all rows.
        RefreshRows(Nothing)
    End Sub
    ''' <summary>
    ''' Makes the selected palette defs.HomePalette and moves the home styling from the previous
    ''' home row to the selected row.
    ''' </summary>
    Private Sub AddAsDefaultHomePalette_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetHomeButton.Click
        Dim palref As PaletteDef = Nothing 'the PaletteDEF
        Dim palrefref As PaletteRef = Nothing
        Dim palrefrow As DataGridViewRow = Nothing
        GetSelectedPalette(palref, palrefref, palrefrow)
        ' Previous home styling is reset only when a row is selected. A definition returns to the
        ' grid default style, and a reference returns to cellstyleNormal, which keeps its indent
        ' and yellow background.
        If Not palrefrow Is Nothing Then
            Dim prevhomepal As PaletteDef = defs.HomePalette
            If Not prevhomepal Is Nothing Then
                Dim rowhomethen As DataGridViewRow = FindPaletteRow(prevhomepal)
                If prevhomepal.IsPaletteDefinition Then
                    rowhomethen.Cells(NameColumn.Index).Style = Grid.DefaultCellStyle
                Else
                    rowhomethen.Cells(NameColumn.Index).Style = Me.cellstyleNormal
                End If
            End If
        End If
        If Not palref Is Nothing Then
            defs.HomePalette = palref
            ' The home group key is the palette's first group key, or 0 when the palette has no
            ' group. For example, keys {7, 3} give 7.
            If palref.Group.Keys.Count > 0 Then
                defs.HomePaletteGroupKey = palref.Group.Keys(0)
            Else
                defs.HomePaletteGroupKey = 0
            End If
        ElseIf Not palrefref Is Nothing Then
            defs.HomePalette = palrefref
            If palrefref.Group.Keys.Count > 0 Then
                defs.HomePaletteGroupKey = palrefref.Group.Keys(0)
            Else
                defs.HomePaletteGroupKey = 0
            End If
        End If
        ' A reference gets cellstyleBold, which is bold with the reference indent and background.
        ' A definition gets cellstyleHomePalette, which is bold only.
        If Not palrefrow Is Nothing Then
            If Not palrefref Is Nothing Then
                palrefrow.Cells(NameColumn.Index).Style = Me.cellstyleBold
            Else
                palrefrow.Cells(NameColumn.Index).Style = Me.cellstyleHomePalette
            End If
        End If
    End Sub
    Private Sub ShowSmall_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SmallViewItem.Click
        ' Each view-mode item passes one ucPaletteControl.ViewMode value to ViewPaletteChange.
        ViewPaletteChange(ucPaletteControl.ViewMode.SmallIcon)
    End Sub
    Private Sub tsmiMedium_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MediumViewItem.Click
        ViewPaletteChange(ucPaletteControl.ViewMode.MediumIcon)
    End Sub
    Private Sub ShowLarge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LargeViewItem.Click
        ViewPaletteChange(ucPaletteControl.ViewMode.LargeIcon)
    End Sub
    Private Sub ShowSmallWithDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallViewWithDescItem.Click
        ViewPaletteChange(ucPaletteControl.ViewMode.SmallIconWithDesc)
    End Sub
    Private Sub ShowMediumWithDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MediumViewWithDescItem.Click
        ViewPaletteChange(ucPaletteControl.ViewMode.MediumIconWidthDesc)
    End Sub
    Private Sub ShowLargeWithDescription_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LargeViewWithDescItem.Click
        ViewPaletteChange(ucPaletteControl.ViewMode.LargeIconWidthDesc)
    End Sub
    ''' <summary>
    ''' The preview takes the view mode, and My.Settings keeps it for the next time.
    ''' </summary>
    Private Sub ViewPaletteChange(ByVal mode As ucPaletteControl.ViewMode)
        PaletteEditor.CurrentViewMode = mode
        My.Settings.ViewMode = mode
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' The group column's dialog edits the Group of the row's palette itself.
    ''' </summary>
    Private Sub GroupColumn_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
        Dim palette As PaletteDef = PaletteFromRow(Grid.Rows(e.RowIndex), False)
        ' Rows without a palette, such as row 0, keep whatever Tag they had.
        If Not palette Is Nothing Then Grid.Rows(e.RowIndex).Cells(GroupColumn.Index).Tag = palette.Group
    End Sub

    ''' <summary>
    ''' Collects the palettes of the selected rows, skipping the filter row and the new-row
    ''' placeholder. When onlyDefinitions is True, references are left out.
    ''' </summary>
    Private Function SelectedPalettes(Optional ByVal onlyDefinitions As Boolean = False) As List(Of PaletteDef)
        Dim selectedrows As List(Of DataGridViewRow)
        Dim list As New List(Of PaletteDef)
        selectedrows = Me.spreadSheet.SelectedRows(Nothing)
        For Each row As DataGridViewRow In selectedrows
            If Not row Is spreadSheet.filterrow AndAlso Not row.IsNewRow Then
                Dim palref As PaletteDef = PaletteFromRow(row, False)
                If palref.IsPaletteDefinition OrElse Not onlyDefinitions Then list.Add(palref)

            End If
        Next
        Return list
    End Function

    Private Sub ImportAtcsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportAtcsButton.Click
        ' Opens the import menu just below the button.
        ImportMenu.Show(ImportAtcsButton, New Point(0, ImportAtcsButton.Height + 2))

    End Sub

    ''' <summary>
    ''' Parses the chosen files into PaletteDefs.Main, writes a summary of the parsed commands to a
    ''' new log entry, and rebuilds the grid.
    ''' </summary>
    Private Sub lb_importatcs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportAtcFileItem.Click
        Dim showfolder As Boolean
        Dim atcfiles_ As String()
        If showfolder Then
            Dim path As String
            path = Commons1.OokiiBrowseFolder(StringTable.GetString26(), StringTable.GetString87(), StringTable.GetString26(), False)
            If path = StringTable.GetString26() Then Exit Sub
            atcfiles_ = System.IO.Directory.GetFiles(path, StringTable.GetString88(), System.IO.SearchOption.TopDirectoryOnly)
        Else
            ' Several files may be chosen. Cancelling the dialog leaves defs and the grid
            ' untouched.
            Dim atcfiles As New OpenFileDialog
            With atcfiles
                .Multiselect = True
                .RestoreDirectory = False
                .Title = StringTable.GetString89()
                .Filter = StringTable.GetString90()
            End With
            If atcfiles.ShowDialog <> DialogResult.OK Then Exit Sub
            atcfiles_ = atcfiles.FileNames
        End If
        ' The progress display opened here is released at the end of the method under the same
        ' string.
        MessageBoxX.Lock(True)
        MessageBoxX.StartProgressionBarX(StringTable.GetString91(), Nothing, 0, -1, -1, Me)
        Dim commands As Dictionary(Of String, CommandDef) = Nothing
        Dim palettes As Dictionary(Of String, PaletteDef) = Nothing
        Try
            '2nd parameter=true > no duplicates
            PaletteDefs.Main.ParseAtcs(atcfiles_, True, commands, palettes)
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString81() & ex.Message, False, True, False)
        End Try
        ' The summary and the reload run even when parsing failed, so the grid shows whatever defs
        ' now holds.
        Dim summaryLog As LogText = MessageBoxX.mLogTexts.Add(StringTable.GetString92(), StringTable.GetString26(), True)
        ' commands stays Nothing when ParseAtcs threw before filling it, and it is passed to
        ' CreateSummary as it is.
        defs.CreateSummary(commands, summaryLog)
        ' Cleared because LoadPalettes rebuilds every row, so the old palette object may no longer
        ' match any row.
        shownPalette = Nothing
        LoadPalettes(defs, Nothing, True, True)
        Log()
        MessageBoxX.Release(StringTable.GetString91())
    End Sub
    ''' <summary>
    ''' Merges one file into PaletteDefs.Main through ParseArg. Only the Group and Count cells of
    ''' existing rows are refreshed afterwards, so no rows are added or removed.
    ''' </summary>
    Private Sub lb_importArgfile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportArgFileItem.Click
        Dim argfile As New OpenFileDialog
        With argfile
            .Multiselect = False
            .Title = StringTable.GetString93()
            .RestoreDirectory = False
            .Filter = StringTable.GetString94()
        End With
        If argfile.ShowDialog <> DialogResult.OK Then Exit Sub
        MessageBoxX.Lock(True)
        MessageBoxX.StartProgressionBarX(StringTable.GetString95(), Nothing, 0, -1, -1, Me)
        Try
            PaletteDefs.Main.ParseArg(argfile.FileName)
            RefreshRows(Nothing)
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString81() & ex.Message, False, True, False)
        End Try
        Log()
        MessageBoxX.Release(StringTable.GetString96())
    End Sub
    ''' <summary>
    ''' Opens a data file into defs, imports all of its palettes and rebuilds the grid. Any failure
    ''' is shown as a message, and the log snapshot is taken in both cases.
    ''' </summary>
    Private Sub OpenDataFiletsmiFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenDataFileItem.Click
        Dim argfile As New OpenFileDialog
        With argfile
            .Multiselect = False
            .Title = StringTable.GetString97()
            .RestoreDirectory = False
            .Filter = StringTable.GetString98()
        End With
        If argfile.ShowDialog <> DialogResult.OK Then Exit Sub

        Try
            ' The caption is set from defs.DataPath before Open runs.
            Me.Text = StringTable.GetString99() & defs.DataPath
            defs.Open(argfile.FileName)
            defs.Import_Palettes_All()
            LoadPalettes(defs, Nothing, True, True)
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString100() & ex.Message, False, True, False)
        End Try
        Log(True)
    End Sub
    ''' <summary>
    ''' Saves defs to the chosen file and puts the resulting DataPath into the caption. When Save
    ''' throws, the caption keeps its old text.
    ''' </summary>
    Private Sub Savedatafile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsDataFileItem.Click
        Dim argfile As New SaveFileDialog
        With argfile
            .Title = StringTable.GetString101()
            .Filter = StringTable.GetString98()
            .RestoreDirectory = False
        End With
        If argfile.ShowDialog <> DialogResult.OK Then Exit Sub
        Try
            defs.Save(argfile.FileName)
            Me.Text = StringTable.GetString99() & defs.DataPath
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString100() & ex.Message, False, True, False)
        End Try
        Log(True)
    End Sub
    ''' <summary>
    ''' After this runs, mLogTexts holds one entry, the MessageBoxX.mLogTexts object. With clear
    ''' True, MessageBoxX.Clear runs after that object has been taken.
    ''' </summary>
    Private Sub Log(Optional ByVal clear As Boolean = False)
        mLogTexts.Clear()
        mLogTexts.Add(MessageBoxX.mLogTexts)
        If clear Then MessageBoxX.Clear()
    End Sub
    Private Sub ReloadDatamsi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReloadDataItem.Click
        ' Rereads defs from its current data path and rebuilds every row, dropping unsaved grid
        ' state.
        Try
            Me.Text = StringTable.GetString99() & defs.DataPath
            defs.Reload()
            defs.Import_Palettes_All()
            LoadPalettes(defs, Nothing, True, True)
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString100() & ex.Message, False, True, False)
        End Try
        Log(True)
    End Sub
    Private Sub PaletteManagerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        SignOutButton.Enabled = True
        ' The button images are assigned at load time from the Icons set instead of in the
        ' designer.
        AddButton.Image = Icons.GetIcon(Icons.IconName.Add)
        DeleteButton.Image = Icons.GetIcon(Icons.IconName.Delete)
    End Sub
    ''' <summary>
    ''' Builds the info link text from a fixed start plus one of two endings, chosen by whether a
    ''' fixed subfolder exists under Main1.DataFolderPath.
    ''' </summary>
    Private Sub UpdateInfoLink()
        InfoLink.Text = StringTable.GetString183()
        If System.IO.Directory.Exists(System.IO.Path.Combine(Main1.DataFolderPath, StringTable.GetString184())) Then
            InfoLink.Text &= StringTable.GetString185()
        Else
            InfoLink.Text &= StringTable.GetString186()
        End If
        InfoLink.Links.Clear()
        ' One link covering the whole text, so a click anywhere on the label raises LinkClicked.
        InfoLink.Links.Add(New LinkLabel.Link(0, InfoLink.Text.Length))
    End Sub
    Private Sub InfoLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles InfoLink.LinkClicked
        ' Opens the subfolder when it exists and otherwise opens Main1.DataFolderPath itself.
        ' Errors from Process.Start are shown as messages.
        Dim folder As String = System.IO.Path.Combine(Main1.DataFolderPath, StringTable.GetString184())
        Try
            If System.IO.Directory.Exists(folder) Then
                Process.Start(folder)
            Else
                Process.Start(Main1.DataFolderPath)
            End If
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString187() & ex.Message, False, False, False)
        End Try
    End Sub
    Private Sub PaletteManagerForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' The side panel width is stored under the form name plus a fixed suffix, the same key
        ' PaletteManagerForm_Closing writes. A value of 0 or less means nothing usable was stored,
        ' and the designer width stays.
        Dim savedWidth As Integer = LayoutStore.GetValue(Me.Name & StringTable.GetString188())
        If savedWidth > 0 Then
            SidePanel.Width = savedWidth
        End If
    End Sub
    Private Sub PaletteManagerForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Width and column widths are saved on every close, whichever button closed the form.
        LayoutStore.SetValue(Me.Name & StringTable.GetString188(), SidePanel.Width)
        LayoutStore.SaveColumnWidths(Grid)
        Main1.Save()
    End Sub
    ''' <summary>
    ''' Points the form at a PaletteDefs store and rebuilds the grid from list, or from all palettes
    ''' when list is Nothing. Later calls reuse the spreadsheet wrapper and the group helper made by
    ''' the first call.
    ''' </summary>
    Public Sub LoadPalettes(ByVal palettes As PaletteDefs, ByVal list As List(Of PaletteDef), ByVal allowAdd As Boolean, ByVal allowDelete As Boolean, Optional ByVal extraOption As Boolean = False, Optional ByVal onlyDefinitions As Boolean = False)
        defs = palettes
        Me.Text = StringTable.GetString99() & defs.DataPath
        UpdateInfoLink()
        TroubleShooterButton.Enabled = True
        ' Each style is a copy of the default, so changing one leaves the others and the grid
        ' default untouched.
        cellstyleNormal = New DataGridViewCellStyle(Grid.DefaultCellStyle)
        cellstyleBold = New DataGridViewCellStyle(Grid.DefaultCellStyle)
        cellstyleHomePalette = New DataGridViewCellStyle(Grid.DefaultCellStyle)
        Dim padNormal As Padding = cellstyleNormal.Padding
        ' References are indented by 20 pixels and given a yellow background so they stand out
        ' under their definition. For example, a default left padding of 2 becomes 22.
        cellstyleNormal.Padding = New Padding(padNormal.Left + 20, padNormal.Top, padNormal.Right, padNormal.Bottom)
        cellstyleNormal.BackColor = Color.Yellow
        Dim padBold As Padding = cellstyleBold.Padding
        cellstyleBold.Padding = New Padding(padBold.Left + 20, padBold.Top, padBold.Right, padBold.Bottom)
        cellstyleBold.BackColor = Color.Yellow
        ' The home definition differs from the grid default only in its bold font, while the home
        ' reference is bold as well as indented and yellow.
        cellstyleHomePalette.Font = New Font(Grid.DefaultCellStyle.Font, FontStyle.Bold)
        cellstyleBold.Font = New Font(Grid.DefaultCellStyle.Font, FontStyle.Bold)
        EditAllCommandsButton.Enabled = True
        AddButton.Enabled = True
        SetHomeButton.Enabled = True
        If list Is Nothing Then
            list = palettes.All()
            onlyDefinitions = False
        End If
        ImportAtcsButton.Enabled = True
        listdata = list
        ' Handlers are attached only when the wrapper is created, so calling LoadPalettes again
        ' does not attach them a second time.
        If spreadSheet Is Nothing Then
            spreadSheet = New datagridSpreadsheet(Grid)
            spreadSheet.DoubleBuffered(True)
            spreadSheet.AddContextMenu()
            spreadSheet.EnableRowNumbers()
            AddHandler spreadSheet.Filtered, Sub(sender As Object, e As EventArgs) FilterStatus()
            ' Edits reported by the spreadsheet wrapper take the same path as a finished cell
            ' edit.
            AddHandler spreadSheet.Modified, AddressOf DataGridView1_CellEndEdit
        End If
        CountColumn.DefaultCellStyle = spreadSheet.cellstyleLocked
        ' Silences the row handlers while FillGrid writes rows.
        filtermute = True
        With Grid
            .SuspendLayout()
            .AllowUserToAddRows = allowAdd
            .AllowUserToDeleteRows = allowDelete
            If groupColumnHelper Is Nothing Then
                groupColumnHelper = New clsNameValues_Col(spreadSheet, GroupColumn, defs.PaletteGroups, StringTable.GetString189(), True)
                AddHandler groupColumnHelper.CellBeginEdit, AddressOf GroupColumn_CellBeginEdit
            End If
            FillGrid()
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .ResumeLayout()
        End With
        ' Turned off before SetFilter, so the filter's events update the status text.
        filtermute = False
        spreadSheet.SetFilter(True)
        ' Applies the saved view mode, which ViewPaletteChange also writes back to the settings.
        ViewPaletteChange(CType(My.Settings.ViewMode, ucPaletteControl.ViewMode))
        shownPalette = Nothing
        PaletteEditor.ShowPalette(Nothing)
        Try
            ' Row 1 is the first row after row 0. Selecting it raises SelectionChanged, which now
            ' runs because filtermute is False, and the side panel shows that palette. A grid with
            ' too few rows throws here, and the exception is swallowed.
            Dim row As DataGridViewRow = Grid.Rows(1)
            If Not row.IsNewRow Then
                row.Selected = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites every row from listdata. Each definition is placed first, followed directly by the
    ''' references whose PaletteDefOrg is that definition.
    ''' </summary>
    Private Sub FillGrid()
        LayoutStore.RestoreColumnWidths(Grid)
        Grid.Rows.Clear()
        DefinitionColumn.DefaultCellStyle = spreadSheet.cellstyleLocked
        IdColumn.DefaultCellStyle = spreadSheet.cellstyleLocked
        MessageBoxX.Lock(False)
        MessageBoxX.StartProgressionBarX(Nothing, StringTable.GetString190(), listdata.Count, 100, 0, Me)
        Dim added As New List(Of PaletteDef)
        Dim index As Integer = 0
        If Grid.AllowUserToAddRows Then
            ' RowCount is preset so rows can be filled by index. The extra row is the new-row
            ' placeholder that exists when adding is allowed.
            Grid.RowCount = listdata.Count + 1
        Else
            Grid.RowCount = listdata.Count
        End If
        Dim references As New List(Of PaletteRef)
        ' References are gathered first so that each definition can pull its own references in
        ' right after itself.
        For Each palette As PaletteDef In listdata
            If Not palette.IsPaletteDefinition Then
                references.Add(CType(palette, PaletteRef))
            End If
        Next
        ' Example: listdata [D1, R1 for D2, D2, R2 for D1] gives the row order D1, R2, D2, R1. A
        ' reference whose definition is not in listdata gets no row in this pass.
        For Each palette As PaletteDef In listdata
            If palette.IsPaletteDefinition Then
                CreateNewRow(palette, index)
                index += 1
                MessageBoxX.NextStepForward(1, Nothing)
                If palette.IsPaletteDefinition Then
                    For Each reference As PaletteRef In references
                        If reference.PaletteDefOrg Is palette Then
                            CreateNewRow(reference, index)
                            MessageBoxX.NextStepForward(1, Nothing)
                            index += 1
                            added.Add(reference)
                        End If
                    Next
                End If
            End If
            ' References already placed are dropped, so later definitions scan a shorter list.
            For Each item As PaletteRef In added
                references.Remove(item)
            Next
            added.Clear()
        Next
        FilterStatus()
    End Sub
    ''' <summary>
    ''' Fills the row at index with the palette and returns it. A negative index, or an index past
    ''' the last row, appends a new row instead.
    ''' </summary>
    Private Function CreateNewRow(ByVal palette As PaletteDef, Optional ByVal index As Integer = -1) As DataGridViewRow
        If index < 0 Then
            index = Grid.Rows.Add()
        End If
        Dim row As DataGridViewRow
        Try
            row = Grid.Rows(index)
        Catch ex As Exception
            index = Grid.Rows.Add()
            row = Grid.Rows(index)
        End Try
        Try
            ' A failure while filling cells is swallowed, and the partly filled row is still
            ' returned.
            CreateRowFrom(palette, row)
        Catch ex As Exception
        End Try
        Return row
    End Function
    ''' <summary>
    ''' Writes the palette's key, name, description, group text and command count into the row, then
    ''' styles the name cell by kind and home status.
    ''' </summary>
    Private Sub CreateRowFrom(ByVal palette As PaletteDef, ByVal row As DataGridViewRow)
        row.Cells(IdColumn.Index).Value = palette.Key
        row.Cells(NameColumn.Index).Value = palette.Name
        row.Cells(DescriptionColumn.Index).Value = palette.Description
        row.Cells(GroupColumn.Index).Value = palette.Group.Value
        row.Cells(CountColumn.Index).Value = palette.CountCommands
        Dim reference As PaletteRef = TryCast(palette, PaletteRef)
        If reference IsNot Nothing Then
            ' Only references fill the definition column, with the name of the definition they
            ' point to.
            row.Cells(DefinitionColumn.Index).Value = reference.PaletteDefOrg.Name
            If defs.HomePalette Is reference Then
                row.Cells(NameColumn.Index).Style = cellstyleBold
            Else
                row.Cells(NameColumn.Index).Style = cellstyleNormal
            End If
        ElseIf defs.HomePalette Is palette Then
            row.Cells(NameColumn.Index).Style = cellstyleHomePalette
        End If
    End Sub
    ''' <summary>
    ''' Linear scan that compares the ID cell text with palette.Key and returns the first matching
    ''' row, or Nothing when no row matches.
    ''' </summary>
    Private Function FindPaletteRow(ByVal palette As PaletteDef) As DataGridViewRow
        For Each row As DataGridViewRow In Grid.Rows
            Dim key As String = CStr(row.Cells(IdColumn.Index).Value)
            If palette.Key = key Then
                Return row
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Row 0 and the new-row placeholder never map to a palette. A row whose ID cell equals
    ''' StringTable.GetString26() has no palette yet. When not deleting, a new PaletteDef is created
    ''' in defs and its key is written back to the ID cell, so reading a row can add a palette. Any
    ''' other key is looked up in defs, and an unknown key gives Nothing.
    ''' </summary>
    Private Function PaletteFromRow(ByVal row As DataGridViewRow, Optional ByVal deleting As Boolean = False) As PaletteDef
        Dim palette As PaletteDef
        If row.Index = 0 OrElse row.IsNewRow Then
            palette = Nothing
        Else
            Dim key As String = CStr(row.Cells(IdColumn.Index).Value)
            If key = StringTable.GetString26() Then
                If deleting Then
                    palette = Nothing
                Else
                    Dim created As New PaletteDef(StringTable.GetString191(), defs)
                    row.Cells(IdColumn.Index).Value = created.Key
                    UpdatePaletteFromRow(created, row)
                    palette = created
                End If
            Else
                Try
                    ' Any failure of the defs lookup, including an unknown key, is turned into
                    ' Nothing.
                    palette = defs(key)
                Catch ex As Exception
                    palette = Nothing
                End Try
            End If
        End If
        Return palette
    End Function
    ''' <summary>
    ''' DialogResult is set before Close. StoreRows runs while the grid still holds the rows, and
    ''' defs.Save(Nothing) runs after the form is closed.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        StoreRows()
        Close()
        ' The progress display has no owner form, because this form has already closed.
        MessageBoxX.StartProgressionBarX(StringTable.GetString192(), StringTable.GetString26(), 100, -1, -1, Nothing)
        defs.Save(Nothing)
    End Sub
    ''' <summary>
    ''' Rebuilds listdata in grid order from every row except row 0 and the new row. A row with no
    ''' ID value gets a new PaletteDef. A key that cannot be found is reported with its row index,
    ''' and the row is left out.
    ''' </summary>
    Private Sub StoreRows()
        MessageBoxX.Lock(False)
        Dim palettes As New List(Of PaletteDef)
        Dim row As DataGridViewRow
        Dim cell As DataGridViewCell
        Dim palette As PaletteDef
        Dim key As String
        Dim index As Integer
        For Each row In Grid.Rows
            ' Row 0 and the new-row placeholder are skipped, matching PaletteFromRow.
            If row.Index > 0 AndAlso Not row.IsNewRow Then
                cell = row.Cells(IdColumn.Index)
                palette = Nothing
                Try
                    If cell.Value Is Nothing Then
                        palette = New PaletteDef(StringTable.GetString26(), defs)
                    Else
                        key = CStr(cell.Value)
                        palette = defs(key)
                    End If
                Catch ex As Exception
                    Dim message As String = StringTable.GetString193()
                    index = row.Index
                    MessageBoxX.Show(message & index.ToString() & StringTable.GetString72() & ex.Message, False, False, False)
                End Try
                ' A row whose key failed to resolve is left out of listdata.
                If palette Is Nothing Then Continue For
                UpdatePaletteFromRow(palette, row)
                palettes.Add(palette)
            End If
        Next
        ' listdata is refilled in place, so any other holder of this list object sees the new
        ' order.
        listdata.Clear()
        For Each item As PaletteDef In palettes
            listdata.Add(item)
        Next
        MessageBoxX.Release(StringTable.GetString68())
    End Sub
    ''' <summary>
    ''' Copies the row's Name and Description cells into the palette. Missing values become
    ''' StringTable.GetString26(), and any error is reported together with the row index.
    ''' </summary>
    Private Sub UpdatePaletteFromRow(ByVal palette As PaletteDef, ByVal row As DataGridViewRow)
        Try
            Dim value As String = CStr(row.Cells(IdColumn.Index).Value)
            If value Is Nothing Then
                value = StringTable.GetString26()
            End If
            value = CStr(row.Cells(NameColumn.Index).Value)
            If value Is Nothing Then
                value = StringTable.GetString26()
            End If
            palette.Name = value
            value = CStr(row.Cells(DescriptionColumn.Index).Value)
            If value Is Nothing Then
                value = StringTable.GetString26()
            End If
            palette.Description = value
            value = CStr(row.Cells(GroupColumn.Index).Value)
            If value Is Nothing Then
                value = StringTable.GetString26()
            End If
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString70() & row.Index.ToString() & StringTable.GetString72() & ex.Message, False, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Updates only the Group and Count cells from their palettes, for every row when target is
    ''' Nothing or for the rows of target alone. Names and descriptions are left untouched.
    ''' </summary>
    Private Sub RefreshRows(Optional ByVal target As PaletteDef = Nothing)
        Dim palette As PaletteDef
        For Each row As DataGridViewRow In Grid.Rows
            If Not row Is spreadSheet.filterrow AndAlso Not row.IsNewRow Then
                palette = PaletteFromRow(row, False)
                If target Is Nothing OrElse target Is palette Then
                    row.Cells(GroupColumn.Index).Value = palette.Group.Value
                    row.Cells(CountColumn.Index).Value = palette.CountCommands
                End If
            End If
        Next
    End Sub

    Private Sub LogWindowsmi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LogWindowItem.Click
        Try
            ' Last throws on an empty list, and the exception is swallowed, so nothing is shown
            ' before Log has run.
            Dim log As LogTexts = mLogTexts.Last()
            If Not log Is Nothing Then log.Show(StringTable.GetString26(), False)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Cancel restores the previous version of defs after the form closes, dropping the edits made in
    ''' this window.
    ''' </summary>
    Private Sub Close_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
        ' The progress display opens after Close, with no owner form.
        MessageBoxX.StartProgressionBarX(StringTable.GetString194(), StringTable.GetString26(), 100, -1, -1, Nothing)
        defs.RestorePreviousVersion()

    End Sub
    Private Sub tsmiPurge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PurgeItem.Click
        ' Purge removes command definitions from defs and returns them. Only their count is
        ' appended to the status text.
        Dim l As List(Of CommandDef) = Me.defs.Purge()
        DescriptionLabel.Text &= StringTable.GetString27() & l.Count.ToString & StringTable.GetString80()
    End Sub
    Private Sub DataGridView1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Grid.MouseEnter
        ' While ucPaletteControl.setback is above zero, hovering over the grid gives it the
        ' keyboard focus.
        If ucPaletteControl.setback > 0 Then
            Me.Grid.Focus()

        End If
    End Sub
    Private Sub EditPaletteGroupsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditPaletteGroupsItem.Click
        Dim palref As PaletteDef = Nothing, categtag As CategoriesTag = Nothing
        ' The grid is refreshed only when the dialog reports a change by returning True.
        If PaletteCommands.SelectJumpToPalette(defs, palref, categtag, Me, StringTable.GetString157(), False) Then
            Me.RefreshRows(Nothing)
        End If
    End Sub
    Private Sub SignOutMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SignOutButton.Click
        ' Overwrites the stored password with StringTable.GetString26() and saves the settings at
        ' once. The button is then disabled and relabelled, so it cannot be used twice in this
        ' form.
        My.Settings.AdminPassword = StringTable.GetString26()
        My.Settings.Save()
        MessageBoxX.Show(StringTable.GetString195(), False, False, False)
        Me.SignOutButton.Enabled = False
        Me.SignOutButton.Text = StringTable.GetString196()
    End Sub
    Private Sub Tools_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TroubleShooterButton.Click
        ' Opens the troubleshooting menu just below its button.
        TroubleMenu.Show(Me.TroubleShooterButton, New Point(0, TroubleShooterButton.Height + 2))


    End Sub
    ''' <summary>
    ''' Asks defs for its test-lab palette, makes sure it has a row, and makes that row current and
    ''' selected. It then shows the palette directly, because setting CurrentCell and Selected from
    ''' code does not make the side panel follow.
    ''' </summary>
    Private Sub ShowTestLab()
        Dim palref As PaletteDef = defs.CreateTestLab()
        If Not palref Is Nothing Then
            Dim r As DataGridViewRow = FindPaletteRow(palref)
            ' A palette that has no row yet is appended at the end of the grid.
            If r Is Nothing Then r = CreateNewRow(palref)
            Grid.ClearSelection()
            Grid.CurrentCell = r.Cells(0)
            r.Selected = True
            PaletteEditor.ShowPalette(palref)
        End If
    End Sub

    ''' <summary>
    ''' The three fixes run on defs in this order before the log is shown.
    ''' </summary>
    Private Sub ConvertMacros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ConvertMacrosItem.Click
        defs.FixTPNavigateMacro()
        defs.FixIcon()
        defs.FixMacro()
        ' MessageBoxX.Clear runs after the three fixes and before the test lab and the fix log are
        ' shown.
        MessageBoxX.Clear()
        ShowTestLab()
        LogItem.PerformClick()
    End Sub
    Private Sub tsmiLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LogItem.Click
        ' Shows the fix log through defs.
        defs.FixLogsShow()
    End Sub


#Region "Palette Editor"
    Private Sub cmdEditAllCommands_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditAllCommandsButton.Click
        ' Opens the edit menu just above the button's corner.
        EditMenu.Show(Me.EditAllCommandsButton, New Point(2, -2), ToolStripDropDownDirection.AboveRight)
    End Sub
#End Region
End Class
End Namespace
