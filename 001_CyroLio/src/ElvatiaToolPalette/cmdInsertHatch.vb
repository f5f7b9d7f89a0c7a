Imports System.Xml.Serialization
Imports CyroLio.ElvatiaToolPalette
Namespace ElvatiaToolPalette

    ''' <summary>
    ''' Represents read or write one insert Hatch command
    ''' </summary>
    Public Class cmdInsertHatch
        Inherits cmdTool


        ''' <summary>
        ''' Angle defaults to -1, which marks it as unset; IsUnspecifiedValue treats any negative
        ''' angle that way.
        ''' </summary>
        Public Property PatternName As String
        Public Property SourceFile As String
        Public Property Angle As Double = -1
        Public Property Scale As Double
        Public Property Spacing As Double
        Public Property HatchObjectType As String = Main1.msEmpty
        Public Property HatchType As String = Main1.msEmpty
        Public Property AuxiScale As String = Main1.msEmpty
        Public Property PenWidth As Double
        Public Property Offset As Double
        Public Property BlockExtent As Double
        Public Property GradientAngle As Double
        Public Property GradientCentered As Boolean
        Public Property GradientName As String = Main1.msEmpty

        ''' <summary>
        ''' Restores only the angle sentinel; the other properties keep their values.
        ''' </summary>
        Public Overrides Sub ResetToDefault()
            Angle = -1
        End Sub

        ''' <summary>
        ''' Scale and spacing are never unset, so zero is a real value for them. Pen width and
        ''' msPropOffset are unset at zero. Any other name is reported as unset.
        ''' </summary>
        Public Overloads Overrides Function IsUnspecifiedValue(ByVal propname As String, ByVal value As Double) As Boolean
            Select Case propname
                Case Is = Main1.msPropAngle
                    Return value < 0
                Case Is = Main1.msPropPenwidth, Main1.msPropOffset
                    Return value = 0
                Case Main1.msPropScale, Main1.msPropSpacing
                    Return False
                Case Else
                    Return True
            End Select
        End Function


    End Class

End Namespace
