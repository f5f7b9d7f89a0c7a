Namespace CyroLio
''' <summary>
''' The palette sheet's preview: a ucPaletteControl in edit mode whose buttons change the items of
''' the shown palette. Added_Removed is raised after each change. A palette reference is not
''' edited, because ShowPalette disables the edit buttons for it.
''' </summary>
Public Class ucPaletteEditor
    Inherits ucPaletteControl

    Public Event Added_Removed()

    Public Overrides Sub cmdCommandDef_Click_EditMode(sender As Object, e As EventArgs)
        PanelButtonWr.Selected(CType(sender, Button), True)
    End Sub

    ''' <summary>
    ''' New items go after the last selected item, or at the end when nothing is selected.
    ''' </summary>
    Private Function InsertIndex() As Integer
        Dim index As Integer = PanelButtonWr.LastSelectedIndex()
        If index >= 0 Then index += 1
        Return index
    End Function

    Private Sub Changed()
        ShowPalette(_palette)
        RaiseEvent Added_Removed()
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        cmnuAdd.Show(cmdAdd, New Point(2, -2), ToolStripDropDownDirection.AboveRight)
    End Sub

    Private Sub AddCommandButtonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddCommandButtonToolStripMenuItem.Click
        Dim picked As List(Of ElvatiaToolPalette.CommandDef) = PaletteEditing.LayoutStore.PickCommands(_palette.Parent.Commands, Nothing, True, FindForm())
        If picked Is Nothing Then Exit Sub
        Dim index As Integer = InsertIndex()
        For Each cmdDef As ElvatiaToolPalette.CommandDef In picked
            _palette.AddCommand(cmdDef, index)
            If index >= 0 Then index += 1
        Next
        Changed()
    End Sub

    ''' <summary>
    ''' An empty answer, as Cancel gives, adds nothing.
    ''' </summary>
    Private Sub AddLabelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddLabelToolStripMenuItem.Click
        Dim label As String = InputBox(PaletteEditing.StringTable.GetString284(), PaletteEditing.StringTable.GetString285(), PaletteEditing.StringTable.GetString286())
        If label = PaletteEditing.StringTable.GetString26() Then Exit Sub
        _palette.AddLabel(label, InsertIndex())
        Changed()
    End Sub

    Private Sub AddSpaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddSpaceToolStripMenuItem.Click
        _palette.AddSpace(InsertIndex())
        Changed()
    End Sub

    Private Sub AddLineSeparatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddLineSeparatorToolStripMenuItem.Click
        _palette.AddLine(InsertIndex())
        Changed()
    End Sub

    ''' <summary>
    ''' Removes the selected items, the last first so that the lower indices stay valid.
    ''' </summary>
    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        Dim selection As List(Of Integer) = PanelButtonWr.Selection_Indices()
        If selection.Count = 0 Then Exit Sub
        selection.Reverse()
        For Each index As Integer In selection
            _palette.RemoveItem(index)
        Next
        Changed()
    End Sub

    ''' <summary>
    ''' Moves the selected items as one block to one place above the first of them, the same move
    ''' that PanelOfButtonAutoWrap.MoveUp makes with their buttons, so the selection stays.
    ''' </summary>
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click
        Dim selection As List(Of Integer) = PanelButtonWr.Selection_Indices()
        If selection.Count = 0 Then Exit Sub
        Dim index As Integer = Math.Max(selection(0) - 1, 0)
        For k As Integer = 0 To selection.Count - 1
            _palette.MoveItem(selection(k), index + k)
        Next
        PanelButtonWr.MoveUp(selection)
        RaiseEvent Added_Removed()
    End Sub

    ''' <summary>
    ''' Moves the selected items as one block to one place below the last of them, the same move
    ''' that PanelOfButtonAutoWrap.MoveDown makes with their buttons.
    ''' </summary>
    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click
        Dim selection As List(Of Integer) = PanelButtonWr.Selection_Indices()
        If selection.Count = 0 Then Exit Sub
        Dim index As Integer = selection.Last + 2 - selection.Count
        For k As Integer = selection.Count - 1 To 0 Step -1
            _palette.MoveItem(selection(k), index + k)
        Next
        PanelButtonWr.MoveDown(selection)
        RaiseEvent Added_Removed()
    End Sub
End Class
End Namespace
