''' <summary>
''' One titled entry of a log: its content lines and a short status.
''' </summary>
Public Class LogText
    Public Property Title As String
    Public Property Content As String
    Public Property Status As String
    ''' <summary>
    ''' The log window opens on the last entry added with this set.
    ''' </summary>
    Friend ShowFirst As Boolean

    ''' <summary>
    ''' Adds text on a new line, or on the last line when sameLine is set.
    ''' </summary>
    Public Sub AddContent(ByVal text As String, ByVal sameLine As Boolean)
        If Content <> "" AndAlso Not sameLine Then Content &= vbCrLf
        Content &= text
    End Sub

    Public Sub AddSectionBreak()
        AddContent(New String("-"c, 40), False)
    End Sub
End Class

''' <summary>
''' A list of log entries, shown in a window: the entries with their status, and the content of
''' the selected one.
''' </summary>
Public Class LogTexts
    Private mItems As New List(Of LogText)
    Private mTitleHeader, mStatusHeader As String

    ''' <summary>
    ''' The two texts head the entry list's columns.
    ''' </summary>
    Public Sub New(ByVal titleHeader As String, ByVal statusHeader As String)
        mTitleHeader = titleHeader
        mStatusHeader = statusHeader
    End Sub

    ''' <summary>
    ''' Caption of the window when Show gets none.
    ''' </summary>
    Public Property Title As String

    Public Function Add(ByVal title As String, ByVal content As String, ByVal showFirst As Boolean) As LogText
        Dim item As New LogText With {.Title = title, .Content = content, .ShowFirst = showFirst}
        mItems.Add(item)
        Return item
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As LogText
        Get
            Return mItems(index)
        End Get
    End Property

    ''' <summary>
    ''' The entry added last, Nothing while there is none.
    ''' </summary>
    Public ReadOnly Property Current As LogText
        Get
            Return mItems.LastOrDefault
        End Get
    End Property

    ''' <summary>
    ''' Shows the log window under caption (Title when empty), as a dialog when modal.
    ''' </summary>
    Public Sub Show(ByVal caption As String, ByVal modal As Boolean)
        Dim frm As New Form With {.Text = If(caption = "", Title, caption), .ClientSize = New Size(600, 400), .ShowIcon = False}
        Dim list As New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Dock = DockStyle.Left, .Width = 260}
        Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}
        Dim cmdOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        list.Columns.Add(mTitleHeader, 170)
        list.Columns.Add(mStatusHeader, 80)
        For Each entry In mItems
            list.Items.Add(New ListViewItem(New String() {entry.Title, entry.Status}) With {.Tag = entry})
        Next
        AddHandler list.SelectedIndexChanged, Sub()
                                                  If list.SelectedItems.Count > 0 Then box.Text = CType(list.SelectedItems(0).Tag, LogText).Content
                                              End Sub
        AddHandler cmdOK.Click, Sub() frm.Close()
        frm.Controls.AddRange(New Control() {box, list, cmdOK})
        frm.AcceptButton = cmdOK
        If mItems.Count > 0 Then
            Dim first = mItems.LastOrDefault(Function(entry) entry.ShowFirst)
            list.Items(If(first Is Nothing, 0, mItems.IndexOf(first))).Selected = True
        End If
        If modal Then frm.ShowDialog() Else frm.Show()
    End Sub
End Class
