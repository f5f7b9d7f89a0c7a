Imports App.Strings

Public Class md_Commons
    ''' <summary>
    ''' Drops the first n characters; n beyond the length throws.
    ''' </summary>
    Public Shared Function CutLeft(ByVal str As String, ByVal n As Integer) As String
        CutLeft = str.Substring(n)
    End Function
    Public Shared Function CutRight(ByVal str As String, ByVal n As Integer) As String
        CutRight = str.Substring(0, str.Length - n)
    End Function
    ''' <summary>
    ''' Joins ar(starti) to ar(endi) inclusive; a negative bound means the array's start or end.
    ''' </summary>
    Public Shared Function JoinArStr(ar() As String, delimiter As String,
                              Optional starti As Integer = -1, Optional endi As Integer = -1)

        If starti < 0 Then starti = 0
        If endi < 0 Then endi = ar.Length - 1

        Dim st As String = StringTable.DecodedString26()

        For n = starti To endi
            st = st & delimiter & ar(n)
        Next
        ' Each element was prefixed with the delimiter, so the leading delimiter-length characters
        ' are cut. With no element there is nothing to cut.
        If endi >= starti Then st = st.Substring(delimiter.Length)

        Return st

    End Function
End Class
