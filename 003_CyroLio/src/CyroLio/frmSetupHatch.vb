' Edits a hatch insert command's pattern, source drawing, scale, angle and spacing in a modal
' dialog. LoadData copies the command's values into the text boxes, runs the three Validated
' handlers to normalise them, and shows the form. Only on OK does it write the boxes back, turning
' blank numeric boxes into the command's unset values.
Namespace CyroLio
Public Class frmSetupHatch

    Public Function LoadData(ByRef cmdIns As ElvatiaToolPalette.cmdInsertHatch, ByVal parentForm As Form) As System.Windows.Forms.DialogResult
        PatternComboBox.Text = cmdIns.PatternName
        DwgPathTextBox.Text = cmdIns.SourceFile
        ScaleTextBox.Text = cmdIns.Scale.ToString(Globalization.CultureInfo.InvariantCulture)
        ' A negative angle marks an unset angle; it is shown as a double-quote character, which
        ' AngleTextBox_Validated turns into an empty box.
        If cmdIns.Angle < 0 Then
            AngleTextBox.Text = Chr(34)
        Else
            AngleTextBox.Text = cmdIns.Angle.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        SpacingTextBox.Text = cmdIns.Spacing.ToString(Globalization.CultureInfo.InvariantCulture)
        ' Called directly so loaded values get the same normalising as typed ones, e.g. a stored
        ' spacing of -2 shows as 2.
        ScaleTextBox_Validated(ScaleTextBox, Nothing)
        AngleTextBox_Validated(AngleTextBox, Nothing)
        SpacingTextBox_Validated(SpacingTextBox, Nothing)
        Dim dlgReturn As DialogResult
        dlgReturn = Me.ShowDialog(parentForm)
        If dlgReturn = Windows.Forms.DialogResult.OK Then
            cmdIns.PatternName = PatternComboBox.Text
            cmdIns.SourceFile = DwgPathTextBox.Text
            ' Blank boxes map back to 0 scale, -1 angle and 0 spacing, the same values that load
            ' as blank.
            If ScaleTextBox.Text = "" Then
                cmdIns.Scale = 0
            Else
                cmdIns.Scale = Val(ScaleTextBox.Text)
            End If
            If AngleTextBox.Text = "" Then
                cmdIns.Angle = -1
            Else
                cmdIns.Angle = Val(AngleTextBox.Text)
            End If
            If SpacingTextBox.Text = "" Then
                cmdIns.Spacing = 0
            Else
                cmdIns.Spacing = Val(SpacingTextBox.Text)
            End If
        End If
        Return dlgReturn
    End Function

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click


        ' Does not set OK, so LoadData leaves cmdIns unchanged.
        Me.Hide()


    End Sub


    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub ScaleTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScaleTextBox.Validated
        Try
            ScaleTextBox.Text = Val(ScaleTextBox.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        Catch
            ScaleTextBox.Text = ""
        End Try
        ' Val gives 0 for text with no leading number, so zero and unparsable input both end
        ' blank.
        If ScaleTextBox.Text = "0" Then
            ScaleTextBox.Text = ""
        End If
    End Sub
    Private Sub AngleTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles AngleTextBox.Validated

        If AngleTextBox.Text = Chr(34) Then
            AngleTextBox.Text = ""
            Exit Sub
        End If
        Try
            Dim db = Val(AngleTextBox.Text)
            ' Negative angles are wrapped into the positive range, e.g. -30 becomes 330 and -400
            ' becomes 320; an angle of 0 stays "0" rather than going blank.
            While db < 0
                db += 360
            End While
            AngleTextBox.Text = db.ToString(Globalization.CultureInfo.InvariantCulture)
        Catch
            AngleTextBox.Text = ""
        End Try

    End Sub

    Private Sub SpacingTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpacingTextBox.Validated
        Try
            ' Negative spacing is made positive, and 0 is blanked below as for scale.
            SpacingTextBox.Text = Math.Abs(Val(SpacingTextBox.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
        Catch
            SpacingTextBox.Text = ""
        End Try
        If SpacingTextBox.Text = "0" Then
            SpacingTextBox.Text = ""
        End If
    End Sub

End Class
End Namespace
