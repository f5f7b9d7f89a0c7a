' Dialog for editing a block-insert command: LoadData copies the command's block name, source
' file, scale, rotation and dimension-scale flag into the controls, shows the form modally, and
' writes the edited values back only when OK closes it. The Validated handlers normalise the
' numeric text boxes and flag a missing source file. The check-box handlers keep dependent
' controls enabled or disabled to match. A source file equal to the current-drawing marker stands
' for the open drawing rather than a path on disk.
Namespace CyroLio
Public Class frmSetupBlock

    Private Sub frmSetupBlock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Returns the dialog result; any result other than OK leaves cmdIns unchanged.
    ''' </summary>
    Public Function LoadData(ByRef cmdIns As CyroLio.ElvatiaToolPalette.cmdInsertBlock, ByVal parentForm As Windows.Forms.Form) As Windows.Forms.DialogResult

        Me.BlockNameTextBox.Text = cmdIns.BlockName
        CyroLio.ElvatiaToolPalette.PaletteCommands.AcadToolPaletteAliasRemover(cmdIns.SourceFile)
        Me.SourceFileTextBox.Text = cmdIns.SourceFile
        Me.ScaleTextBox.Text = cmdIns.Scale.ToString(Globalization.CultureInfo.InvariantCulture)
        Me.RotationTextBox.Text = cmdIns.Rotation.ToString(Globalization.CultureInfo.InvariantCulture)

        ' The handlers are called directly so the loaded numbers are shown in the same invariant
        ' form the user's edits get, e.g. "2.50" becomes "2.5".
        Call ScaleTextBox_Validated(ScaleTextBox, Nothing)
        Call RotationTextBox_Validated(RotationTextBox, Nothing)

        ' Setting Checked raises DimScaleCheckBox_CheckedChanged, which disables scale entry when
        ' the flag is on.
        Me.DimScaleCheckBox.Checked = cmdIns.DimScale

        ' The marker means the open drawing, so path entry is locked; otherwise the path is
        ' checked at once to show or hide the missing-file label.
        If cmdIns.SourceFile = FENROTORObjectNames.Block_Current_Drawing_1 Then
            Me.SourceFileTextBox.Enabled = False
            Me.BrowseButton.Enabled = False
            Me.CurrentDrawingCheckBox.Checked = True
        Else
            Call SourceFileTextBox_Validated(Nothing, Nothing)
        End If

        Dim resultDR As DialogResult = ShowDialog(parentForm)

        If resultDR = Windows.Forms.DialogResult.OK Then
            cmdIns.BlockName = Me.BlockNameTextBox.Text
            If Me.CurrentDrawingCheckBox.Checked Then
                cmdIns.SourceFile = FENROTORObjectNames.Block_Current_Drawing_1
            Else
                cmdIns.SourceFile = Me.SourceFileTextBox.Text
            End If

            ' When both name and source are the marker, scale and rotation are stored as zero and
            ' the dimension-scale flag keeps its old value.
            If cmdIns.SourceFile = FENROTORObjectNames.Block_Current_Drawing_1 AndAlso
                cmdIns.BlockName = FENROTORObjectNames.Block_Current_Drawing_1 Then
                cmdIns.Scale = 0.0
                cmdIns.Rotation = 0.0
                Return resultDR
            End If

            ' Val reads the leading number with a period as decimal point and gives 0 for
            ' non-numeric text, so "1,5" stores 1.
            cmdIns.Scale = Val(Me.ScaleTextBox.Text)
            cmdIns.Rotation = Val(Me.RotationTextBox.Text)

            cmdIns.DimScale = Me.DimScaleCheckBox.Checked

        End If

        Return resultDR

    End Function
    Private Sub SourceFileTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SourceFileTextBox.Validated
        If IO.File.Exists(Me.SourceFileTextBox.Text) Then
            Me.MissingFileLabel.Visible = False
        Else
            Me.MissingFileLabel.Visible = True
        End If
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        Dim op As New OpenFileDialog
        op.RestoreDirectory = False

        op.Title = FENROTORObjectNames.Block_Drawing_File_Select_Drawing_Browse_Dialog_Title
        op.Filter = FENROTORObjectNames.Drawing_File_Select_Drawing_Browse_Dialog_File_Filter
        If op.ShowDialog = DialogResult.OK Then
            Me.SourceFileTextBox.Text = op.FileName
        End If
    End Sub

    Private Sub CurrentDrawingCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentDrawingCheckBox.CheckedChanged
        Me.SourceFileTextBox.Enabled = Not Me.CurrentDrawingCheckBox.Checked
        Me.BrowseButton.Enabled = Me.SourceFileTextBox.Enabled
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Hide()
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Setting DialogResult before hiding makes ShowDialog in LoadData return OK, which
        ' triggers the write-back.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Hide()
    End Sub

    Private Sub ScaleTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleTextBox.Validated
        Try
            ' Text is re-parsed and rewritten, e.g. "3abc" becomes "3"; if conversion throws, the
            ' error marker is swapped for a default value below.
            Me.ScaleTextBox.Text = Val(Me.ScaleTextBox.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Me.ScaleTextBox.Text = FENROTORObjectNames.Error_In_Text
        End Try

        If Me.ScaleTextBox.Text = FENROTORObjectNames.Error_In_Text Then Me.ScaleTextBox.Text = FENROTORObjectNames.Top_End_Cap_Plate_Multiplier_Default_Value
    End Sub

    Private Sub RotationTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotationTextBox.Validated
        Try
            ' Same normalisation as scale, but a failed conversion leaves the error marker in the
            ' box, and Val later reads it when OK is pressed.
            Me.RotationTextBox.Text = Val(Me.RotationTextBox.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Me.RotationTextBox.Text = FENROTORObjectNames.Error_In_Text
        End Try
    End Sub

    Private Sub DimScaleCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DimScaleCheckBox.CheckedChanged
        Me.ScaleTextBox.Enabled = Not Me.DimScaleCheckBox.Checked
        Me.ScaleLabel.Enabled = Me.ScaleTextBox.Enabled
    End Sub

End Class
End Namespace
