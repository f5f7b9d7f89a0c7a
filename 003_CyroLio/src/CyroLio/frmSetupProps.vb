' Edits a command's drawing properties (color, layer, linetype, text, dimension and multileader
' styles, line weight and linetype scale) in a modal dialog. LoadData fills each combo from the
' current drawing's lists, with a not-set entry at the top. It then copies the command's values
' in, normalizes them through the same Validated handlers the controls use, and shows the dialog.
' The control values are written back to the passed command only when OK was pressed, and the
' not-set entry is translated into the command's none value. The chosen color is kept in m_color
' and shared by the color dialog, the clear button and DisplayColor.
Namespace CyroLio
Public Class frmSetupProps

    ''' <summary>
    ''' Nothing means no color is set. LoadData, ColorButton_Click and ClearColorButton_Click change
    ''' it, and each of them calls DisplayColor afterwards to refresh the button.
    ''' </summary>
    Private m_color As Autodesk.AutoCAD.Colors.Color

    Private Sub LoadLists()
        AddToStyleList(AcadDrawingSource.GetCurrentDrawing.GetLayerList, LayerCombo)
        AddToStyleList(AcadDrawingSource.GetCurrentDrawing.GetLinetypeList, LinetypeCombo)
        AddToStyleList(AcadDrawingSource.GetCurrentDrawing.GetTextStyleList, TextStyleCombo)
        AddToStyleList(AcadDrawingSource.GetCurrentDrawing.GetDimStyleList, DimStyleCombo)
        AddToStyleList(AcadDrawingSource.GetCurrentDrawing.GetMLeaderStyleList, MLeaderStyleCombo)
        AddToStyleList(AcadDrawingSource.GetLineWeightList, LineWeightCombo)
    End Sub

    ''' <summary>
    ''' Clearing first lets LoadLists run on every LoadData call without duplicating items. The
    ''' not-set entry goes in first, so it can be picked even when the drawing supplies an empty
    ''' list.
    ''' </summary>
    Private Sub AddToStyleList(styleList As List(Of String), cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add(Constants.cItemNotSet)
        cb.Items.AddRange(styleList.ToArray)
    End Sub

    Public Function LoadData(ByRef cmdIns As ElvatiaToolPalette.cmdSetUpProps,
                             parentForm As Form) As DialogResult
        LoadLists()
        ScaleBox.Text = cmdIns.LinetypeScale.ToString(Globalization.CultureInfo.InvariantCulture)
        LayerCombo.Text = cmdIns.Layer
        LinetypeCombo.Text = cmdIns.LineType
        TextStyleCombo.Text = cmdIns.TextStyle
        DimStyleCombo.Text = cmdIns.DimStyle
        MLeaderStyleCombo.Text = cmdIns.MLeaderStyle
        LineWeightCombo.Text = AcadDrawingSource.LineWeightToString(cmdIns.LineWeight)
        ' The handlers are called directly because setting Text in code does not raise Validated.
        ' This maps a stored none value to the not-set entry the dialog shows. The line weight
        ' combo is not passed through here.
        ScaleBox_Validated(ScaleBox, Nothing)
        StyleCombo_Validated(LayerCombo, Nothing)
        StyleCombo_Validated(LinetypeCombo, Nothing)
        StyleCombo_Validated(TextStyleCombo, Nothing)
        StyleCombo_Validated(DimStyleCombo, Nothing)
        StyleCombo_Validated(MLeaderStyleCombo, Nothing)
        m_color = AcadDrawingSource.ColorFromString(cmdIns.Color)
        DisplayColor()
        Dim resp = ShowDialog(parentForm)
        If resp = DialogResult.OK Then
            cmdIns.Color = AcadDrawingSource.ColorToString(m_color)
            ' Val reads only the leading number, so text that has passed ScaleBox_Validated gives
            ' a non-negative scale.
            If ScaleBox.Text = Constants.cItemNotSet Then
                cmdIns.LinetypeScale = Nothing
            Else
                cmdIns.LinetypeScale = Val(ScaleBox.Text)
            End If
            If LayerCombo.Text = Constants.cItemNotSet Then
                cmdIns.Layer = Constants.cItemNone
            Else
                cmdIns.Layer = LayerCombo.Text
            End If
            If LinetypeCombo.Text = Constants.cItemNotSet Then
                cmdIns.LineType = Constants.cItemNone
            Else
                cmdIns.LineType = LinetypeCombo.Text
            End If
            If TextStyleCombo.Text = Constants.cItemNotSet Then
                cmdIns.TextStyle = Constants.cItemNone
            Else
                cmdIns.TextStyle = TextStyleCombo.Text
            End If
            If DimStyleCombo.Text = Constants.cItemNotSet Then
                cmdIns.DimStyle = Constants.cItemNone
            Else
                cmdIns.DimStyle = DimStyleCombo.Text
            End If
            If MLeaderStyleCombo.Text = Constants.cItemNotSet Then
                cmdIns.MLeaderStyle = Constants.cItemNone
            Else
                cmdIns.MLeaderStyle = MLeaderStyleCombo.Text
            End If
            If LineWeightCombo.Text = Constants.cItemNotSet Then
                ' An unset line weight is stored as -100 instead of being converted by
                ' LineWeightFromString.
                cmdIns.LineWeight = -100
            Else
                cmdIns.LineWeight = AcadDrawingSource.LineWeightFromString(LineWeightCombo.Text)
            End If
        End If
        Return resp
    End Function


    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.Hide()
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' DialogResult must be set before hiding so that LoadData sees OK. The cancel handler only
        ' hides the form, so nothing is written back.
        DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub ScaleBox_Validated(sender As Object, e As EventArgs) Handles ScaleBox.Validated
        Try
            ' Val stops at the first non-numeric character and Abs drops the sign, so "-2.5x"
            ' becomes "2.5" and "abc" becomes "0".
            ScaleBox.Text = Math.Abs(Val(ScaleBox.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
        Catch
            ScaleBox.Text = Constants.cItemNotSet
        End Try
        ' Text equal to this string-table entry is treated as no scale.
        If ScaleBox.Text = PaletteEditing.StringTable.GetString220() Then
            ScaleBox.Text = Constants.cItemNotSet
            Exit Sub
        End If
    End Sub

    Private Sub StyleCombo_Validated(sender As Object, e As EventArgs) Handles DimStyleCombo.Validated,
        LayerCombo.Validated, LinetypeCombo.Validated, TextStyleCombo.Validated, MLeaderStyleCombo.Validated
        Dim cb = DirectCast(sender, ComboBox)
        If cb IsNot Nothing Then
            If cb.Text = Constants.cItemNone Then
                cb.Text = Constants.cItemNotSet
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ColorButton_Click(sender As Object, e As EventArgs) Handles ColorButton.Click
        Dim dlg As New Autodesk.AutoCAD.Windows.ColorDialog
        If Not m_color Is Nothing Then
            dlg.Color = m_color
        End If
        ' Allows ByBlock and ByLayer to be chosen. DisplayColor shows those without a fill color.
        dlg.IncludeByBlockByLayer = True
        If dlg.ShowDialog = DialogResult.OK Then
            m_color = dlg.Color
            DisplayColor()
        End If
    End Sub

    Private Sub DisplayColor()
        ColorButton.ForeColor = Drawing.Color.Black
        If m_color Is Nothing OrElse m_color.IsByBlock OrElse m_color.IsByLayer Then
            ColorButton.BackColor = OkButton.BackColor
            If m_color Is Nothing Then
                ColorButton.Text = Constants.cItemNotSet
            Else
                ColorButton.Text = m_color.ToString
            End If
            Exit Sub
        End If
        Dim aColor = m_color.ColorValue
        ColorButton.BackColor = aColor
        ColorButton.Text = m_color.ToString
        ' CInt widens the first term so the sum of three Byte values cannot overflow. 382.5 is
        ' half of 765, so a dark fill such as (100,100,100), which sums to 300, gets white text.
        If CInt(aColor.R) + aColor.B + aColor.G <= 382.5 Then
            ColorButton.ForeColor = Drawing.Color.White
        Else
            ColorButton.ForeColor = Drawing.Color.Black
        End If
    End Sub

    Private Sub ClearColorButton_Click(sender As Object, e As EventArgs) Handles ClearColorButton.Click
        ' Nothing makes the button read as not set, and it is the value LoadData passes to
        ' ColorToString on OK.
        m_color = Nothing
        DisplayColor()
    End Sub
End Class
End Namespace
