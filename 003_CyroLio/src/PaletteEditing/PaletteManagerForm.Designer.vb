Imports Strings
Namespace PaletteEditing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaletteManagerForm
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
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.IdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DefinitionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CountColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.EditAllCommandsButton = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.ViewModesMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SmallViewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediumViewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeViewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallViewWithDescItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediumViewWithDescItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeViewWithDescItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoLink = New System.Windows.Forms.LinkLabel()
        Me.ImportMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenDataFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportAtcFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportArgFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsDataFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeparatorOne = New System.Windows.Forms.ToolStripSeparator()
        Me.ReloadDataItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogWindowItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.FirstColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SecondColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ThirdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FourthColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FifthColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AddMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySelectedItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreatePaletteRefItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAllCommandsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditSelectedCommandsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditAllPaletteRefsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditPaletteGroupsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TroubleMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConvertMacrosItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectCommandsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeparatorTwo = New System.Windows.Forms.ToolStripSeparator()
        Me.PurgeItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.FooterPanel = New DevComponents.DotNetBar.PanelEx()
        Me.SetHomeButton = New System.Windows.Forms.Button()
        Me.MainPanel = New DevComponents.DotNetBar.PanelEx()
        Me.ActionPanel = New DevComponents.DotNetBar.PanelEx()
        Me.HeaderPanel = New DevComponents.DotNetBar.PanelEx()
        Me.TroubleShooterButton = New System.Windows.Forms.Button()
        Me.SignOutButton = New System.Windows.Forms.Button()
        Me.ImportAtcsButton = New System.Windows.Forms.Button()
        Me.Splitter = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.SidePanel = New DevComponents.DotNetBar.PanelEx()
        Me.StyleManager = New DevComponents.DotNetBar.StyleManager(Me.components)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ViewModesMenu.SuspendLayout()
        Me.ImportMenu.SuspendLayout()
        Me.AddMenu.SuspendLayout()
        Me.EditMenu.SuspendLayout()
        Me.TroubleMenu.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        Me.ActionPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Grid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdColumn, Me.NameColumn, Me.DescriptionColumn, Me.GroupColumn, Me.DefinitionColumn, Me.CountColumn})
        Me.Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid.Location = New System.Drawing.Point(0, 41)
        Me.Grid.Name = "DataGridView1"
        Me.Grid.Size = New System.Drawing.Size(638, 415)
        Me.Grid.TabIndex = 16
        '
        'IdColumn
        '
        Me.IdColumn.HeaderText = "ID"
        Me.IdColumn.Name = "colID"
        Me.IdColumn.ReadOnly = True
        Me.IdColumn.Width = 25
        '
        'NameColumn
        '
        Me.NameColumn.HeaderText = "Pallet Name"
        Me.NameColumn.Name = "colPaletteName"
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.HeaderText = "Description"
        Me.DescriptionColumn.Name = "colPaletteDesc"
        '
        'GroupColumn
        '
        Me.GroupColumn.HeaderText = "Group"
        Me.GroupColumn.Name = "colPaletteGroup"
        '
        'DefinitionColumn
        '
        Me.DefinitionColumn.HeaderText = "Palette Definition Name"
        Me.DefinitionColumn.Name = "colPalDef"
        Me.DefinitionColumn.ReadOnly = True
        Me.DefinitionColumn.Width = 125
        '
        'CountColumn
        '
        Me.CountColumn.HeaderText = StringTable.GetString104()
        Me.CountColumn.Name = "colCount"
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.Location = New System.Drawing.Point(261, 10)
        Me.DeleteButton.Name = "cmdDelete"
        Me.DeleteButton.Size = New System.Drawing.Size(104, 29)
        Me.DeleteButton.TabIndex = 14
        Me.DeleteButton.Text = "Delete..."
        Me.DeleteButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(865, 5)
        Me.CancelButton.Name = "cmdCancel"
        Me.CancelButton.Size = New System.Drawing.Size(104, 29)
        Me.CancelButton.TabIndex = 12
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(747, 5)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(104, 29)
        Me.OkButton.TabIndex = 15
        Me.OkButton.Text = "Save && Exit"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'EditAllCommandsButton
        '
        Me.EditAllCommandsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EditAllCommandsButton.Enabled = False
        Me.EditAllCommandsButton.Location = New System.Drawing.Point(6, 10)
        Me.EditAllCommandsButton.Name = "cmdEditAllCommands"
        Me.EditAllCommandsButton.Size = New System.Drawing.Size(104, 29)
        Me.EditAllCommandsButton.TabIndex = 21
        Me.EditAllCommandsButton.Text = StringTable.GetString108()
        Me.EditAllCommandsButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.EditAllCommandsButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddButton.Enabled = False
        Me.AddButton.Location = New System.Drawing.Point(134, 10)
        Me.AddButton.Name = "cmdAdd"
        Me.AddButton.Size = New System.Drawing.Size(104, 29)
        Me.AddButton.TabIndex = 19
        Me.AddButton.Text = StringTable.GetString110()
        Me.AddButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'ViewModesMenu
        '
        Me.ViewModesMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmallViewItem, Me.MediumViewItem, Me.LargeViewItem, Me.SmallViewWithDescItem, Me.MediumViewWithDescItem, Me.LargeViewWithDescItem})
        Me.ViewModesMenu.Name = StringTable.GetString111()
        Me.ViewModesMenu.Size = New System.Drawing.Size(237, 136)
        '
        'SmallViewItem
        '
        Me.SmallViewItem.Name = "tsmiSmall"
        Me.SmallViewItem.Size = New System.Drawing.Size(236, 22)
        Me.SmallViewItem.Text = "Small buttons"
        '
        'MediumViewItem
        '
        Me.MediumViewItem.Name = "tsmiMedium"
        Me.MediumViewItem.Size = New System.Drawing.Size(236, 22)
        Me.MediumViewItem.Text = "Normal buttons"
        '
        'LargeViewItem
        '
        Me.LargeViewItem.Name = "tsmiLarge"
        Me.LargeViewItem.Size = New System.Drawing.Size(236, 22)
        Me.LargeViewItem.Text = "Large Buttons"
        '
        'SmallViewWithDescItem
        '
        Me.SmallViewWithDescItem.Name = "tsmiSmallWithDesc"
        Me.SmallViewWithDescItem.Size = New System.Drawing.Size(236, 22)
        Me.SmallViewWithDescItem.Text = StringTable.GetString119()
        '
        'MediumViewWithDescItem
        '
        Me.MediumViewWithDescItem.Name = "tsmiMediumWithDesc"
        Me.MediumViewWithDescItem.Size = New System.Drawing.Size(236, 22)
        Me.MediumViewWithDescItem.Text = "Normal buttons with labels"
        '
        'LargeViewWithDescItem
        '
        Me.LargeViewWithDescItem.Name = "tsmiLargeWithDesc"
        Me.LargeViewWithDescItem.Size = New System.Drawing.Size(236, 22)
        Me.LargeViewWithDescItem.Text = StringTable.GetString123()
        '
        'InfoLink
        '
        Me.InfoLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoLink.AutoSize = True
        Me.InfoLink.Location = New System.Drawing.Point(322, 13)
        Me.InfoLink.Name = "lbInfo"
        Me.InfoLink.Size = New System.Drawing.Size(223, 13)
        Me.InfoLink.TabIndex = 22
        Me.InfoLink.TabStop = True
        Me.InfoLink.Text = "Information about data folder and data file"
        Me.ToolTip.SetToolTip(Me.InfoLink, StringTable.GetString126())
        '
        'ImportMenu
        '
        Me.ImportMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenDataFileItem, Me.ImportAtcFileItem, Me.ImportArgFileItem, Me.SaveAsDataFileItem, Me.SeparatorOne, Me.ReloadDataItem, Me.LogWindowItem})
        Me.ImportMenu.Name = "cmnuImport"
        Me.ImportMenu.Size = New System.Drawing.Size(285, 142)
        '
        'OpenDataFileItem
        '
        Me.OpenDataFileItem.Name = "OpenDataFiletsmi"
        Me.OpenDataFileItem.Size = New System.Drawing.Size(284, 22)
        Me.OpenDataFileItem.Text = "Open Data File"
        '
        'ImportAtcFileItem
        '
        Me.ImportAtcFileItem.Name = "ImportAtcFilestsmi"
        Me.ImportAtcFileItem.Size = New System.Drawing.Size(284, 22)
        Me.ImportAtcFileItem.Text = "Import ATC file(s)"
        '
        'ImportArgFileItem
        '
        Me.ImportArgFileItem.Name = "ImportArgFiletsmi"
        Me.ImportArgFileItem.Size = New System.Drawing.Size(284, 22)
        Me.ImportArgFileItem.Text = "Import ARG file"
        '
        'SaveAsDataFileItem
        '
        Me.SaveAsDataFileItem.Name = "SaveAsDataFiletsmi"
        Me.SaveAsDataFileItem.Size = New System.Drawing.Size(284, 22)
        Me.SaveAsDataFileItem.Text = "Save Data File As"
        '
        'SeparatorOne
        '
        Me.SeparatorOne.Name = "ToolStripSeparator1"
        Me.SeparatorOne.Size = New System.Drawing.Size(281, 6)
        '
        'ReloadDataItem
        '
        Me.ReloadDataItem.Name = "ReloadDatamsi"
        Me.ReloadDataItem.Size = New System.Drawing.Size(284, 22)
        Me.ReloadDataItem.Text = "Reload data from Palette folder"
        '
        'LogWindowItem
        '
        Me.LogWindowItem.Name = "LogWindowsmi"
        Me.LogWindowItem.Size = New System.Drawing.Size(284, 22)
        Me.LogWindowItem.Text = "Show log window"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(7, 16)
        Me.DescriptionLabel.Name = "lbDesc"
        Me.DescriptionLabel.Size = New System.Drawing.Size(16, 13)
        Me.DescriptionLabel.TabIndex = 20
        Me.DescriptionLabel.Text = "..."
        '
        'FirstColumn
        '
        Me.FirstColumn.HeaderText = "ID"
        Me.FirstColumn.Name = "DataGridViewTextBoxColumn1"
        Me.FirstColumn.ReadOnly = True
        Me.FirstColumn.Width = 25
        '
        'SecondColumn
        '
        Me.SecondColumn.HeaderText = "Pallet Name"
        Me.SecondColumn.Name = "DataGridViewTextBoxColumn2"
        '
        'ThirdColumn
        '
        Me.ThirdColumn.HeaderText = "Description"
        Me.ThirdColumn.Name = "DataGridViewTextBoxColumn3"
        '
        'FourthColumn
        '
        Me.FourthColumn.HeaderText = "Group"
        Me.FourthColumn.Name = "DataGridViewTextBoxColumn4"
        '
        'FifthColumn
        '
        Me.FifthColumn.HeaderText = "Palette Definition Name"
        Me.FifthColumn.Name = "DataGridViewTextBoxColumn5"
        Me.FifthColumn.ReadOnly = True
        Me.FifthColumn.Width = 125
        '
        'AddMenu
        '
        Me.AddMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewItem, Me.CopySelectedItem, Me.CreatePaletteRefItem})
        Me.AddMenu.Name = StringTable.GetString142()
        Me.AddMenu.Size = New System.Drawing.Size(283, 70)
        '
        'AddNewItem
        '
        Me.AddNewItem.Name = "AddNew_tsmi"
        Me.AddNewItem.Size = New System.Drawing.Size(282, 22)
        Me.AddNewItem.Text = "Add new palette"
        '
        'CopySelectedItem
        '
        Me.CopySelectedItem.Name = "CopySelected_tsmi"
        Me.CopySelectedItem.Size = New System.Drawing.Size(282, 22)
        Me.CopySelectedItem.Text = "Copy selected palette definitions"
        '
        'CreatePaletteRefItem
        '
        Me.CreatePaletteRefItem.Name = "CreatePaletteRef_tsmi"
        Me.CreatePaletteRefItem.Size = New System.Drawing.Size(282, 22)
        Me.CreatePaletteRefItem.Text = "Create reference to selected palette definition"
        '
        'EditMenu
        '
        Me.EditMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAllCommandsItem, Me.EditSelectedCommandsItem, Me.EditAllPaletteRefsItem, Me.EditPaletteGroupsItem})
        Me.EditMenu.Name = StringTable.GetString149()
        Me.EditMenu.Size = New System.Drawing.Size(402, 92)
        '
        'EditAllCommandsItem
        '
        Me.EditAllCommandsItem.Name = "EditAllCmds_msi"
        Me.EditAllCommandsItem.Size = New System.Drawing.Size(401, 22)
        Me.EditAllCommandsItem.Text = "Edit all commands of all palettes..."
        '
        'EditSelectedCommandsItem
        '
        Me.EditSelectedCommandsItem.Name = "EditSelectedCmds_msi"
        Me.EditSelectedCommandsItem.Size = New System.Drawing.Size(401, 22)
        Me.EditSelectedCommandsItem.Text = "Edit selected commands..."
        '
        'EditAllPaletteRefsItem
        '
        Me.EditAllPaletteRefsItem.Enabled = False
        Me.EditAllPaletteRefsItem.Name = "EditAllPalRefs_msi"
        Me.EditAllPaletteRefsItem.Size = New System.Drawing.Size(401, 22)
        Me.EditAllPaletteRefsItem.Text = "Edit all palette references..."
        Me.EditAllPaletteRefsItem.Visible = False
        '
        'EditPaletteGroupsItem
        '
        Me.EditPaletteGroupsItem.Name = "EditToolPaletteGroups_msi"
        Me.EditPaletteGroupsItem.Size = New System.Drawing.Size(401, 22)
        Me.EditPaletteGroupsItem.Text = StringTable.GetString157()
        '
        'TroubleMenu
        '
        Me.TroubleMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConvertMacrosItem, Me.CollectCommandsItem, Me.LogItem, Me.SeparatorTwo, Me.PurgeItem})
        Me.TroubleMenu.Name = StringTable.GetString149()
        Me.TroubleMenu.Size = New System.Drawing.Size(342, 98)
        '
        'ConvertMacrosItem
        '
        Me.ConvertMacrosItem.Name = "tsmiConvertMacros"
        Me.ConvertMacrosItem.Size = New System.Drawing.Size(341, 22)
        Me.ConvertMacrosItem.Text = StringTable.GetString159()
        '
        'CollectCommandsItem
        '
        Me.CollectCommandsItem.Name = "tsmiCollectCmds"
        Me.CollectCommandsItem.Size = New System.Drawing.Size(341, 22)
        Me.CollectCommandsItem.Text = "Restore commands after TestLab removed"
        Me.CollectCommandsItem.Visible = False
        '
        'LogItem
        '
        Me.LogItem.Name = "tsmiLog"
        Me.LogItem.Size = New System.Drawing.Size(341, 22)
        Me.LogItem.Text = "Show log window"
        '
        'SeparatorTwo
        '
        Me.SeparatorTwo.Name = "ToolStripSeparator2"
        Me.SeparatorTwo.Size = New System.Drawing.Size(338, 6)
        '
        'PurgeItem
        '
        Me.PurgeItem.Name = "tsmiPurge"
        Me.PurgeItem.Size = New System.Drawing.Size(341, 22)
        Me.PurgeItem.Text = "Purge (remove from Substitution list)..."
        '
        'FooterPanel
        '
        Me.FooterPanel.CanvasColor = System.Drawing.SystemColors.Control
        Me.FooterPanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.FooterPanel.Controls.Add(Me.DescriptionLabel)
        Me.FooterPanel.Controls.Add(Me.OkButton)
        Me.FooterPanel.Controls.Add(Me.CancelButton)
        Me.FooterPanel.Controls.Add(Me.SetHomeButton)
        Me.FooterPanel.Controls.Add(Me.InfoLink)
        Me.FooterPanel.DisabledBackColor = System.Drawing.Color.Empty
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 501)
        Me.FooterPanel.Name = "PanelEx1"
        Me.FooterPanel.Size = New System.Drawing.Size(974, 39)
        Me.FooterPanel.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.FooterPanel.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.FooterPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.FooterPanel.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.FooterPanel.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.FooterPanel.Style.GradientAngle = 90
        Me.FooterPanel.TabIndex = 23
        '
        'SetHomeButton
        '
        Me.SetHomeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SetHomeButton.Enabled = False
        Me.SetHomeButton.Image = ButtonImages.SetHome
        Me.SetHomeButton.Location = New System.Drawing.Point(568, 5)
        Me.SetHomeButton.Name = "cmdSetHome"
        Me.SetHomeButton.Size = New System.Drawing.Size(163, 29)
        Me.SetHomeButton.TabIndex = 22
        Me.SetHomeButton.Text = StringTable.GetString164()
        Me.SetHomeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SetHomeButton.UseVisualStyleBackColor = True
        '
        'MainPanel
        '
        Me.MainPanel.CanvasColor = System.Drawing.SystemColors.Control
        Me.MainPanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.MainPanel.Controls.Add(Me.Grid)
        Me.MainPanel.Controls.Add(Me.ActionPanel)
        Me.MainPanel.Controls.Add(Me.HeaderPanel)
        Me.MainPanel.Controls.Add(Me.Splitter)
        Me.MainPanel.Controls.Add(Me.SidePanel)
        Me.MainPanel.DisabledBackColor = System.Drawing.Color.Empty
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "PanelEx2"
        Me.MainPanel.Size = New System.Drawing.Size(974, 501)
        Me.MainPanel.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.MainPanel.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.MainPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.MainPanel.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.MainPanel.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.MainPanel.Style.GradientAngle = 90
        Me.MainPanel.TabIndex = 27
        '
        'ActionPanel
        '
        Me.ActionPanel.CanvasColor = System.Drawing.SystemColors.Control
        Me.ActionPanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ActionPanel.Controls.Add(Me.EditAllCommandsButton)
        Me.ActionPanel.Controls.Add(Me.AddButton)
        Me.ActionPanel.Controls.Add(Me.DeleteButton)
        Me.ActionPanel.DisabledBackColor = System.Drawing.Color.Empty
        Me.ActionPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ActionPanel.Location = New System.Drawing.Point(0, 456)
        Me.ActionPanel.Name = "PanelEx5"
        Me.ActionPanel.Size = New System.Drawing.Size(638, 45)
        Me.ActionPanel.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ActionPanel.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ActionPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ActionPanel.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ActionPanel.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ActionPanel.Style.GradientAngle = 90
        Me.ActionPanel.TabIndex = 21
        '
        'HeaderPanel
        '
        Me.HeaderPanel.CanvasColor = System.Drawing.SystemColors.Control
        Me.HeaderPanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.HeaderPanel.Controls.Add(Me.TroubleShooterButton)
        Me.HeaderPanel.Controls.Add(Me.SignOutButton)
        Me.HeaderPanel.Controls.Add(Me.ImportAtcsButton)
        Me.HeaderPanel.DisabledBackColor = System.Drawing.Color.Empty
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Name = "PanelEx4"
        Me.HeaderPanel.Size = New System.Drawing.Size(638, 41)
        Me.HeaderPanel.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.HeaderPanel.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.HeaderPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.HeaderPanel.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.HeaderPanel.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.HeaderPanel.Style.GradientAngle = 90
        Me.HeaderPanel.TabIndex = 17
        '
        'TroubleShooterButton
        '
        Me.TroubleShooterButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TroubleShooterButton.Enabled = False
        Me.TroubleShooterButton.FlatAppearance.BorderSize = 0
        Me.TroubleShooterButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TroubleShooterButton.Image = ButtonImages.TroubleShooter
        Me.TroubleShooterButton.Location = New System.Drawing.Point(90, 6)
        Me.TroubleShooterButton.Name = "cmdTroubleShooterMenu"
        Me.TroubleShooterButton.Size = New System.Drawing.Size(132, 29)
        Me.TroubleShooterButton.TabIndex = 21
        Me.TroubleShooterButton.Text = "   Trouble  shooter"
        Me.TroubleShooterButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TroubleShooterButton.UseVisualStyleBackColor = False
        '
        'SignOutButton
        '
        Me.SignOutButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SignOutButton.Enabled = False
        Me.SignOutButton.FlatAppearance.BorderSize = 0
        Me.SignOutButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SignOutButton.Image = ButtonImages.SignOut
        Me.SignOutButton.Location = New System.Drawing.Point(228, 6)
        Me.SignOutButton.Name = "cmdSignOut"
        Me.SignOutButton.Size = New System.Drawing.Size(132, 29)
        Me.SignOutButton.TabIndex = 20
        Me.SignOutButton.Text = StringTable.GetString169()
        Me.SignOutButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SignOutButton.UseVisualStyleBackColor = False
        '
        'ImportAtcsButton
        '
        Me.ImportAtcsButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ImportAtcsButton.Enabled = False
        Me.ImportAtcsButton.FlatAppearance.BorderSize = 0
        Me.ImportAtcsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ImportAtcsButton.Image = ButtonImages.Import
        Me.ImportAtcsButton.Location = New System.Drawing.Point(8, 6)
        Me.ImportAtcsButton.Name = "cmdImportAtcs"
        Me.ImportAtcsButton.Size = New System.Drawing.Size(76, 29)
        Me.ImportAtcsButton.TabIndex = 20
        Me.ImportAtcsButton.Text = StringTable.GetString171()
        Me.ImportAtcsButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ImportAtcsButton.UseVisualStyleBackColor = False
        '
        'Splitter
        '
        Me.Splitter.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Splitter.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Splitter.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Splitter.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.Splitter.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter.ExpandableControl = Me.SidePanel
        Me.Splitter.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Splitter.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Splitter.ExpandLineColor = System.Drawing.Color.Black
        Me.Splitter.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.Splitter.ForeColor = System.Drawing.Color.Black
        Me.Splitter.GripDarkColor = System.Drawing.Color.Black
        Me.Splitter.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.Splitter.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Splitter.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.Splitter.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(155, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.Splitter.HotBackColor2 = System.Drawing.Color.Empty
        Me.Splitter.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.Splitter.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.Splitter.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Splitter.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Splitter.HotExpandLineColor = System.Drawing.Color.Black
        Me.Splitter.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.Splitter.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Splitter.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Splitter.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Splitter.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.Splitter.Location = New System.Drawing.Point(638, 0)
        Me.Splitter.Name = "ExpandableSplitter1"
        Me.Splitter.Size = New System.Drawing.Size(6, 501)
        Me.Splitter.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.Splitter.TabIndex = 4
        Me.Splitter.TabStop = False
        '
        'SidePanel
        '
        Me.SidePanel.CanvasColor = System.Drawing.SystemColors.Control
        Me.SidePanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.SidePanel.DisabledBackColor = System.Drawing.Color.Empty
        Me.SidePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.SidePanel.Location = New System.Drawing.Point(644, 0)
        Me.SidePanel.MaximumSize = New System.Drawing.Size(600, 0)
        Me.SidePanel.MinimumSize = New System.Drawing.Size(300, 0)
        Me.SidePanel.Name = "PanelEx3"
        Me.SidePanel.Size = New System.Drawing.Size(330, 501)
        Me.SidePanel.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.SidePanel.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.SidePanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.SidePanel.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.SidePanel.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.SidePanel.Style.GradientAngle = 90
        Me.SidePanel.TabIndex = 0
        '
        'StyleManager
        '
        Me.StyleManager.ManagerStyle = DevComponents.DotNetBar.eStyle.VisualStudio2012Light
        Me.StyleManager.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(204, Byte), Integer)))
        '
        'PaletteEditorForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(974, 540)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.FooterPanel)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(900, 39)
        Me.Name = "PaletteEditorForm2"
        Me.ShowIcon = False
        Me.Text = "Default Command Palette(s)"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ViewModesMenu.ResumeLayout(False)
        Me.ImportMenu.ResumeLayout(False)
        Me.AddMenu.ResumeLayout(False)
        Me.EditMenu.ResumeLayout(False)
        Me.TroubleMenu.ResumeLayout(False)
        Me.FooterPanel.ResumeLayout(False)
        Me.FooterPanel.PerformLayout()
        Me.MainPanel.ResumeLayout(False)
        Me.ActionPanel.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grid As System.Windows.Forms.DataGridView
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents PaletteEditor As CyroLio.ucPaletteEditor
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents IdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DefinitionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImportAtcsButton As System.Windows.Forms.Button
    Friend WithEvents ImportMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImportAtcFileItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportArgFileItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenDataFileItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsDataFileItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SecondColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ThirdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FourthColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FifthColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents CountColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EditAllCommandsButton As System.Windows.Forms.Button
    Friend WithEvents SeparatorOne As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogWindowItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopySelectedItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreatePaletteRefItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAllCommandsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditSelectedCommandsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditAllPaletteRefsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadDataItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetHomeButton As System.Windows.Forms.Button
    Friend WithEvents ViewModesMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SmallViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediumViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallViewWithDescItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediumViewWithDescItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeViewWithDescItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TroubleShooterButton As System.Windows.Forms.Button
    Friend WithEvents TroubleMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConvertMacrosItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollectCommandsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeparatorTwo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PurgeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents EditPaletteGroupsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoLink As System.Windows.Forms.LinkLabel
    Friend WithEvents SignOutButton As System.Windows.Forms.Button
    Friend WithEvents FooterPanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents MainPanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ActionPanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents HeaderPanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Splitter As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents SidePanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents StyleManager As DevComponents.DotNetBar.StyleManager
End Class
End Namespace
