' Keeps integer layout values, such as control widths and grid column widths, in the shared
' dictionary at Main1.DataFolder.Integers. It also opens PaletteEditorForm in three modes: editing
' commands, editing a palette's command list, and picking commands. After an OK result, each mode
' copies the edited CommandRef lists back into the underlying definitions. The palette manager
' uses a single form instance that is shown modeless. Two grid helpers delete the selected rows or
' insert a row after the selection.
Imports Toolbox
Imports CyroLio.ElvatiaToolPalette

Namespace PaletteEditing
Friend Class LayoutStore

    ''' <summary>
    ''' The dictionary is fetched again on every access, so all methods below read and write the
    ''' same store.
    ''' </summary>
    Private Shared Function Values() As Dictionary(Of String, Integer)
        Return Main1.DataFolder.Integers
    End Function
    Public Shared Function GetValue(ByVal key As String) As Integer
        ' Returns -1 for a missing key, so a stored value of -1 cannot be told apart from no
        ' value.
        If Values().ContainsKey(key) Then Return Values()(key)
        Return -1
    End Function

    Public Shared Sub SetValue(ByVal key As String, ByVal value As Integer)
        Values()(key) = value
    End Sub
    Public Shared Sub RestoreControlWidth(ByVal control As Control)
        ' The key is the form name, a separator from StringTable, then the control name, so the
        ' control must already sit on a form. If no key is stored, the width is left unchanged.
        Dim key As String = control.FindForm.Name & StringTable.GetString28 & control.Name
        If Values().ContainsKey(key) Then
            control.Width = Values()(key)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key format as RestoreControlWidth, so a later restore finds this entry.
    ''' </summary>
    Public Shared Sub SaveControlWidth(ByVal control As Control)
        Dim key As String = control.FindForm.Name & StringTable.GetString28 & control.Name
        Values()(key) = control.Width
    End Sub
    ''' <summary>
    ''' Keys come from header text, so columns with the same header in different grids share one
    ''' saved width.
    ''' </summary>
    Public Shared Sub RestoreColumnWidths(ByVal grid As DataGridView)
        For Each column As DataGridViewColumn In grid.Columns
            Dim key As String = GetColumnKey(column)
            If Values().ContainsKey(key) Then
                column.Width = Values()(key)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The header is cut at the first occurrence of a separator string, trimmed and uppercased. If
    ''' the separator is absent (-1) or sits at position 0, the whole header is kept. A header whose
    ''' separator starts at position 5 keeps only its first five characters.
    ''' </summary>
    Private Shared Function GetColumnKey(ByVal column As DataGridViewColumn) As String
        Dim text As String = column.HeaderText
        Dim pos As Integer = text.IndexOf(StringTable.GetString29)
        If pos > 0 Then
            text = text.Substring(0, pos).Trim
        End If
        Return text.ToUpper
    End Function
    Public Shared Sub SaveColumnWidths(ByVal grid As DataGridView)
        For Each column As DataGridViewColumn In grid.Columns
            Dim key As String = GetColumnKey(column)
            Values()(key) = column.Width
        Next
    End Sub
    ''' <summary>
    ''' Builds one CommandRefList per command, in the given order; when commands is Nothing it uses
    ''' defs.All.
    ''' </summary>
    Private Shared Function BuildRefLists(ByVal defs As CommandDefs, Optional ByVal commands As List(Of CommandDef) = Nothing) As List(Of CommandRefList)
        If commands Is Nothing Then commands = defs.All
        Dim lists As New List(Of CommandRefList)
        For Each def As CommandDef In commands
            Dim refList As New CommandRefList(def)
            lists.Add(refList)
        Next
        Return lists
    End Function
    Public Shared Function ShowCommandEditor(ByVal defs As CommandDefs, Optional ByVal commands As List(Of CommandDef) = Nothing, Optional ByVal allowEdit As Boolean = True, Optional ByVal allowAdd As Boolean = True, Optional ByVal owner As Form = Nothing, Optional ByVal title As String = Nothing) As DialogResult
        If commands Is Nothing Then commands = defs.All
        Dim refLists As List(Of CommandRefList) = BuildRefLists(defs, commands)
        Dim editor As New PaletteEditorForm
        editor.LoadPalette(refLists, allowEdit, allowAdd, Nothing, False, True, title, False)
        ' Categories are cloned before the dialog opens, so a non-OK result can put back any
        ' category changes made in the editor.
        Dim savedCategories As Categories = defs.Parent.CommandCategories.Clone
        Dim result As DialogResult
        ' With no owner, AutoCAD's ShowModalDialog is used; otherwise the form is shown with
        ' WinForms ShowDialog on the owner.
        If owner Is Nothing Then
            result = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(editor)
        Else
            result = editor.ShowDialog(owner)
        End If
        editor.Dispose()
        ' Any result other than OK restores the categories and skips all write-back.
        If result <> DialogResult.OK Then
            defs.Parent.CommandCategories.CloneApply(savedCategories)
            Return result
        End If
        Dim anyErased As Boolean = False
        ' A list is matched to a definition only through its first ref, mRefs(0), and its
        ' CommandDefOrg. A definition with no matching list is flagged Erased.
        For Each def As CommandDef In commands
            Dim found As CommandRefList = Nothing
            For Each refList As CommandRefList In refLists
                Dim cmdRef As CommandRef = refList.mRefs(0)
                If cmdRef.CommandDefOrg Is def Then
                    ' Transfers with Nothing for a ref that still points at an existing
                    ' definition, whereas the new-definition path below passes the new CommandDef.
                    cmdRef.TransferToDef(Nothing)
                    found = refList
                    Exit For
                End If
            Next
            If found Is Nothing Then
                def.Erased = True
                anyErased = True
            End If
        Next
        Dim newList As New List(Of CommandDef)
        For Each refList As CommandRefList In refLists
            Dim cmdRef As CommandRef = refList.mRefs(0)
            Dim def As CommandDef = cmdRef.CommandDefOrg
            ' A ref whose definition belongs to neither commands nor defs gets a new CommandDef
            ' built from the ref's name and defs.
            If Not commands.Contains(def) AndAlso Not defs.Contains(def) Then
                def = New CommandDef(cmdRef.Name, defs)
                cmdRef.TransferToDef(def)
            End If
            newList.Add(def)
        Next
        ' The list is cleared and refilled in place, so the caller's own list object ends up with
        ' the edited order.
        commands.Clear()
        For Each def As CommandDef In newList
            commands.Add(def)
        Next
        ' The parent is updated only when at least one definition was erased.
        If anyErased Then defs.Parent.Update()
        Return result
    End Function
    ''' <summary>
    ''' Both parameters are ignored; the method shows a fixed message and always returns Cancel.
    ''' </summary>
    Public Shared Function ShowUnavailableMessage(ByVal palettes As List(Of PaletteRef), Optional ByVal owner As Form = Nothing) As DialogResult
        MessageBoxX.Show(StringTable.GetString30, False, True, False)
        Return DialogResult.Cancel
    End Function
    Public Shared Function EditPaletteCommands(ByVal palette As PaletteRef, Optional ByVal owner As Form = Nothing) As DialogResult
        ' Each palette ref gets its own single-item list, and the editor is opened with editing
        ' and adding both disabled.
        Dim allRefs As CommandRefList = CType(palette.AllCommandRefs(), CommandRefList)
        Dim refLists As New List(Of CommandRefList)
        For Each cmdRef As CommandRef In allRefs.mRefs
            Dim refList As New CommandRefList(cmdRef)
            refLists.Add(refList)
        Next
        Dim editor As New PaletteEditorForm
        editor.LoadPalette(refLists, False, False, Nothing, False, True, StringTable.GetString31 & palette.Name, True)
        Dim result As DialogResult
        If owner Is Nothing Then
            result = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(editor)
        Else
            result = editor.ShowDialog(owner)
        End If
        editor.Dispose()
        ' On OK, the palette's and its definition's custom lists are both rebuilt. A ref is kept
        ' only when its Lock differs from the LockAll value. The palette stores the ref itself,
        ' while the definition gets a new CommandRef that copies the definition and Lock.
        If result = DialogResult.OK Then
            Dim def As PaletteDef = palette.PaletteDefOrg
            palette.CustomCommandList.mRefs.Clear()
            def.CustomCommandList.mRefs.Clear()
            Dim lockAll As Integer = CommandRef.LockAll()
            For Each refList As CommandRefList In refLists
                Dim cmdRef As CommandRef = refList.mRefs(0)
                If cmdRef.Lock <> lockAll Then
                    palette.CustomCommandList.mRefs.Add(cmdRef)
                    Dim copy As New CommandRef(cmdRef.CommandDefOrg)
                    copy.Lock = cmdRef.Lock
                    def.CustomCommandList.mRefs.Add(copy)
                End If
            Next
            ' Every other reference to the same definition is synced from the rebuilt list; this
            ' palette is skipped because it was filled directly.
            For Each other As PaletteRef In def.AllReferences
                If Not other Is palette Then
                    other.CustomCommandList.SyncFrom(def.CustomCommandList)
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Opens the editor in pick mode with the multiSelect choice. On OK it returns the definitions
    ''' of whatever lists remain in refLists; on any other result it returns Nothing rather than an
    ''' empty list.
    ''' </summary>
    Public Shared Function PickCommands(ByVal defs As CommandDefs, Optional ByVal commands As List(Of CommandDef) = Nothing, Optional ByVal multiSelect As Boolean = True, Optional ByVal owner As Form = Nothing) As List(Of CommandDef)
        If commands Is Nothing Then commands = defs.All
        Dim refLists As List(Of CommandRefList) = BuildRefLists(defs, commands)
        Dim editor As New PaletteEditorForm
        editor.Owner = owner
        editor.LoadPalette(refLists, False, False, Nothing, True, multiSelect, Nothing, False)
        Dim result As DialogResult
        If owner Is Nothing Then
            result = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(editor)
        Else
            result = editor.ShowDialog(owner)
        End If
        editor.Dispose()
        If result = DialogResult.OK Then
            Dim picked As New List(Of CommandDef)
            For Each refList As CommandRefList In refLists
                Dim cmdRef As CommandRef = refList.mRefs(0)
                picked.Add(cmdRef.CommandDefOrg)
            Next
            Return picked
        End If
        Return Nothing
    End Function
    Public Shared Sub ShowPaletteManager(ByVal defs As PaletteDefs, Optional ByVal palettes As List(Of PaletteDef) = Nothing, Optional ByVal limited As Boolean = False)
        MessageBoxX.Lock(False)
        ' The form instance comes from PaletteManagerForm.GetInstance, and all palettes are
        ' imported before it is shown.
        Dim manager As PaletteManagerForm = PaletteManagerForm.GetInstance
        defs.Import_Palettes_All()
        MessageBoxX.Clear()
        MessageBoxX.Lock(False)
        ' An already visible manager is only focused, so palettes and limited are not applied on
        ' that path.
        If manager.Visible Then
            manager.Focus()
        Else
            manager.LoadPalettes(defs, palettes, True, True, False, limited)
            MessageBoxX.Release(Nothing)
            ' Shown modeless, so AutoCAD stays usable while the manager is open.
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(manager)
        End If
    End Sub
    ''' <summary>
    ''' Rows go into the caller's removed list, which is created if Nothing. New rows and hidden
    ''' rows are skipped. Rows are removed only after collection, so the selection is not changed
    ''' while it is being read.
    ''' </summary>
    Public Shared Sub DeleteSelectedRows(ByVal grid As DataGridView, Optional ByRef removed As List(Of DataGridViewRow) = Nothing)
        If removed Is Nothing Then removed = New List(Of DataGridViewRow)
        If grid.SelectedRows Is Nothing OrElse grid.SelectedRows.Count = 0 Then
            ' With no whole rows selected, the rows come from the selected cells, and Contains
            ' keeps each row from being listed twice.
            For Each cell As DataGridViewCell In grid.SelectedCells
                Dim row As DataGridViewRow = cell.OwningRow
                If Not row.IsNewRow AndAlso Not removed.Contains(row) AndAlso row.Visible Then removed.Add(row)
            Next
        Else
            For Each row As DataGridViewRow In grid.SelectedRows
                If Not row.IsNewRow AndAlso row.Visible Then removed.Add(row)
            Next
        End If
        For Each row As DataGridViewRow In removed
            grid.Rows.Remove(row)
        Next
    End Sub
    Public Shared Function InsertRowAfterSelection(ByVal grid As DataGridView, Optional ByVal keepSelection As Boolean = False) As DataGridViewRow
        Dim row As DataGridViewRow = Nothing
        Try
            ' The inner Try covers having no selected cell. A selection on the grid's last row
            ' also falls through to appending, so with 5 rows, a selection at index 4 appends a
            ' row.
            Try
                row = grid.SelectedCells(0).OwningRow
                If row.Index = grid.Rows.Count - 1 Then row = Nothing
            Catch ex As Exception
            End Try
            If row Is Nothing Then
                Dim index As Integer = grid.Rows.Add
                row = grid.Rows(index)
            Else
                ' With the selection at index 2, one row is inserted at index 3, and that row is
                ' returned.
                grid.Rows.Insert(row.Index + 1, 1)
                row = grid.Rows(row.Index + 1)
            End If
            ' Unless keepSelection is set, the new row becomes the only selected row.
            If Not keepSelection Then
                grid.ClearSelection()
                row.Selected = True
            End If
            Return row
        Catch ex As Exception
            ' Any failure shows the exception message with a StringTable prefix and returns
            ' Nothing.
            MessageBoxX.Show(StringTable.GetString32 & ex.Message, False, True, False)
            Return Nothing
        End Try
    End Function
End Class
End Namespace
