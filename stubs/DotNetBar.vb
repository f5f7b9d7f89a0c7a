' Stand-in for DevComponents.DotNetBar, a WinForms UI library: just enough for the palette
' editor's designer. PanelEx is a Panel and ExpandableSplitter a Splitter; the style settings are
' kept and their look is not rebuilt. Written from the add-in's calls.

Namespace DevComponents.DotNetBar

    ''' <summary>
    ''' The enums hold only the members that the designer code assigns. ItemStyle's colour holders
    ''' and PanelEx's Style are read-only and created with their owner, so the designer sets their
    ''' members in place instead of replacing them. StyleManager adds itself to the container passed
    ''' to its constructor, and MetroColorGeneratorParameters only stores its two colours.
    ''' </summary>
    Public Enum eColorSchemePart
        PanelBackground
        PanelBorder
        PanelText
        ItemText
        BarBackground
        ItemPressedBackground
        ItemPressedBackground2
    End Enum

    Public Enum eBorderType
        SingleLine
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum

    Public Enum eSplitterStyle
        Office2007
    End Enum

    Public Enum eStyle
        VisualStudio2012Light
    End Enum

    Public Class ColorEx
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    Public Class ItemStyle
        Public Property Alignment As StringAlignment
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public ReadOnly Property ForeColor As New ColorEx
    End Class

    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        Public ReadOnly Property Style As New ItemStyle
    End Class

    ''' <summary>A splitter that can collapse the control named in ExpandableControl; the stand-in only splits.</summary>
    Public Class ExpandableSplitter
        Inherits Splitter
        Public Property ExpandableControl As Control
        Public Property Style As eSplitterStyle
        Public Property BackColor2 As Color
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property ExpandFillColor As Color
        Public Property ExpandFillColorSchemePart As eColorSchemePart
        Public Property ExpandLineColor As Color
        Public Property ExpandLineColorSchemePart As eColorSchemePart
        Public Property GripDarkColor As Color
        Public Property GripDarkColorSchemePart As eColorSchemePart
        Public Property GripLightColor As Color
        Public Property GripLightColorSchemePart As eColorSchemePart
        Public Property HotBackColor As Color
        Public Property HotBackColor2 As Color
        Public Property HotBackColor2SchemePart As eColorSchemePart
        Public Property HotBackColorSchemePart As eColorSchemePart
        Public Property HotExpandFillColor As Color
        Public Property HotExpandFillColorSchemePart As eColorSchemePart
        Public Property HotExpandLineColor As Color
        Public Property HotExpandLineColorSchemePart As eColorSchemePart
        Public Property HotGripDarkColor As Color
        Public Property HotGripDarkColorSchemePart As eColorSchemePart
        Public Property HotGripLightColor As Color
        Public Property HotGripLightColorSchemePart As eColorSchemePart
    End Class

    Public Class StyleManager
        Inherits ComponentModel.Component
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters

        Public Sub New(container As ComponentModel.IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables

    Public Class MetroColorGeneratorParameters
        Public ReadOnly Property CanvasColor As Color
        Public ReadOnly Property BaseColor As Color

        Public Sub New(canvasColor As Color, baseColor As Color)
            Me.CanvasColor = canvasColor
            Me.BaseColor = baseColor
        End Sub
    End Class

End Namespace
