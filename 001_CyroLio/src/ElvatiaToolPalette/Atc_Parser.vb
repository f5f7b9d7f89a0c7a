' Reads tool palette XML files into a _Palettes record set, and defines the _Palettes and _Palette
' records that PaletteDefs saves as JSON and imports again. Parse runs over each file, finds its
' palette element and lets Parse_ToolPalette fill one _Palette. Each tool goes to ParseTool, which
' builds a _CommandDef from the name, description, image, type and data children and adds an item
' string to the palette. State is shared between these calls: _Pal is the palette being filled and
' mScriptDirectory the folder of the current file, so tools are parsed only after Parse has set
' both. Each sub-reader starts on an element and reads until that element's end tag, leaving the
' reader on it or just past it; the callers' bLast flags depend on which.
Imports App.Settings
Imports App.Strings
Imports Toolbox
Imports System.Xml
Imports System.IO

Namespace ElvatiaToolPalette
    Partial Public Class PaletteDefs
        Public Class Atc_Parser

#Region "Technical Public Properties"
            ''' <summary>
            ''' Collects the palettes and commands of every file passed to Parse;
            ''' PaletteDefs.ParseAtcs imports it once all files are read.
            ''' </summary>
            Public Property _Pals As New _Palettes
            ''' <summary>
            ''' Palette that currently receives items from ParseTool; it is replaced at each palette
            ''' element.
            ''' </summary>
            Private _Pal As PaletteDefs._Palette
            ''' <summary>
            ''' Folder of the file being parsed; ExtractIconPathName tries icon paths relative to it
            ''' as its last option.
            ''' </summary>
            Private mScriptDirectory As String

#End Region

#Region "Main Parse Procedure"

            ''' <summary>
            ''' A failure in one file is reported and the loop moves on. The progress bar steps once
            ''' per file whether or not the file parsed.
            ''' </summary>
            Public Sub Parse(ByVal atcPaths As String())
                For Each atcpath As String In atcPaths
                    MessageBoxX.mProgBar.ProgressDescription = System.IO.Path.GetFileName(atcpath)
                    Try
                        MessageBoxX.Show(StringTable.DecodedString278() & atcpath, False, False, False)
                        Parse(atcpath)

                    Catch ex As Exception
                        MessageBoxX.Show(StringTable.DecodedString279() & ex.Message, True, False, False)
                    End Try
                    MessageBoxX.NextStepForward(1, Nothing)
                Next
            End Sub

            ''' <summary>
            ''' Only the first palette element of a file is read. Leaving through Exit Sub still
            ''' closes the stream through Using.
            ''' </summary>
            Public Sub Parse(ByVal atcpath As String)
                mScriptDirectory = System.IO.Path.GetDirectoryName(atcpath)
                Dim filestreamreader As New StreamReader(atcpath)


                Using filestreamreader
                    Dim atcXmlReader As New XmlTextReader(filestreamreader)
                    atcXmlReader.XmlResolver = Nothing
                    While atcXmlReader.Read

                        If atcXmlReader.IsStartElement Then

                            Dim eName As String = atcXmlReader.Name.ToLower

                            If eName = StringTable.DecodedString280() Then
                                Parse_ToolPalette(atcXmlReader)
                                Exit Sub
                            End If

                        End If

                    End While

                End Using
            End Sub

            Private Sub Parse_ToolPalette(ByVal atcReader As XmlTextReader)
                ' The palette is added to _Pals before its children are read, so a file that fails
                ' midway still leaves a partly filled palette.
                _Pal = New _Palette

                _Pals.mPalettes.Add(_Pal)

                atcReader.Read()
                ' Every branch must move the reader forward, either by Read or by a reader method
                ' that consumes the element, or the loop would repeat on the same node. The loop
                ' ends at the palette's end tag or at end of file.
                Do Until atcReader.EOF

                    If atcReader.IsStartElement Then

                        Dim element As String = atcReader.Name.ToLower

                        Select Case element
                            Case StringTable.DecodedString281()
                                _Pal.Key = atcReader.GetAttribute(StringTable.DecodedString285())
                                ' The key comes from an attribute; any content of the element is
                                ' then met by the loop as ordinary nodes.
                                atcReader.Read()
                            Case StringTable.DecodedString282()
                                _Pal.Name = Parse_Name(atcReader)
                            Case StringTable.DecodedString283()
                                ' ReadElementContentAsString leaves the reader on the node after
                                ' the end tag, so no Read follows.
                                _Pal.Description = atcReader.ReadElementContentAsString
                            Case StringTable.DecodedString284()
                                ' ParseTools stops on the tools end tag, and this Read moves past
                                ' it.
                                ParseTools(atcReader)
                                atcReader.Read()
                            Case Else
                                atcReader.Read()
                        End Select
                    Else

                        If atcReader.NodeType = XmlNodeType.EndElement AndAlso atcReader.Name.ToLower = StringTable.DecodedString280() Then Exit Do
                        atcReader.Read()

                    End If

                Loop
            End Sub

            ''' <summary>
            ''' Each tool is parsed inside its own Try, so one bad tool is reported and the rest
            ''' still parse. ParseTool returns with the reader on the tool's end tag, which the next
            ''' Read steps over.
            ''' </summary>
            Public Sub ParseTools(ByVal reader As XmlTextReader)
                While reader.Read
                    If reader.IsStartElement Then
                        If reader.Name.ToLower = StringTable.DecodedString286() Then
                            Try
                                ParseTool(reader)
                            Catch ex As Exception
                                MessageBoxX.Show(StringTable.DecodedString287() & ex.Message, True, False, False)
                            End Try
                        End If
                    ElseIf reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name.ToLower = StringTable.DecodedString284() Then
                            Exit While
                        End If
                    End If
                End While
            End Sub

#End Region

#Region "Parse Name and Value Reader Procedures"
            ''' <summary>
            ''' Return the Name or Value Element Reader Text 
            ''' </summary>
            ''' <param name="reader"></param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Friend Shared Function Parse_Name(ByVal reader As XmlTextReader) As String
                ' For an empty element the text comes from a resource. The path and index
                ' attributes go to CommandButtonIcons.GetStringFromResource; a failure is shown
                ' and Nothing is returned, and Read steps past the element. A non-empty element's
                ' text is read with ReadElementContentAsString, which throws when the element
                ' holds child elements. Either way the reader ends past the element, which is why
                ' callers set bLast after calling this.
                Dim result As String = Nothing
                If reader.IsEmptyElement Then
                    Dim srcfile As String = reader.GetAttribute(StringTable.DecodedString288())
                    ' The attribute text converts implicitly. A missing attribute gives 0, while
                    ' non-numeric text throws here, outside the Try, to the caller.
                    Dim iconIndex As Integer = reader.GetAttribute(StringTable.DecodedString289())
                    Try
                        result = CommandButtonIcons.GetStringFromResource(iconIndex, srcfile, Nothing)
                    Catch ex As Exception
                        MessageBoxX.Show(StringTable.DecodedString290() & srcfile & StringTable.DecodedString291() & ex.Message, True, False, False)
                    End Try


                    reader.Read()
                Else
                    result = reader.ReadElementContentAsString
                End If
                Return result
            End Function
#End Region

            ''' <summary>
            ''' Builds one _CommandDef from a tool element and files it according to elementname.
            ''' That value starts at a default and is replaced by the text of the type child. The
            ''' type matters for the data child only if it comes first, because the data is parsed
            ''' or skipped by the value current when the data element is reached; a type that comes
            ''' later still decides how the tool is filed. bLast marks handlers that already moved
            ''' the reader past their element, so the loop skips its own Read. The loop ends on the
            ''' tool's end tag.
            ''' </summary>
            Public Sub ParseTool(ByVal reader As XmlTextReader)
                Dim _cmd As New PaletteDefs._CommandDef

                Dim elementname As String = StringTable.DecodedString292()

                reader.Read()
                Do Until reader.EOF
                    Dim bLast As Boolean
                    Dim element As String = reader.Name.ToLower

                    bLast = False

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = StringTable.DecodedString286() Then Exit Do 'Exit Loop only if this is end of the tool element.

                    Else
                        Select Case element
                            Case StringTable.DecodedString281()
                                _cmd.Key = reader.GetAttribute(StringTable.DecodedString285())
                            Case StringTable.DecodedString282()
                                ' Only the first name element is used. Later ones are not consumed
                                ' here, so the loop reads into their text as plain nodes.
                                If _cmd.Name Is Nothing Then
                                    _cmd.Name = Parse_Name(reader)
                                    bLast = True
                                End If

                            Case StringTable.DecodedString283()
                                _cmd.Description = Parse_Name(reader)
                                bLast = True

                            Case StringTable.DecodedString293()
                                ParseImage(reader, _cmd)
                                bLast = True

                            Case StringTable.DecodedString294()
                                ' Reads the type text and moves the reader past the element.
                                elementname = reader.ReadElementContentAsString
                                bLast = True

                            Case StringTable.DecodedString296()
                                If elementname = StringTable.DecodedString292() Or elementname = StringTable.DecodedString297() Then
                                    Try
                                        ParseData(reader, _cmd)
                                    Catch ex As Exception
                                        MessageBoxX.Show(StringTable.DecodedString298() & ex.Message, True, False, False)
                                    End Try
                                Else
                                    ' Data of a tool that is not of either command type is skipped
                                    ' whole and not kept.
                                    reader.Skip()
                                    bLast = True

                                End If
                        End Select
                    End If

                    If Not bLast Then reader.Read()
                Loop

                ' A tool without a key is reported and dropped, whatever its type: it is added
                ' neither to _Pals nor to the palette.
                If _cmd.Key Is Nothing Then
                    MessageBoxX.Show(StringTable.DecodedString299(), True, False, False)
                    Exit Sub
                End If

                If _cmd.Name = cEmpty Then
                    MessageBoxX.Show(StringTable.DecodedString300(), True, False, False)
                    _cmd.Name = cEmpty
                End If
                If _cmd.IconPath Is Nothing Then _cmd.IconPath = cEmpty


                ' Palette items are strings with a leading kind prefix. _Palette.TransferTo takes
                ' the first character as the kind and the rest as key or label text. A command
                ' entry carries its key after the prefix, a label its name, and a separator entry
                ' is a fixed string alone. Other type values add nothing to the palette.
                If elementname = StringTable.DecodedString292() Or elementname = StringTable.DecodedString297() Then
                    _Pals.mCommands.Add(_cmd)
                    _Pal.Items.Add(StringTable.DecodedString301() & _cmd.Key)

                    ' Runs after the command is listed, copying the parsed data carriers into
                    ' SetupProps, InsertBlock and InsertHatch of the same object.
                    _cmd.ApplyProps()
                ElseIf elementname = StringTable.DecodedString302() Then
                    _Pal.Items.Add(StringTable.DecodedString303())
                ElseIf elementname = StringTable.DecodedString304() Then
                    _Pal.Items.Add(StringTable.DecodedString211() & _cmd.Name)
                End If
            End Sub

            ''' <summary>
            ''' Writes an image taken from a resource out as a PNG under the data folder. ParseImage
            ''' passes the index attribute as srcFile, while IconPath still holds the path
            ''' attribute. The file name is built from that index text, so two tools with the same
            ''' index text share one PNG. IconPath is replaced before Save runs, so a failing save
            ''' returns False with the new path already set.
            ''' </summary>
            Private Function ConvertImages(ByVal _cmd As _CommandDef, ByVal srcFile As String) As Boolean
                Dim img As System.Drawing.Image

                Try
                    img = CommandButtonIcons.GetImageFromResource(srcFile, _cmd.IconPath, Nothing)
                    Dim newPath As String = System.IO.Path.Combine(Main1.DataFolderPath, StringTable.DecodedString182(), srcFile & StringTable.DecodedString305())
                    _cmd.IconPath = newPath
                    img.Save(newPath, System.Drawing.Imaging.ImageFormat.Png)

                Catch ex As Exception
                    MessageBoxX.Show(StringTable.DecodedString306() & ex.Message, True, False, False)
                    If img IsNot Nothing Then img.Dispose()
                    Return False
                End Try

                ' Disposal errors are ignored so they cannot turn a saved image into a False
                ' result.
                Try
                    img.Dispose()
                Catch
                End Try
                Return True
            End Function

            ''' <summary>
            ''' Looks for the icon file and, when it is found, stores the full path in IconPath and
            ''' returns True. An existing path is taken as it is. Otherwise a leading two-character
            ''' prefix is stripped, and a path whose second character matches the other compared
            ''' string is reported and rejected. The rest is tried first through the data folder's
            ''' GetPath_DefaultSupport and then relative to the folder of the file being parsed.
            ''' Example: a relative icon path missing from the data folder but present beside the
            ''' atc file becomes that folder joined with the path. Paths under two characters give
            ''' False.
            ''' </summary>
            Private Function ExtractIconPathName(ByVal _cmd As _CommandDef) As Boolean
                Dim iconPath As String = cEmpty

                If System.IO.File.Exists(_cmd.IconPath) Then Return True

                '========================= try enter an alternate full path Config
                If _cmd.IconPath Is Nothing OrElse _cmd.IconPath.Length < 2 Then
                    Return False
                End If

                If _cmd.IconPath.Substring(0, 2) = StringTable.DecodedString307() Then
                    ' The stripped form is written back to IconPath, so both the later lookups and
                    ' a failed result see it without the prefix.
                    _cmd.IconPath = _cmd.IconPath.Substring(2)
                    iconPath = _cmd.IconPath

                ElseIf _cmd.IconPath.Substring(1, 1) = StringTable.DecodedString308() Then
                    MessageBoxX.Show(StringTable.DecodedString309() & _cmd.IconPath, True, False, False)
                    Return False
                Else
                    iconPath = _cmd.IconPath
                End If

                If Not iconPath = cEmpty Then
                    iconPath = Main1.DataFolder.GetPath_DefaultSupport(_cmd.IconPath)

                    If Not System.IO.File.Exists(iconPath) Then
                        iconPath = System.IO.Path.Combine(mScriptDirectory, _cmd.IconPath)
                        If Not System.IO.File.Exists(iconPath) Then
                            MessageBoxX.Show(StringTable.DecodedString309() & _cmd.IconPath, True, False, False)
                            Return False
                        Else
                            _cmd.IconPath = iconPath
                            Return True
                        End If
                    Else
                        _cmd.IconPath = iconPath
                        Return True
                    End If
                End If

                Return False

            End Function

            ''' <summary>
            ''' Parse the tool data of a command
            ''' </summary>
            ''' <param name="reader"></param>
            ''' <param name="_cmd"></param>
            ''' <remarks></remarks>
            Public Sub ParseData(ByVal reader As XmlTextReader, ByVal _cmd As PaletteDefs._CommandDef)
                ' Reads the data element of a command tool, matching each child by name. Geometry
                ' fills fresh style and layer carriers; block, hatch, MLeader and macro children
                ' go to their readers, and table and light children are kept as raw text. Every
                ' one of these except geometry sets bDataComplete, after which the following
                ' elements are skipped, so one data element yields at most one such kind besides
                ' geometry. Unrecognized children are stored whole in unknowntooldata, each
                ' overwriting the last, and that text is dropped at the end if a recognized kind
                ' was read. The loop ends on the data element's end tag.
                Dim bLast As Boolean = False
                Dim ElementName As String = reader.Name.ToLower
                Dim bDataComplete As Boolean = False
                ' bLast is set when ReadOuterXml or Skip already left the reader on the next node,
                ' so that node is handled without another Read.
                While bLast OrElse reader.Read

                    bLast = False

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name.ToLower = ElementName Then Exit While
                    ElseIf bDataComplete Then
                        reader.Skip()
                        bLast = True
                    Else
                        Dim element As String = reader.Name.ToLower
                        Select Case element

                            Case StringTable.DecodedString310()
                                _cmd.SetStyleProps(New LimitSettings)
                                _cmd.SetLayerProps(New LayerEntry)

                                ParseGeometry(reader, _cmd.GetStyleProps(), _cmd.GetLayerProps())
                                ' A geometry element without a layer name leaves no layer carrier,
                                ' so ApplyProps does not set SetupProps.Layer.
                                If _cmd.GetLayerProps().Name Is Nothing Then _cmd.SetLayerProps(Nothing)

                            Case StringTable.DecodedString72()
                                _cmd.SetBlockProps(New TextStyle)

                                ParseBlockData(reader, _cmd.GetBlockProps())
                                bDataComplete = True

                            Case StringTable.DecodedString51()
                                _cmd.SetHatchProps(New ReportSettings)

                                ParseHatchData(reader, _cmd.GetHatchProps())
                                bDataComplete = True

                            Case StringTable.DecodedString53()
                                _cmd.SetMLeaderProps(New DimensionStyle)

                                ParseMLeaderData(reader, _cmd)
                                bDataComplete = True

                            Case StringTable.DecodedString63()

                                ' ReadOuterXml returns the element's markup and moves past it;
                                ' SumOfCommandDefs counts and lists the commands that keep such
                                ' text.
                                _cmd.unknowntabledata = reader.ReadOuterXml

                                bLast = True
                                bDataComplete = True

                            Case StringTable.DecodedString311()
                                _cmd.unknownlightdata = reader.ReadOuterXml

                                bLast = True
                                bDataComplete = True

                            Case StringTable.DecodedString312()
                                ParseMacro(reader, _cmd)
                                bDataComplete = True

                            Case Else
                                _cmd.unknowntooldata = reader.ReadOuterXml

                                bLast = True
                        End Select 'element 
                    End If
                End While

                If bDataComplete AndAlso _cmd.unknowntooldata <> cEmpty Then _cmd.unknowntooldata = Nothing
            End Sub

            ''' <summary>
            ''' Fills the DimensionStyle carrier from the children of the element. One child name is
            ''' handed to SetStyleData; the others are single values read as text by Parse_Name and,
            ''' for numeric fields, by Val. Val takes the leading number and ignores the rest, so
            ''' "2.5mm" gives 2.5 and text with no number gives 0. CInt then rounds half to even, so
            ''' 12.5 becomes 12 and 13.5 becomes 14. A child that makes Parse_Name throw is stepped
            ''' into by one Read. The loop stops on the element's own end tag or at end of file.
            ''' </summary>
            Private Sub ParseMLeaderData(ByVal reader As XmlTextReader, ByVal objCMD As _CommandDef)
                Dim cachedElement As String = reader.Name.ToLower
                reader.Read()
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedElement Then Exit While
                        reader.Read()
                    ElseIf element = StringTable.DecodedString118() Then
                        SetStyleData(reader, objCMD.GetMLeaderProps())
                        reader.Read()
                    Else
                        Try
                            Dim ElementValueText As String = cEmpty
                            Dim ElementValue As Double = 0.0
                            ElementValueText = Parse_Name(reader)
                            Try
                                ElementValue = Val(ElementValueText)
                            Catch
                            End Try

                            Select Case element
                                Case StringTable.DecodedString313()
                                    objCMD.GetMLeaderProps().TextPosition = CInt(ElementValue)
                                Case StringTable.DecodedString314()
                                    objCMD.GetMLeaderProps().TextFormat = ElementValueText
                                Case StringTable.DecodedString315()
                                    objCMD.GetMLeaderProps().Precision = CInt(ElementValue)
                                Case StringTable.DecodedString316()
                                    objCMD.GetMLeaderProps().LineWeight = CInt(ElementValue)
                                Case StringTable.DecodedString317()
                                    objCMD.GetMLeaderProps().Suffix = ElementValueText
                                Case StringTable.DecodedString318()
                                    objCMD.GetMLeaderProps().TextHeight = CInt(ElementValue)
                                Case StringTable.DecodedString319()
                                    objCMD.GetMLeaderProps().Units = CInt(ElementValue)
                                Case StringTable.DecodedString320()
                                    objCMD.GetMLeaderProps().Tolerance = ElementValue
                                Case StringTable.DecodedString321()
                                    objCMD.GetMLeaderProps().ArrowSize = ElementValue
                                Case StringTable.DecodedString322()
                                    objCMD.GetMLeaderProps().Gap = ElementValueText
                                Case StringTable.DecodedString41()
                                    objCMD.GetMLeaderProps().ScaleFactor = ElementValue
                                Case Else
                                    reader.Read()
                            End Select

                        Catch
                            reader.Read()
                        End Try
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Takes ArrowStyle from the element's children in two steps. A child of one name arms
            ''' bTextstyleReady, and the next child of a second name then supplies its attribute and
            ''' disarms the flag, so an attribute child with no arming child before it is ignored.
            ''' Children of a third name are skipped whole, so their contents play no part. The loop
            ''' ends on the element's own end tag.
            ''' </summary>
            Private Sub SetStyleData(ByVal reader As XmlTextReader, ByVal objStyleData As DimensionStyle)
                Dim cachedElement As String = reader.Name.ToLower
                reader.Read()
                Dim bTextstyleReady As Boolean = False
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedElement Then Exit While
                        reader.Read()
                    ElseIf element = StringTable.DecodedString323() Then
                        bTextstyleReady = True
                        reader.Read()
                    ElseIf element = StringTable.DecodedString324() And bTextstyleReady Then
                        objStyleData.ArrowStyle = readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString325())
                        bTextstyleReady = False
                        reader.Read()
                    ElseIf element = StringTable.DecodedString326() Then
                        reader.Skip()
                    Else
                        reader.Read()
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Takes the macro text from its child with ReadInnerXml, which also moves the reader
            ''' past that child. When the text begins with a nine-character prefix, matched
            ''' case-insensitively, the prefix is cut off. The text is then cut before the first end
            ''' string found after index 0. Example: a 30-character text with the prefix leaves 21
            ''' characters, and an end string at index 12 of those leaves the first 12. The method
            ''' returns on its own end tag.
            ''' </summary>
            Private Sub ParseMacro(ByVal reader As XmlTextReader, ByVal objCMD As _CommandDef)
                Dim cachedElement As String = reader.Name.ToLower
                reader.Read()
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedElement Then Return
                        reader.Read()
                    ElseIf element = StringTable.DecodedString295() Then
                        objCMD.MacroScript = reader.ReadInnerXml
                        If objCMD.MacroScript.Length >= 9 AndAlso objCMD.MacroScript.ToUpper.Substring(0, 9) = StringTable.DecodedString327() Then
                            objCMD.MacroScript = objCMD.MacroScript.Substring(9)
                            Dim iEnd As Integer = objCMD.MacroScript.IndexOf(StringTable.DecodedString328())
                            If iEnd > 0 Then
                                objCMD.MacroScript = objCMD.MacroScript.Substring(0, iEnd)
                            End If
                        End If
                    Else
                        reader.Read()
                    End If
                End While
            End Sub

            Private Sub SkipElement(ByVal reader As XmlTextReader, ByVal objCMD As _CommandDef)
                Dim cachedElement As String = reader.Name.ToLower
                reader.Read()
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedElement Then Return
                        reader.Read()
                    Else
                        reader.Read()
                    End If
                End While
            End Sub

            ''' <summary>
            ''' The image element is copied with ReadOuterXml, which moves the main reader past it,
            ''' and the copy is read by a second reader. Assigning reader only rebinds the local
            ''' parameter, so the caller's reader is unaffected. Only the first matching child is
            ''' used, and only while IconPath is still Nothing. A path that matches the Like pattern
            ''' is converted with ConvertImages; any other path goes through ExtractIconPathName.
            ''' When neither finds an icon, the raw image XML is kept in unknownimagedata.
            ''' </summary>
            Private Sub ParseImage(ByVal reader As XmlTextReader, ByVal _cmd As _CommandDef)
                Dim imageXml As String = reader.ReadOuterXml
                Dim imageReader As New System.IO.StringReader(imageXml)
                reader = New XmlTextReader(imageReader)
                reader.XmlResolver = Nothing
                Using imageReader
                    While reader.Read
                        If reader.Name.ToLower = StringTable.DecodedString329() AndAlso _cmd.IconPath Is Nothing Then
                            _cmd.IconPath = reader.GetAttribute(StringTable.DecodedString288())
                            Dim bFound As Boolean = False
                            If _cmd.IconPath Like StringTable.DecodedString330() Then
                                Dim sIndex As String = reader.GetAttribute(StringTable.DecodedString289())
                                Try
                                    bFound = ConvertImages(_cmd, sIndex)
                                Catch ex As Exception
                                    MessageBoxX.Show(StringTable.DecodedString331() & _cmd.IconPath & StringTable.DecodedString332() & sIndex & StringTable.DecodedString291() & ex.Message, True, False, False)
                                End Try
                            Else
                                bFound = ExtractIconPathName(_cmd)
                            End If

                            If bFound Then Exit While
                            _cmd.unknownimagedata = imageXml
                            Return
                        End If
                    End While
                End Using
            End Sub

            ''' <summary>
            ''' Reads until its own end tag. The holder fields are reused as carriers: Timeout gets
            ''' the value from _GetColor and MinimumLevel the one from _GetW.
            ''' </summary>
            Private Sub ParseGeometry(ByVal reader As XmlTextReader, ByVal co As LimitSettings, Optional ByVal lo As LayerEntry = Nothing)
                ' The helpers return through these ByRef variables and reset them before reading,
                ' so a missing value gives -1 from _GetColor and 0 from _GetX and _GetW. Children
                ' not named in the cases are read through node by node, and the method returns on
                ' its own end tag.
                Dim lColor As Long
                Dim dScale As Double
                Dim iWeight As Integer
                Dim cachedElement As String = reader.Name.ToLower
                While reader.Read
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name.ToLower = cachedElement Then Return
                    Else
                        Dim element As String = reader.Name.ToLower
                        Select Case element
                            Case StringTable.DecodedString56()
                                _GetLayer(reader, lo)

                            Case StringTable.DecodedString80()
                                _GetColor(reader, lColor)
                                co.Timeout = lColor

                            Case StringTable.DecodedString333()
                                Dim strLineType As String = Nothing
                                _GetV(reader, strLineType)
                                co.Code = strLineType

                            Case StringTable.DecodedString334()
                                _GetX(reader, dScale)
                                co.Tolerance = dScale

                            Case StringTable.DecodedString335()
                                _GetW(reader, iWeight)
                                co.MinimumLevel = iWeight

                            Case StringTable.DecodedString336()
                                Dim strTextStyle As String = cEmpty
                                _GetV(reader, strTextStyle)
                                co.Label = strTextStyle

                            Case StringTable.DecodedString337()
                                Dim strDimStyle As String = cEmpty
                                _GetV(reader, strDimStyle)
                                co.Description = strDimStyle

                            Case StringTable.DecodedString338()
                                Dim strTableStyle As String = cEmpty
                                _GetV(reader, strTableStyle)
                                co.Unit = strTableStyle

                        End Select
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Fills the TextStyle carrier that ApplyProps later copies into InsertBlock, using
            ''' single-value children. Each child is read as text by Parse_Name and as a number by
            ''' Val, so both "45" and "45deg" give 45. Text and whitespace nodes have no name and
            ''' are read past, and one child name is skipped whole. A child that holds further
            ''' elements makes Parse_Name throw; the Catch reads one node on, so the inner elements
            ''' are then matched by name in this same loop. Bold is True only when the text equals
            ''' the compared string exactly.
            ''' </summary>
            Private Sub ParseBlockData(ByVal reader As XmlTextReader, ByVal co As TextStyle)
                Dim cachedElement As String = reader.Name.ToLower
                reader.Read()
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedElement Then Exit While
                        reader.Read()
                    ElseIf element = cEmpty Then
                        reader.Read()
                    ElseIf element = StringTable.DecodedString339() Then
                        reader.Skip()
                    Else
                        Try
                            '===========Read the entire data value for the block elements 
                            Dim ElementValueText As String = cEmpty
                            Dim ElementValue As Double = 0.0
                            ElementValueText = Parse_Name(reader)

                            Try
                                ElementValue = Val(ElementValueText)
                            Catch
                            End Try

                            Select Case element
                                Case StringTable.DecodedString340()
                                    co.FontSize = CInt(ElementValue)
                                Case StringTable.DecodedString341()
                                    co.Weight = CInt(ElementValue)
                                Case StringTable.DecodedString342()
                                    co.FontName = ElementValueText
                                Case StringTable.DecodedString343()
                                    co.Color = ElementValueText
                                Case StringTable.DecodedString344()
                                    co.Alignment = CInt(ElementValue)
                                Case StringTable.DecodedString345()
                                    co.LineSpacing = CInt(ElementValue)
                                Case StringTable.DecodedString41()
                                    co.Opacity = ElementValue
                                Case StringTable.DecodedString346()
                                    co.Prefix = ElementValueText
                                Case StringTable.DecodedString347()
                                    co.Angle = ElementValue
                                Case StringTable.DecodedString348()
                                    co.Layer = CInt(ElementValue)
                                Case StringTable.DecodedString92()
                                    co.Bold = (ElementValueText = StringTable.DecodedString292())
                                Case Else
                                    reader.Skip()
                            End Select

                        Catch
                            reader.Read()
                        End Try
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Reads the ReportSettings carrier, which ApplyProps copies into InsertHatch, in the
            ''' same way as ParseBlockData, except that no element is skipped whole and unmatched
            ''' names are left without action. One child name that fills Color in the block data
            ''' fills Header here. Visible is True only on an exact match with the compared string.
            ''' </summary>
            Private Sub ParseHatchData(ByVal reader As XmlTextReader, ByVal hatchData As ReportSettings)
                Dim cachedElement As String = reader.Name.ToLower
                reader.Read()
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedElement Then Exit While
                        reader.Read()
                    ElseIf element = cEmpty Then
                        reader.Read()
                    Else
                        Try
                            '===========Read the entire data value for the hatch elements 
                            Dim ElementValueText As String = cEmpty
                            Dim ElementValue As Double = 0.0
                            ElementValueText = Parse_Name(reader)

                            Try
                                ElementValue = Val(ElementValueText)
                            Catch
                            End Try

                            Select Case element
                                Case StringTable.DecodedString354()
                                    hatchData.Title = ElementValueText
                                Case StringTable.DecodedString355()
                                    hatchData.Subtitle = ElementValueText
                                Case StringTable.DecodedString356()
                                    hatchData.Footer = ElementValueText
                                Case StringTable.DecodedString343()
                                    hatchData.Header = ElementValueText
                                Case StringTable.DecodedString357()
                                    hatchData.Width = ElementValue
                                Case StringTable.DecodedString41()
                                    hatchData.Height = ElementValue
                                Case StringTable.DecodedString346()
                                    hatchData.Author = ElementValueText
                                Case StringTable.DecodedString358()
                                    hatchData.Margin = ElementValue
                                Case StringTable.DecodedString359()
                                    hatchData.Padding = ElementValue
                                Case StringTable.DecodedString360()
                                    hatchData.Spacing = ElementValue
                                Case StringTable.DecodedString361()
                                    hatchData.Scale = ElementValue
                                Case StringTable.DecodedString362()
                                    hatchData.Offset = ElementValue
                                Case StringTable.DecodedString363()
                                    hatchData.Visible = (ElementValueText = StringTable.DecodedString292())
                                Case StringTable.DecodedString364()
                                    hatchData.Notes = ElementValueText
                            End Select

                        Catch
                            reader.Read()
                        End Try
                    End If
                End While
            End Sub

#Region "reader commands"

            ''' <summary>
            ''' lo is passed ByVal, so when it is Nothing the LayerEntry made here is filled and
            ''' then lost; ParseData always passes a new one. A child of the first name makes the
            ''' reader step one node on and take the layer name from that node's attribute, unless
            ''' the node's other attribute equals the compared text in lower case. A child of the
            ''' second name creates Limits, reads Enabled and MinimumLevel from the next node's
            ''' attributes, and hands the rest to ParseGeometry. The method returns at an end tag
            ''' with the layer element's name.
            ''' </summary>
            Private Sub _GetLayer(ByVal reader As XmlTextReader, ByVal lo As LayerEntry)
                If lo Is Nothing Then lo = New LayerEntry

                While reader.Read
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name.ToLower = StringTable.DecodedString56() Then Return
                    Else
                        Dim element As String = reader.Name.ToLower
                        If element = StringTable.DecodedString323() Then
                            reader.Read()
                            Dim bsystem As Boolean
                            Dim _stylename As String = readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString349())
                            bsystem = False
                            If _stylename <> cEmpty Then
                                bsystem = (_stylename.ToLower = StringTable.DecodedString350())
                            End If

                            If Not bsystem Then
                                lo.Name = readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString325())
                            End If
                        ElseIf element = StringTable.DecodedString326() Then
                            lo.Limits = New LimitSettings
                            reader.Read()
                            ' When the attribute is missing, the lookup returns Nothing and
                            ' ToLower throws. The exception leaves ParseData and is reported by
                            ' ParseTool's Catch.
                            lo.Enabled = (readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString351()).ToLower = StringTable.DecodedString350())
                            lo.Limits.MinimumLevel = CInt(Val(readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString335())))
                            ParseGeometry(reader, lo.Limits, Nothing)
                        End If
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Starts at -1, so a missing value differs from 0, and the last matching child wins.
            ''' Val and CLng turn an attribute of "255" into 255 and "12.7" into 13.
            ''' </summary>
            Private Sub _GetColor(ByVal reader As XmlTextReader, ByRef lo As Long)
                lo = -1
                Dim cachedelement As String = reader.Name.ToLower
                While reader.Read
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name.ToLower = cachedelement Then Return
                    ElseIf reader.Name.ToLower = StringTable.DecodedString352() Then
                        lo = CLng(Val(readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString353())))
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Reads the attribute of the value child and skips the other child kind whole, so
            ''' value elements inside it are not used. The last value element read wins, and the
            ''' result stays Nothing when there is none.
            ''' </summary>
            Private Sub _GetV(ByVal reader As XmlTextReader, ByRef str As String)
                str = Nothing
                Dim cachedelement As String = reader.Name.ToLower
                reader.Read()
                While Not reader.EOF
                    Dim element As String = reader.Name.ToLower

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedelement Then Exit While
                        reader.Read()
                    ElseIf element = StringTable.DecodedString324() Then
                        str = readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString325())
                        reader.Read()
                    ElseIf element = StringTable.DecodedString326() Then
                        reader.Skip()
                    Else
                        reader.Read()
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Works like _GetV but returns a number and skips nothing. The attribute goes through
            ''' Val and CInt, so "211" gives 211 and "0.35" gives 0; with no value element the
            ''' result stays 0.
            ''' </summary>
            Private Sub _GetW(ByVal reader As XmlTextReader, ByRef i As Integer)
                i = 0
                Dim cachedelement As String = reader.Name.ToLower
                While reader.Read
                    Dim element As String = reader.Name.ToLower

                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedelement Then Return
                    ElseIf element = StringTable.DecodedString324() Then
                        i = CInt(Val(readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString325())))
                    End If
                End While
            End Sub

            ''' <summary>
            ''' Keeps the full Double from Val, so "0.5" stays 0.5; with no value element the result
            ''' stays 0.0.
            ''' </summary>
            Private Sub _GetX(ByVal reader As XmlTextReader, ByRef d As Double)
                d = 0.0
                Dim cachedelement As String = reader.Name.ToLower
                While reader.Read
                    Dim element As String = reader.Name.ToLower
                    If reader.NodeType = XmlNodeType.EndElement Then
                        If element = cachedelement Then Return
                    ElseIf element = StringTable.DecodedString324() Then
                        Try
                            d = Val(readerGetAttributeInCaseSensitive(reader, StringTable.DecodedString325()))
                        Catch
                        End Try
                    End If
                End While
            End Sub

#End Region

            ''' <summary>
            ''' Finds an attribute by name regardless of letter case, since both names are
            ''' lowercased; only attributes whose Prefix equals cEmpty are considered. It returns
            ''' the first match's value or Nothing and moves back to the element so the caller's
            ''' reading continues from there. With no attributes the reader never leaves the
            ''' element.
            ''' </summary>
            Public Shared Function readerGetAttributeInCaseSensitive(ByVal reader As XmlReader, ByVal tag As String) As String
                If reader.MoveToFirstAttribute() Then
                    Dim aValue As String = Nothing
                    tag = tag.ToLower
                    Do
                        If reader.Prefix = cEmpty And reader.Name.ToLower = tag Then
                            aValue = reader.Value
                            Exit Do
                        End If
                    Loop While reader.MoveToNextAttribute()

                    reader.MoveToElement() 'Move the reader back to the element node.
                    Return aValue
                End If

                Return Nothing

            End Function

        End Class

#Region "Main Category Object: Holds the collections of Commands, Palette and PaletteGroups"
        ''' <summary>
        ''' Record tree that PaletteDefs.Save writes as JSON and Load reads back; Atc_Parser also
        ''' builds one from tool palette files. When commandCat is set, importers use commandCat and
        ''' paletteCat; otherwise they fall back to the name lists CategoryNames and groups. Only
        ''' CategoryNames has a fixed JSON name.
        ''' </summary>
        Public Class _Palettes

#Region "Public Properties"
            Public Property HomePalKey As String

            ''' <summary>
            ''' Holds the group's name text, not its key; imports turn it back into a key with
            ''' PaletteGroups.Has.
            ''' </summary>
            Public Property HomePaletteGroup As String
            Public Property Parent As PaletteDefs
            Public Property mCommands As New List(Of PaletteDefs._CommandDef)
            Public Property mPalettes As New List(Of PaletteDefs._Palette)


            <Newtonsoft.Json.JsonProperty("cats")>
            Public Property CategoryNames As New List(Of String)
            Public Property groups As New List(Of String)
            Public Property commandCat As Toolbox._Categories
            Public Property paletteCat As Toolbox._Categories
#End Region

#Region "Save versions PalDefs to Palettes"
            ''' <summary>
            ''' Builds the record set from live palette definitions. Category data, the home palette
            ''' key and the home group name come first, then every command and every palette, each
            ''' phase under its own progress bar. A command that fails to convert is dropped without
            ''' a message, while a failing palette is reported; neither affects the others. A home
            ''' group key that PaletteGroups.Value cannot resolve gives cEmpty.
            ''' </summary>
            Public Sub SaveFrom(ByVal PalDefs As PaletteDefs)
                Me.commandCat = PalDefs.CommandCategories.ToSerializableData
                Me.paletteCat = PalDefs.PaletteGroups.ToSerializableData
                If PalDefs.HomePalette Is Nothing Then
                    Me.HomePalKey = Nothing
                Else
                    Me.HomePalKey = PalDefs.HomePalette.Key
                End If
                Try
                    Me.HomePaletteGroup = PalDefs.PaletteGroups.Value(PalDefs.HomePaletteGroupKey)
                Catch
                    Me.HomePaletteGroup = cEmpty

                End Try

                '======================== Conduct the save from procedure
                MessageBoxX.StartProgressionBarX(Nothing, StringTable.DecodedString365(), PalDefs.Commands.Count, 50, -1, Nothing)

                MessageBoxX.mProgBar.DisableCancel = True


                For Each cmd As CommandDef In PalDefs.Commands
                    Dim oCMD As New _CommandDef
                    Try

                        oCMD.SaveFrom(cmd)

                        mCommands.Add(oCMD)
                    Catch ex As Exception
                    End Try
                    MessageBoxX.NextStepForward(1, Nothing)
                Next
                MessageBoxX.StartProgressionBarX(Nothing, StringTable.DecodedString366(), PalDefs.Count, 50, -1, Nothing)

                For Each pal As PaletteDef In PalDefs

                    Dim opal As New _Palette
                    Try

                        opal.SaveFrom(pal)

                        Me.mPalettes.Add(opal)

                    Catch ex As Exception
                        MessageBoxX.Show(StringTable.DecodedString367() & ex.Message, True, False, False)
                    End Try

                    MessageBoxX.NextStepForward(1, Nothing)
                Next

                MessageBoxX.CloseProgressBar()

            End Sub
#End Region

        End Class
#End Region


        ''' <summary>
        ''' Record of one palette. Items holds prefixed strings for commands and labels. PalDefKey
        ''' is filled only for a palette that refers to another, and names that palette.
        ''' </summary>
        Public Class _Palette

#Region "pal Properties"
            Public Property Key As String
            Public Property Name As String
            Public Property Description As String
            Public Property PalDefKey As String
            Public Property Group As String

            Public Property Items As New List(Of String)
            Public Property CustomCommandList As New List(Of _CommandRef)
#End Region

#Region "Save Palette reference and custom command data"
            ''' <summary>
            ''' Copies key, name and description, then each item of a palette definition. An item
            ''' that converts to CommandDef is stored as the command prefix plus its key; an item
            ''' whose conversion throws is stored as the label prefix plus its text. Custom command
            ''' references are stored as _CommandRef records, and a failing one is reported. The
            ''' final cast succeeds only for a PaletteRef, so PalDefKey stays unset for other
            ''' palettes.
            ''' </summary>
            Public Sub SaveFrom(ByVal paldef As PaletteDef)
                With paldef
                    Me.Key = .Key
                    Me.Name = .Name
                    Me.Description = .Description

                    If .IsPaletteDefinition Then

                        For i As Integer = 0 To .Count - 1
                            Try
                                Dim cmddef As CommandDef = .Item(i)

                                Me.Items.Add(StringTable.DecodedString301() & cmddef.Key)
                            Catch ex As Exception
                                Dim ss As String = .Item(i)
                                Me.Items.Add(StringTable.DecodedString211() & ss)

                            End Try
                        Next
                    End If

                    For Each cmdref As CommandRef In .CustomCommandList.mRefs
                        Dim cmddef As New _CommandRef
                        Try
                            cmddef.SaveFrom(cmdref)
                            Me.CustomCommandList.Add(cmddef)
                        Catch ex As Exception
                            MessageBoxX.Show(StringTable.DecodedString368() & ex.Message, False, False, False)
                        End Try
                    Next
                End With

                Dim x As PaletteRef = Nothing
                Try
                    'Expects a Palette Ref or derived object.
                    x = DirectCast(paldef, PaletteRef)

                    Me.PalDefKey = x.PaletteDefOrg.Key
                Catch ex As Exception

                End Try
            End Sub


            Public Sub TransferToPalRef(ByVal PalRef As PaletteRef, ByVal mcmds As Dictionary(Of String, CommandDef))
                TransferTo(PalRef, mcmds)
            End Sub

            ''' <summary>
            ''' Writes the record into a live palette. Record and palette must agree on their kind:
            ''' a definition needs an empty PalDefKey and a reference a filled one, otherwise the
            ''' Xor is True and the method throws. For a definition, all items are removed and
            ''' rebuilt from Items; a command key missing from mcmds throws and stops the transfer
            ''' there. Custom command references are then rebuilt by orgKey against mcmds; a missing
            ''' key is reported and ends the method, leaving later references out.
            ''' </summary>
            Public Sub TransferTo(ByVal PalDef As PaletteDef, ByVal mcmds As Dictionary(Of String, CommandDef))
                '============ Palette definitions come as PaletteDefinition or PaletteRef
                If PalDef.IsPaletteDefinition Xor _
                        Me.PalDefKey = cEmpty Then Throw (New System.Exception(StringTable.DecodedString369()))

                With PalDef
                    ' An empty group leaves the palette's current group in place.
                    If Me.Group <> cEmpty Then .Group.Value = Me.Group


                    .Description = Me.Description


                    .Name = Me.Name

                    If .IsPaletteDefinition Then
                        Do Until .Count = 0
                            .RemoveItem(0)
                        Loop

                        For Each CmdString As String In Me.Items

                            Dim ID As String = CmdString.Substring(1)
                            If CmdString.Substring(0, 1) = StringTable.DecodedString211() Then
                                .AddLabel(ID, -1)
                            Else
                                Dim CmdDef As CommandDef = mcmds(ID)
                                .AddCommand(CmdDef, -1)

                            End If

                        Next  'Item
                    End If

                    PalDef.CustomCommandList.mRefs.Clear()
                    '==================================================================================
                    '3. Transfer commands to the command reference based on OrgKey
                    For Each oCommand As _CommandRef In CustomCommandList
                        Dim CommandDef_temp As CommandDef = Nothing
                        Try
                            CommandDef_temp = mcmds(oCommand.orgKey)
                        Catch ex As Exception
                            MessageBoxX.Show(StringTable.DecodedString370(), True, False, False)
                            Exit Sub
                        End Try

                        If Not CommandDef_temp Is Nothing Then
                            Try
                                ' Each new reference wraps the original command found by key, and
                                ' the stored override is then copied into its working definition.
                                Dim n As New CommandRef(CommandDef_temp)

                                oCommand.TransferTo(n)
                                PalDef.CustomCommandList.mRefs.Add(n)
                            Catch ex As Exception
                                MessageBoxX.Show(StringTable.DecodedString371() & Me.Name & StringTable.DecodedString332() & ex.Message, True, False, False)
                            End Try
                        End If

                    Next 'oCommand
                End With
            End Sub

#End Region
        End Class

    End Class
End Namespace
