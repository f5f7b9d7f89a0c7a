Imports Autodesk.AutoCAD.Windows

Namespace CyroLio
    ''' <summary>
    ''' The control that the palette window holds: a ucPaletteControl docked to fill, showing the
    ''' home palette of PaletteDefs.Main and the palettes that its buttons jump to.
    ''' </summary>
    Public Class PaletteView
        Inherits UserControl

        ''' <summary>
        ''' Back colour of the button panel of every palette control.
        ''' </summary>
        Public Shared PanelBackColor As Color = SystemColors.Control
        Public WithEvents m As New ucPaletteControl

        Public Sub New()
            m.Dock = DockStyle.Fill
            m.Editmode = False
            MinimumSize = m.MinimumSize
            Controls.Add(m)
        End Sub

        ''' <summary>
        ''' Shows the home palette, in the view mode chosen in the editor, now and again each time
        ''' the palettes are reloaded.
        ''' </summary>
        Public Sub SetupLayout(pal As PaletteSet)
            AddHandler ElvatiaToolPalette.PaletteDefs.Main.Reloaded, AddressOf ShowHomePalette
            ShowHomePalette()
        End Sub

        Private Sub ShowHomePalette()
            m.CurrentViewMode = CType(Global.My.Settings.ViewMode, ucPaletteControl.ViewMode)
            m.ShowPalette(ElvatiaToolPalette.PaletteDefs.Main.HomePalette)
        End Sub

        ''' <summary>
        ''' A button whose command has a jump-to palette shows that palette.
        ''' </summary>
        Private Sub m_CommandDefClick(cmdDef As ElvatiaToolPalette.CommandDef, cmdRef As ElvatiaToolPalette.CommandRef) Handles m.CommandDefClick
            If cmdRef.JumpToPalette IsNot Nothing Then m.ShowPalette(cmdRef.JumpToPalette)
        End Sub

        Private Sub PaletteView_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
            RemoveHandler ElvatiaToolPalette.PaletteDefs.Main.Reloaded, AddressOf ShowHomePalette
        End Sub
    End Class
End Namespace
