' Holds the layer, color, linetype and style settings of one setup command, and uses sentinel
' values to mark numeric settings as unset. LineWeight starts at -100, which ResetToDefault
' restores and IsUnspecifiedValue treats as unset.
Imports CyroLio.ElvatiaToolPalette
Namespace ElvatiaToolPalette

    ''' <summary>
    ''' Represents read or write one cmdSetUpProps 
    ''' </summary>
    Public Class cmdSetUpProps
        Inherits cmdTool

        Public Property Layer As String
        Public Property Rgb As Long
        Public Property Color As String
        Public Property LineType As String
        Public Property LinetypeScale As Double
        Public Property LineWeight As Integer = -100
        Public Property TextStyle As String
        Public Property DimStyle As String
        Public Property TableStyle As String
        Public Property MLeaderStyle As String


        Public Overrides Sub ResetToDefault()
            LineWeight = -100
        End Sub

        Public Overloads Overrides Function IsUnspecifiedValue(ByVal propname As String, ByVal value As Double) As Boolean
            ' Linetype scale is unset at 0, and any other property name is reported as a real
            ' value.
            Select Case propname
                Case Is = Main1.msPropLineweight
                    Return value = -100
                Case Is = Main1.msPropLinetypeScale
                    Return value = 0
                Case Else
                    Return False
            End Select
        End Function


        ''' <summary>
        ''' True only when every style string equals msEmpty and neither number is positive, so a
        ''' line weight of 0 or -100 counts as empty and Rgb is not checked; the Color string alone
        ''' decides color.
        ''' </summary>
        Public Function IsNothing() As Boolean
            If Not Layer = Main1.msEmpty Then Return False
            If Not Color = Main1.msEmpty Then Return False
            If Not LineType = Main1.msEmpty Then Return False

            If Not TextStyle = Main1.msEmpty Then Return False

            If Not DimStyle = Main1.msEmpty Then Return False

            If Not TableStyle = Main1.msEmpty Then Return False

            If Not MLeaderStyle = Main1.msEmpty Then Return False

            If LinetypeScale > 0 Then Return False
            If LineWeight > 0 Then Return False
            Return True
        End Function
    End Class

End Namespace
