''' <summary>
''' A grid column whose cells hold categories: editing a cell opens the category dialog on the
''' cell's CategoriesTag (its Tag, or one made from its text) and writes the chosen names back.
''' </summary>
Public Class clsNameValues_Col
    ''' <summary>
    ''' Raised before the dialog opens, so that the owner can put the row's CategoriesTag into the
    ''' cell's Tag, or cancel.
    ''' </summary>
    Public Event CellBeginEdit As DataGridViewCellCancelEventHandler

    Private mSheet As datagridSpreadsheet
    Private mColumn As DataGridViewColumn
    Private mCategories As Categories
    Private mTitle As String
    Private WithEvents mGrid As DataGridView

    ''' <summary>
    ''' The dialog always lets the user add, delete, rename and pick; enableEdit is not read, as
    ''' the command sheet passes False and the palette sheet True for the same dialog.
    ''' </summary>
    Public Sub New(ByVal sheet As datagridSpreadsheet, ByVal column As DataGridViewColumn, ByVal categories As Categories, ByVal title As String, ByVal enableEdit As Boolean)
        mSheet = sheet
        mColumn = column
        mCategories = categories
        mTitle = title
        mGrid = column.DataGridView
    End Sub

    Private Sub mGrid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles mGrid.CellBeginEdit
        If e.ColumnIndex <> mColumn.Index OrElse e.RowIndex < 0 OrElse mGrid.Rows(e.RowIndex) Is mSheet.filterrow Then Exit Sub
        Dim args As New DataGridViewCellCancelEventArgs(e.ColumnIndex, e.RowIndex)
        RaiseEvent CellBeginEdit(mColumn, args)
        If args.Cancel Then Exit Sub
        ' The cell is edited through the dialog, not as text.
        e.Cancel = True
        Dim cell = mGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
        Dim tag As CategoriesTag = TryCast(cell.Tag, CategoriesTag)
        If tag Is Nothing Then
            tag = New CategoriesTag(mCategories)
            tag.Value = Convert.ToString(cell.Value)
        End If
        If Categories.Edit(tag, mTitle, mGrid.FindForm, True, True) Then
            cell.Value = tag.Value
            ' A rename shows in the other cells too, which the sheet reads back by name.
            For Each row As DataGridViewRow In mGrid.Rows
                Dim rowTag As CategoriesTag = TryCast(row.Cells(mColumn.Index).Tag, CategoriesTag)
                If rowTag IsNot Nothing Then row.Cells(mColumn.Index).Value = rowTag.Value
            Next
        End If
    End Sub
End Class
