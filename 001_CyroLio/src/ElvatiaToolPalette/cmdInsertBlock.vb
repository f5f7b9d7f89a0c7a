' Converts tool command objects to text and back by reflecting over their public properties.
' ToString reads every property through GetPropertyValues and drops those that IsUnspecifiedValue
' marks. It joins the rest as name and value pairs using StringTable separators. FromString
' reverses this in a fixed order: it clears each property by type, lets ResetToDefault restore
' subclass defaults, then applies each parsed pair whose name matches a property. cmdInsertBlock
' supplies its own default and unspecified rules.
Imports System.Reflection

Imports App.Strings

Namespace ElvatiaToolPalette
    Public MustInherit Class cmdTool

        Friend Overridable Function AsObject() As Object
            Return Me
        End Function

        ''' <summary>
        ''' Replaces both ByRef lists and fills them in the same order, so index i in pNames names
        ''' the value at index i in pValues.
        ''' </summary>
        Friend Sub GetPropertyValues(ByRef pNames As List(Of String), ByRef pValues As List(Of Object))
            pNames = New List(Of String)
            pValues = New List(Of Object)

            Dim props = Me.GetType.GetProperties()
            For Each p As PropertyInfo In props
                pNames.Add(p.Name)
                pValues.Add(p.GetValue(Me, Nothing))
            Next
        End Sub

        ''' <summary>
        ''' The base rule marks nothing as unspecified, so every property is written. Subclasses
        ''' override it to leave values out of the text.
        ''' </summary>
        Public Overridable Function IsUnspecifiedValue(propname As String, value As Double) As Boolean
            Return False
        End Function

        Public Overrides Function ToString() As String
            Dim result As String = StringTable.DecodedString26
            Dim pnames As List(Of String) = Nothing
            Dim pvalues As List(Of Object) = Nothing
            Me.GetPropertyValues(pnames, pvalues)
            ' Starts at 0 and advances for every name, written or skipped, so it stays aligned
            ' with pvalues.
            Dim i As Integer
            For Each pName As String In pnames
                Dim pvalue As Object = pvalues.Item(i)
                If pvalue IsNot Nothing Then
                    If pvalue.GetType() Is GetType(String) Then
                        ' Visual Basic compares a string to Nothing as to an empty string, so
                        ' empty strings are left out too.
                        If pvalue <> Nothing Then
                            result = result & StringTable.DecodedString166 & pName & StringTable.DecodedString177 & pvalue.ToString
                        End If
                    ElseIf pvalue.GetType() Is GetType(Double) Then
                        Dim d As Double = CDbl(pvalue)

                        ' An unspecified double is simply not written, so FromString later leaves
                        ' that property at its reset or default value.
                        If Me.IsUnspecifiedValue(pName, d) Then

                        Else
                            ' Written with a point, as Val in FromString reads it in any culture.
                            result = result & StringTable.DecodedString166 & pName & StringTable.DecodedString177 & d.ToString(StringTable.DecodedString178, Globalization.CultureInfo.InvariantCulture)
                        End If
                    Else
                        ' Integer, Long and Boolean values reach the check through CDbl. A Boolean
                        ' becomes -1 for True and 0 for False.
                        If Me.IsUnspecifiedValue(pName, CDbl(pvalue)) Then

                        Else
                            result = result & StringTable.DecodedString166 & pName & StringTable.DecodedString177 & pvalue.ToString
                        End If
                    End If
                End If
                i += 1
            Next
            Return result.Trim
        End Function

        Public Sub New()

        End Sub

        Public Sub New(textString As String)
            Me.FromString(textString)
        End Sub

        Public Overridable Sub ResetToDefault()

        End Sub

        ''' <summary>
        ''' Properties missing from the text end at their ResetToDefault values, not their previous
        ''' ones.
        ''' </summary>
        Public Overridable Sub FromString(textstring As String)
            Dim props = Me.GetType.GetProperties()
            Dim p As PropertyInfo
            ' The clearing pass sets strings to Nothing, Booleans to False and all else to 0, so
            ' old values cannot survive into the result.
            For Each p In props
                If p.PropertyType Is GetType(String) Then
                    p.SetValue(Me, Nothing, Nothing)
                ElseIf p.PropertyType Is GetType(Boolean) Then
                    p.SetValue(Me, False, Nothing)
                Else
                    p.SetValue(Me, 0, Nothing)
                End If
            Next
            ' This must follow the clearing pass so that subclass defaults replace the zeros. For
            ' example, cmdInsertBlock gets Scale 1.0 here even when the text holds no Scale pair.
            Me.ResetToDefault()
            If textstring <> Nothing Then
                Dim kvPairs() As String = textstring.Split({StringTable.DecodedString166}, StringSplitOptions.None)
                For Each kvPair In kvPairs
                    Dim kv() As String = kvPair.Split({StringTable.DecodedString177}, StringSplitOptions.None)
                    ' A piece that does not split into exactly one name and one value is ignored,
                    ' including one whose value contains the DecodedString177 separator.
                    If kv.Length = 2 Then
                        Dim propname As String
                        Dim propvalue As String
                        ' The name is trimmed and upper-cased, so matching ignores case and
                        ' surrounding spaces. The value keeps its spaces.
                        propname = kv(0).Trim.ToUpper
                        propvalue = kv(1)
                        For Each p In props
                            If propname = p.Name.ToUpper Then
                                If p.PropertyType Is GetType(String) Then
                                    p.SetValue(Me, propvalue, Nothing)
                                ElseIf p.PropertyType Is GetType(Boolean) Then
                                    p.SetValue(Me, propvalue.ToUpper = StringTable.DecodedString179, Nothing)
                                ElseIf p.PropertyType Is GetType(Integer) Then
                                    ' CInt and CLng sit outside the Try, so text they cannot
                                    ' convert raises an exception out of FromString. Pairs applied
                                    ' before it stay applied.
                                    p.SetValue(Me, CInt(propvalue), Nothing)
                                ElseIf p.PropertyType Is GetType(Int64) Then
                                    p.SetValue(Me, CLng(propvalue), Nothing)
                                Else
                                    Try
                                        ' Val reads the leading number with a point as the decimal
                                        ' separator in any culture. For example, "2.5" gives 2.5,
                                        ' "2,5" gives 2 and "abc" gives 0. The Try drops any
                                        ' SetValue failure.
                                        p.SetValue(Me, Val(propvalue), Nothing)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        End Sub
    End Class

    Public Class cmdInsertBlock
        Inherits cmdTool
        Private m_BlockName As String
        Private m_Source As String
        Private m_Scale As Double
        Private m_Rotation As Double
        Private m_Explode As Boolean
        Private m_DimScale As Boolean

        ''' <summary>
        ''' Gives the same values FromString produces from empty text: Scale 1.0, Rotation 0, and
        ''' both flags False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Scale = 1.0
            Me.Rotation = 0
            Me.Explode = False
        End Sub

        Public Property BlockName As String
            Get
                Return Me.m_BlockName
            End Get
            Set(value As String)
                Me.m_BlockName = value
            End Set
        End Property

        Public Property SourceFile As String
            Get
                Return Me.m_Source
            End Get
            Set(value As String)
                Me.m_Source = value
            End Set
        End Property

        Public Property Scale As Double
            Get
                Return Me.m_Scale
            End Get
            Set(value As Double)
                Me.m_Scale = value
            End Set
        End Property

        Public Property Rotation As Double
            Get
                Return Me.m_Rotation
            End Get
            Set(value As Double)
                Me.m_Rotation = value
            End Set
        End Property

        Public Property Explode As Boolean
            Get
                Return Me.m_Explode
            End Get
            Set(value As Boolean)
                Me.m_Explode = value
            End Set
        End Property

        Public Property DimScale As Boolean
            Get
                Return Me.m_DimScale
            End Get
            Set(value As Boolean)
                Me.m_DimScale = value
            End Set
        End Property

        ''' <summary>
        ''' Only Scale needs restoring, because the clearing pass already leaves Rotation at 0 and
        ''' both flags False.
        ''' </summary>
        Public Overrides Sub ResetToDefault()
            Me.Scale = 1.0
        End Sub

        Public Overrides Function IsUnspecifiedValue(propname As String, value As Double) As Boolean
            ' For this name, both 1 and 0 count as unspecified and are not written.
            If propname = StringTable.DecodedString263 Then
                Return value = 1 Or value = 0
            ElseIf propname = StringTable.DecodedString264 Then
                Return value = 0
            ElseIf propname = StringTable.DecodedString265 Then
                Return value = 0
            ElseIf propname = StringTable.DecodedString266 Then
                ' ToString passes -1 for True and 0 for False. Not 0 is -1, so CBool gives True
                ' and a False value is left out. Not -1 is 0, so a True value is written.
                Return CBool(Not CLng(value))
            End If
            Return False
        End Function

    End Class

End Namespace
