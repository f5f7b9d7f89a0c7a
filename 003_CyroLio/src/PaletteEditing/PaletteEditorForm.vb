' Lets the user view or edit a list of command reference lists in a spreadsheet-style grid, with
' one row per CommandRefList, and writes the grid back into that same list when OK is pressed.
' LoadPalette must be called first. It builds the property columns, fills the rows, then wraps the
' grid in a datagridSpreadsheet and hooks its events. Each property column stores its
' CmdDefPropName value in its Tag, and in palette mode the command key as well. GetColumnProps and
' GetCommandRef decode that Tag to find the CommandRef behind a cell, and FormatCell (loading) and
' UpdateCommandRefFromRow (saving) both go through it. Locked properties show as read-only cells,
' and on save each cell's read-only state is copied back into the ref's Lock bits. Some properties
' are edited through dialogs opened from CellBeginEdit, and the Run button runs the current row's
' command on a worker task while the form is hidden.
Imports CyroLio
Imports CyroLio.ElvatiaToolPalette
Imports Toolbox

Namespace PaletteEditing
Friend Class PaletteEditorForm


#Region " Properties "

    ''' <summary>
    ''' Created in LoadPalette only after the rows are filled, so code that can run during loading
    ''' (LoadRowFromCommandRefList, FilterStatus, CellPainting) checks it for Nothing. It supplies
    ''' the filter row and the locked and filter cell styles.
    ''' </summary>
    Private spreadSheet As Toolbox.datagridSpreadsheet
    Private mDisallowDeleteRows As Boolean
    ''' <summary>
    ''' Set to True in LoadPalette just before the spreadsheet is built. Together with a non-Nothing
    ''' spreadSheet, it makes CellPainting leave row 0 to default painting.
    ''' </summary>
    Private alternate As Boolean = False

    ' Command lists shown in the datagridView control.
    Private toLoadCmdDefRefsList As List(Of CommandRefList)

    Private nestedCmds As New Dictionary(Of DataGridViewRow, CommandRefList)

#End Region ' Properties

    Private Const debugMode As Boolean = False

    ''' <summary>
    ''' Nothing selects plain mode: one column per property, with every cell backed by the row
    ''' list's first ref. Otherwise the form is in tool-palette mode, with the palette name,
    ''' description and group columns and one column per unlocked property of each ref in this list.
    ''' </summary>
    Private toolPaletteCmdRefsList As CommandRefList

    ''' <summary>
    ''' When True, the lock/unlock button is shown. On save, read-only cells are then written to the
    ''' ref as Nothing (or -1 for the icon) instead of their displayed value.
    ''' </summary>
    Private mAllowInsertRows As Boolean

    ''' <summary>
    ''' Keeps the name-value helper made for the category column referenced for the form's lifetime.
    ''' </summary>
    Private nestedCmdsCollection As New List(Of clsNameValues_Col)
    ''' <summary>
    ''' Set by NewCommandDefColumn to the last Category column added. If no such column was added it
    ''' stays Nothing, and no category helper is created.
    ''' </summary>
    Private categoryCol As DataGridViewColumn
    Private iconColumn As DataGridViewButtonColumn

    ''' <summary>
    ''' Passed to the layer filter dialog on each SelectLayers call.
    ''' </summary>
    Private layerFilterstring As String = EmptyString

    ''' <summary>
    ''' Set by RunButton_Click before the worker task starts. It is both the command handed to the
    ''' palette control and the flag that the worker's wait loop watches.
    ''' </summary>
    Private runCommandRef As CommandRef


    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()

    End Sub

    ''' <summary>
    ''' Layout stays suspended from Load until the form is first shown, so column and row work done
    ''' before the form appears does not relayout it at each step.
    ''' </summary>
    Private Sub PaletteEditorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SuspendLayout()
    End Sub
    Private Sub PaletteEditorForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' The widths saved here are read back by RestoreColumnWidths once all columns exist on the
    ''' next load.
    ''' </summary>
    Private Sub PaletteEditorForm_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        LayoutStore.SaveColumnWidths(DataGrid)
    End Sub

    ''' <summary>
    ''' Sets the mode, builds the columns and rows, then attaches the spreadsheet helper, and the
    ''' order matters. The selection mode must be set before the columns are built, because the
    ''' column filter reads it. Columns must exist before rows are filled. HookSpreadSheetEvents
    ''' needs both the spreadsheet and the icon column. xToolPaletteCmdRefsListLockColumns gives a
    ''' read-only, full-row-select view with add and delete forced off. The list passed in is kept
    ''' by reference and rewritten in place on OK.
    ''' </summary>
    Public Sub LoadPalette(ByVal xToLoadCmdDefRefsList As List(Of CommandRefList),
                           ByVal xAllowAddRows As Boolean,
                           ByVal xAllowDeleteRows As Boolean,
                           ByVal xToolPaletteCmdRefsList As CommandRefList,
                           Optional ByVal xToolPaletteCmdRefsListLockColumns As Boolean = False,
                           Optional ByVal xMultiSelect As Boolean = True,
                           Optional ByVal xTitle As String = Nothing,
                           Optional ByVal xAllowInsertRows As Boolean = False)

        ' The custom title is applied first, so the locked-columns mode below replaces it with its
        ' fixed text.
        If Not xTitle Is Nothing Then Me.Text = xTitle

        mAllowInsertRows = xAllowInsertRows
        ' This button only matters here, because its handler does nothing unless insert rows are
        ' allowed.
        LockUnlockButton.Visible = mAllowInsertRows

        If xToolPaletteCmdRefsListLockColumns Then
            'View only in Palette Commands dialog.
            xAllowAddRows = False
            xAllowDeleteRows = False
        Else
            ' Editable mode.
        End If

        toLoadCmdDefRefsList = xToLoadCmdDefRefsList
        toolPaletteCmdRefsList = xToolPaletteCmdRefsList

        If xToolPaletteCmdRefsListLockColumns Then
            'View only in Palette Commands dialog.
            DataGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Me.Text = "Commands when run from all palettes"
        End If

        DataGrid.ReadOnly = xToolPaletteCmdRefsListLockColumns
        DataGrid.MultiSelect = xMultiSelect

        ' These two visibilities are overwritten below from the add and delete flags. The locked
        ' mode has already forced both flags to False, so the outcome in that mode is the same.
        DeleteButton.Visible = Not xToolPaletteCmdRefsListLockColumns
        InsertRowButton.Visible = Not xToolPaletteCmdRefsListLockColumns

        MessageBoxX.Clear()
        MessageBoxX.Lock(False)
        Me.SuspendLayout()
        DataGrid.SuspendLayout()
        With DataGrid

            .AllowUserToAddRows = xAllowAddRows
            .AllowUserToDeleteRows = xAllowDeleteRows

            DeleteButton.Visible = xAllowDeleteRows
            InsertRowButton.Visible = xAllowAddRows
            PurgeButton.Visible = xAllowDeleteRows

            RunButton.Visible = False
            ' The Run button stays hidden here; only its position changes. It moves 15 pixels left
            ' of OK when there is no palette, no row deletion and no locked view. For example, OK
            ' at 500 with a Run width of 80 puts Run at 405.
            If toolPaletteCmdRefsList Is Nothing Then
                If Not xAllowDeleteRows AndAlso Not xToolPaletteCmdRefsListLockColumns Then
                    RunButton.Left = OkButton.Left - 15 - RunButton.Width
                End If
            Else
                ' Called from a tool palette.
            End If

            ' Columns must exist before SetDataGrid sets RowCount and writes cells by column
            ' index.
            SetSpreadsheetColumnNamesFromCommandDefs()


            ' Set once for all rows.
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

            ' Rows are filled before the spreadsheet exists, so locked cells only get ReadOnly
            ' here and receive their locked style later in HookSpreadSheetEvents.
            SetDataGrid()

            ' Wrap text.
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True

            alternate = True
            MessageBoxX.StartProgressionBarX(Nothing, "Creating spreadsheet.", 30, 30, -1, Me)
            MessageBoxX.mProgBar.DisableCancel = True
            spreadSheet = New Toolbox.datagridSpreadsheet(DataGrid)

            spreadSheet.DoubleBuffered(True)
            MessageBoxX.NextStepForward(10, Nothing)
            spreadSheet.AddContextMenu()
            spreadSheet.SetFilter(True)
            spreadSheet.EnableRowNumbers()
            MessageBoxX.NextStepForward(10, Nothing)

            ' Hooked after loading, so the RowsAdded handler it attaches does not fire for the
            ' rows filled by SetDataGrid.
            HookSpreadSheetEvents()

            FilterStatus()

            DataGrid.AllowUserToResizeRows = True


            .ResumeLayout()

        End With
        Me.ResumeLayout()

        MessageBoxX.NextStepForward(10, Nothing)
        MessageBoxX.Release("Done.")

        ' Changing the width and then restoring it raises the grid's resize handling once, which
        ' gives it a layout pass with the final columns and rows.
        DataGrid.Width += 1
        DataGrid.Width -= 1

        InsertRowButton.Image = Toolbox.Icons.GetIcon(Toolbox.Icons.IconName.AddRecord)
        DeleteButton.Image = Toolbox.Icons.GetIcon(Toolbox.Icons.IconName.Trash)

    End Sub

    ''' <summary>
    ''' Creates the property columns that follow the fixed Id and palette columns. In plain mode it
    ''' adds one column per entry of CmdDefPropNames. In palette mode it adds, for each ref in
    ''' toolPaletteCmdRefsList in order, a column for every property whose bit is clear in that
    ''' ref's Lock mask. For example, with two refs where the first locks only Icon and the second
    ''' locks nothing, the first ref gets every property column except Icon and the second gets all
    ''' of them, each headed with its definition's name.
    ''' </summary>
    Private Sub SetSpreadsheetColumnNamesFromCommandDefs()

        ' Id stays hidden in every mode. It holds the CommandRefList ID used to map rows back to
        ' lists when saving.
        IdColumn.Visible = False

        Dim tValues As List(Of KeyValuePair(Of CommandRef.CmdDefPropName, String))
        tValues = CommandRef.CmdDefPropNames()


        ' ---------- add command def values
        If toolPaletteCmdRefsList Is Nothing Then
            ' Not called from a tool palette: palette columns are hidden.
            PaletteNameColumn.Visible = False
            PaletteDescColumn.Visible = False
            PaletteGroupColumn.Visible = False


            For Each kvp As KeyValuePair(Of CommandRef.CmdDefPropName, String) In tValues
                Dim prop = kvp.Key
                Dim propName = kvp.Value

                ' Despite its name, showProperty = True means the column is left out. In the
                ' full-row-select view, every property from ToolTipText upward except
                ' Icon is hidden.
                Dim showProperty As Boolean = False
                If DataGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                    If Not prop = CommandRef.CmdDefPropName.Icon Then
                        showProperty = prop >= CommandRef.CmdDefPropName.ToolTipText
                    End If
                End If

                If showProperty = False Then
                    NewCommandDefColumn(prop, Nothing, propName)
                    If prop = CommandRef.CmdDefPropName.Name Then
                        ' The column just added is the last one, so freezing it also freezes every
                        ' column to its left and keeps Name in view while scrolling.
                        DataGrid.Columns(DataGrid.ColumnCount - 1).Frozen = True
                    End If

                End If
            Next
        Else
            ' Keeps the palette name column, and the columns to its left, visible while the
            ' per-command columns scroll.
            PaletteNameColumn.Frozen = True

            For Each toolCmdRef As CommandRef In toolPaletteCmdRefsList.mRefs

                Dim tPropLocked = toolCmdRef.Lock

                For Each kvp As KeyValuePair(Of CommandRef.CmdDefPropName, String) In tValues
                    ' Declared as Integer so it can be combined bitwise with the Lock mask; each
                    ' property value is used as one bit of that mask.
                    Dim prop As Integer = kvp.Key
                    Dim propName = kvp.Value

                    ' A set bit means the property is locked for this palette ref, so no column is
                    ' made for it. GetCommandRef later walks the refs in this same order to find
                    ' which ref owns a column.
                    If Not (tPropLocked And prop) Then
                        NewCommandDefColumn(prop, toolCmdRef.CommandDefOrg, propName)
                    End If
                Next
            Next
        End If

        ' Widths saved at the last close are reapplied now that all columns exist.
        LayoutStore.RestoreColumnWidths(DataGrid)

    End Sub

    ''' <summary>
    ''' Adds one property column whose Tag records what it edits: the property's numeric value,
    ''' followed in palette mode by STR3 and the definition key. GetColumnProps decodes this Tag, so
    ''' the two formats must stay in step. Icon properties get a button column, which
    ''' CellContentClick and CellPainting treat as an icon picker; all other properties get text
    ''' columns.
    ''' </summary>
    Private Sub NewCommandDefColumn(ByVal prop As CommandRef.CmdDefPropName,
                                    ByVal cmdDef As CommandDef,
                                   ByVal propName As String)

        Dim aColumnHeaderText As String
        If cmdDef IsNot Nothing Then
            ' In palette mode the header starts with the definition's name, so columns of
            ' different commands can be told apart.
            aColumnHeaderText = cmdDef.Name & Str0 & propName
        Else
            aColumnHeaderText = propName
        End If

        Dim tCol As DataGridViewColumn
        If prop = CommandRef.CmdDefPropName.Icon Then
            ' Only the last Icon column is kept in iconColumn.
            ' HookSpreadSheetEvents styles it, so at least one such column must exist before that
            ' call.
            iconColumn = New DataGridViewButtonColumn
            tCol = iconColumn
        Else
            tCol = New DataGridViewColumn(New DataGridViewTextBoxCell)

            If prop = CommandRef.CmdDefPropName.Category Then
                categoryCol = tCol
            End If

        End If

        tCol.HeaderText = aColumnHeaderText

        Dim i As Integer

        ' test if name not already in use.
        Dim aColumnHeaderName As String
        ' The name is the constCols prefix plus a counter from 1 upward until an unused name is
        ' found. If suffixes 1 and 2 are taken, the new column gets suffix 3.
        Do
            i += 1
            aColumnHeaderName = constCols & i.ToString
        Loop While DataGrid.Columns.Contains(aColumnHeaderName)

        tCol.Name = aColumnHeaderName
        With DataGrid

            .Columns.Add(tCol)

            If cmdDef Is Nothing Then
                ' The Tag is written after Add; nothing reads it in between.
                tCol.Tag = CInt(prop).ToString
            Else
                tCol.Tag = CInt(prop).ToString & STR3 & cmdDef.Key
            End If

        End With
    End Sub


    ''' <summary>
    ''' Connects the spreadsheet helper once it exists. Filtering refreshes the status label, and
    ''' the Id and icon columns get the helper's locked and filter styles. The category column gets
    ''' a name-value helper fed from PaletteDefs.Main.CommandCategories.
    ''' </summary>
    Private Sub HookSpreadSheetEvents()
        If spreadSheet IsNot Nothing Then
            AddHandler spreadSheet.Filtered, Sub(sender As Object, args As EventArgs)
                                                 FilterStatus()
                                             End Sub
            IdColumn.DefaultCellStyle = spreadSheet.cellstyleLocked
            iconColumn.DefaultCellStyle = spreadSheet.cellstyleFilter

            If categoryCol IsNot Nothing Then
                Dim clMenuCol = New clsNameValues_Col(spreadSheet,
                                                      categoryCol,
                                                      PaletteDefs.Main.CommandCategories,
                                                      Nothing,
                                                      False)
                nestedCmdsCollection.Add(clMenuCol)
            End If

            ' Rows were filled before the helper existed, so LoadRowFromCommandRefList could only
            ' mark locked cells ReadOnly. This pass gives those cells the locked style, skipping
            ' the filter row and the new-row placeholder.
            Dim tC As DataGridViewCell
            For Each tR As DataGridViewRow In DataGrid.Rows
                If tR IsNot spreadSheet.filterrow Then
                    If Not tR.IsNewRow Then
                        For Each tC In tR.Cells
                            If tC.ReadOnly Then
                                tC.Style = spreadSheet.cellstyleLocked
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' Added even when there is no spreadsheet, because FilterStatus checks for that case
        ' itself.
        AddHandler DataGrid.RowsAdded, AddressOf DataGrid_RowsAdded

    End Sub

    ''' <summary>
    ''' Decodes a property column's Tag into its property and, in palette mode, its CommandDef,
    ''' looked up by key in PaletteDefs.Main.Commands. Columns left of the palette group column are
    ''' not touched, so the ByRef values keep whatever the caller passed. A Tag that fails to parse,
    ''' or a lookup that throws, is swallowed. The definition then stays Nothing, and the property
    ''' stays 0 if the number itself failed. A Tag holding only the property number gives that
    ''' property and no definition.
    ''' </summary>
    Private Sub GetColumnProps(ByVal xColumn As DataGridViewColumn,
                               ByRef xCmdDefProp As CommandRef.CmdDefPropName,
                               ByRef xCmdDef As CommandDef)
        If xColumn.Index >= PaletteGroupColumn.Index Then
            xCmdDef = Nothing
            xCmdDefProp = 0
            Try
                Dim tTag As String = CStr(xColumn.Tag)
                xCmdDefProp = CInt(Split(tTag, STR3)(0))
                Dim tPos As Integer = tTag.IndexOf(STR3)
                If tPos >= 0 Then
                    ' The key runs from one character past the start of the separator to the end
                    ' of the Tag.
                    Dim tKey As String = tTag.Substring(tPos + 1)
                    xCmdDef = PaletteDefs.Main.Commands(tKey)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sizes the grid to one row per list in toLoadCmdDefRefsList and fills the rows in list order,
    ''' so row i shows list i. When users may add rows the count is one higher, because RowCount
    ''' then includes the new-row placeholder. For example, 5 lists give a RowCount of 6, which is
    ''' still 5 data rows.
    ''' </summary>
    Private Sub SetDataGrid()
        ' Always False; it only takes part in the row-count test.
        Dim tReadOnly As Boolean = False
        MessageBoxX.StartProgressionBarX(Nothing, "Creating spreadsheet.", toLoadCmdDefRefsList.Count, 70, 0, Me)
        MessageBoxX.mProgBar.DisableCancel = True

        If DataGrid.ReadOnly Or tReadOnly Or Not DataGrid.AllowUserToAddRows Then
            DataGrid.RowCount = toLoadCmdDefRefsList.Count
        Else
            DataGrid.RowCount = toLoadCmdDefRefsList.Count + 1
        End If
        DataGrid.VirtualMode = False

        Dim i As Integer = 0
        For Each tCmdRefList As CommandRefList In toLoadCmdDefRefsList
            Dim tR As DataGridViewRow = DataGrid.Rows(i)
            tR.Cells(IdColumn.Index).Value = tCmdRefList.ID
            ' In palette mode the palette name, description and group come from the list itself.
            ' LoadRowFromCommandRefList fills the property cells in every mode.
            If toolPaletteCmdRefsList IsNot Nothing Then
                tR.Cells(PaletteNameColumn.Index).Value = tCmdRefList.Name
                tR.Cells(PaletteDescColumn.Index).Value = tCmdRefList.Description
                tR.Cells(PaletteGroupColumn.Index).Value = tCmdRefList.Group.Value
            End If
            LoadRowFromCommandRefList(tCmdRefList, tR)
            MessageBoxX.NextStepForward(1, Nothing)
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Finds the CommandRef that a cell of row list xCmdRefList stands for. In plain mode the
    ''' column has no definition, so the list's first ref is returned. In palette mode the same
    ''' definition can appear several times in toolPaletteCmdRefsList, so the column's occurrence
    ''' number is found first. The row list is then searched for the ref with that definition at the
    ''' same occurrence. Returns Nothing when the list is empty or has no such occurrence.
    ''' </summary>
    Private Function GetCommandRef(ByVal xCmdRefList As CommandRefList,
                                   ByVal tR As DataGridViewRow,
                                   ByVal xColumn As DataGridViewColumn,
                                   ByRef xCmdDefProp As CommandRef.CmdDefPropName,
                                   ByRef xCmdDef As CommandDef) As CommandRef
        Dim tCount As Integer
        GetColumnProps(xColumn, xCmdDefProp, xCmdDef)

        If xCmdDef IsNot Nothing Then
            ' find which occurrence of the command def owns this column.
            Dim tIndex As Integer = PaletteGroupColumn.Index
            For Each tToolCmdRef As CommandRef In toolPaletteCmdRefsList.mRefs
                If tToolCmdRef.CommandDefOrg Is xCmdDef Then
                    tCount += 1
                End If
                ' The walk adds each palette ref's CountLocks() to a running index and stops at
                ' the first ref where that index reaches the column. Example: the group column is
                ' at 3, each ref adds 3, and the refs are A, B, A. Column 11 for definition A
                ' passes A (6), B (9) and the second A (12, at least 11), so tCount is 2 and the
                ' row's second A ref is used.
                tIndex += tToolCmdRef.CountLocks()
                If tIndex >= xColumn.Index Then
                    Exit For
                End If
            Next
        End If

        Dim tFound As Integer = 0
        For Each tCmdRef As CommandRef In xCmdRefList.mRefs
            If xCmdDef Is tCmdRef.CommandDefOrg Then
                tFound += 1
            End If
            ' With no definition, the first ref matches at once. Otherwise only the ref whose
            ' running count of this definition equals tCount matches.
            If xCmdDef Is Nothing Or (xCmdDef Is tCmdRef.CommandDefOrg AndAlso tCount = tFound) Then
                Return tCmdRef
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills the property cells of one row from its list, marking a cell read-only when the
    ''' matching ref has that property's Lock bit set. A failure in one cell is reported with its
    ''' row, column and property, and the loop continues with the next column, so one bad ref does
    ''' not stop the rest of the row.
    ''' </summary>
    Private Sub LoadRowFromCommandRefList(ByVal xCmdRefList As CommandRefList, ByVal tR As DataGridViewRow)

        Dim toolPaletteProp As CommandRef.CmdDefPropName

        Try
            ' Only columns right of the palette group column hold properties; SetDataGrid sets the
            ' Id and palette cells itself.
            For p1 As Integer = PaletteGroupColumn.Index + 1 To DataGrid.ColumnCount - 1
                Dim t1 As DataGridViewColumn = DataGrid.Columns(p1)
                Dim t3 As DataGridViewCell = tR.Cells(p1)
                Dim toolPaletteCmdDef As CommandDef = Nothing

                Try
                    Dim tCmdRef As CommandRef = GetCommandRef(xCmdRefList, tR, t1, toolPaletteProp, toolPaletteCmdDef)
                    If (tCmdRef.Lock And toolPaletteProp) <> 0 Then
                        t3.ReadOnly = True
                        ' During the first load spreadSheet is still Nothing here, so only
                        ' ReadOnly is set and the style comes later from HookSpreadSheetEvents.
                        If spreadSheet IsNot Nothing Then
                            t3.Style = spreadSheet.cellstyleLocked
                        End If
                    End If
                    FormatCell(t3, tCmdRef, toolPaletteProp)
                Catch ex As Exception
                    MessageBoxX.Show(wstrName & tR.Index.ToString & ", column " & p1.ToString & SQL_COLON & toolPaletteProp.ToString & SQL_COLON & ex.Message, False, False, False)
                End Try
            Next
        Catch ex As Exception
            MessageBoxX.Show(wstrName & tR.Index.ToString & SQL_COLON & ex.Message, False, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one property of a ref into a cell for display. It mirrors the Select in
    ''' UpdateCommandRefFromRow, so a property handled in one needs handling in the other.
    ''' Object-valued properties are shown through ToString, and a Nothing object leaves the cell's
    ''' current value in place. Properties not listed leave the cell unchanged.
    ''' </summary>
    Private Sub FormatCell(ByVal tCel As DataGridViewCell,
                           ByVal xCommandRef As CommandRef,
                           ByVal xCmdDefProp As CommandRef.CmdDefPropName)

        Select Case xCmdDefProp
            Case CommandRef.CmdDefPropName.Name
                tCel.Value = xCommandRef.Name
            Case CommandRef.CmdDefPropName.Description
                tCel.Value = xCommandRef.Description
            Case CommandRef.CmdDefPropName.ToolTipText
                tCel.Value = xCommandRef.ToolTipText
            Case CommandRef.CmdDefPropName.Category
                If xCommandRef.Category IsNot Nothing Then
                    tCel.Value = xCommandRef.Category.Value
                    ' The category object is kept in the cell Tag alongside its text value.
                    tCel.Tag = xCommandRef.Category
                End If
            Case CommandRef.CmdDefPropName.Icon
                tCel.Value = xCommandRef.IconIndex
                ' The cell holds the icon index, from which CellPainting draws the image; the
                ' tooltip shows the icon's path.
                tCel.ToolTipText = CStr(CommandButtonIcons.GetIconPath(xCommandRef.IconIndex))
            Case CommandRef.CmdDefPropName.JumpToPalette
                tCel.Value = xCommandRef.JumpToPaletteCode
            Case CommandRef.CmdDefPropName.LayersOn
                tCel.Value = xCommandRef.LayersOn
            Case CommandRef.CmdDefPropName.LayersOff
                tCel.Value = xCommandRef.LayersOff
            Case CommandRef.CmdDefPropName.LayersFreeze
                tCel.Value = xCommandRef.LayerFreeze
            Case CommandRef.CmdDefPropName.LayersThaw
                tCel.Value = xCommandRef.LayersThaw
            Case CommandRef.CmdDefPropName.MacroScript
                tCel.Value = xCommandRef.MacroScript
            Case CommandRef.CmdDefPropName.InsertBlock
                If xCommandRef.InsertBlock IsNot Nothing Then
                    tCel.Value = xCommandRef.InsertBlock.ToString()
                End If
            Case CommandRef.CmdDefPropName.InsertHatch
                If xCommandRef.InsertHatch IsNot Nothing Then
                    tCel.Value = xCommandRef.InsertHatch.ToString
                End If

            Case CommandRef.CmdDefPropName.SetupProps
                If xCommandRef.SetupProps IsNot Nothing Then
                    tCel.Value = xCommandRef.SetupProps.ToString
                End If

            Case CommandRef.CmdDefPropName.SetVariables
                tCel.Value = xCommandRef.SetVariables

            Case CommandRef.CmdDefPropName.TemplateDwgs

                If Not xCommandRef.TemplateDrawings Is Nothing Then

                    Dim tCellValue As String = EmptyString
                    ' Each drawing is followed by STR2, then Trim strips whitespace at both ends
                    ' of the joined text. UpdateCommandRefFromRow and CellBeginEdit split the text
                    ' on STR2 again.
                    For Each tValue As String In xCommandRef.TemplateDrawings
                        tCellValue &= tValue & STR2

                    Next
                    tCellValue = tCellValue.Trim()
                    tCel.Value = tCellValue

                End If

            Case CommandRef.CmdDefPropName.OpenFileName
                tCel.Value = xCommandRef.OpenFileName

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Result of the read-only view: the shared list is cut down to the lists of the selected rows,
    ''' in grid order, matched by the ID in the hidden Id column. Row 0 is left out, as in the other
    ''' row handlers, and a row whose ID matches no list adds nothing. The list object is cleared
    ''' and refilled, so the caller holding it sees the selection.
    ''' </summary>
    Private Sub GetSelectedRows_UI()
        MessageBoxX.Lock(False)
        Dim newCmds As New List(Of CommandRefList)

        For Each tR As DataGridViewRow In DataGrid.Rows
            If tR.Index > 0 AndAlso Not tR.IsNewRow AndAlso tR.Selected Then
                Dim tId As Integer = CInt(tR.Cells(IdColumn.Index).Value)
                For Each tCmdRefList As CommandRefList In toLoadCmdDefRefsList
                    If tCmdRefList.ID = tId Then
                        newCmds.Add(tCmdRefList)
                        Exit For
                    End If
                Next
            End If
        Next tR
        toLoadCmdDefRefsList.Clear()
        For Each newCmd As CommandRefList In newCmds
            toLoadCmdDefRefsList.Add(newCmd)
        Next

        MessageBoxX.Release("Done.")
    End Sub

    ''' <summary>
    ''' Maps a grid row to its CommandRefList, returning Nothing for the filter row and the new-row
    ''' placeholder. An empty Id cell marks a row the user added, so a fresh list is built. In plain
    ''' mode it comes from CommandDefs.Main.Starter. In palette mode it comes from the palette's
    ''' PaletteDef, with contents copied from toolPaletteCmdRefsList. Otherwise the first list with
    ''' the row's ID is returned, or Nothing if none has it. The fresh list is not stored in the
    ''' row, so each call for the same new row yields another object.
    ''' </summary>
    Private Function GetCommandRefListFromRow(ByVal tR As DataGridViewRow) As CommandRefList
        If tR Is spreadSheet.filterrow OrElse tR.IsNewRow Then
            Return Nothing
        End If

        Dim tCel As DataGridViewCell = tR.Cells(IdColumn.Index)
        If tCel.Value Is Nothing Then
            ' New row: create a new command list.
            Dim tCmdRefList As CommandRefList = Nothing
            If toolPaletteCmdRefsList Is Nothing Then
                tCmdRefList = New CommandRefList(CommandDefs.Main.Starter)
            Else
                tCmdRefList = New CommandRefList(toolPaletteCmdRefsList.PaletteDef)
                tCmdRefList.CopyFrom(toolPaletteCmdRefsList)
            End If
            Return tCmdRefList
        End If

        Dim tId As Integer = CInt(tCel.Value)
        For Each tCmdRefList As CommandRefList In toLoadCmdDefRefsList
            If tCmdRefList.ID = tId Then
                Return tCmdRefList
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the shared list from the grid on OK. Each data row, in current grid order,
    ''' contributes its list (a new row contributes a fresh one), and UpdateCommandRefFromRow fills
    ''' that list from the cells. Deleted rows therefore drop out, and reordered rows keep their new
    ''' order. The same list object is cleared and refilled, so the caller sees the result.
    ''' </summary>
    Private Sub AddUpdateRows_UI()
        MessageBoxX.Lock(False)
        Dim newCmds As New List(Of CommandRefList)

        For Each tR As DataGridViewRow In DataGrid.Rows
            If tR IsNot spreadSheet.filterrow Then
                If Not tR.IsNewRow Then

                    Dim cmdRefList As CommandRefList = Nothing

                    cmdRefList = GetCommandRefListFromRow(tR)
                    newCmds.Add(cmdRefList)
                    UpdateCommandRefFromRow(cmdRefList, tR)

                End If
            End If
        Next tR
        toLoadCmdDefRefsList.Clear()
        For Each newCmd As CommandRefList In newCmds
            toLoadCmdDefRefsList.Add(newCmd)
        Next

        MessageBoxX.Release("Done.")
    End Sub

    ''' <summary>
    ''' Writes one row back into its list. In palette mode the palette name, group and description
    ''' go to the list's palette first. Then, for every property column, the ref from GetCommandRef
    ''' gets its Lock bit matched to the cell's ReadOnly state and its property set from the cell.
    ''' Errors are reported per cell and the loop continues; a failure outside the loop is reported
    ''' for the whole row.
    ''' </summary>
    Private Sub UpdateCommandRefFromRow(ByVal xCmdRefList As CommandRefList, ByVal tR As DataGridViewRow)

        Dim toolPaletteProp As CommandRef.CmdDefPropName
        Dim toolPaletteCmdDef As CommandDef = Nothing

        Try

            Dim tCel As DataGridViewCell
            ' PaletteDef is cast to PaletteRef, so a different type fails here and is reported
            ' without stopping the property updates below.
            If toolPaletteCmdRefsList IsNot Nothing AndAlso xCmdRefList.PaletteDef IsNot Nothing Then
                'only update palette refs if in tool palettes edit mode.
                Try
                    Dim tPaletteRef = CType(xCmdRefList.PaletteDef, PaletteRef)
                    tCel = tR.Cells.Item(PaletteNameColumn.Index)
                    tPaletteRef.Name = CStr(tCel.Value)

                    tCel = tR.Cells.Item(PaletteGroupColumn.Index)
                    Try
                        ' A group value that cannot be set is ignored, so the description is still
                        ' written.
                        tPaletteRef.Group.Value = CStr(tCel.Value)
                    Catch
                    End Try

                    tCel = tR.Cells.Item(PaletteDescColumn.Index)
                    tPaletteRef.Description = CStr(tCel.Value)
                Catch ex As Exception
                    MessageBoxX.Show("Error when updating Palette name, description. " & ex.Message, False, False, False)
                End Try
            End If

            For p1 As Integer = PaletteGroupColumn.Index + 1 To DataGrid.ColumnCount - 1
                Dim t1 As DataGridViewColumn = DataGrid.Columns(p1)
                toolPaletteCmdDef = Nothing

                Dim tCmdRef As CommandRef = GetCommandRef(xCmdRefList, tR, t1, toolPaletteProp, toolPaletteCmdDef)

                Dim t3 As DataGridViewCell = tR.Cells(p1)

                ' The bit is tested before it is added or removed, so += and -= act as set and
                ' clear without touching other bits. Lock 5 with property bit 4 becomes 1 on an
                ' editable cell and stays 5 on a read-only cell.
                If t3.ReadOnly Then
                    ' set cmdRef locked if cell is locked.
                    If (tCmdRef.Lock And toolPaletteProp) = 0 Then
                        tCmdRef.Lock += toolPaletteProp
                    End If
                Else
                    ' unlock cmdRef
                    If tCmdRef.Lock And toolPaletteProp Then
                        tCmdRef.Lock -= toolPaletteProp
                    End If
                End If

                'Now update the command reference for this commandDef.
                Try
                    Dim tRefCellValue As String = EmptyString
                    Try
                        tRefCellValue = CStr(t3.Value)
                    Catch
                    End Try

                    ' With insert rows allowed, a locked cell writes Nothing instead of its
                    ' displayed text. Without that flag, the displayed value is written back even
                    ' for locked cells.
                    If mAllowInsertRows AndAlso t3.ReadOnly Then
                        tRefCellValue = Nothing
                    End If

                    Select Case toolPaletteProp

                        Case CommandRef.CmdDefPropName.Name
                            tCmdRef.Name = tRefCellValue

                        Case CommandRef.CmdDefPropName.Description
                            tCmdRef.Description = tRefCellValue

                        Case CommandRef.CmdDefPropName.ToolTipText
                            tCmdRef.ToolTipText = tRefCellValue

                        Case CommandRef.CmdDefPropName.Category
                            ' Category reads the cell directly, so the lock rule above does not
                            ' apply to it. A new CategoriesTag with the current category's Parent
                            ' replaces the old one, and an empty cell gives EmptyString.
                            Dim tRefCellValue1 = CStr(t3.Value)
                            If tRefCellValue1 Is Nothing Then
                                tRefCellValue1 = EmptyString
                            End If
                            Dim tRefCellValue2 As CategoriesTag = New CategoriesTag(tCmdRef.Category.Parent, True, Nothing)
                            tRefCellValue2.Value = tRefCellValue1
                            tCmdRef.Category = tRefCellValue2


                        Case CommandRef.CmdDefPropName.Icon

                            Dim tRefCellValue1 As Integer = 0
                            Try
                                ' A value CInt cannot convert leaves the index at 0. A locked cell
                                ' with insert rows allowed stores -1.
                                tRefCellValue1 = CInt(t3.Value)
                            Catch
                            End Try
                            If mAllowInsertRows AndAlso t3.ReadOnly Then
                                tRefCellValue1 = -1
                            End If
                            tCmdRef.IconIndex = tRefCellValue1


                        Case CommandRef.CmdDefPropName.JumpToPalette
                            tCmdRef.JumpToPaletteCode = tRefCellValue


                        Case CommandRef.CmdDefPropName.LayersOn
                            tCmdRef.LayersOn = tRefCellValue

                        Case CommandRef.CmdDefPropName.LayersOff
                            tCmdRef.LayersOff = tRefCellValue

                        Case CommandRef.CmdDefPropName.LayersFreeze
                            tCmdRef.LayerFreeze = tRefCellValue

                        Case CommandRef.CmdDefPropName.LayersThaw
                            tCmdRef.LayersThaw = tRefCellValue

                        Case CommandRef.CmdDefPropName.MacroScript
                            tCmdRef.MacroScript = tRefCellValue

                        Case CommandRef.CmdDefPropName.InsertBlock
                            ' A Nothing cell is passed as EmptyString. Each of the three settings
                            ' is read into a new object and set, so the definition's own object,
                            ' which the getter returns for a locked or not overridden field, is
                            ' never changed.
                            If tRefCellValue Is Nothing Then tRefCellValue = EmptyString

                            ' Set menuCommand data
                            Dim tInsertBlock As New cmdInsertBlock
                            tInsertBlock.FromString(tRefCellValue)
                            tCmdRef.InsertBlock = tInsertBlock

                        Case CommandRef.CmdDefPropName.InsertHatch
                            If tRefCellValue Is Nothing Then tRefCellValue = EmptyString

                            ' Set menuCommand data
                            Dim tInsertHatch As New cmdInsertHatch
                            tInsertHatch.FromString(tRefCellValue)
                            tCmdRef.InsertHatch = tInsertHatch


                        Case CommandRef.CmdDefPropName.SetupProps

                            If tRefCellValue Is Nothing Then tRefCellValue = EmptyString

                            ' Set menuCommand data
                            Dim tSetUpProps As New cmdSetUpProps
                            tSetUpProps.FromString(tRefCellValue)
                            tCmdRef.SetupProps = tSetUpProps

                        Case CommandRef.CmdDefPropName.SetVariables
                            ' Set menuCommand data
                            tCmdRef.SetVariables = tRefCellValue

                        Case CommandRef.CmdDefPropName.OpenFileName
                            tCmdRef.OpenFileName = tRefCellValue

                        Case CommandRef.CmdDefPropName.TemplateDwgs
                            ' The drawing list is replaced, not appended to. The cell text is
                            ' split on STR2, and empty pieces, such as those between adjacent
                            ' separators, are skipped.
                            tCmdRef.TemplateDrawings = New List(Of String)
                            If Not tCmdRef.TemplateDrawings Is Nothing AndAlso Not tRefCellValue = EmptyString Then
                                For Each u As String In tRefCellValue.Split(New String() {STR2}, StringSplitOptions.None)
                                    If Not u = EmptyString Then tCmdRef.TemplateDrawings.Add(u)
                                Next
                            End If

                        Case Else

                    End Select

                Catch ex As Exception
                    MessageBoxX.Show(wstrName & tR.Index.ToString & ", column " & p1.ToString & SQL_COLON & toolPaletteProp.ToString & SQL_COLON & ex.Message, False, False, False)
                End Try

            Next
        Catch ex As Exception
            MessageBoxX.Show(wstrName & tR.Index.ToString & SQL_COLON & ex.Message, False, False, False)
        End Try


    End Sub


#Region "   DataGridView events "

    ''' <summary>
    ''' Hooked only after loading, so it runs for rows added later by the user or by the buttons.
    ''' </summary>
    Private Sub DataGrid_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs)
        FilterStatus()
    End Sub

    ''' <summary>
    ''' Clicking an editable icon button cell opens the icon browser, and a negative result leaves
    ''' the cell alone. Row 0 and the read-only view are ignored.
    ''' </summary>
    Private Sub DataGrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid.CellContentClick
        If e.RowIndex > 0 AndAlso Not DataGrid.ReadOnly Then
            Dim tCel As DataGridViewCell = DataGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If Not tCel.ReadOnly AndAlso TypeOf tCel Is DataGridViewButtonCell Then
                Dim iconIndex As Integer = CommandButtonIcons.BrowseIcon()
                If iconIndex >= 0 Then
                    ' A click on the new-row placeholder first appends a real row, then writes the
                    ' index to the same column of that row.
                    If tCel.OwningRow.IsNewRow Then
                        Dim tNewIndex As Integer = DataGrid.Rows.Add()
                        tCel = DataGrid.Rows(tNewIndex).Cells(tCel.ColumnIndex)
                    End If
                    tCel.Value = iconIndex
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the icon image in icon button cells. The following are left to default painting:
    ''' header cells, the row header, row 0 once the spreadsheet exists, placeholder rows, empty or
    ''' Nothing values, and negative indices.
    ''' </summary>
    Private Sub DataGrid_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGrid.CellPainting
        'paint image on button cells
        If e.RowIndex < 0 Then Exit Sub
        If e.RowIndex = 0 Then
            If spreadSheet IsNot Nothing And alternate = True Then
                Exit Sub
            End If
        End If

        If e.ColumnIndex < 0 Then Exit Sub

        Dim t1 = DataGrid.Rows(e.RowIndex)
        Dim t2 = t1.Cells(e.ColumnIndex)
        Dim t3 As DataGridViewButtonCell = TryCast(t2, DataGridViewButtonCell)
        If Not t3 Is Nothing Then
            If Not t2.OwningRow.IsNewRow Then
                If Not t3.Value Is Nothing Then
                    Dim iconIndex As Integer
                    Dim iconImage As Image
                    Try
                        ' Comparing a numeric value with EmptyString may throw. That is ignored,
                        ' and the cell goes on to the numeric path.
                        If t3.Value = EmptyString Then
                            Exit Sub
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        ' A value that is not a number paints icon 0.
                        iconIndex = CInt(t3.Value)
                    Catch ex As Exception
                        iconIndex = 0
                    End Try

                    If iconIndex >= 0 Then
                        Try
                            iconImage = CommandButtonIcons.GetIcon24(iconIndex)

                            ' The whole cell is painted first, then the image is drawn 3 pixels in
                            ' from the left and centred using its own height. A 30-pixel-high cell
                            ' at top 100 with a 24-pixel image draws at y 103. Handled stops the
                            ' grid from painting over it; after any error Handled stays False and
                            ' default painting happens.
                            e.Paint(e.CellBounds, DataGridViewPaintParts.All)

                            e.Graphics.DrawImage(iconImage,
                                                 e.CellBounds.Left + 3,
                                                 CInt(e.CellBounds.Top + (e.CellBounds.Height - iconImage.Height) / 2))

                            e.Handled = True
                        Catch
                        End Try
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Routes editing by the column's property. Dialog-backed properties cancel in-place editing,
    ''' open their picker seeded with the cell's text, and write the result back only when the
    ''' picker confirms. Category is cancelled without opening anything, and every other property is
    ''' edited in place. Row 0 is never handled here. An exception is swallowed, leaving the cell
    ''' unchanged and the edit cancelled.
    ''' </summary>
    Private Sub DataGrid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGrid.CellBeginEdit

        If e.RowIndex <= 0 Then Exit Sub

        Dim t2 = DataGrid.Rows(e.RowIndex)
        Dim t1 = DataGrid.Columns(e.ColumnIndex)

        Dim toolPaletteProp As CommandRef.CmdDefPropName
        Dim toolPaletteCmdDef As CommandDef = Nothing

        GetColumnProps(t1, toolPaletteProp, toolPaletteCmdDef)

        Dim t3 As DataGridViewCell = DataGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)

        ' suppress normal editing.
        e.Cancel = True

        Dim t4 As String = EmptyString
        Try
            t4 = CStr(t3.Value)
        Catch
        End Try

        Try
            Dim chosenPaletteCode As String
            Dim chosenCmdPaletteRef As PaletteDef = Nothing
            Dim chosenCmdCategoryTag As CategoriesTag = Nothing

            Select Case toolPaletteProp
                Case CommandRef.CmdDefPropName.JumpToPalette
                    ' The current code and the two locals go to SetJumpToPaletteCode before the
                    ' picker opens. A confirmed pick is turned back into a code by
                    ' GetJumpToPaletteCode.
                    CommandDef.SetJumpToPaletteCode(t4, chosenCmdPaletteRef, chosenCmdCategoryTag)
                    If PaletteCommands.SelectJumpToPalette(PaletteDefs.Main,
                                                         chosenCmdPaletteRef, chosenCmdCategoryTag,
                                                         Me, Nothing, True) Then
                        chosenPaletteCode = CommandDef.GetJumpToPaletteCode(chosenCmdPaletteRef, chosenCmdCategoryTag)
                        t3.Value = chosenPaletteCode
                    End If

                Case CommandRef.CmdDefPropName.LayersOff,
                     CommandRef.CmdDefPropName.LayersOn,
                     CommandRef.CmdDefPropName.LayersFreeze,
                     CommandRef.CmdDefPropName.LayersThaw
                    ' SelectLayers returns its input unchanged when the dialog gives nothing, so
                    ' the cell is always rewritten but keeps its value in that case.
                    t4 = SelectLayers(t4)
                    t3.Value = t4


                Case CommandRef.CmdDefPropName.InsertBlock
                    Dim tInsertBlock As New cmdInsertBlock
                    tInsertBlock.FromString(t4)
                    ' Each settings dialog edits an object parsed from the cell text, and only its
                    ' ToString goes back into the cell. The ref itself changes later, in
                    ' UpdateCommandRefFromRow.
                    Dim fSetupBlock As New frmSetupBlock

                    Dim aDialogResult = fSetupBlock.LoadData(tInsertBlock, Me)
                    If aDialogResult = Windows.Forms.DialogResult.OK Then
                        t3.Value = tInsertBlock.ToString
                    End If

                Case CommandRef.CmdDefPropName.InsertHatch
                    Dim tInsertHatch As New cmdInsertHatch
                    tInsertHatch.FromString(t4)
                    Dim fSetupHatch As New frmSetupHatch

                    Dim tDialogResult = fSetupHatch.LoadData(tInsertHatch, Me)
                    If tDialogResult = Windows.Forms.DialogResult.OK Then
                        t3.Value = tInsertHatch.ToString
                    End If

                Case CommandRef.CmdDefPropName.SetupProps
                    Dim tSetUpProps As New cmdSetUpProps
                    tSetUpProps.FromString(t4)
                    Dim fSetupProps As New frmSetupProps

                    Dim tDialogResult = fSetupProps.LoadData(tSetUpProps, Me)
                    If tDialogResult = Windows.Forms.DialogResult.OK Then
                        t3.Value = tSetUpProps.ToString()
                    End If

                Case CommandRef.CmdDefPropName.SetVariables

                    Dim fSetupVariables As New frmSetupVariables
                    Dim tDialogResult = fSetupVariables.LoadData(t4, Me)
                    If tDialogResult = Windows.Forms.DialogResult.OK Then
                        t3.Value = t4
                    End If

                Case CommandRef.CmdDefPropName.OpenFileName
                    Dim tFileDialog As New OpenFileDialog
                    Dim tfileName As String = CStr(t3.Value)
                    ' When the cell names a file, its folder becomes the start folder; a path that
                    ' cannot be split is ignored.
                    If tfileName <> EmptyString Then
                        Try
                            tFileDialog.InitialDirectory = IO.Path.GetDirectoryName(tfileName)
                        Catch
                        End Try
                    End If

                    If tFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        t3.Value = tFileDialog.FileName
                    End If


                Case CommandRef.CmdDefPropName.TemplateDwgs

                    Dim tFileDialog As New OpenFileDialog
                    tFileDialog.Multiselect = True
                    tFileDialog.Filter = "Autocad Drawing Files|*.dwg;*.dwt"

                    Dim tfileName As String = CStr(t3.Value)
                    Dim tfileNames As String
                    ' Only the first stored drawing's folder seeds the dialog. The chosen files
                    ' replace the whole list, joined with STR2 as in FormatCell.
                    If tfileName <> EmptyString Then
                        Try
                            tfileNames = tfileName.Split(New String() {STR2}, StringSplitOptions.None)(0)
                            tFileDialog.InitialDirectory = IO.Path.GetDirectoryName(tfileNames)
                        Catch
                        End Try
                    End If

                    Dim newfilename As String
                    If tFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        newfilename = EmptyString
                        For Each s As String In tFileDialog.FileNames
                            newfilename &= s & STR2
                        Next s

                        newfilename = newfilename.Trim
                        t3.Value = newfilename
                    End If

                Case CommandRef.CmdDefPropName.Category
                Case Else
                    e.Cancel = False
            End Select

        Catch ex As Exception
        End Try

        If e.Cancel = True Then
            ' no editing in the cell.
            Me.DataGrid.ContextMenuStrip.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Fits a row's height to its content but caps it at a quarter of the grid's height, so one
    ''' large cell cannot fill the view. A 402-pixel grid caps rows at CInt(100.5), which rounds to
    ''' even as 100. The row stays resizable, so the user can enlarge it again.
    ''' </summary>
    Public Sub AutoFitRow(ByVal newRow As DataGridViewRow)

        DataGrid.AutoResizeRow(newRow.Index, DataGridViewAutoSizeRowMode.AllCells)

        ' if extremely large then adjust size.
        If newRow.Height > DataGrid.Height / 4 Then
            newRow.Resizable = DataGridViewTriState.True
            newRow.Height = CInt(DataGrid.Height / 4)
        End If


        DataGrid.AllowUserToResizeRows = True


    End Sub

    Private Sub DataGrid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid.CellEndEdit
        ' Refits after every edit, since wrapped text may need a different height.
        AutoFitRow(DataGrid.Rows(e.RowIndex))

    End Sub

#End Region ' DataGridView events


    ''' <summary>
    ''' Hides without saving; the shared list is left as it was.
    ''' </summary>
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        DialogResult = DialogResult.Cancel
        Hide()
    End Sub

    ''' <summary>
    ''' Sets the result and hides first, then writes the grid back into the shared list. Every mode
    ''' except the read-only view goes through AddUpdateRows_UI.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        DialogResult = DialogResult.OK
        Me.Hide()
        '---- Treat locked list different since operations in grid do not update the CommandRefList.
        If DataGrid.ReadOnly Then
            GetSelectedRows_UI()
            Exit Sub
        End If

        If mAllowInsertRows Then
            AddUpdateRows_UI()
            Exit Sub
        End If
        AddUpdateRows_UI()

    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Dim lastIndex As Integer
        Dim firstIndex As Integer
        Dim selectedRows As List(Of DataGridViewRow) = Nothing
        ' selectedRows goes in as Nothing. The status label is refreshed afterwards because the
        ' row count changed, and FilterStatus's index outputs are not used.
        LayoutStore.DeleteSelectedRows(DataGrid, selectedRows)
        DescriptionLabel.Text = spreadSheet.FilterStatus(firstIndex, lastIndex)
    End Sub

    Private Sub InsertRowButton_Click(sender As Object, e As EventArgs) Handles InsertRowButton.Click
        ' Inserts after the selection, then refreshes the status text from the spreadsheet.
        LayoutStore.InsertRowAfterSelection(DataGrid, False)

        Dim lastIndex As Integer
        Dim firstIndex As Integer
        DescriptionLabel.Text = spreadSheet.FilterStatus(firstIndex, lastIndex)

    End Sub

    ''' <summary>
    ''' Shows the spreadsheet's filter summary, and does nothing while the spreadsheet has not been
    ''' created.
    ''' </summary>
    Private Sub FilterStatus()
        Dim firstIndex As Integer
        Dim lastindex As Integer
        If spreadSheet IsNot Nothing Then
            DescriptionLabel.Text = spreadSheet.FilterStatus(firstIndex, lastindex)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the lock state of each selected property cell. It only acts when insert rows are
    ''' allowed, the same flag that shows this button. Fixed columns give property 0 and are
    ''' skipped. Unlocking only makes the cell editable, and the ref's Lock bit is cleared when OK
    ''' saves the row. Locking also sets the bit on the row list's first ref at once and redisplays
    ''' the cell from that ref.
    ''' </summary>
    Private Sub LockUnlockButton_Click(sender As Object, e As EventArgs) Handles LockUnlockButton.Click
        'Lock or unlock the selected cells.
        Dim t1 As CommandRef.CmdDefPropName

        If mAllowInsertRows Then
            For Each tCel As DataGridViewCell In DataGrid.SelectedCells
                Dim commandDef As CommandDef = Nothing
                Dim tCol As DataGridViewColumn = DataGrid.Columns(tCel.ColumnIndex)
                Dim tRw As DataGridViewRow = DataGrid.Rows(tCel.RowIndex)
                t1 = 0
                GetColumnProps(tCol, t1, commandDef)

                If t1 > 0 Then
                    If tCel.ReadOnly Then
                        tCel.ReadOnly = False
                        ' The icon column's default style is the helper's filter style, so its
                        ' cells keep that style in both directions.
                        If tCol.DefaultCellStyle IsNot spreadSheet.cellstyleFilter Then
                            tCel.Style = DataGrid.DefaultCellStyle
                        End If
                    Else
                        tCel.ReadOnly = True
                        If tCol.DefaultCellStyle IsNot spreadSheet.cellstyleFilter Then
                            tCel.Style = spreadSheet.cellstyleLocked
                        End If

                        Dim tRefList As CommandRefList = GetCommandRefListFromRow(tRw)
                        If tRefList IsNot Nothing Then
                            Dim tCmdRef As CommandRef = tRefList.mRefs.Item(0)
                            commandDef = tCmdRef.CommandDefOrg
                            If (tCmdRef.Lock And t1) = 0 Then
                                tCmdRef.Lock += t1
                            End If
                            FormatCell(tCel, tCmdRef, t1)
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Asks PaletteDefs.Main.Purge for the definitions it reports as missing, then removes each
    ''' grid row whose first ref uses one of them. Rows are gathered first and removed afterwards,
    ''' because removing them inside the loop over DataGrid.Rows would change the collection being
    ''' enumerated.
    ''' </summary>
    Private Sub PurgeButton_Click(sender As Object, e As EventArgs) Handles PurgeButton.Click
        Dim deleteRows As New List(Of DataGridViewRow)

        Dim missingCommandDefs As List(Of CommandDef) = PaletteDefs.Main.Purge()

        Dim tCmdDef As CommandDef

        For Each tR As DataGridViewRow In DataGrid.Rows
            If tR IsNot spreadSheet.filterrow Then
                If Not tR.IsNewRow Then
                    Dim tCmdRef As CommandRef = GetCommandRefListFromRow(tR).mRefs.Item(0)
                    tCmdDef = tCmdRef.CommandDefOrg
                    If missingCommandDefs.Contains(tCmdDef) Then
                        deleteRows.Add(tR)
                    End If
                End If
            End If
        Next
        For Each dR As DataGridViewRow In deleteRows
            DataGrid.Rows.Remove(dR)
        Next

        FilterStatus()
    End Sub

    ''' <summary>
    ''' Returns through the ByRef arguments the last column whose property is MacroScript, as
    ''' categoryColumn, and the last JumpToPalette column. An argument with no match keeps the value
    ''' the caller passed.
    ''' </summary>
    Private Sub GetCategoryColumns(ByRef categoryColumn As DataGridViewColumn,
                                   ByRef jumpToPaletteColumn As DataGridViewColumn)
        Dim t1 As CommandRef.CmdDefPropName

        For Each col As DataGridViewColumn In DataGrid.Columns
            Dim commandDef As CommandDef = Nothing
            GetColumnProps(col, t1, commandDef)
            If t1 = CommandRef.CmdDefPropName.MacroScript Then

                categoryColumn = col

            ElseIf t1 = CommandRef.CmdDefPropName.JumpToPalette Then
                jumpToPaletteColumn = col
            End If
        Next col
    End Sub

    ''' <summary>
    ''' Runs the current row's command. In plain mode GetCommandRef first writes the row's cells
    ''' into its list, so unsaved edits take effect. In palette mode it yields Nothing and the user
    ''' is told the command is not set.
    ''' </summary>
    Private Async Sub RunButton_Click(sender As Object, e As EventArgs) Handles RunButton.Click
        Dim tCurRow = DataGrid.CurrentRow
        If tCurRow Is Nothing Then
            MessageBoxX.Show("No row selected.", False, True, False)
            Exit Sub
        End If


        Dim cmdRef = GetCommandRef(tCurRow, True)
        If cmdRef Is Nothing Then
            MessageBoxX.Show("Command not set.", False, True, False)
            Exit Sub
        End If

        Me.runCommandRef = cmdRef

        ' RunCommand blocks until RunCommandClose clears runCommandRef on the UI thread, which Await
        ' leaves free until then; the form is shown again afterwards.
        Dim t1 As New Threading.Tasks.Task(AddressOf RunCommand)
        t1.Start()
        Await t1
        ' Runs on the UI thread once the task ends, showing again the form that RunCommand hid.
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Runs on the worker task. The handler is added before the command starts so the completion
    ''' event cannot be missed, and Hide is marshalled to the UI thread with Invoke before the loop
    ''' polls runCommandRef.
    ''' </summary>
    Private Sub RunCommand()
        AddHandler PaletteCommands.RunCommandDone, AddressOf RunCommandClose
        Invoke(New MethodInvoker(AddressOf Hide))
        ucPaletteControl.RunCommand(Nothing, runCommandRef)
        Do
        Loop Until runCommandRef Is Nothing

    End Sub

    ''' <summary>
    ''' Removes itself, so each run adds and removes exactly one handler, then clears the field that
    ''' ends the worker's wait loop.
    ''' </summary>
    Private Sub RunCommandClose()
        RemoveHandler PaletteCommands.RunCommandDone, AddressOf RunCommandClose
        runCommandRef = Nothing
    End Sub

    ''' <summary>
    ''' Only plain mode returns a ref: the row's list, refreshed from the cells when xUpdate is
    ''' True, and that list's first ref. Palette mode returns Nothing.
    ''' </summary>
    Private Function GetCommandRef(ByVal tCurRow As DataGridViewRow, Optional ByVal xUpdate As Boolean = True) As CommandRef
        If toolPaletteCmdRefsList Is Nothing Then
            Dim tCmdsRef As CommandRefList = Nothing
            tCmdsRef = GetCommandRefListFromRow(tCurRow)
            If xUpdate Then UpdateCommandRefFromRow(tCmdsRef, tCurRow)
            Return tCmdsRef.mRefs.Item(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Offers the current drawing's layer names in a filter dialog seeded with filter. An empty
    ''' result keeps the original text, so a cell holding 'wall' stays 'wall'.
    ''' </summary>
    Private Function SelectLayers(ByVal filter As String) As String
        Dim tLayers As List(Of String)
        tLayers = AcadDrawingSource.GetCurrentDrawing.GetLayerList


        Dim tFilter As String = Toolbox.Commons2.ShowFilterDialog(filter, tLayers, layerFilterstring, "Select existing layers delimited by ';', eg 'wall;-door'.", True)
        If Not tFilter = EmptyString Then
            filter = tFilter
        End If

        Return filter
    End Function

End Class
End Namespace
