<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditCategoriesTree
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditCategoriesTree))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CancelCommand = New System.Windows.Forms.Button
        Me.OkCommand = New System.Windows.Forms.Button
        Me.TreeView2 = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.DeleteCommand = New System.Windows.Forms.Button
        Me.AddCommand = New System.Windows.Forms.Button
        Me.EditCommand = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(11, 28)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(465, 428)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Category")
        Me.ImageList1.Images.SetKeyName(1, "Default")
        Me.ImageList1.Images.SetKeyName(2, "User")
        '
        'CancelCommand
        '
        Me.CancelCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelCommand.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelCommand.Location = New System.Drawing.Point(758, 470)
        Me.CancelCommand.Name = "cmdCancel"
        Me.CancelCommand.Size = New System.Drawing.Size(104, 29)
        Me.CancelCommand.TabIndex = 16
        Me.CancelCommand.Text = "Cancel"
        Me.CancelCommand.UseVisualStyleBackColor = True
        '
        'OkCommand
        '
        Me.OkCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkCommand.Location = New System.Drawing.Point(640, 470)
        Me.OkCommand.Name = "cmdOK"
        Me.OkCommand.Size = New System.Drawing.Size(104, 29)
        Me.OkCommand.TabIndex = 17
        Me.OkCommand.Text = "OK"
        Me.OkCommand.UseVisualStyleBackColor = True
        '
        'TreeView2
        '
        Me.TreeView2.AllowDrop = True
        Me.TreeView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView2.ImageIndex = 0
        Me.TreeView2.ImageList = Me.ImageList1
        Me.TreeView2.Location = New System.Drawing.Point(482, 28)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.SelectedImageIndex = 0
        Me.TreeView2.Size = New System.Drawing.Size(380, 428)
        Me.TreeView2.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Object"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(373, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Category"
        '
        'DeleteCommand
        '
        Me.DeleteCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteCommand.Location = New System.Drawing.Point(520, 470)
        Me.DeleteCommand.Name = "cmdDelete"
        Me.DeleteCommand.Size = New System.Drawing.Size(104, 29)
        Me.DeleteCommand.TabIndex = 22
        Me.DeleteCommand.Text = "&Delete"
        Me.DeleteCommand.UseVisualStyleBackColor = True
        '
        'AddCommand
        '
        Me.AddCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddCommand.Location = New System.Drawing.Point(401, 470)
        Me.AddCommand.Name = "cmdAdd"
        Me.AddCommand.Size = New System.Drawing.Size(104, 29)
        Me.AddCommand.TabIndex = 21
        Me.AddCommand.Text = "Add"
        Me.AddCommand.UseVisualStyleBackColor = True
        '
        'EditCommand
        '
        Me.EditCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditCommand.Location = New System.Drawing.Point(281, 470)
        Me.EditCommand.Name = "cmdEdit"
        Me.EditCommand.Size = New System.Drawing.Size(104, 29)
        Me.EditCommand.TabIndex = 23
        Me.EditCommand.Text = "&Edit"
        Me.EditCommand.UseVisualStyleBackColor = True
        '
        'frmEditCategoriesTree
        '
        Me.AcceptButton = Me.OkCommand
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelCommand
        Me.ClientSize = New System.Drawing.Size(874, 511)
        Me.Controls.Add(Me.EditCommand)
        Me.Controls.Add(Me.DeleteCommand)
        Me.Controls.Add(Me.AddCommand)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TreeView2)
        Me.Controls.Add(Me.CancelCommand)
        Me.Controls.Add(Me.OkCommand)
        Me.Controls.Add(Me.TreeView1)
        Me.Name = "frmEditCategoriesTree"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Categories"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelCommand As System.Windows.Forms.Button
    Friend WithEvents OkCommand As System.Windows.Forms.Button
    Public WithEvents TreeView1 As System.Windows.Forms.TreeView
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents TreeView2 As System.Windows.Forms.TreeView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DeleteCommand As System.Windows.Forms.Button
    Friend WithEvents AddCommand As System.Windows.Forms.Button
    Friend WithEvents EditCommand As System.Windows.Forms.Button
End Class
