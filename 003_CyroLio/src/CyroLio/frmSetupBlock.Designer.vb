Namespace CyroLio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupBlock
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
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.BlockNameLabel = New System.Windows.Forms.Label()
        Me.BlockNameTextBox = New System.Windows.Forms.TextBox()
        Me.SourceFileTextBox = New System.Windows.Forms.TextBox()
        Me.SourceFileLabel = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.CurrentDrawingCheckBox = New System.Windows.Forms.CheckBox()
        Me.MissingFileLabel = New System.Windows.Forms.Label()
        Me.ScaleTextBox = New System.Windows.Forms.TextBox()
        Me.ScaleLabel = New System.Windows.Forms.Label()
        Me.RotationTextBox = New System.Windows.Forms.TextBox()
        Me.RotationLabel = New System.Windows.Forms.Label()
        Me.DimScaleCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(438, 254)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(104, 29)
        Me.CancelButton.TabIndex = 10
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(320, 254)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(104, 29)
        Me.OkButton.TabIndex = 11
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'BlockNameLabel
        '
        Me.BlockNameLabel.AutoSize = True
        Me.BlockNameLabel.Location = New System.Drawing.Point(13, 15)
        Me.BlockNameLabel.Name = "BlockNameLabel"
        Me.BlockNameLabel.Size = New System.Drawing.Size(65, 13)
        Me.BlockNameLabel.TabIndex = 12
        Me.BlockNameLabel.Text = "Block Name"
        '
        'BlockNameTextBox
        '
        Me.BlockNameTextBox.Location = New System.Drawing.Point(84, 12)
        Me.BlockNameTextBox.Name = "BlockNameTextBox"
        Me.BlockNameTextBox.Size = New System.Drawing.Size(458, 20)
        Me.BlockNameTextBox.TabIndex = 13
        '
        'SourceFileTextBox
        '
        Me.SourceFileTextBox.Location = New System.Drawing.Point(16, 72)
        Me.SourceFileTextBox.Name = "SourceFileTextBox"
        Me.SourceFileTextBox.Size = New System.Drawing.Size(526, 20)
        Me.SourceFileTextBox.TabIndex = 15
        '
        'SourceFileLabel
        '
        Me.SourceFileLabel.AutoSize = True
        Me.SourceFileLabel.Location = New System.Drawing.Point(13, 54)
        Me.SourceFileLabel.Name = "SourceFileLabel"
        Me.SourceFileLabel.Size = New System.Drawing.Size(72, 13)
        Me.SourceFileLabel.TabIndex = 14
        Me.SourceFileLabel.Text = "Drawing Path"
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(386, 101)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(156, 25)
        Me.BrowseButton.TabIndex = 16
        Me.BrowseButton.Text = "Browse"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'CurrentDrawingCheckBox
        '
        Me.CurrentDrawingCheckBox.AutoSize = True
        Me.CurrentDrawingCheckBox.Location = New System.Drawing.Point(16, 143)
        Me.CurrentDrawingCheckBox.Name = "CurrentDrawingCheckBox"
        Me.CurrentDrawingCheckBox.Size = New System.Drawing.Size(168, 17)
        Me.CurrentDrawingCheckBox.TabIndex = 17
        Me.CurrentDrawingCheckBox.Text = "Current Drawing (Drawing1)"
        Me.CurrentDrawingCheckBox.UseVisualStyleBackColor = True
        '
        'MissingFileLabel
        '
        Me.MissingFileLabel.AutoSize = True
        Me.MissingFileLabel.Location = New System.Drawing.Point(13, 101)
        Me.MissingFileLabel.Name = "MissingFileLabel"
        Me.MissingFileLabel.Size = New System.Drawing.Size(105, 13)
        Me.MissingFileLabel.TabIndex = 18
        Me.MissingFileLabel.Text = "The file doesn't exist"
        Me.MissingFileLabel.Visible = False
        '
        'ScaleTextBox
        '
        Me.ScaleTextBox.Location = New System.Drawing.Point(84, 185)
        Me.ScaleTextBox.Name = "ScaleTextBox"
        Me.ScaleTextBox.Size = New System.Drawing.Size(120, 20)
        Me.ScaleTextBox.TabIndex = 20
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Location = New System.Drawing.Point(33, 188)
        Me.ScaleLabel.Name = "ScaleLabel"
        Me.ScaleLabel.Size = New System.Drawing.Size(34, 13)
        Me.ScaleLabel.TabIndex = 19
        Me.ScaleLabel.Text = "Scale"
        '
        'RotationTextBox
        '
        Me.RotationTextBox.Location = New System.Drawing.Point(84, 221)
        Me.RotationTextBox.Name = "RotationTextBox"
        Me.RotationTextBox.Size = New System.Drawing.Size(120, 20)
        Me.RotationTextBox.TabIndex = 22
        '
        'RotationLabel
        '
        Me.RotationLabel.AutoSize = True
        Me.RotationLabel.Location = New System.Drawing.Point(33, 224)
        Me.RotationLabel.Name = "RotationLabel"
        Me.RotationLabel.Size = New System.Drawing.Size(47, 13)
        Me.RotationLabel.TabIndex = 21
        Me.RotationLabel.Text = "Rotation"
        '
        'DimScaleCheckBox
        '
        Me.DimScaleCheckBox.AutoSize = True
        Me.DimScaleCheckBox.Location = New System.Drawing.Point(224, 187)
        Me.DimScaleCheckBox.Name = "DimScaleCheckBox"
        Me.DimScaleCheckBox.Size = New System.Drawing.Size(122, 17)
        Me.DimScaleCheckBox.TabIndex = 23
        Me.DimScaleCheckBox.Text = "Scale Visible Dimens"
        Me.DimScaleCheckBox.UseVisualStyleBackColor = True
        '
        'frmSetupBlock
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(554, 295)
        Me.Controls.Add(Me.DimScaleCheckBox)
        Me.Controls.Add(Me.RotationTextBox)
        Me.Controls.Add(Me.RotationLabel)
        Me.Controls.Add(Me.ScaleTextBox)
        Me.Controls.Add(Me.ScaleLabel)
        Me.Controls.Add(Me.MissingFileLabel)
        Me.Controls.Add(Me.CurrentDrawingCheckBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.SourceFileTextBox)
        Me.Controls.Add(Me.SourceFileLabel)
        Me.Controls.Add(Me.BlockNameTextBox)
        Me.Controls.Add(Me.BlockNameLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSetupBlock"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Block Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents BlockNameLabel As System.Windows.Forms.Label
    Friend WithEvents BlockNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SourceFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SourceFileLabel As System.Windows.Forms.Label
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents CurrentDrawingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MissingFileLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents RotationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RotationLabel As System.Windows.Forms.Label
    Friend WithEvents DimScaleCheckBox As System.Windows.Forms.CheckBox
End Class
End Namespace
