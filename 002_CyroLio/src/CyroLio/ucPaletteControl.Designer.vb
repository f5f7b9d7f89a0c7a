Imports Strings

Namespace CyroLio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPaletteControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPaletteControl))
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.pnEditButtons = New System.Windows.Forms.Panel()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.pnHeaders = New System.Windows.Forms.Panel()
        Me.lbDescription = New System.Windows.Forms.Label()
        Me.lbName = New System.Windows.Forms.Label()
        Me.pnButtons = New System.Windows.Forms.Panel()
        Me.lbLabel = New System.Windows.Forms.Label()
        Me.cmdLineEditMode = New System.Windows.Forms.Button()
        Me.cmdSpace = New System.Windows.Forms.Button()
        Me.cmdLine = New System.Windows.Forms.Button()
        Me.cmdLabel = New System.Windows.Forms.Button()
        Me.cmdCommandDef = New System.Windows.Forms.Button()
        Me.cmnuAdd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddCommandButtonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddLabelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddSpaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddLineSeparatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnMouseMoveBorder = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnEditButtons.SuspendLayout()
        Me.pnHeaders.SuspendLayout()
        Me.pnButtons.SuspendLayout()
        Me.cmnuAdd.SuspendLayout()
        Me.pnMouseMoveBorder.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Location = New System.Drawing.Point(189, 6)
        Me.cmdAdd.Name = StringTable.GetString193()
        Me.cmdAdd.Size = New System.Drawing.Size(50, 25)
        Me.cmdAdd.TabIndex = 0
        Me.cmdAdd.Text = StringTable.GetString194()
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemove.Location = New System.Drawing.Point(245, 6)
        Me.cmdRemove.Name = StringTable.GetString195()
        Me.cmdRemove.Size = New System.Drawing.Size(50, 25)
        Me.cmdRemove.TabIndex = 1
        Me.cmdRemove.Text = StringTable.GetString196()
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'pnEditButtons
        '
        Me.pnEditButtons.Controls.Add(Me.cmdRun)
        Me.pnEditButtons.Controls.Add(Me.cmdUp)
        Me.pnEditButtons.Controls.Add(Me.cmdDown)
        Me.pnEditButtons.Controls.Add(Me.cmdAdd)
        Me.pnEditButtons.Controls.Add(Me.cmdRemove)
        Me.pnEditButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnEditButtons.Location = New System.Drawing.Point(0, 584)
        Me.pnEditButtons.Name = StringTable.GetString197()
        Me.pnEditButtons.Size = New System.Drawing.Size(417, 34)
        Me.pnEditButtons.TabIndex = 4
        '
        'cmdRun
        '
        Me.cmdRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRun.Location = New System.Drawing.Point(133, 6)
        Me.cmdRun.Name = StringTable.GetString198()
        Me.cmdRun.Size = New System.Drawing.Size(50, 25)
        Me.cmdRun.TabIndex = 4
        Me.cmdRun.Text = StringTable.GetString199()
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUp.Image = IconResources.ZoomInHS
        Me.cmdUp.Location = New System.Drawing.Point(301, 6)
        Me.cmdUp.Name = StringTable.GetString200()
        Me.cmdUp.Size = New System.Drawing.Size(50, 25)
        Me.cmdUp.TabIndex = 2
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDown.Image = IconResources.ZoomOutHS
        Me.cmdDown.Location = New System.Drawing.Point(357, 6)
        Me.cmdDown.Name = StringTable.GetString201()
        Me.cmdDown.Size = New System.Drawing.Size(50, 25)
        Me.cmdDown.TabIndex = 3
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'pnHeaders
        '
        Me.pnHeaders.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnHeaders.Controls.Add(Me.lbDescription)
        Me.pnHeaders.Controls.Add(Me.lbName)
        Me.pnHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnHeaders.Location = New System.Drawing.Point(0, 0)
        Me.pnHeaders.Name = StringTable.GetString202()
        Me.pnHeaders.Size = New System.Drawing.Size(417, 71)
        Me.pnHeaders.TabIndex = 5
        '
        'lbDescription
        '
        Me.lbDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDescription.ForeColor = System.Drawing.Color.White
        Me.lbDescription.Location = New System.Drawing.Point(9, 35)
        Me.lbDescription.Name = StringTable.GetString203()
        Me.lbDescription.Size = New System.Drawing.Size(400, 39)
        Me.lbDescription.TabIndex = 13
        Me.lbDescription.Text = StringTable.GetString204()
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Font = New System.Drawing.Font(StringTable.GetString205(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbName.ForeColor = System.Drawing.Color.White
        Me.lbName.Location = New System.Drawing.Point(9, 9)
        Me.lbName.Name = StringTable.GetString206()
        Me.lbName.Size = New System.Drawing.Size(83, 13)
        Me.lbName.TabIndex = 7
        Me.lbName.Text = StringTable.GetString207()
        '
        'pnButtons
        '
        Me.pnButtons.AutoScroll = True
        Me.pnButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnButtons.Controls.Add(Me.lbLabel)
        Me.pnButtons.Controls.Add(Me.cmdLineEditMode)
        Me.pnButtons.Controls.Add(Me.cmdSpace)
        Me.pnButtons.Controls.Add(Me.cmdLine)
        Me.pnButtons.Controls.Add(Me.cmdLabel)
        Me.pnButtons.Controls.Add(Me.cmdCommandDef)
        Me.pnButtons.Location = New System.Drawing.Point(20, 17)
        Me.pnButtons.Name = StringTable.GetString208()
        Me.pnButtons.Size = New System.Drawing.Size(279, 356)
        Me.pnButtons.TabIndex = 1
        '
        'lbLabel
        '
        Me.lbLabel.AutoSize = True
        Me.lbLabel.Font = New System.Drawing.Font(StringTable.GetString205(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLabel.Location = New System.Drawing.Point(9, 14)
        Me.lbLabel.Name = StringTable.GetString209()
        Me.lbLabel.Size = New System.Drawing.Size(38, 13)
        Me.lbLabel.TabIndex = 12
        Me.lbLabel.Text = StringTable.GetString210()
        '
        'cmdLineEditMode
        '
        Me.cmdLineEditMode.FlatAppearance.BorderSize = 0
        Me.cmdLineEditMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLineEditMode.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.cmdLineEditMode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLineEditMode.Location = New System.Drawing.Point(9, 54)
        Me.cmdLineEditMode.Name = StringTable.GetString211()
        Me.cmdLineEditMode.Size = New System.Drawing.Size(470, 22)
        Me.cmdLineEditMode.TabIndex = 11
        Me.cmdLineEditMode.Text = StringTable.GetString212()
        Me.cmdLineEditMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLineEditMode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLineEditMode.UseVisualStyleBackColor = True
        '
        'cmdSpace
        '
        Me.cmdSpace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSpace.FlatAppearance.BorderSize = 0
        Me.cmdSpace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSpace.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSpace.Location = New System.Drawing.Point(16, 99)
        Me.cmdSpace.Name = StringTable.GetString213()
        Me.cmdSpace.Size = New System.Drawing.Size(3934, 36)
        Me.cmdSpace.TabIndex = 10
        Me.cmdSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSpace.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSpace.UseVisualStyleBackColor = True
        '
        'cmdLine
        '
        Me.cmdLine.Enabled = False
        Me.cmdLine.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.cmdLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLine.Font = New System.Drawing.Font(StringTable.GetString205(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLine.Location = New System.Drawing.Point(9, 169)
        Me.cmdLine.Name = StringTable.GetString214()
        Me.cmdLine.Size = New System.Drawing.Size(453, 2)
        Me.cmdLine.TabIndex = 9
        Me.cmdLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLine.UseVisualStyleBackColor = True
        '
        'cmdLabel
        '
        Me.cmdLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLabel.FlatAppearance.BorderSize = 0
        Me.cmdLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLabel.Font = New System.Drawing.Font(StringTable.GetString205(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLabel.Location = New System.Drawing.Point(9, 130)
        Me.cmdLabel.Name = StringTable.GetString215()
        Me.cmdLabel.Size = New System.Drawing.Size(3933, 33)
        Me.cmdLabel.TabIndex = 8
        Me.cmdLabel.Text = StringTable.GetString216()
        Me.cmdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLabel.UseVisualStyleBackColor = True
        '
        'cmdCommandDef
        '
        Me.cmdCommandDef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCommandDef.FlatAppearance.BorderSize = 0
        Me.cmdCommandDef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCommandDef.Image = CType(resources.GetObject(StringTable.GetString217()), System.Drawing.Image)
        Me.cmdCommandDef.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCommandDef.Location = New System.Drawing.Point(9, 188)
        Me.cmdCommandDef.Name = StringTable.GetString218()
        Me.cmdCommandDef.Size = New System.Drawing.Size(2948, 116)
        Me.cmdCommandDef.TabIndex = 2
        Me.cmdCommandDef.Text = StringTable.GetString219()
        Me.cmdCommandDef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCommandDef.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.mToolTip.SetToolTip(Me.cmdCommandDef, StringTable.GetString220())
        Me.cmdCommandDef.UseVisualStyleBackColor = True
        '
        'cmnuAdd
        '
        Me.cmnuAdd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddCommandButtonToolStripMenuItem, Me.AddLabelToolStripMenuItem, Me.AddSpaceToolStripMenuItem, Me.AddLineSeparatorToolStripMenuItem})
        Me.cmnuAdd.Name = StringTable.GetString221()
        Me.cmnuAdd.Size = New System.Drawing.Size(201, 92)
        '
        'AddCommandButtonToolStripMenuItem
        '
        Me.AddCommandButtonToolStripMenuItem.Name = StringTable.GetString222()
        Me.AddCommandButtonToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AddCommandButtonToolStripMenuItem.Text = StringTable.GetString223()
        '
        'AddLabelToolStripMenuItem
        '
        Me.AddLabelToolStripMenuItem.Name = StringTable.GetString224()
        Me.AddLabelToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AddLabelToolStripMenuItem.Text = StringTable.GetString225()
        '
        'AddSpaceToolStripMenuItem
        '
        Me.AddSpaceToolStripMenuItem.Name = StringTable.GetString226()
        Me.AddSpaceToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AddSpaceToolStripMenuItem.Text = StringTable.GetString227()
        '
        'AddLineSeparatorToolStripMenuItem
        '
        Me.AddLineSeparatorToolStripMenuItem.Name = StringTable.GetString228()
        Me.AddLineSeparatorToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AddLineSeparatorToolStripMenuItem.Text = StringTable.GetString229()
        '
        'pnMouseMoveBorder
        '
        Me.pnMouseMoveBorder.BackColor = System.Drawing.Color.Navy
        Me.pnMouseMoveBorder.Controls.Add(Me.Panel1)
        Me.pnMouseMoveBorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnMouseMoveBorder.Location = New System.Drawing.Point(0, 71)
        Me.pnMouseMoveBorder.Name = StringTable.GetString230()
        Me.pnMouseMoveBorder.Size = New System.Drawing.Size(417, 513)
        Me.pnMouseMoveBorder.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Controls.Add(Me.pnButtons)
        Me.Panel1.Location = New System.Drawing.Point(12, 17)
        Me.Panel1.Name = StringTable.GetString97()
        Me.Panel1.Size = New System.Drawing.Size(395, 478)
        Me.Panel1.TabIndex = 2
        '
        'ucPaletteControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.Controls.Add(Me.pnMouseMoveBorder)
        Me.Controls.Add(Me.pnHeaders)
        Me.Controls.Add(Me.pnEditButtons)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(0, 200)
        Me.Name = StringTable.GetString231()
        Me.Size = New System.Drawing.Size(417, 618)
        Me.pnEditButtons.ResumeLayout(False)
        Me.pnHeaders.ResumeLayout(False)
        Me.pnHeaders.PerformLayout()
        Me.pnButtons.ResumeLayout(False)
        Me.pnButtons.PerformLayout()
        Me.cmnuAdd.ResumeLayout(False)
        Me.pnMouseMoveBorder.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdAdd As Windows.Forms.Button
    Public WithEvents cmdRemove As Windows.Forms.Button
    Public WithEvents cmdDown As Windows.Forms.Button
    Public WithEvents cmdUp As Windows.Forms.Button
    Public WithEvents pnEditButtons As Windows.Forms.Panel
    Public WithEvents pnHeaders As Windows.Forms.Panel
    Public WithEvents lbName As Windows.Forms.Label
    Public WithEvents pnButtons As Windows.Forms.Panel
    Public WithEvents cmdLine As Windows.Forms.Button
    Public WithEvents cmdLabel As Windows.Forms.Button
    Public WithEvents cmdCommandDef As Windows.Forms.Button
    Public WithEvents cmdSpace As Windows.Forms.Button
    Public WithEvents cmnuAdd As Windows.Forms.ContextMenuStrip
    Public WithEvents AddCommandButtonToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Public WithEvents AddLabelToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Public WithEvents AddSpaceToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Public WithEvents AddLineSeparatorToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Public WithEvents cmdLineEditMode As Windows.Forms.Button
    Friend WithEvents lbLabel As Windows.Forms.Label
    Friend WithEvents mToolTip As Windows.Forms.ToolTip
    Public WithEvents lbDescription As Windows.Forms.Label
    Friend WithEvents pnMouseMoveBorder As Windows.Forms.Panel
    Public WithEvents cmdRun As Windows.Forms.Button
    Friend WithEvents Panel1 As Windows.Forms.Panel

End Class
End Namespace
