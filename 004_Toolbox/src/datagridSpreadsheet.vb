''' <summary>
''' Spreadsheet helpers for a DataGridView: a filter row on top (row 0) whose texts hide the rows
''' that don't contain them, row numbers, a context menu, and the cell styles of locked cells and
''' of the filter row.
''' </summary>
Public Class datagridSpreadsheet
    ''' <summary>
    ''' Raised after the filter was applied.
    ''' </summary>
    Public Event Filtered As EventHandler
    ''' <summary>
    ''' Raised after the user changed cells of a row other than the filter row.
    ''' </summary>
    Public Event Modified As EventHandler

    Public filterrow As DataGridViewRow
    Public cellstyleLocked As New DataGridViewCellStyle With {.BackColor = Color.Gainsboro, .ForeColor = Color.DimGray}
    Public cellstyleFilter As New DataGridViewCellStyle With {.BackColor = Color.LightYellow}
    Private WithEvents mGrid As DataGridView

    Public Sub New(ByVal grid As DataGridView)
        mGrid = grid
    End Sub

    Public Sub DoubleBuffered(ByVal value As Boolean)
        GetType(DataGridView).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(mGrid, value, Nothing)
    End Sub

    ''' <summary>
    ''' Copy, Paste and Clear filter; the menu is disabled while a cell is edited.
    ''' </summary>
    Public Sub AddContextMenu()
        Dim menu As New ContextMenuStrip
        menu.Items.Add("Copy", Nothing, Sub() Clipboard.SetDataObject(mGrid.GetClipboardContent()))
        menu.Items.Add("Paste", Nothing, Sub() Paste(Clipboard.GetText()))
        menu.Items.Add("Clear filter", Nothing, Sub()
                                                    If Not HasFilter() Then Exit Sub
                                                    For Each cell As DataGridViewCell In filterrow.Cells
                                                        cell.Value = Nothing
                                                    Next
                                                End Sub)
        mGrid.ContextMenuStrip = menu
    End Sub

    ''' <summary>
    ''' Shows the row numbers in the row headers; the filter row has none.
    ''' </summary>
    Public Sub EnableRowNumbers()
        mGrid.RowHeadersVisible = True
        AddHandler mGrid.RowPostPaint, Sub(sender As Object, e As DataGridViewRowPostPaintEventArgs)
                                           Dim row = mGrid.Rows(e.RowIndex)
                                           If row Is filterrow OrElse row.IsNewRow Then Exit Sub
                                           Dim number = e.RowIndex + If(HasFilter(), 0, 1)
                                           TextRenderer.DrawText(e.Graphics, number.ToString, mGrid.Font, New Rectangle(e.RowBounds.Left, e.RowBounds.Top, mGrid.RowHeadersWidth, e.RowBounds.Height), mGrid.RowHeadersDefaultCellStyle.ForeColor)
                                       End Sub
    End Sub

    ''' <summary>
    ''' Puts the filter row on top of the grid (again after the rows were cleared), or takes it away
    ''' and shows all rows.
    ''' </summary>
    Public Sub SetFilter(ByVal value As Boolean)
        If value AndAlso Not HasFilter() Then
            mGrid.Rows.Insert(0, 1)
            filterrow = mGrid.Rows(0)
            filterrow.DefaultCellStyle = cellstyleFilter
            filterrow.Frozen = True
        ElseIf Not value AndAlso HasFilter() Then
            mGrid.Rows.Remove(filterrow)
            filterrow = Nothing
        End If
        ApplyFilter()
    End Sub

    ''' <summary>
    ''' Counts the rows other than the filter row and the new row, and those of them shown.
    ''' </summary>
    Public Function FilterStatus(ByRef rowcount As Integer, ByRef filteredrowscount As Integer) As String
        rowcount = 0
        filteredrowscount = 0
        For Each row As DataGridViewRow In mGrid.Rows
            If row IsNot filterrow AndAlso Not row.IsNewRow Then
                rowcount += 1
                If row.Visible Then filteredrowscount += 1
            End If
        Next
        If filteredrowscount = rowcount Then Return rowcount & " rows"
        Return filteredrowscount & " of " & rowcount & " rows shown"
    End Function

    ''' <summary>
    ''' The selected rows, or else the rows of the selected cells, in grid order; added to rows
    ''' when given.
    ''' </summary>
    Public Function SelectedRows(ByVal rows As List(Of DataGridViewRow)) As List(Of DataGridViewRow)
        If rows Is Nothing Then rows = New List(Of DataGridViewRow)
        Dim found As New List(Of DataGridViewRow)
        If mGrid.SelectedRows.Count > 0 Then
            found.AddRange(mGrid.SelectedRows.Cast(Of DataGridViewRow))
        Else
            For Each cell As DataGridViewCell In mGrid.SelectedCells
                If Not found.Contains(cell.OwningRow) Then found.Add(cell.OwningRow)
            Next
        End If
        rows.AddRange(found.OrderBy(Function(row) row.Index))
        Return rows
    End Function

    Private Function HasFilter() As Boolean
        Return filterrow IsNot Nothing AndAlso filterrow.DataGridView Is mGrid
    End Function

    Private Sub ApplyFilter()
        For Each row As DataGridViewRow In mGrid.Rows
            If row IsNot filterrow AndAlso Not row.IsNewRow Then row.Visible = Matches(row)
        Next
        RaiseEvent Filtered(Me, EventArgs.Empty)
    End Sub

    Private Function Matches(ByVal row As DataGridViewRow) As Boolean
        If Not HasFilter() Then Return True
        For Each cell As DataGridViewCell In filterrow.Cells
            Dim text As String = TryCast(cell.Value, String)
            If text <> "" AndAlso Not Convert.ToString(row.Cells(cell.ColumnIndex).Value).ToLower.Contains(text.ToLower) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes tab and line delimited text into the cells from the current cell on, skipping
    ''' read-only cells.
    ''' </summary>
    Private Sub Paste(ByVal text As String)
        If mGrid.CurrentCell Is Nothing OrElse text = "" Then Exit Sub
        Dim r = mGrid.CurrentCell.RowIndex
        For Each line In text.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            If r >= mGrid.RowCount OrElse mGrid.Rows(r).IsNewRow Then Exit For
            Dim c = mGrid.CurrentCell.ColumnIndex
            For Each value In line.Split(ControlChars.Tab)
                If c >= mGrid.ColumnCount Then Exit For
                If Not mGrid.Rows(r).Cells(c).ReadOnly Then mGrid.Rows(r).Cells(c).Value = value
                c += 1
            Next
            r += 1
        Next
        RaiseEvent Modified(Me, EventArgs.Empty)
    End Sub

    Private Sub mGrid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mGrid.CellValueChanged
        If e.RowIndex >= 0 AndAlso HasFilter() AndAlso mGrid.Rows(e.RowIndex) Is filterrow Then ApplyFilter()
    End Sub

    Private Sub mGrid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles mGrid.CellBeginEdit
        If Not e.Cancel AndAlso mGrid.ContextMenuStrip IsNot Nothing Then mGrid.ContextMenuStrip.Enabled = False
    End Sub

    Private Sub mGrid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mGrid.CellEndEdit
        If mGrid.ContextMenuStrip IsNot Nothing Then mGrid.ContextMenuStrip.Enabled = True
        If mGrid.Rows(e.RowIndex) IsNot filterrow Then RaiseEvent Modified(Me, EventArgs.Empty)
    End Sub
End Class
