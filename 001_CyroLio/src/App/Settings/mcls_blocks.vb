' Stores settings records for reports, layers and their limits, text styles and dimension styles,
' each as private fields behind read-write properties. LayerEntry is the only class here that
' refers to another, holding one LimitSettings by reference. No setter validates or converts
' anything, so each value is stored exactly as given and readers must accept any range. A field
' that no constructor sets keeps the Visual Basic default: Nothing for strings, 0 for numbers and
' False for Booleans.
Imports CyroLio
Imports App.Strings

Namespace Global.App.Settings
Friend Class ReportSettings
    ''' <summary>
    ''' Title, Subtitle, Author and Notes all start from the same StringTable.DecodedString26 value,
    ''' so these four are never Nothing on a new object. Sharing that value is harmless, because
    ''' each setter replaces the reference instead of changing the string.
    ''' </summary>
    Sub New()
        m_strTitle = StringTable.DecodedString26
        m_strSubtitle = StringTable.DecodedString26
        m_strAuthor = StringTable.DecodedString26
        m_strNotes = StringTable.DecodedString26
    End Sub

    Private m_strTitle As String

    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal Value As String)
            m_strTitle = Value
        End Set
    End Property

    Private m_strSubtitle As String

    Public Property Subtitle() As String
        Get
            Return m_strSubtitle
        End Get
        Set(ByVal Value As String)
            m_strSubtitle = Value
        End Set
    End Property

    ''' <summary>
    ''' Footer and Header are not set by the constructor, so unlike Title they read Nothing until
    ''' assigned.
    ''' </summary>
    Private m_strFooter As String

    Public Property Footer() As String
        Get
            Return m_strFooter
        End Get
        Set(ByVal Value As String)
            m_strFooter = Value
        End Set
    End Property

    Private m_strHeader As String

    Public Property Header() As String
        Get
            Return m_strHeader
        End Get
        Set(ByVal Value As String)
            m_strHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Width and Height start at 0 and accept any Double, including negatives. Nothing keeps them
    ''' in proportion.
    ''' </summary>
    Private m_dWidth As Double

    Public Property Width() As Double
        Get
            Return m_dWidth
        End Get
        Set(ByVal Value As Double)
            m_dWidth = Value
        End Set
    End Property

    Private m_dHeight As Double

    Public Property Height() As Double
        Get
            Return m_dHeight
        End Get
        Set(ByVal Value As Double)
            m_dHeight = Value
        End Set
    End Property

    Private m_strAuthor As String

    Public Property Author() As String
        Get
            Return m_strAuthor
        End Get
        Set(ByVal Value As String)
            m_strAuthor = Value
        End Set
    End Property

    ''' <summary>
    ''' Margin, Padding, Spacing and Offset are independent values starting at 0. Nothing here
    ''' checks that they fit inside Width and Height.
    ''' </summary>
    Private m_dMargin As Double

    Public Property Margin() As Double
        Get
            Return m_dMargin
        End Get
        Set(ByVal Value As Double)
            m_dMargin = Value
        End Set
    End Property

    Private m_dPadding As Double

    Public Property Padding() As Double
        Get
            Return m_dPadding
        End Get
        Set(ByVal Value As Double)
            m_dPadding = Value
        End Set
    End Property

    Private m_dSpacing As Double

    Public Property Spacing() As Double
        Get
            Return m_dSpacing
        End Get
        Set(ByVal Value As Double)
            m_dSpacing = Value
        End Set
    End Property

    ''' <summary>
    ''' Scale starts at 0, not 1, because the constructor leaves it alone. A reader that multiplies
    ''' by it gets 0 until a value is set.
    ''' </summary>
    Private m_dScale As Double

    Public Property Scale() As Double
        Get
            Return m_dScale
        End Get
        Set(ByVal Value As Double)
            m_dScale = Value
        End Set
    End Property

    Private m_dOffset As Double

    Public Property Offset() As Double
        Get
            Return m_dOffset
        End Get
        Set(ByVal Value As Double)
            m_dOffset = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts False, so a new ReportSettings reads as not visible until this is set.
    ''' </summary>
    Private m_bVisible As Boolean

    Public Property Visible() As Boolean
        Get
            Return m_bVisible
        End Get
        Set(ByVal Value As Boolean)
            m_bVisible = Value
        End Set
    End Property

    Private m_strNotes As String

    Public Property Notes() As String
        Get
            Return m_strNotes
        End Get
        Set(ByVal Value As String)
            m_strNotes = Value
        End Set
    End Property

End Class

''' <summary>
''' With no constructor, a new entry has Name as Nothing, Enabled as False and Limits as Nothing.
''' Callers must assign Limits before reading any of its members.
''' </summary>
Friend Class LayerEntry

    Private m_strName As String
    Private m_bEnabled As Boolean

    ''' <summary>
    ''' Holds a reference, and the getter returns the same object. Changing its properties changes
    ''' this entry's limits, and one LimitSettings given to several entries is shared by all of
    ''' them.
    ''' </summary>
    Private m_Limits As LimitSettings

    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return m_bEnabled
        End Get

        Set(ByVal value As Boolean)
            m_bEnabled = value
        End Set
    End Property

    Public Property Limits() As LimitSettings
        Get
            Return m_Limits
        End Get

        Set(ByVal value As LimitSettings)
            m_Limits = value
        End Set
    End Property

End Class

Friend Class LimitSettings


    ''' <summary>
    ''' Timeout starts at -1 and MinimumLevel at -100 rather than 0. Tolerance is set to 0, which
    ''' equals its default, so a tolerance of 0 cannot be told apart from one that was never set.
    ''' </summary>
    Sub New()
        m_lTimeout = -1
        m_dTolerance = 0
        m_iMinimumLevel = -100
    End Sub

    ''' <summary>
    ''' A Long, so timeouts beyond the Integer range fit, and negative values such as the starting
    ''' -1 are accepted.
    ''' </summary>
    Private m_lTimeout As Long

    Public Property Timeout() As Long
        Get
            Return m_lTimeout
        End Get
        Set(ByVal Value As Long)
            m_lTimeout = Value
        End Set
    End Property

    ''' <summary>
    ''' Code, Label, Description and Unit start as Nothing and are stored unchanged, including empty
    ''' or padded text.
    ''' </summary>
    Private m_strCode As String

    Public Property Code() As String
        Get
            Return m_strCode
        End Get
        Set(ByVal Value As String)
            m_strCode = Value
        End Set
    End Property

    Private m_dTolerance As Double

    Public Property Tolerance() As Double
        Get
            Return m_dTolerance
        End Get
        Set(ByVal Value As Double)
            m_dTolerance = Value
        End Set
    End Property

    Private m_iMinimumLevel As Integer

    Public Property MinimumLevel() As Integer
        Get
            Return m_iMinimumLevel
        End Get
        Set(ByVal Value As Integer)
            m_iMinimumLevel = Value
        End Set
    End Property

    Private m_strLabel As String

    Public Property Label() As String
        Get
            Return m_strLabel
        End Get
        Set(ByVal Value As String)
            m_strLabel = Value
        End Set
    End Property

    Private m_strDescription As String

    Public Property Description() As String
        Get
            Return m_strDescription
        End Get
        Set(ByVal Value As String)
            m_strDescription = Value
        End Set
    End Property

    Private m_strUnit As String

    Public Property Unit() As String
        Get
            Return m_strUnit
        End Get
        Set(ByVal Value As String)
            m_strUnit = Value
        End Set
    End Property

End Class

''' <summary>
''' Only Prefix is seeded by the constructor. FontName and Color start as Nothing, and FontSize,
''' Opacity and Angle start at 0.
''' </summary>
Friend Class TextStyle

    Private m_iFontSize As Integer
    ''' <summary>
    ''' Weight and Bold are separate fields that nothing here keeps in step, so setting one never
    ''' changes the other.
    ''' </summary>
    Private m_iWeight As Integer
    Private m_strFontName As String
    Private m_strColor As String
    Private m_iAlignment As Integer
    Private m_iLineSpacing As Integer
    Private m_dOpacity As Double
    Private m_strPrefix As String
    Private m_dAngle As Double
    Private m_iLayer As Integer
    Private m_bBold As Boolean

    ''' <summary>
    ''' Seeds Prefix from StringTable.DecodedString26 so it is never Nothing on a new object. The
    ''' other ten fields keep language defaults.
    ''' </summary>
    Sub New()
        m_strPrefix = StringTable.DecodedString26
    End Sub

    Public Property FontSize() As Integer
        Get
            Return m_iFontSize
        End Get
        Set(ByVal Value As Integer)
            m_iFontSize = Value
        End Set
    End Property

    Public Property Weight() As Integer
        Get
            Return m_iWeight
        End Get
        Set(ByVal Value As Integer)
            m_iWeight = Value
        End Set
    End Property

    Public Property FontName() As String
        Get
            Return m_strFontName
        End Get
        Set(ByVal Value As String)
            m_strFontName = Value
        End Set
    End Property

    Public Property Color() As String
        Get
            Return m_strColor
        End Get
        Set(ByVal Value As String)
            m_strColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Alignment and Layer are plain integers, and no set of allowed codes is enforced here.
    ''' </summary>
    Public Property Alignment() As Integer
        Get
            Return m_iAlignment
        End Get
        Set(ByVal Value As Integer)
            m_iAlignment = Value
        End Set
    End Property

    Public Property LineSpacing() As Integer
        Get
            Return m_iLineSpacing
        End Get
        Set(ByVal Value As Integer)
            m_iLineSpacing = Value
        End Set
    End Property

    Public Property Opacity() As Double
        Get
            Return m_dOpacity
        End Get
        Set(ByVal Value As Double)
            m_dOpacity = Value
        End Set
    End Property

    Public Property Prefix() As String
        Get
            Return m_strPrefix
        End Get
        Set(ByVal Value As String)
            m_strPrefix = Value
        End Set
    End Property

    Public Property Angle() As Double
        Get
            Return m_dAngle
        End Get
        Set(ByVal Value As Double)
            m_dAngle = Value
        End Set
    End Property

    Public Property Layer() As Integer
        Get
            Return m_iLayer
        End Get
        Set(ByVal Value As Integer)
            m_iLayer = Value
        End Set
    End Property

    Public Property Bold() As Boolean
        Get
            Return m_bBold
        End Get
        Set(ByVal Value As Boolean)
            m_bBold = Value
        End Set
    End Property

End Class

''' <summary>
''' With no constructor, every string starts as Nothing and every number at 0, including
''' ScaleFactor, TextHeight and ArrowSize.
''' </summary>
Friend Class DimensionStyle

    Private m_strArrowStyle As String
    Private m_iTextPosition As Integer
    Private m_strTextFormat As String
    ''' <summary>
    ''' Precision and Tolerance are stored as given, and nothing keeps them non-negative. This
    ''' Tolerance is an Integer, unlike the Double of the same name in LimitSettings.
    ''' </summary>
    Private m_iPrecision As Integer
    Private m_iTolerance As Integer
    Private m_strSuffix As String
    Private m_iExtensionLength As Integer
    Private m_iLineWeight As Integer

    ''' <summary>
    ''' ScaleFactor starting at 0 means a reader that multiplies by it gets 0 until it is set.
    ''' </summary>
    Private m_dScaleFactor As Double
    Private m_dTextHeight As Double
    Private m_strUnits As String
    Private m_dGap As Double
    Private m_dArrowSize As Double

    Public Property ArrowStyle() As String
        Get
            Return m_strArrowStyle
        End Get
        Set(ByVal Value As String)
            m_strArrowStyle = Value
        End Set
    End Property

    Public Property TextPosition() As Integer
        Get
            Return m_iTextPosition
        End Get
        Set(ByVal Value As Integer)
            m_iTextPosition = Value
        End Set
    End Property

    Public Property TextFormat() As String
        Get
            Return m_strTextFormat
        End Get
        Set(ByVal Value As String)
            m_strTextFormat = Value
        End Set
    End Property

    Public Property Precision() As Integer
        Get
            Return m_iPrecision
        End Get
        Set(ByVal Value As Integer)
            m_iPrecision = Value
        End Set
    End Property

    Public Property Tolerance() As Integer
        Get
            Return m_iTolerance
        End Get
        Set(ByVal Value As Integer)
            m_iTolerance = Value
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Return m_strSuffix
        End Get
        Set(ByVal Value As String)
            m_strSuffix = Value
        End Set
    End Property

    Public Property ExtensionLength() As Integer
        Get
            Return m_iExtensionLength
        End Get
        Set(ByVal Value As Integer)
            m_iExtensionLength = Value
        End Set
    End Property

    Public Property LineWeight() As Integer
        Get
            Return m_iLineWeight
        End Get
        Set(ByVal Value As Integer)
            m_iLineWeight = Value
        End Set
    End Property

    Public Property ScaleFactor() As Double
        Get
            Return m_dScaleFactor
        End Get
        Set(ByVal Value As Double)
            m_dScaleFactor = Value
        End Set
    End Property

    Public Property TextHeight() As Double
        Get
            Return m_dTextHeight
        End Get
        Set(ByVal Value As Double)
            m_dTextHeight = Value
        End Set
    End Property

    Public Property Units() As String
        Get
            Return m_strUnits
        End Get
        Set(ByVal Value As String)
            m_strUnits = Value
        End Set
    End Property

    Public Property Gap() As Double
        Get
            Return m_dGap
        End Get
        Set(ByVal Value As Double)
            m_dGap = Value
        End Set
    End Property

    Public Property ArrowSize() As Double
        Get
            Return m_dArrowSize
        End Get
        Set(ByVal Value As Double)
            m_dArrowSize = Value
        End Set
    End Property

End Class

End Namespace
