''' <summary>
''' Helpers of the library: activation, images and the folder dialog.
''' </summary>
Public NotInheritable Class Commons1
    Private Shared mKey As String

    ''' <summary>
    ''' Activates the library for the caller's key.
    ''' </summary>
    Public Shared Sub Activate(ByVal key As String)
        mKey = key
    End Sub

    ''' <summary>
    ''' A transparent width x height image with img drawn into the rectangle x, y, w, h.
    ''' </summary>
    Public Shared Function FillImage(ByVal img As Image, ByVal width As Integer, ByVal height As Integer, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Image
        Dim bmp As New Bitmap(width, height)
        Using g = Graphics.FromImage(bmp)
            g.DrawImage(img, New Rectangle(x, y, w, h))
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Asks for a folder, starting at selectedPath (else at rootPath); returns "" on Cancel.
    ''' </summary>
    Public Shared Function OokiiBrowseFolder(ByVal selectedPath As String, ByVal description As String, ByVal rootPath As String, ByVal showNewFolderButton As Boolean) As String
        Using dlg As New FolderBrowserDialog With {.SelectedPath = If(selectedPath <> "", selectedPath, rootPath), .Description = description, .ShowNewFolderButton = showNewFolderButton}
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.SelectedPath
        End Using
        Return ""
    End Function
End Class

''' <summary>
''' Helpers of the library: the filter dialog.
''' </summary>
Public NotInheritable Class Commons2
    ''' <summary>
    ''' Lets the user build a filter of items delimited by ';' (a leading '-' excludes one): the
    ''' list shows the items that match lastFilter, a double click adds one to the filter. Returns
    ''' the filter, or "" on Cancel.
    ''' </summary>
    Public Shared Function ShowFilterDialog(ByVal filter As String, ByVal items As List(Of String), ByRef lastFilter As String, ByVal prompt As String, ByVal multi As Boolean) As String
        Using frm As New Form With {.Text = prompt, .ClientSize = New Size(400, 360), .ShowIcon = False, .StartPosition = FormStartPosition.CenterParent}
            Dim lbl As New Label With {.Text = prompt, .Dock = DockStyle.Top, .Height = 30}
            Dim txt As New TextBox With {.Text = filter, .Dock = DockStyle.Top}
            Dim txtFind As New TextBox With {.Text = lastFilter, .Dock = DockStyle.Bottom}
            Dim list As New ListBox With {.Dock = DockStyle.Fill}
            Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
            Dim cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            pnl.Controls.AddRange(New Control() {cmdCancel, cmdOK})
            Dim fill = Sub()
                           list.Items.Clear()
                           For Each item In items
                               If item.ToLower.Contains(txtFind.Text.ToLower) Then list.Items.Add(item)
                           Next
                       End Sub
            fill()
            AddHandler txtFind.TextChanged, Sub() fill()
            AddHandler list.DoubleClick, Sub()
                                             If list.SelectedItem Is Nothing Then Exit Sub
                                             If multi AndAlso txt.Text.Trim <> "" Then
                                                 txt.Text = txt.Text.TrimEnd(";"c) & ";" & list.SelectedItem.ToString
                                             Else
                                                 txt.Text = list.SelectedItem.ToString
                                             End If
                                         End Sub
            frm.Controls.AddRange(New Control() {list, txtFind, txt, lbl, pnl})
            frm.AcceptButton = cmdOK
            frm.CancelButton = cmdCancel
            If frm.ShowDialog() <> DialogResult.OK Then Return ""
            lastFilter = txtFind.Text
            Return txt.Text
        End Using
    End Function
End Class

''' <summary>
''' The library's button images (blank placeholders).
''' </summary>
Public NotInheritable Class Icons
    Public Enum IconName
        Add
        AddRecord
        Delete
        Trash
    End Enum

    Public Shared Function GetIcon(ByVal name As IconName) As Image
        Return New Bitmap(16, 16)
    End Function
End Class
