''' <summary>
''' Dialog that shows the entries of a Categories collection in a grid and lets the user rename,
''' describe, add or delete them, and optionally pick keys into a CategoriesTag. The CategoriesTag
''' overload of Edit sets up the buttons and edit mode and stores the tag, then calls the Categories
''' overload, which fills the grid, checks the tag's current keys and shows the form modally. Name
''' edits, additions and deletions go into the collection at once. Descriptions and picked keys are
''' written back only on OK. The freeze flag stops name write-back while rows are filled by code.
''' </summary>
Friend Class frmEditCategories
    ''' <summary>
    ''' Collection that the grid mirrors; every row's hidden key cell points into it.
    ''' </summary>
    Private mNames As Categories
    ''' <summary>
    ''' Set only by the CategoriesTag overload; while it is Nothing, OK writes descriptions but
    ''' picks no keys.
    ''' </summary>
    Private mNamesValue As CategoriesTag

    Private Sub frmEditCategories_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Width of the extra description column, counted only when that column is shown.
        Dim DX As Integer = 0
        If Me.dcolDescX.Visible Then
            DX = Me.dcolDescX.Width
        End If
        ' The description column takes the space left over, but never less than 100. Example: grid
        ' 600, name 150, checkbox 30, extra column hidden gives 600-150-30-30-0 = 390.
        Me.dcolDesc.Width = Math.Max(100, Me.DataGridView1.Width - Me.dcolName.Width - Me.dcolCheckbox.Width - 30 - DX)
    End Sub
    Public Function Edit(cloneNamesValue As CategoriesTag, Title As String, _
        Optional ByVal EnableAddorDelete As Boolean = False, _
        Optional ByVal EnableEdit As Boolean = False, _
        Optional DescXs As List(Of String) = Nothing) As System.Windows.Forms.DialogResult

        If Not EnableAddorDelete Then
            Me.cmdAdd.Hide()
            Me.cmdDelete.Hide()
            Me.DataGridView1.AllowUserToDeleteRows = False
        End If
        Me.DataGridView1.ReadOnly = Not EnableEdit
        Me.dcolCheckbox.Visible = cloneNamesValue.Multi
        Me.DataGridView1.MultiSelect = cloneNamesValue.Multi
        ' Without editing, a click selects the whole row, so OK's single pick through
        ' SelectedCells(0) gets that row.
        If Not EnableEdit Then
            Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        End If

        mNamesValue = cloneNamesValue
        ' The grid lists the tag's Parent collection, and the tag's keys are marked within it.
        Return Edit(cloneNamesValue.Parent, Title, DescXs)

    End Function
    Public Function Edit(cloneNames As Categories, Title As String, Optional ByVal DescXs As List(Of String) = Nothing) As System.Windows.Forms.DialogResult
        mNames = cloneNames
        Me.Text = Title
        ' Raised so CellValueChanged ignores name cells set by showonlistview, instead of writing
        ' each one back into mNames.
        freeze = True

        showonlistview(DescXs)


        ' This replaces the visibility set in the CategoriesTag overload. Checkboxes show only
        ' when a value that may hold several keys is being picked.
        Me.dcolCheckbox.Visible = Not mNamesValue Is Nothing AndAlso mNamesValue.Multi
        If Not mNamesValue Is Nothing Then
            ' Keys that have no row are skipped, because getItem returns Nothing for them.
            For Each key As Integer In mNamesValue.Keys
                Dim dgrv As DataGridViewRow = getItem(key)
                If Not dgrv Is Nothing Then
                    CType(dgrv.Cells(Me.dcolCheckbox.Index), DataGridViewCheckBoxCell).Value = True
                End If
            Next
        End If
        ' Called by hand so the description column fits once the extra column's visibility is
        ' known.
        Call frmEditCategories_Resize(Nothing, Nothing)

        freeze = False
        ' Blocks until OK or Cancel hides the form and sets DialogResult.
        Return Me.ShowDialog
    End Function
    ''' <summary>
    ''' Linear scan that returns the first row whose key cell equals key, or Nothing if none
    ''' matches.
    ''' </summary>
    Private Function getItem(key As Integer) As DataGridViewRow
        For Each dgrv As DataGridViewRow In Me.DataGridView1.Rows
            If dgrv.Cells(Me.dcolKey.Index).Value = key Then
                Return dgrv
            End If
        Next
        Return Nothing
    End Function
    Private Sub showonlistview(Optional ByVal descXs As List(Of String) = Nothing)
        Me.DataGridView1.Rows.Clear()

        ' Position in mNames.Keys order, so descXs is paired with keys in enumeration order,
        ' before the sort.
        Dim id As Integer = 0
        For Each key As Integer In mNames.Keys
            Dim row As Integer = Me.DataGridView1.Rows.Add
            Dim lvitem As DataGridViewRow = Me.DataGridView1.Rows(row)
            Call settorow(lvitem, key)
            If Not descXs Is Nothing Then
                ' If descXs is shorter than the key list, the index error is swallowed and the
                ' extra cell stays blank.
                Try
                    lvitem.Cells(Me.dcolDescX.Index).Value = descXs(id)
                Catch
                End Try

            End If
            id += 1
        Next
        Me.dcolDescX.Visible = Not descXs Is Nothing
        ' The sort runs after filling, so the descXs pairing is not disturbed by the new row
        ' order.
        Me.DataGridView1.Sort(Me.dcolName, System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    ''' <summary>
    ''' Copies the key, name and description from mNames into the row. The key cell is what getKey
    ''' later reads back.
    ''' </summary>
    Private Sub settorow(row As DataGridViewRow, key As Integer)
        Dim name As String = mNames(key)
        Dim desc As String = mNames.Description(key)

        row.Cells(Me.dcolKey.Index).Value = key
        row.Cells(Me.dcolName.Index).Value = name
        row.Cells(Me.dcolDesc.Index).Value = desc

    End Sub
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
        ' Setting DialogResult on the modal form ends ShowDialog with Cancel. Edits already
        ' written to mNames stay in place.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        ' Every real row's description is written back, changed or not. An empty cell (Nothing)
        ' becomes "" through the swallowed exception.
        For Each lvItem As DataGridViewRow In Me.DataGridView1.Rows
            If Not lvItem.IsNewRow Then
                Dim key As Integer = getKey(lvItem)
                Dim desc As String = ""
                Try
                    desc = lvItem.Cells(Me.dcolDesc.Index).Value.ToString
                Catch
                End Try
                mNames.Description(key) = desc
            End If
        Next
        If Not mNamesValue Is Nothing Then
            Dim keys As New List(Of Integer)
            ' Multi pick: CBool of a never-set checkbox value (Nothing) is False, so only checked
            ' rows give keys.
            If Me.dcolCheckbox.Visible Then
                For Each lvItem As DataGridViewRow In Me.DataGridView1.Rows
                    If CBool(CType(lvItem.Cells(Me.dcolCheckbox.Index), DataGridViewCheckBoxCell).Value) Then
                        Dim key As Integer = getKey(lvItem)
                        keys.Add(key)
                    End If
                Next
            Else
                ' Single pick takes the row of the first selected cell. With nothing selected the
                ' error is swallowed and an empty list is passed on.
                Try
                    Dim lvItem As DataGridViewRow = Me.DataGridView1.Rows(Me.DataGridView1.SelectedCells(0).RowIndex)
                    Dim key As Integer = getKey(lvItem)
                    keys.Add(key)
                Catch ex As Exception

                End Try

            End If
            mNamesValue.SetKeys(keys)
        End If
        Me.Hide()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Function getKey(lvItem As DataGridViewRow) As Integer
        Return CInt(lvItem.Cells(Me.dcolKey.Index).Value)
    End Function

    Private freeze As Boolean = False
    Private Sub cmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd.Click

        ' The entry is created in mNames first, and its key then fills the grid row.
        Dim key As Integer = mNames.Add  'add item into names collection list
        Dim lvitem As DataGridViewRow = Nothing
        Try
            lvitem = Me.DataGridView1.SelectedCells(0).OwningRow
            'if last is selected then ignore (will consider it is newly added row)
            If lvitem.Index = Me.DataGridView1.Rows.Count - 1 Then
                lvitem = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If lvitem Is Nothing Then
                Dim row As Integer = Me.DataGridView1.Rows.Add
                lvitem = Me.DataGridView1.Rows(row)
            Else
                ' Inserts the new row directly below the selected one.
                Me.DataGridView1.Rows.Insert(lvitem.Index + 1, 1)
                lvitem = Me.DataGridView1.Rows(lvitem.Index + 1)
            End If

            Call settorow(lvitem, key)
            Me.DataGridView1.ClearSelection()
            If Not lvitem.Displayed Then
                Me.DataGridView1.FirstDisplayedCell = lvitem.Cells(Me.dcolName.Index)
            End If
            lvitem.Selected = True
            ' Pre-checked so a newly added entry is picked if OK is pressed in multi-pick mode.
            lvitem.Cells(Me.dcolCheckbox.Index).Value = True
        Catch ex As Exception
            MessageBoxX.Show("Error adding row: " & ex.Message, False, False, False)
        End Try


    End Sub
    Private Sub cmdDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelete.Click
        Try
            Dim container As New List(Of DataGridViewRow)
            ' One row can own several selected cells, so container ensures each key is removed
            ' from mNames once.
            For Each dgc As DataGridViewCell In Me.DataGridView1.SelectedCells
                Dim lvItem As DataGridViewRow = dgc.OwningRow
                If Not lvItem.IsNewRow AndAlso Not container.Contains(lvItem) Then
                    Dim key As Integer = getKey(lvItem)
                    mNames.Remove(key) 'remove collection name
                    container.Add(lvItem) 'remove from listview
                End If

            Next
            'refresh
            For Each lvItem As DataGridViewRow In container

                ' Rows are removed after the loop so the SelectedCells collection is not changed
                ' while it is enumerated.
                Me.DataGridView1.Rows.Remove(lvItem)
            Next


        Catch ex As Exception

        End Try

    End Sub
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' While a cell is edited, Escape must cancel the edit rather than close the dialog.
        Me.CancelButton = Nothing
    End Sub
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Me.CancelButton = Me.cmdCancel 'this is the only way to re-assign value.
    End Sub
    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating

    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        ' Reacts only to user changes in the name column of real rows; header events (RowIndex -1)
        ' and changes made during filling are ignored.
        If Not freeze AndAlso e.ColumnIndex = Me.dcolName.Index AndAlso e.RowIndex >= 0 Then
            Dim lvItem As DataGridViewRow = Me.DataGridView1.Rows(e.RowIndex)
            Dim dgcell As DataGridViewCell = lvItem.Cells(Me.dcolName.Index)
            If Not lvItem.IsNewRow Then
                Dim key As Integer = getKey(lvItem)
                Dim name As String = ""
                Try
                    name = dgcell.Value.ToString
                Catch ex As Exception

                End Try

                Try
                    ' If the collection's setter throws, the cell goes back to the name still
                    ' stored in mNames. That change raises this event again and stores the same
                    ' name.
                    mNames(key) = name
                Catch ex As Exception
                    dgcell.Value = mNames(key)
                    MessageBox.Show("Duplicate or empty entry is not allowed", My.Application.Info.ProductName)
                    dgcell.Selected = True
                End Try

            End If
        End If




    End Sub

End Class
