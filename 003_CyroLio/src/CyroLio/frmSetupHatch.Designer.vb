Namespace CyroLio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupHatch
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
        Me.AngleTextBox = New System.Windows.Forms.TextBox()
        Me.AngleLabel = New System.Windows.Forms.Label()
        Me.ScaleTextBox = New System.Windows.Forms.TextBox()
        Me.ScaleLabel = New System.Windows.Forms.Label()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.DwgPathTextBox = New System.Windows.Forms.TextBox()
        Me.PathLabel = New System.Windows.Forms.Label()
        Me.PatternLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SpacingTextBox = New System.Windows.Forms.TextBox()
        Me.SpacingLabel = New System.Windows.Forms.Label()
        Me.PatternComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'AngleTextBox
        '
        Me.AngleTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AngleTextBox.Location = New System.Drawing.Point(63, 189)
        Me.AngleTextBox.Name = "txAngle"
        Me.AngleTextBox.Size = New System.Drawing.Size(120, 20)
        Me.AngleTextBox.TabIndex = 35
        '
        'AngleLabel
        '
        Me.AngleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AngleLabel.AutoSize = True
        Me.AngleLabel.Location = New System.Drawing.Point(12, 192)
        Me.AngleLabel.Name = "Label4"
        Me.AngleLabel.Size = New System.Drawing.Size(34, 13)
        Me.AngleLabel.TabIndex = 34
        Me.AngleLabel.Text = "Angle"
        '
        'ScaleTextBox
        '
        Me.ScaleTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ScaleTextBox.Location = New System.Drawing.Point(63, 153)
        Me.ScaleTextBox.Name = "txScale"
        Me.ScaleTextBox.Size = New System.Drawing.Size(120, 20)
        Me.ScaleTextBox.TabIndex = 33
        '
        'ScaleLabel
        '
        Me.ScaleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Location = New System.Drawing.Point(12, 156)
        Me.ScaleLabel.Name = "Label3"
        Me.ScaleLabel.Size = New System.Drawing.Size(34, 13)
        Me.ScaleLabel.TabIndex = 32
        Me.ScaleLabel.Text = "Scale"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 106)
        Me.DescriptionLabel.Name = "lbDesc"
        Me.DescriptionLabel.Size = New System.Drawing.Size(105, 13)
        Me.DescriptionLabel.TabIndex = 31
        Me.DescriptionLabel.Text = "Selected Pattern"
        Me.DescriptionLabel.Visible = False
        '
        'BrowseButton
        '
        Me.BrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseButton.Location = New System.Drawing.Point(233, 106)
        Me.BrowseButton.Name = "cmdBrowse"
        Me.BrowseButton.Size = New System.Drawing.Size(156, 25)
        Me.BrowseButton.TabIndex = 29
        Me.BrowseButton.Text = "Browse Search Path"
        Me.BrowseButton.UseVisualStyleBackColor = True
        Me.BrowseButton.Visible = False
        '
        'DwgPathTextBox
        '
        Me.DwgPathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DwgPathTextBox.Location = New System.Drawing.Point(15, 77)
        Me.DwgPathTextBox.Name = "txtDwgPath"
        Me.DwgPathTextBox.Size = New System.Drawing.Size(374, 20)
        Me.DwgPathTextBox.TabIndex = 28
        '
        'PathLabel
        '
        Me.PathLabel.AutoSize = True
        Me.PathLabel.Location = New System.Drawing.Point(12, 59)
        Me.PathLabel.Name = "Label2"
        Me.PathLabel.Size = New System.Drawing.Size(57, 13)
        Me.PathLabel.TabIndex = 27
        Me.PathLabel.Text = "Source File"
        '
        'PatternLabel
        '
        Me.PatternLabel.AutoSize = True
        Me.PatternLabel.Location = New System.Drawing.Point(12, 20)
        Me.PatternLabel.Name = "Label1"
        Me.PatternLabel.Size = New System.Drawing.Size(72, 13)
        Me.PatternLabel.TabIndex = 25
        Me.PatternLabel.Text = "Pattern Name"
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(285, 272)
        Me.CancelButton.Name = "cmdCancel"
        Me.CancelButton.Size = New System.Drawing.Size(104, 29)
        Me.CancelButton.TabIndex = 23
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(167, 272)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(104, 29)
        Me.OkButton.TabIndex = 24
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'SpacingTextBox
        '
        Me.SpacingTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SpacingTextBox.Location = New System.Drawing.Point(63, 225)
        Me.SpacingTextBox.Name = "txSpacing"
        Me.SpacingTextBox.Size = New System.Drawing.Size(120, 20)
        Me.SpacingTextBox.TabIndex = 37
        '
        'SpacingLabel
        '
        Me.SpacingLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SpacingLabel.AutoSize = True
        Me.SpacingLabel.Location = New System.Drawing.Point(12, 228)
        Me.SpacingLabel.Name = "Label5"
        Me.SpacingLabel.Size = New System.Drawing.Size(46, 13)
        Me.SpacingLabel.TabIndex = 36
        Me.SpacingLabel.Text = "Spacing"
        '
        'PatternComboBox
        '
        Me.PatternComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PatternComboBox.FormattingEnabled = True
        Me.PatternComboBox.Location = New System.Drawing.Point(104, 17)
        Me.PatternComboBox.Name = "cbPatternName"
        Me.PatternComboBox.Size = New System.Drawing.Size(285, 21)
        Me.PatternComboBox.TabIndex = 38
        '
        'frmSetupHatch
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(401, 313)
        Me.Controls.Add(Me.PatternComboBox)
        Me.Controls.Add(Me.SpacingTextBox)
        Me.Controls.Add(Me.SpacingLabel)
        Me.Controls.Add(Me.AngleTextBox)
        Me.Controls.Add(Me.AngleLabel)
        Me.Controls.Add(Me.ScaleTextBox)
        Me.Controls.Add(Me.ScaleLabel)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.DwgPathTextBox)
        Me.Controls.Add(Me.PathLabel)
        Me.Controls.Add(Me.PatternLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSetupHatch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hatch Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AngleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AngleLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents DwgPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents PatternLabel As System.Windows.Forms.Label
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents SpacingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SpacingLabel As System.Windows.Forms.Label
    Friend WithEvents PatternComboBox As System.Windows.Forms.ComboBox
End Class
End Namespace
