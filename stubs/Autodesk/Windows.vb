' Stand-in for the AutoCAD .NET API, namespace Autodesk.AutoCAD.Windows: a palette set is a
' window that shows the controls added to it; the colour dialog is WinForms' colour dialog.
' Written from the add-in's calls; their look is not rebuilt.

Namespace Autodesk.AutoCAD.Windows

    Public Enum DockSides
        Left
    End Enum

    ''' <summary>
    ''' A tool window holding the palettes (controls) added to it. Closing it hides it, as the
    ''' palette set of the host does, so Visible shows it again.
    ''' </summary>
    Public Class PaletteSet
        Inherits System.Windows.Forms.Form
        Private mDock As DockSides
        Private mCount As Integer

        Public Sub New(name As String, cmd As String, toolID As Guid)
            Me.Name = name
            Text = name
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
            ShowInTaskbar = False
            StartPosition = System.Windows.Forms.FormStartPosition.Manual
        End Sub

        ''' <summary>Adds a palette: the control fills the window.</summary>
        Public Function Add(name As String, control As System.Windows.Forms.Control) As Object
            control.Dock = System.Windows.Forms.DockStyle.Fill
            control.Name = name
            Controls.Add(control)
            mCount += 1
            Return control
        End Function

        ''' <summary>The number of palettes added.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return mCount
            End Get
        End Property

        ''' <summary>Left places the window at the left edge of the screen, as tall as the screen.</summary>
        Public Shadows Property Dock As DockSides
            Get
                Return mDock
            End Get
            Set(value As DockSides)
                mDock = value
                Dim area = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
                If value = DockSides.Left Then Bounds = New System.Drawing.Rectangle(area.Left, area.Top, Width, area.Height)
            End Set
        End Property

        Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
            If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
            MyBase.OnFormClosing(e)
        End Sub
    End Class

    ''' <summary>Picks an RGB colour; the colour it starts from is the one set in Color.</summary>
    Public Class ColorDialog
        Public Property Color As Colors.Color
        ''' <summary>Kept; the WinForms dialog offers plain colours only.</summary>
        Public Property IncludeByBlockByLayer As Boolean

        Public Function ShowDialog() As System.Windows.Forms.DialogResult
            Using dlg As New System.Windows.Forms.ColorDialog
                If Color IsNot Nothing Then dlg.Color = Color.ColorValue
                Dim result = dlg.ShowDialog()
                If result = System.Windows.Forms.DialogResult.OK Then Color = Colors.Color.FromRgb(dlg.Color.R, dlg.Color.G, dlg.Color.B)
                Return result
            End Using
        End Function
    End Class

End Namespace
