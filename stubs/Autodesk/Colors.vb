' Stand-in for the AutoCAD .NET API, namespace Autodesk.AutoCAD.Colors: a colour that is ByLayer,
' ByBlock, an AutoCAD colour index (ACI) or an RGB colour. Written from the add-in's calls.

Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByLayer
        ByBlock
        ByColor
        ByAci
    End Enum

    Public Class Color
        Private mMethod As ColorMethod
        Private mIndex As Short
        Private mRgb As System.Drawing.Color

        ''' <summary>Index 0 is ByBlock and 256 is ByLayer, whatever the method; 1 to 255 are ACI colours.</summary>
        Public Shared Function FromColorIndex(method As ColorMethod, index As Short) As Color
            If index < 0 OrElse index > 256 Then Throw New ArgumentOutOfRangeException(NameOf(index), "A colour index is 0 to 256.")
            Dim m = If(index = 0, ColorMethod.ByBlock, If(index = 256, ColorMethod.ByLayer, ColorMethod.ByAci))
            Return New Color With {.mMethod = m, .mIndex = index}
        End Function

        Public Shared Function FromRgb(red As Byte, green As Byte, blue As Byte) As Color
            Return New Color With {.mMethod = ColorMethod.ByColor, .mIndex = -1, .mRgb = System.Drawing.Color.FromArgb(red, green, blue)}
        End Function

        Public ReadOnly Property IsByAci As Boolean
            Get
                Return mMethod = ColorMethod.ByAci
            End Get
        End Property
        Public ReadOnly Property IsByBlock As Boolean
            Get
                Return mMethod = ColorMethod.ByBlock
            End Get
        End Property
        Public ReadOnly Property IsByLayer As Boolean
            Get
                Return mMethod = ColorMethod.ByLayer
            End Get
        End Property

        ''' <summary>The colour index; -1 for an RGB colour.</summary>
        Public ReadOnly Property ColorIndex As Short
            Get
                Return mIndex
            End Get
        End Property

        ''' <summary>The RGB value; black for ByLayer and ByBlock, which have none of their own.</summary>
        Public ReadOnly Property ColorValue As System.Drawing.Color
            Get
                Select Case mMethod
                    Case ColorMethod.ByColor : Return mRgb
                    Case ColorMethod.ByAci : Return AciToRgb(mIndex)
                    Case Else : Return System.Drawing.Color.Black
                End Select
            End Get
        End Property

        ''' <summary>BYLAYER, BYBLOCK, the index of an ACI colour, or "R,G,B".</summary>
        Public Overrides Function ToString() As String
            Select Case mMethod
                Case ColorMethod.ByLayer : Return "BYLAYER"
                Case ColorMethod.ByBlock : Return "BYBLOCK"
                Case ColorMethod.ByAci : Return mIndex.ToString
                Case Else : Return mRgb.R & "," & mRgb.G & "," & mRgb.B
            End Select
        End Function

        ''' <summary>
        ''' The ACI scheme: 1 to 9 fixed colours; 10 to 249 are 24 hues of 15 degrees, each in five
        ''' brightnesses, full (even) or half (odd) saturated; 250 to 255 are greys.
        ''' </summary>
        Private Shared Function AciToRgb(index As Integer) As System.Drawing.Color
            Dim fixed() As Integer = {0, &HFF0000, &HFFFF00, &HFF00, &HFFFF, &HFF, &HFF00FF, &HFFFFFF, &H808080, &HC0C0C0}
            If index < 10 Then Return System.Drawing.Color.FromArgb(&HFF000000 Or fixed(index))
            If index >= 250 Then
                Dim g = CInt(51 + (index - 250) * 40.8)
                Return System.Drawing.Color.FromArgb(g, g, g)
            End If
            Dim hue = (index \ 10 - 1) * 15
            Dim v = {255, 204, 153, 127, 76}((index Mod 10) \ 2)
            Dim low = If(index Mod 2 = 0, 0, v \ 2)
            Dim f = (hue Mod 60) / 60
            Dim rising = CInt(low + (v - low) * f), falling = CInt(v - (v - low) * f)
            Select Case hue \ 60
                Case 0 : Return System.Drawing.Color.FromArgb(v, rising, low)
                Case 1 : Return System.Drawing.Color.FromArgb(falling, v, low)
                Case 2 : Return System.Drawing.Color.FromArgb(low, v, rising)
                Case 3 : Return System.Drawing.Color.FromArgb(low, falling, v)
                Case 4 : Return System.Drawing.Color.FromArgb(rising, low, v)
                Case Else : Return System.Drawing.Color.FromArgb(v, low, falling)
            End Select
        End Function
    End Class

End Namespace
