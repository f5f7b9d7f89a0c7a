' Reads a text file that carries an XML tree after some leading lines and turns it into a tree of
' palette groups. ParseArg scans lines until one matches a pattern, and Parse_OtherElements finds
' the start elements that open the tree. toolpalgroup.Parse then walks the groups recursively,
' collecting palette IDs and child groups. Depth is kept in an Integer passed ByRef through every
' step: each non-empty start tag adds one and each end tag takes one away, and the loops use that
' count to tell when a group or list element has closed. The finished tree is left in mToolPalG
' for PaletteDefs.ParseArg.
Imports System.Xml
Imports System.IO
Imports App.Strings
Imports Toolbox

Namespace ElvatiaToolPalette
    Partial Public Class PaletteDefs
        Public Class Arg_Parser

            Public mDic As New Dictionary(Of String, List(Of String))
            ''' <summary>
            ''' Root of the parsed tree, filled by Parse_OtherElements. PaletteDefs.ParseArg reads
            ''' only its child groups, so ImportPaletteGroups does not use the root's own name or
            ''' palettes.
            ''' </summary>
            Public mToolPalG As New toolpalgroup

#Region "ToolPalette group and referencing atc files"
            ''' <summary>
            ''' One node of the tree: its name, the palette entries directly under it and its nested
            ''' groups, each nested group parsed by the same Parse.
            ''' </summary>
            Public Class toolpalgroup

                Public mPals As New List(Of toolpal)
                Public mPalGroups As New List(Of toolpalgroup)

                Public Property Name As String

                ''' <summary>
                ''' Expects the reader just inside a group's start tag, with clevel already counting
                ''' that tag. flevel keeps that inner level so that the searches and the closing
                ''' loop stop at this group's own end tag. On return clevel is one below flevel, the
                ''' level of whatever holds the group, and the caller's loop relies on that.
                ''' </summary>
                Public Sub Parse(ByVal reader As XmlTextReader, ByRef clevel As Integer)
                    Dim skipped As Boolean
                    Dim flevel As Integer = clevel
                    '1. Parse the Name
                    If ReadElement(reader, StringTable.DecodedString389(), clevel, StringTable.DecodedString389(), flevel) Then
                        Dim emptyName As Boolean = reader.IsEmptyElement
                        Name = Atc_Parser.Parse_Name(reader)

                        '====== Parse_Name read past a non-empty name's end tag; the next read passes
                        ' over the node it stopped on, so a start tag there is counted here
                        If Not emptyName Then clevel -= 1
                        If reader.NodeType = XmlNodeType.Element AndAlso Not reader.IsEmptyElement Then clevel += 1
                    End If

                    ' An empty check name makes any end tag a candidate, and requiredlevel flevel
                    ' limits the stop to the tag that closes this group. A group with no list
                    ' element therefore ends here, with the reader on its end tag.
                    If ReadElement(reader, StringTable.DecodedString390(), clevel, cEmpty, flevel) Then

                        ' Level inside the list element; once an end tag drops clevel below it,
                        ' the list has closed.
                        Dim lvl As Integer = clevel

                        ' After toolpal.Parse calls Skip, the reader already sits on the next
                        ' node, so skipped makes the loop handle that node instead of reading past
                        ' it.
                        Do While skipped OrElse reader.Read

                            skipped = False
                            If reader.IsStartElement Then
                                ' Empty elements produce no end tag, so counting them would leave
                                ' clevel one too high.
                                If Not reader.IsEmptyElement Then clevel += 1
                            ElseIf reader.NodeType = XmlNodeType.EndElement Then
                                clevel -= 1
                            End If

                            Dim element As String = reader.Name.ToLower

                            If clevel < lvl Then Exit Do


                            If reader.IsStartElement Then

                                If element = StringTable.DecodedString391() Then

                                    Dim toolpal_temp As New toolpal

                                    Try
                                        ' A failed entry is reported and left out, and the loop
                                        ' goes on from wherever the reader stopped.
                                        toolpal_temp.Parse(reader, clevel, skipped)

                                        mPals.Add(toolpal_temp)

                                    Catch ex As Exception
                                        MessageBoxX.Show(StringTable.DecodedString212() & ex.Message, True, False, False)
                                    End Try

                                ElseIf element = StringTable.DecodedString276() Then
                                    Dim pGroup_temp As New toolpalgroup

                                    Try
                                        ' The recursive call consumes the nested group up to its
                                        ' end tag and returns clevel at this list's level, so the
                                        ' loop here stays in step.
                                        pGroup_temp.Parse(reader, clevel)

                                        mPalGroups.Add(pGroup_temp)

                                    Catch ex As Exception
                                        MessageBoxX.Show(StringTable.DecodedString212() & ex.Message, True, False, False)
                                    End Try

                                End If
                            End If
                        Loop

                        '====== Read on to the end of the group element
                        Do While clevel >= flevel AndAlso reader.Read
                            ' This closing loop counts tags after the list until the group's end
                            ' tag brings clevel below flevel. Example: with flevel 2 and one
                            ' trailing sibling, <x> takes clevel to 3, </x> back to 2, and the
                            ' group's end tag to 1, so the loop stops.
                            If reader.IsStartElement Then
                                If Not reader.IsEmptyElement Then clevel += 1
                            ElseIf reader.NodeType = XmlNodeType.EndElement Then
                                clevel -= 1
                            End If
                        Loop
                    End If
                End Sub
            End Class

            Public Class toolpal
                Public Property ID As String
                ''' <summary>
                ''' Only the ID attribute is kept. For a non-empty element, Skip jumps past its end
                ''' tag, so clevel loses the level the caller added for the start tag, and skipped
                ''' tells the caller not to read again. For an empty element the reader stays put.
                ''' Example: clevel 3 on &lt;p&gt;…&lt;/p&gt; becomes 2.
                ''' </summary>
                Public Sub Parse(ByVal reader As XmlReader, ByRef clevel As Integer, Optional ByRef skipped As Boolean = False)
                    ID = reader.GetAttribute(StringTable.DecodedString393())
                    If Not reader.IsEmptyElement Then reader.Skip() : clevel -= 1 : skipped = True
                End Sub

            End Class
#End Region


#Region "Arg_Parser.Parse Region"

            ''' <summary>
            ''' The XmlTextReader is built on the same StreamReader, so XML parsing starts right
            ''' after the line that matched the Like pattern; that line itself is not parsed. If no
            ''' line matches, nothing is parsed and mToolPalG stays empty.
            ''' </summary>
            Public Sub ParseArg(ByVal argfile As String)
                Dim filestreamreader As New StreamReader(argfile)
                Using filestreamreader
                    Do While Not filestreamreader.EndOfStream
                        If filestreamreader.ReadLine Like StringTable.DecodedString274() Then
                            Parse_OtherElements(filestreamreader)
                            Exit Sub
                        End If
                    Loop
                End Using
            End Sub

            Private Sub Parse_OtherElements(ByVal filestreamreader As StreamReader)
                Dim AcadToolXMLFileReader As New XmlTextReader(filestreamreader)
                ' With no resolver, DTDs and external entities named in the file are not fetched.
                AcadToolXMLFileReader.XmlResolver = Nothing

                While AcadToolXMLFileReader.Read
                    Dim element As String = cEmpty
                    ' The result is dropped, but IsStartElement moves the reader to the next
                    ' content node, past whitespace and comments, before Name is read.
                    AcadToolXMLFileReader.IsStartElement()
                    element = AcadToolXMLFileReader.Name.ToLower
                    If AcadToolXMLFileReader.IsStartElement() Then
                        If element = StringTable.DecodedString275() Then
                            ' A requiredlevel of -1 stops the search at the first end tag with the
                            ' given name, at any depth. The literal 0 passed ByRef means the group
                            ' parse starts counting levels afresh at zero from the element found
                            ' here.
                            If Not ReadElement(AcadToolXMLFileReader, StringTable.DecodedString276(), 0, StringTable.DecodedString277(), -1) Then Exit While

                            mToolPalG.Parse(AcadToolXMLFileReader, 0)
                            Exit Sub
                        End If
                    ElseIf AcadToolXMLFileReader.NodeType = XmlNodeType.EndElement AndAlso element = StringTable.DecodedString275() Then
                        Exit While
                    End If
                End While

            End Sub

            Private Shared Function ReadElement(ByVal reader As XmlTextReader, ByVal desiredelement As String, ByVal checkelement As String) As Boolean
                While reader.Read()
                    Dim element As String = cEmpty
                    reader.IsStartElement()
                    element = reader.Name.ToLower
                    If reader.IsStartElement Then
                        If element = desiredelement Then
                            Return True
                        End If
                    ElseIf element = checkelement And reader.NodeType = XmlNodeType.EndElement Then
                        Return False
                    End If
                End While
                Return False
            End Function

            ''' <summary>
            ''' Reads forward to the next start tag named desiredelement and returns True with the
            ''' reader on it, having counted it in processlevel if it is non-empty. It returns False
            ''' at an end tag whose name matches checkelement, or any name when checkelement equals
            ''' cEmpty, provided requiredlevel is negative or the tag closes the element whose inner
            ''' level was requiredlevel. Example: with requiredlevel 2 and processlevel 2 at an end
            ''' tag, the count drops to 1 and 1 + 1 = 2, so the search stops; at processlevel 3 it
            ''' would go on.
            ''' </summary>
            Private Shared Function ReadElement(ByVal reader As XmlTextReader, ByVal desiredelement As String, ByRef processlevel As Integer, ByVal checkelement As String, ByVal requiredlevel As Integer) As Boolean
                While reader.Read()
                    Dim element As String = cEmpty
                    reader.IsStartElement()
                    element = reader.Name.ToLower
                    If reader.IsStartElement Then
                        If Not reader.IsEmptyElement Then processlevel += 1
                        If element = desiredelement Then
                            Return True
                        End If
                    ElseIf reader.NodeType = XmlNodeType.EndElement Then
                        processlevel -= 1
                        'Check for an empty check element or the ending name of the indicator element
                        If checkelement = cEmpty OrElse element = checkelement Then
                            If requiredlevel < 0 OrElse requiredlevel = processlevel + 1 Then
                                Return False
                            End If
                        End If
                    End If
                End While
                Return False
            End Function

#End Region

        End Class
    End Class
End Namespace
