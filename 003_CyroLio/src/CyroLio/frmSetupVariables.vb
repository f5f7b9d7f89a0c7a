' A dialog for editing a list of name=value entries that arrive as one carriage-return-separated
' string. LoadData fills the list box, adds the ADD_TO_LIST entry last and shows the dialog
' modally. On OK it rebuilds the string from every other item. Selecting an item splits it into
' the name and value boxes, and typing in those boxes writes the entry back into the list.
Imports System.Windows.Forms

Namespace CyroLio
Public Class frmSetupVariables
    ''' <summary>
    ''' True while code itself changes the list or text boxes, so the change handlers ignore those
    ''' changes instead of triggering each other.
    ''' </summary>
    Dim settingData As Boolean = False
    Public Function LoadData(ByRef setvariables As String, parentForm As Form) As DialogResult
        Dim setvarlist() As String
        Try
            ' If setvariables is Nothing, Split throws and setvarlist stays Nothing, so the list
            ' holds only the ADD_TO_LIST entry.
            setvarlist = setvariables.Split(ControlChars.Cr)
        Catch ex As Exception

        End Try
        If Not setvarlist Is Nothing Then
            For Each varName As String In setvarlist
                lbSetVariables.Items.Add(varName)
            Next
        End If
        ' This entry must stay last, because varData_Change treats the last index as the place to
        ' insert new entries.
        lbSetVariables.Items.Add(GROUPS.ADD_TO_LIST)
        lbSetVariables.SelectedIndex = 0
        Dim res = Me.ShowDialog(parentForm)
        If res = DialogResult.OK Then
            setvariables = GROUPS.EMPTY_STRING
            For Each str As String In lbSetVariables.Items
                If Not str = GROUPS.ADD_TO_LIST Then setvariables &= str & GROUPS.SET_VAR_DELIMS
            Next
            setvariables = setvariables.Trim() 'remove trailing cr/lf
        End If
        Return res
    End Function
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Hide()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub lbSetVariables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbSetVariables.SelectedIndexChanged
        If Not settingData Then
            Dim selectedItem As String = CStr(lbSetVariables.SelectedItem)
            If selectedItem = Groups.ADD_TO_LIST Then
                settingData = True
                txName.Text = Groups.EMPTY_STRING
                txValue.Text = Groups.EMPTY_STRING
                settingData = False
            Else
                Dim varname As String = Nothing
                Dim varvalue As String = Nothing
                Dim index As Integer
                ' With no EQUAL, IndexOf gives -1 and Substring(0, -1) throws, so "PATH" fills the
                ' name box and leaves the value box empty.
                index = selectedItem.IndexOf(GROUPS.EQUAL)
                Try
                    varname = selectedItem.Substring(0, index).Trim()
                    varvalue = selectedItem.Substring(index + 1).Trim()
                Catch ex As Exception
                    varname = selectedItem.Trim()
                End Try
                settingData = True
                txName.Text = varname
                txValue.Text = varvalue
                settingData = False
            End If
        End If
    End Sub

    Private Sub varData_Change(sender As Object, e As EventArgs) Handles txName.TextChanged, txValue.TextChanged
        If Not settingData Then
            With Me
                settingData = True
                Dim index As Integer = .lbSetVariables.SelectedIndex
                If index < 0 Then index = .lbSetVariables.Items.Count - 1
                Dim selectedItem As String = CStr(.lbSetVariables.SelectedItem)
                Dim varstring As String = .txName.Text & EQUAL & .txValue.Text
                ' Editing while ADD_TO_LIST is selected inserts in its place, so [A=1, add] at
                ' index 1 becomes [A=1, new, add]; reselecting index 1 sends later keystrokes to
                ' the new item.
                If index = .lbSetVariables.Items.Count - 1 Then
                    .lbSetVariables.Items.Insert(index, varstring)
                    .lbSetVariables.SelectedIndex = index
                Else
                    .lbSetVariables.Items(index) = varstring
                End If
                settingData = False
            End With
        End If
    End Sub


    Private Sub lbSetVariables_KeyUp(sender As Object, e As KeyEventArgs) Handles lbSetVariables.KeyUp
        If e.KeyCode = Keys.Delete Then
            cmdDelete_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If lbSetVariables.SelectedIndex >= 0 Then
            ' The ADD_TO_LIST entry can never be removed.
            If Not CStr(lbSetVariables.SelectedItem) = Groups.ADD_TO_LIST Then
                settingData = True
                lbSetVariables.Items.RemoveAt(lbSetVariables.SelectedIndex)
                settingData = False
            End If
        End If
    End Sub
End Class
End Namespace
