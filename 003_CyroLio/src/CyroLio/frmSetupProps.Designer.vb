Namespace CyroLio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupProps
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayerCombo = New System.Windows.Forms.ComboBox()
        Me.LayerLabel = New System.Windows.Forms.Label()
        Me.LinetypeCombo = New System.Windows.Forms.ComboBox()
        Me.LinetypeLabel = New System.Windows.Forms.Label()
        Me.TextStyleCombo = New System.Windows.Forms.ComboBox()
        Me.TextStyleLabel = New System.Windows.Forms.Label()
        Me.DimStyleCombo = New System.Windows.Forms.ComboBox()
        Me.DimStyleLabel = New System.Windows.Forms.Label()
        Me.MLeaderStyleCombo = New System.Windows.Forms.ComboBox()
        Me.MLeaderStyleLabel = New System.Windows.Forms.Label()
        Me.ScaleBox = New System.Windows.Forms.TextBox()
        Me.ScaleLabel = New System.Windows.Forms.Label()
        Me.ColorLabel = New System.Windows.Forms.Label()
        Me.ColorButton = New System.Windows.Forms.Button()
        Me.LineWeightCombo = New System.Windows.Forms.ComboBox()
        Me.LineWeightLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.ClearColorButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LayerCombo
        '
        Me.LayerCombo.FormattingEnabled = True
        Me.LayerCombo.Location = New System.Drawing.Point(104, 17)
        Me.LayerCombo.Name = "cbLayer"
        Me.LayerCombo.Size = New System.Drawing.Size(276, 21)
        Me.LayerCombo.TabIndex = 40
        '
        'LayerLabel
        '
        Me.LayerLabel.AutoSize = True
        Me.LayerLabel.Location = New System.Drawing.Point(12, 20)
        Me.LayerLabel.Name = "Label1"
        Me.LayerLabel.Size = New System.Drawing.Size(33, 13)
        Me.LayerLabel.TabIndex = 39
        Me.LayerLabel.Text = "Layer"
        '
        'LinetypeCombo
        '
        Me.LinetypeCombo.FormattingEnabled = True
        Me.LinetypeCombo.Location = New System.Drawing.Point(104, 101)
        Me.LinetypeCombo.Name = "cbLinetype"
        Me.LinetypeCombo.Size = New System.Drawing.Size(276, 21)
        Me.LinetypeCombo.TabIndex = 42
        '
        'LinetypeLabel
        '
        Me.LinetypeLabel.AutoSize = True
        Me.LinetypeLabel.Location = New System.Drawing.Point(12, 104)
        Me.LinetypeLabel.Name = "Label2"
        Me.LinetypeLabel.Size = New System.Drawing.Size(47, 13)
        Me.LinetypeLabel.TabIndex = 41
        Me.LinetypeLabel.Text = "Linetype"
        '
        'TextStyleCombo
        '
        Me.TextStyleCombo.FormattingEnabled = True
        Me.TextStyleCombo.Location = New System.Drawing.Point(104, 128)
        Me.TextStyleCombo.Name = "cbTextStyle"
        Me.TextStyleCombo.Size = New System.Drawing.Size(276, 21)
        Me.TextStyleCombo.TabIndex = 44
        '
        'TextStyleLabel
        '
        Me.TextStyleLabel.AutoSize = True
        Me.TextStyleLabel.Location = New System.Drawing.Point(12, 131)
        Me.TextStyleLabel.Name = "Label3"
        Me.TextStyleLabel.Size = New System.Drawing.Size(49, 13)
        Me.TextStyleLabel.TabIndex = 43
        Me.TextStyleLabel.Text = "Textstyle"
        '
        'DimStyleCombo
        '
        Me.DimStyleCombo.FormattingEnabled = True
        Me.DimStyleCombo.Location = New System.Drawing.Point(104, 155)
        Me.DimStyleCombo.Name = "cbDimStyle"
        Me.DimStyleCombo.Size = New System.Drawing.Size(276, 21)
        Me.DimStyleCombo.TabIndex = 46
        '
        'DimStyleLabel
        '
        Me.DimStyleLabel.AutoSize = True
        Me.DimStyleLabel.Location = New System.Drawing.Point(12, 158)
        Me.DimStyleLabel.Name = "Label4"
        Me.DimStyleLabel.Size = New System.Drawing.Size(46, 13)
        Me.DimStyleLabel.TabIndex = 45
        Me.DimStyleLabel.Text = "DimStyle"
        '
        'MLeaderStyleCombo
        '
        Me.MLeaderStyleCombo.FormattingEnabled = True
        Me.MLeaderStyleCombo.Location = New System.Drawing.Point(104, 182)
        Me.MLeaderStyleCombo.Name = "cbMleaderStyle"
        Me.MLeaderStyleCombo.Size = New System.Drawing.Size(276, 21)
        Me.MLeaderStyleCombo.TabIndex = 48
        '
        'MLeaderStyleLabel
        '
        Me.MLeaderStyleLabel.AutoSize = True
        Me.MLeaderStyleLabel.Location = New System.Drawing.Point(12, 185)
        Me.MLeaderStyleLabel.Name = "Label5"
        Me.MLeaderStyleLabel.Size = New System.Drawing.Size(72, 13)
        Me.MLeaderStyleLabel.TabIndex = 47
        Me.MLeaderStyleLabel.Text = "MLeaderStyle"
        '
        'ScaleBox
        '
        Me.ScaleBox.Location = New System.Drawing.Point(104, 236)
        Me.ScaleBox.Name = "txScale"
        Me.ScaleBox.Size = New System.Drawing.Size(120, 20)
        Me.ScaleBox.TabIndex = 50
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Location = New System.Drawing.Point(12, 239)
        Me.ScaleLabel.Name = "Label8"
        Me.ScaleLabel.Size = New System.Drawing.Size(77, 13)
        Me.ScaleLabel.TabIndex = 49
        Me.ScaleLabel.Text = "LinetypeScale"
        '
        'ColorLabel
        '
        Me.ColorLabel.AutoSize = True
        Me.ColorLabel.Location = New System.Drawing.Point(14, 62)
        Me.ColorLabel.Name = "Label9"
        Me.ColorLabel.Size = New System.Drawing.Size(31, 13)
        Me.ColorLabel.TabIndex = 55
        Me.ColorLabel.Text = "Color"
        '
        'ColorButton
        '
        Me.ColorButton.Location = New System.Drawing.Point(104, 53)
        Me.ColorButton.Name = "cmdColor"
        Me.ColorButton.Size = New System.Drawing.Size(119, 31)
        Me.ColorButton.TabIndex = 56
        Me.ColorButton.UseVisualStyleBackColor = True
        '
        'LineWeightCombo
        '
        Me.LineWeightCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LineWeightCombo.FormattingEnabled = True
        Me.LineWeightCombo.Location = New System.Drawing.Point(104, 209)
        Me.LineWeightCombo.Name = "cbLineweight"
        Me.LineWeightCombo.Size = New System.Drawing.Size(276, 21)
        Me.LineWeightCombo.TabIndex = 58
        '
        'LineWeightLabel
        '
        Me.LineWeightLabel.AutoSize = True
        Me.LineWeightLabel.Location = New System.Drawing.Point(12, 212)
        Me.LineWeightLabel.Name = "Label10"
        Me.LineWeightLabel.Size = New System.Drawing.Size(58, 13)
        Me.LineWeightLabel.TabIndex = 57
        Me.LineWeightLabel.Text = "Lineweight"
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(281, 283)
        Me.CancelButton.Name = "cmdCancel"
        Me.CancelButton.Size = New System.Drawing.Size(104, 29)
        Me.CancelButton.TabIndex = 59
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(163, 283)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(104, 29)
        Me.OkButton.TabIndex = 60
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'ClearColorButton
        '
        Me.ClearColorButton.Location = New System.Drawing.Point(241, 53)
        Me.ClearColorButton.Name = "cmdClearColor"
        Me.ClearColorButton.Size = New System.Drawing.Size(139, 31)
        Me.ClearColorButton.TabIndex = 61
        Me.ClearColorButton.Text = "Clear"
        Me.ClearColorButton.UseVisualStyleBackColor = True
        '
        'frmSetupProps
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(397, 324)
        Me.Controls.Add(Me.ClearColorButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.LineWeightCombo)
        Me.Controls.Add(Me.LineWeightLabel)
        Me.Controls.Add(Me.ColorButton)
        Me.Controls.Add(Me.ColorLabel)
        Me.Controls.Add(Me.ScaleBox)
        Me.Controls.Add(Me.ScaleLabel)
        Me.Controls.Add(Me.MLeaderStyleCombo)
        Me.Controls.Add(Me.MLeaderStyleLabel)
        Me.Controls.Add(Me.DimStyleCombo)
        Me.Controls.Add(Me.DimStyleLabel)
        Me.Controls.Add(Me.TextStyleCombo)
        Me.Controls.Add(Me.TextStyleLabel)
        Me.Controls.Add(Me.LinetypeCombo)
        Me.Controls.Add(Me.LinetypeLabel)
        Me.Controls.Add(Me.LayerCombo)
        Me.Controls.Add(Me.LayerLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmSetupProps"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayerCombo As System.Windows.Forms.ComboBox
    Friend WithEvents LayerLabel As System.Windows.Forms.Label
    Friend WithEvents LinetypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents LinetypeLabel As System.Windows.Forms.Label
    Friend WithEvents TextStyleCombo As System.Windows.Forms.ComboBox
    Friend WithEvents TextStyleLabel As System.Windows.Forms.Label
    Friend WithEvents DimStyleCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DimStyleLabel As System.Windows.Forms.Label
    Friend WithEvents MLeaderStyleCombo As System.Windows.Forms.ComboBox
    Friend WithEvents MLeaderStyleLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleBox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents ColorLabel As System.Windows.Forms.Label
    Friend WithEvents ColorButton As System.Windows.Forms.Button
    Friend WithEvents LineWeightCombo As System.Windows.Forms.ComboBox
    Friend WithEvents LineWeightLabel As System.Windows.Forms.Label
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ClearColorButton As System.Windows.Forms.Button
End Class
End Namespace
