Namespace PaletteEditing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaletteEditorForm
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
        Me.components = New System.ComponentModel.Container()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.DataGrid = New System.Windows.Forms.DataGridView()
        Me.IdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaletteNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaletteDescColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaletteGroupColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertRowButton = New System.Windows.Forms.Button()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LockUnlockButton = New System.Windows.Forms.Button()
        Me.PurgeButton = New System.Windows.Forms.Button()
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.RunButton = New System.Windows.Forms.Button()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 378)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(16, 13)
        Me.DescriptionLabel.TabIndex = 10
        Me.DescriptionLabel.Text = "..."
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.Location = New System.Drawing.Point(556, 370)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(104, 29)
        Me.DeleteButton.TabIndex = 8
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(795, 370)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(104, 29)
        Me.CancelButton.TabIndex = 6
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(677, 370)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(104, 29)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'DataGrid
        '
        Me.DataGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdColumn, Me.PaletteNameColumn, Me.PaletteDescColumn, Me.PaletteGroupColumn})
        Me.DataGrid.Location = New System.Drawing.Point(15, 14)
        Me.DataGrid.Name = "DataGrid"
        Me.DataGrid.Size = New System.Drawing.Size(883, 350)
        Me.DataGrid.TabIndex = 11
        '
        'IdColumn
        '
        Me.IdColumn.HeaderText = "ID"
        Me.IdColumn.Name = "IdColumn"
        Me.IdColumn.ReadOnly = True
        Me.IdColumn.Width = 25
        '
        'PaletteNameColumn
        '
        Me.PaletteNameColumn.HeaderText = "Name"
        Me.PaletteNameColumn.Name = "PaletteNameColumn"
        '
        'PaletteDescColumn
        '
        Me.PaletteDescColumn.HeaderText = "Description"
        Me.PaletteDescColumn.Name = "PaletteDescColumn"
        '
        'PaletteGroupColumn
        '
        Me.PaletteGroupColumn.HeaderText = "Location"
        Me.PaletteGroupColumn.Name = "PaletteGroupColumn"
        '
        'InsertRowButton
        '
        Me.InsertRowButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InsertRowButton.Location = New System.Drawing.Point(435, 370)
        Me.InsertRowButton.Name = "InsertRowButton"
        Me.InsertRowButton.Size = New System.Drawing.Size(104, 29)
        Me.InsertRowButton.TabIndex = 12
        Me.InsertRowButton.Text = "Insert Row"
        Me.InsertRowButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.InsertRowButton.UseVisualStyleBackColor = True
        '
        'Column1
        '
        Me.Column1.HeaderText = "ID"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 25
        '
        'Column2
        '
        Me.Column2.HeaderText = "Name"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Description"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Location"
        Me.Column4.Name = "Column4"
        '
        'LockUnlockButton
        '
        Me.LockUnlockButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LockUnlockButton.Location = New System.Drawing.Point(435, 370)
        Me.LockUnlockButton.Name = "LockUnlockButton"
        Me.LockUnlockButton.Size = New System.Drawing.Size(225, 29)
        Me.LockUnlockButton.TabIndex = 13
        Me.LockUnlockButton.Text = "Lock/Unlock"
        Me.LockUnlockButton.UseVisualStyleBackColor = True
        Me.LockUnlockButton.Visible = False
        '
        'PurgeButton
        '
        Me.PurgeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PurgeButton.Location = New System.Drawing.Point(316, 370)
        Me.PurgeButton.Name = "PurgeButton"
        Me.PurgeButton.Size = New System.Drawing.Size(104, 29)
        Me.PurgeButton.TabIndex = 14
        Me.PurgeButton.Text = "Purge"
        Me.PurgeButton.UseVisualStyleBackColor = True
        '
        'RunButton
        '
        Me.RunButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RunButton.Location = New System.Drawing.Point(242, 370)
        Me.RunButton.Name = "RunButton"
        Me.RunButton.Size = New System.Drawing.Size(58, 29)
        Me.RunButton.TabIndex = 15
        Me.RunButton.Text = "Run..."
        Me.HelpToolTip.SetToolTip(Me.RunButton, " Run the selected command.")
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'PaletteEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(911, 411)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.PurgeButton)
        Me.Controls.Add(Me.InsertRowButton)
        Me.Controls.Add(Me.DataGrid)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.LockUnlockButton)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(800, 450)
        Me.Name = "PaletteEditorForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Commands Table"
        Me.HelpToolTip.SetToolTip(Me, "Use right-click and/or ctl-c, ctl-v to copy/past from your favorite spreadsheet p" & _
        "rogram (eg Excel).")
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents DataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents IdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaletteNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaletteDescColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaletteGroupColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertRowButton As System.Windows.Forms.Button
    Friend WithEvents LockUnlockButton As System.Windows.Forms.Button
    Friend WithEvents PurgeButton As System.Windows.Forms.Button
    Friend WithEvents HelpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents RunButton As System.Windows.Forms.Button
End Class
End Namespace
