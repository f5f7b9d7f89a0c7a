' Defines the records for commands and command references, and a feature summary over a set of
' commands. _CommandDef is filled either by Atc_Parser, whose parsed data carriers ApplyProps then
' copies into SetupProps, InsertBlock and InsertHatch, or by SaveFrom from a live CommandDef.
' TransferTo writes a record back into a CommandDef, resolving the icon path, categories and jump
' palette. _CommandRef keeps a reference as the original's key plus an override record.
' SumOfCommandDefs runs SummaryCounters over its commands to write counts to a log and to collect
' example commands, from which it can build or refresh a test palette.
Imports App.Settings
Imports App.Strings
Imports Toolbox

Namespace ElvatiaToolPalette
    Partial Public Class PaletteDefs

#Region "Command Definition"
        Public Class _CommandDef

#Region "Macro_Command_Arguments Command response and Macro arguments"
            ''' <summary>
            ''' Carriers for parsed tool data. ParseData fills them, ApplyProps maps their fields
            ''' onto the command's own settings, and SaveFrom and TransferTo pass them between
            ''' record and CommandDef.
            ''' </summary>
            Private mStyleProps As LimitSettings
            Private mLayerProps As LayerEntry
            Private mBlockProps As TextStyle
            Private mHatchProps As ReportSettings
            Private mMLeaderProps As DimensionStyle

            Friend Function GetStyleProps() As LimitSettings
                Return mStyleProps
            End Function
            Friend Sub SetStyleProps(ByVal value As LimitSettings)
                mStyleProps = value
            End Sub

            Friend Function GetLayerProps() As LayerEntry
                Return mLayerProps
            End Function
            Friend Sub SetLayerProps(ByVal value As LayerEntry)
                mLayerProps = value
            End Sub

            Friend Function GetBlockProps() As TextStyle
                Return mBlockProps
            End Function
            Friend Sub SetBlockProps(ByVal value As TextStyle)
                mBlockProps = value
            End Sub

            Friend Function GetHatchProps() As ReportSettings
                Return mHatchProps
            End Function
            Friend Sub SetHatchProps(ByVal value As ReportSettings)
                mHatchProps = value
            End Sub

            Friend Function GetMLeaderProps() As DimensionStyle
                Return mMLeaderProps
            End Function
            Friend Sub SetMLeaderProps(ByVal value As DimensionStyle)
                mMLeaderProps = value
            End Sub
#End Region

#Region "unknown data"
            ''' <summary>
            ''' Raw XML fragments of tool data that the parser keeps as text; SumOfCommandDefs
            ''' counts and lists the commands that carry them.
            ''' </summary>
            Public Property unknowntabledata As String
            Public Property unknownlightdata As String
            Public Property unknowntooldata As String
            Public Property unknownimagedata As String
#End Region

#Region "Toolsetup Assistance"
            ''' <summary>
            ''' Copies the parsed tool setup data to the command definition properties
            ''' </summary>
            ''' <remarks></remarks>
            Friend Sub ApplyProps()
                ' Each carrier that is set is copied field by field. The hatch and MLeader parts
                ' also replace MacroScript, and because the MLeader part runs last, its macro wins
                ' when both carriers are set. An exception is shown, and the fields copied before
                ' it stay in place.
                Try
                    If GetStyleProps() IsNot Nothing Then
                        With SetupProps
                            ' Timeout carries the value that ParseGeometry read through
                            ' _GetColor, or -1 when none.
                            .Rgb = GetStyleProps().Timeout
                            .LineType = GetStyleProps().Code
                            .TextStyle = GetStyleProps().Label
                            .DimStyle = GetStyleProps().Description
                            .TableStyle = GetStyleProps().Unit
                            .LinetypeScale = GetStyleProps().Tolerance
                            .LineWeight = GetStyleProps().MinimumLevel
                        End With
                    End If
                    If GetLayerProps() IsNot Nothing Then
                        SetupProps.Layer = GetLayerProps().Name
                    End If

                    If GetBlockProps() IsNot Nothing Then
                        With InsertBlock
                            .BlockName = GetBlockProps().FontName
                            .SourceFile = GetBlockProps().Color
                            .Rotation = GetBlockProps().Angle
                            .Scale = GetBlockProps().Opacity
                            .Explode = GetBlockProps().Bold
                        End With
                    End If

                    If GetHatchProps() IsNot Nothing Then
                        With InsertHatch
                            .Angle = GetHatchProps().Width
                            .Scale = GetHatchProps().Height
                            .Spacing = GetHatchProps().Margin
                            .PatternName = GetHatchProps().Footer
                            .SourceFile = GetHatchProps().Header
                            .HatchObjectType = GetHatchProps().Title
                            .HatchType = GetHatchProps().Subtitle
                            .GradientName = GetHatchProps().Notes
                            .GradientAngle = GetHatchProps().Offset
                            .GradientCentered = GetHatchProps().Visible
                            .AuxiScale = GetHatchProps().Author
                            .Offset = GetHatchProps().Spacing
                            .PenWidth = GetHatchProps().Padding
                            .BlockExtent = GetHatchProps().Scale
                            MacroScript = StringTable.DecodedString372()

                        End With

                    End If
                    '======================================================
                    If GetMLeaderProps() IsNot Nothing Then
                        SetupProps.MLeaderStyle = GetMLeaderProps().ArrowStyle

                        MacroScript = StringTable.DecodedString373()
                    End If
                Catch ex As Exception
                    MessageBoxX.Show(StringTable.DecodedString374() & ex.Message, False, False, False)
                End Try
            End Sub
#End Region

#Region "Command Properties"
            Public Property Key As String
            Public Property Name As String
            Public Property Description As String
            Public Property ToolTipText As String
            Public Property Category As String
            Public Property IconPath As String
            Public Property JumpToPaletteKey As String
            Public Property JumpToPaletteGroup As String
            Public Property MacroScript As String
            Public Property OpenFileName As String
            Public Property LayersOn As String
            Public Property LayersOff As String
            Public Property LayerFreeze As String
            Public Property LayersThaw As String
            Public Property SetVariables As String

            ''' <summary>
            ''' These objects are created with the record, so ApplyProps writes into them without
            ''' checking for Nothing.
            ''' </summary>
            Public Property SetupProps As New cmdSetUpProps
            '=========v3.0 options

            Public Property InsertHatch As New cmdInsertHatch
            Public Property InsertBlock As New cmdInsertBlock
            Public Property TemplateDrawings As New List(Of String)
#End Region

#Region "SaveFrom / TransferTo"
            ''' <summary>
            ''' Copies a live command into the record. An icon path under the settings or default
            ''' folder is stored in prefixed form, which TransferTo expands again through
            ''' GetPath_DefaultSupport. Category and jump group are stored as their value text and
            ''' the jump palette by key, each only when set.
            ''' </summary>
            Public Sub SaveFrom(ByVal cmdDef As CommandDef)
                With cmdDef
                    Key = .Key
                    Name = .Name
                    Description = .Description
                    ToolTipText = .ToolTipText
                    SetStyleProps(.GetStyleProps())
                    SetLayerProps(.GetLayerProps())
                    SetBlockProps(.GetBlockProps())
                    SetHatchProps(.GetHatchProps())
                    SetMLeaderProps(.GetMLeaderProps())
                    unknowntooldata = .unknowntooldata
                    unknowntabledata = .unknowntabledata
                    unknownlightdata = .unknownlightdata
                    unknownimagedata = .unknownimagedata
                    IconPath = CommandButtonIcons.GetIconPath(.IconIndex)
                    Try
                        ' An icon under SettingPath or DefaultPath is stored as the two-character
                        ' marker plus the rest. The +1 drops the separator, so for a 10-character
                        ' SettingPath the text after character 11 is kept. A Nothing path throws
                        ' into the empty Catch and stays as it is. The comparison is
                        ' case-sensitive.
                        If IconPath.StartsWith(Main1.DataFolder.SettingPath, StringComparison.Ordinal) Then
                            IconPath = StringTable.DecodedString307() & IconPath.Substring(Main1.DataFolder.SettingPath.Length + 1)
                        ElseIf IconPath.StartsWith(Main1.DataFolder.DefaultPath, StringComparison.Ordinal) Then
                            IconPath = StringTable.DecodedString307() & IconPath.Substring(Main1.DataFolder.DefaultPath.Length + 1)
                        End If
                    Catch ex As Exception
                    End Try
                    If .Category IsNot Nothing Then
                        Category = .Category.Value
                    End If
                    If .JumpToPalette IsNot Nothing Then
                        JumpToPaletteKey = .JumpToPalette.Key
                    End If
                    If .JumpToPaletteGroup IsNot Nothing Then
                        JumpToPaletteGroup = .JumpToPaletteGroup.Value
                    End If
                    MacroScript = .MacroScript
                    OpenFileName = .OpenFileName
                    LayersOn = .LayersOn
                    LayersOff = .LayersOff
                    LayerFreeze = .LayerFreeze
                    LayersThaw = .LayersThaw
                    SetVariables = .SetVariables
                    InsertBlock = .InsertBlock
                    InsertHatch = .InsertHatch
                    SetupProps = .SetupProps
                    TemplateDrawings = .TemplateDrawings
                End With
            End Sub

            ''' <summary>
            ''' Writes the record into a live command. IconPath is normalized on the record itself:
            ''' Nothing or a path under two characters becomes cEmpty, and the prefixed form is
            ''' expanded through GetPath_DefaultSupport, so a second transfer sees the full path.
            ''' Categories go through CategoriesTag objects created on the owning PaletteDefs when
            ''' missing. The jump palette is looked up only when notyetjump is False and a key is
            ''' stored, and a key not in the collection throws.
            ''' </summary>
            Public Sub TransferTo(ByVal cmdDef As CommandDef, Optional ByVal notyetjump As Boolean = False)
                With cmdDef
                    .MacroScript = MacroScript
                    .SetStyleProps(GetStyleProps())
                    .SetLayerProps(GetLayerProps())
                    .SetBlockProps(GetBlockProps())
                    .SetHatchProps(GetHatchProps())
                    .SetMLeaderProps(GetMLeaderProps())
                    .unknowntabledata = unknowntabledata
                    .unknownlightdata = unknownlightdata
                    .unknowntooldata = unknowntooldata
                    .unknownimagedata = unknownimagedata
                    .Description = Description
                    .ToolTipText = ToolTipText
                    .Name = Name
                    .OpenFileName = OpenFileName
                    .LayersOn = LayersOn
                    .LayersOff = LayersOff
                    .LayerFreeze = LayerFreeze
                    .LayersThaw = LayersThaw
                    .InsertBlock = InsertBlock
                    .InsertHatch = InsertHatch
                    .SetupProps = SetupProps
                    .SetVariables = SetVariables
                    .TemplateDrawings = TemplateDrawings

                    If IconPath Is Nothing OrElse IconPath.Length < 2 Then
                        IconPath = cEmpty
                    ElseIf IconPath.Substring(0, 2) = StringTable.DecodedString307() Then
                        IconPath = Main1.DataFolder.GetPath_DefaultSupport(IconPath.Substring(2))
                    End If
                    CommandButtonIcons.GetIcon(IconPath)
                    .IconIndex = CommandButtonIcons.GetIconIndex(IconPath)

                    ' The owning PaletteDefs is reached through the command's Parent chain, so the
                    ' command must already belong to a collection.
                    Dim palDefs As PaletteDefs = cmdDef.Parent.Parent
                    If Category <> cEmpty Then
                        If .Category Is Nothing Then
                            .Category = New Toolbox.CategoriesTag(palDefs.CommandCategories, True, Nothing)
                        End If
                        .Category.Value = Category
                    End If

                    ' The jump group tag is created even when no group is stored, so every
                    ' transferred command ends up with one.
                    If .JumpToPaletteGroup Is Nothing Then
                        .JumpToPaletteGroup = New Toolbox.CategoriesTag(palDefs.PaletteGroups, True, Nothing)
                    End If
                    If JumpToPaletteGroup <> cEmpty Then
                        .JumpToPaletteGroup.Value = JumpToPaletteGroup
                    End If

                    If Not notyetjump AndAlso JumpToPaletteKey <> cEmpty Then
                        .JumpToPalette = palDefs(JumpToPaletteKey)
                    End If
                End With
            End Sub
#End Region

        End Class
#End Region


        ''' <summary>
        ''' Stored form of a command reference: the original command's key, a lock value, and a
        ''' _CommandOverride record holding the reference's own working definition.
        ''' </summary>
        Public Class _CommandRef
#Region "CommandRef properties"
            Public Property orgKey As String
            Public Property Lock As Integer

            Public Property _CommandOverride As PaletteDefs._CommandDef
#End Region 'Altered Command Ref Object
#Region "SaveFrom (CmdRef)"
            Public Sub SaveFrom(ByVal cmdRef As CommandRef)
                With cmdRef
                    Me.orgKey = .CommandDefOrg.Key
                    Me.Lock = .Lock

                    Me._CommandOverride = New PaletteDefs._CommandDef
                    Me._CommandOverride.SaveFrom(.WorkingDef)
                End With
            End Sub
#End Region

            ''' <summary>
            ''' A reference built on a different original is reported and left unchanged. Otherwise
            ''' the override is transferred with jumps resolved, so its jump palette must already be
            ''' in the collection.
            ''' </summary>
            Public Sub TransferTo(ByVal cmdRef As CommandRef)
                With cmdRef
                    If Not .CommandDefOrg.Key = Me.orgKey Then
                        MessageBoxX.Show(StringTable.DecodedString375(), True, False, False)
                    Else
                        .Lock = Me.Lock

                        '=================================================================
                        Me._CommandOverride.TransferTo(.WorkingDef, False)

                    End If
                End With
            End Sub

        End Class
#Region "Summary"

        Public Class SumOfCommandDefs

#Region "Summary Properies"
            ''' <summary>
            ''' Commands to summarize, by key; the PaletteDefs constructor lets a later command with
            ''' the same key replace an earlier one.
            ''' </summary>
            Private mCommands As Dictionary(Of String, CommandDef)

            Dim mMacroComList As List(Of CommandDef)
            Dim mUnknownComList As List(Of CommandDef)
            Dim mLightComList As List(Of CommandDef)
            Dim mToolComList As List(Of CommandDef)

            Dim mIconList As List(Of CommandDef)

            Private mSums As SummaryCounters

            Private mLabLog As Toolbox.LogTexts
            Private Const cPalTabName As String = "Test Palette: automatically created"

            Private mTestLabPal As PaletteDef
#End Region

#Region "Constructors"
            Sub New(ByVal PalDefs As PaletteDefs)
                mCommands = New Dictionary(Of String, CommandDef)

                For Each CmdDef As CommandDef In PalDefs.Commands

                    mCommands(CmdDef.Key) = CmdDef

                Next
            End Sub

            Sub New(ByVal cmdDefs As Dictionary(Of String, CommandDef))
                mCommands = cmdDefs
            End Sub
            Sub New(ByVal paldefs As List(Of PaletteDef))
                mCommands = New Dictionary(Of String, CommandDef)
                For Each PalDef As PaletteDef In paldefs
                    If PalDef.Name <> StringTable.DecodedString376() Then
                        For Each CmdDef As CommandDef In PalDef.AllCommands(False)
                            mCommands(CmdDef.Key) = CmdDef
                        Next
                    End If
                Next

            End Sub
#End Region
#Region "Collect command Sums"
            ''' <summary>
            ''' Return true if a command test palette is successfully created 
            ''' </summary>
            ''' <param name="sumlog"></param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Function CollectSuspectCmds(ByVal sumlog As Toolbox.LogText) As Boolean
                ' CreateSummary has to run first, because it replaces mSums and fills the suspect
                ' and template lists that the two Collect methods read. The result is
                ' BuildTestLab's.
                Me.CreateSummary(sumlog, Me.mSums)

                Me.CollectCmdListByType()
                Me.CollectCmdListAlt()

                '============ Does the test palette exist... if not create.

                If Me.BuildTestLab Then
                    Return True
                Else
                    Return False
                End If
            End Function
            ''' <summary>
            ''' The three unknown-data lists are built independently, so one command can appear in
            ''' several. mMacroComList ends up as the same list object as mSums._suspectCommands,
            ''' which CountHatchUsage fills.
            ''' </summary>
            Private Sub CollectCmdListByType()
                mMacroComList = New List(Of CommandDef)
                mUnknownComList = New List(Of CommandDef)
                mLightComList = New List(Of CommandDef)
                mToolComList = New List(Of CommandDef)

                For Each CmdDef As CommandDef In mCommands.Values

                    If CmdDef.unknownlightdata <> cEmpty Then mLightComList.Add(CmdDef)
                    If CmdDef.unknowntabledata <> cEmpty Then mUnknownComList.Add(CmdDef)
                    If CmdDef.unknowntooldata <> cEmpty Then mToolComList.Add(CmdDef)


                    mMacroComList = mSums._suspectCommands

                Next
            End Sub

            ''' <summary>
            ''' mIconList becomes the template list, which holds the first command seen for each
            ''' distinct macro name.
            ''' </summary>
            Private Sub CollectCmdListAlt()
                mIconList = New List(Of CommandDef)
                mIconList = mSums._templateCommandList
            End Sub
#End Region
#Region "TestLabPal; BuildTestLab; addNavLinks"
            Public ReadOnly Property TestLabPal As PaletteDef
                Get
                    Return mTestLabPal
                End Get
            End Property

            ''' <summary>
            ''' Needs at least one command, and takes the owning PaletteDefs from the first
            ''' command's Parent chain. An existing palette with the test name is cleared and
            ''' refilled; otherwise a new one is created. The three unknown-data sections are capped
            ''' at five commands each, and the other two have no cap. Each listed command then gets
            ''' a note naming the first palette that holds it.
            ''' </summary>
            Private Function BuildTestLab() As Boolean
                'Place testing into a test palette.
                If Me.mCommands Is Nothing Then
                    Return False
                ElseIf mCommands.Count = 0 Then
                    Return False
                Else

                    Dim pals As PaletteDefs = mCommands.Values(0).Parent.Parent
                    For Each CandP As PaletteDef In pals

                        If CandP.Name = StringTable.DecodedString376() Then
                            mTestLabPal = CandP
                            Exit For
                        End If
                    Next
                    If Not mTestLabPal Is Nothing Then 'Only create a new palette if none has been found.
                        mTestLabPal.Clear()
                    Else
                        mTestLabPal = New PaletteDef(StringTable.DecodedString376(), pals)
                    End If

                    mTestLabPal.Description = StringTable.DecodedString377()

                    AddCaption(Me.mUnknownComList, StringTable.DecodedString378(), 5)
                    AddCaption(Me.mLightComList, StringTable.DecodedString379(), 5)
                    AddCaption(Me.mToolComList, StringTable.DecodedString380(), 5)
                    AddCaption(Me.mMacroComList, StringTable.DecodedString381(), 0)
                    AddCaption(Me.mIconList, StringTable.DecodedString382(), 0)

                    '========= Assemble a complete list of all of the items lacking a palette
                    Dim PalCommands As List(Of CommandDef) = mTestLabPal.AllCommands(False)

                    AddNavLinks(PalCommands, pals)

                    Return True
                End If
            End Function

            ''' <summary>
            ''' Adds a label, up to icount commands and a closing line, where icount 0 means no
            ''' limit. Example: 8 commands with icount 5 give the label, the first 5 commands and
            ''' the line. An empty list adds nothing, not even the label.
            ''' </summary>
            Private Sub AddCaption(ByVal _cmdlist As List(Of CommandDef), ByVal CoreproCaption As String, Optional ByVal icount As Integer = 5)
                Dim itotal As Integer
                If _cmdlist.Count > 0 Then

                    mTestLabPal.AddLabel(CoreproCaption, -1)

                    For Each cmddef As CommandDef In _cmdlist

                        If icount > 0 AndAlso itotal = icount Then
                            Exit For
                        Else
                            mTestLabPal.AddCommand(cmddef, -1)
                            itotal += 1
                        End If

                    Next

                    mTestLabPal.AddLine(-1)
                End If
            End Sub

            ''' <summary>
            ''' Goes through the palettes in collection order. Each listed command found in a
            ''' palette gets a description note with that palette's name, unless its description
            ''' already holds the note text. The command is then removed from the list, so later
            ''' palettes do not tag it again. The loop stops early once the list is empty.
            ''' </summary>
            Private Sub AddNavLinks(ByVal allcoresupportcommands As List(Of CommandDef), ByVal PalDefs As PaletteDefs)

                For Each palette As PaletteDef In PalDefs
                    If allcoresupportcommands.Count = 0 Then
                        Exit Sub
                    End If

                    '============ For each palette isolate the commands it contains
                    Dim Commands As List(Of CommandDef) = palette.AllCommands(False)

                    Dim newCommands As New List(Of CommandDef)

                    For Each cmddef As CommandDef In allcoresupportcommands
                        If Commands.Contains(cmddef) Then

                            'Palette found contains the command definiton 
                            newCommands.Add(cmddef)

                            '============ FixDescriptions
                            Dim newtext As String = StringTable.DecodedString383() & palette.Name
                            If cmddef.Description = cEmpty Then
                                cmddef.Description = newtext
                            ElseIf Not cmddef.Description.Contains(StringTable.DecodedString383()) Then
                                cmddef.Description &= StringTable.DecodedString261() & newtext
                            End If

                        End If
                    Next 'cmddef 

                    For Each cmddef As CommandDef In newCommands
                        allcoresupportcommands.Remove(cmddef)
                    Next
                Next 'palette 
            End Sub


#End Region


#Region "Create the Summary Function Only"

            Public Sub CreateSummary(ByVal summary As Toolbox.LogText)
                Dim sums As New SummaryCounters

                Me.CreateSummary(summary, sums)
            End Sub
            ''' <summary>
            ''' _sums is ByRef and replaced, so CollectSuspectCmds keeps the lists built here in
            ''' mSums.
            ''' </summary>
            Private Sub CreateSummary(ByVal summary As Toolbox.LogText, ByRef _sums As SummaryCounters)
                _sums = New SummaryCounters

                _sums.InitCounters()

                For Each cmddef As CommandDef In mCommands.Values

                    '============ Insert block
                    If cmddef.InsertBlock IsNot Nothing Then
                        ' A block insert counts when its ToString text differs from cEmpty.
                        If cmddef.InsertBlock.ToString <> cEmpty Then _sums._insertBlockCount += 1
                    End If

                    '============ Insert hatch
                    If cmddef.InsertHatch IsNot Nothing Then
                        If cmddef.InsertHatch.PatternName IsNot Nothing Then
                            _sums._hatchCount += 1
                            _sums.CountHatchUsage(cmddef)
                        End If
                    End If

                    '============ in command check for unknown data
                    If cmddef.unknowntabledata <> cEmpty Then
                        ' The ElseIf chain lets each command count toward at most one of the three
                        ' kinds, with table first, then light, then tool.
                        _sums._tableDataCount += 1
                    ElseIf cmddef.unknownlightdata <> cEmpty Then
                        _sums._lightDataCount += 1
                    ElseIf cmddef.unknowntooldata <> cEmpty Then
                        _sums._toolDataCount += 1
                    End If

                    If cmddef.MacroScript <> cEmpty Then
                        ' The comparison is made in upper case; any other non-empty macro is
                        ' counted by command name.
                        If cmddef.MacroScript.ToUpper = StringTable.DecodedString384() Then
                            _sums._macroCount += 1
                        Else
                            _sums._otherMacroCount += 1
                            _sums.CountMacroNames(cmddef)
                        End If
                    End If

                    ' Only commands with an icon index above 0 are checked for an unknown icon.
                    If cmddef.IconIndex > 0 Then
                        If cmddef.IconIsUnknown() Then
                            _sums._iconUnknownCount += 1
                        End If
                    End If
                Next cmddef

                _sums.WriteCounts(summary)
            End Sub

            ''' <summary>
            ''' A value type passed ByRef where it is filled, so InitCounters and the counting
            ''' methods change the caller's copy. Its dictionaries and lists are reference types,
            ''' shared by any copy of the structure.
            ''' </summary>
            Private Structure SummaryCounters

                Public _insertBlockCount As Integer
                Public _hatchCount As Integer
                Public _iconUnknownCount As Integer
                Public _hatchTypeCounts As Dictionary(Of String, Integer)
                Public _sourceFileCounts As Dictionary(Of String, Integer)
                Public _gradientNameCounts As Dictionary(Of String, Integer)
                Public _tableDataCount As Integer
                Public _macroCount As Integer
                Public _otherMacroCount As Integer
                Public _lightDataCount As Integer
                Public _toolDataCount As Integer
                Public _macroNameCounts As Dictionary(Of String, Integer)
                Public _suspectCommands As List(Of CommandDef)
                Public _templateCommandList As List(Of CommandDef)

                Public Sub InitCounters()
                    _hatchTypeCounts = New Dictionary(Of String, Integer)
                    _sourceFileCounts = New Dictionary(Of String, Integer)
                    _gradientNameCounts = New Dictionary(Of String, Integer)
                    _macroNameCounts = New Dictionary(Of String, Integer)

                    _suspectCommands = New List(Of CommandDef)
                    _templateCommandList = New List(Of CommandDef)

                End Sub

                ''' <summary>
                ''' Splits the macro into command groups and counts the first part of each,
                ''' lowercased. A name that starts with one string keeps it, but is cut before
                ''' another string found after its next character, with a suffix added. One or two
                ''' leading characters of the other two kinds are dropped. Example: a name with two
                ''' such characters followed by more text loses both, but a two-character name of
                ''' them keeps the second, since only one character is left when that check runs.
                ''' The first command seen for each name goes to the template list.
                ''' </summary>
                Public Sub CountMacroNames(ByVal cmddef As CommandDef)
                    Dim sMacro As String = cmddef.MacroScript
                    If sMacro <> cEmpty Then
                        Dim commandGroups As List(Of List(Of String)) = CommandDef.GroupScriptCommands(sMacro)
                        For Each commandParts As List(Of String) In commandGroups
                            Dim sName As String = commandParts(0).ToLower
                            If sName <> cEmpty Then
                                Dim sFirst As String = sName.Substring(0, 1)
                                If sFirst = StringTable.DecodedString27() Then
                                    sName = sName.Substring(1)
                                    Dim iPos As Integer = sName.IndexOf(StringTable.DecodedString36())
                                    If iPos > 0 Then
                                        sName = StringTable.DecodedString27() & sName.Substring(0, iPos) & StringTable.DecodedString394()
                                    Else
                                        sName = StringTable.DecodedString27() & sName
                                    End If
                                ElseIf sFirst = StringTable.DecodedString34() OrElse sFirst = StringTable.DecodedString31() Then
                                    sName = sName.Substring(1)
                                    If sName.Length > 1 Then
                                        Dim sSecond As String = sName.Substring(0, 1)
                                        If sSecond = StringTable.DecodedString34() OrElse sSecond = StringTable.DecodedString31() Then
                                            sName = sName.Substring(1)
                                        End If
                                    End If
                                End If

                                If _macroNameCounts.ContainsKey(sName) Then
                                    _macroNameCounts(sName) += 1
                                Else
                                    _macroNameCounts.Add(sName, 1)
                                    AddTemplateCommand(cmddef)
                                End If
                            End If
                        Next
                    End If
                End Sub

                Private Sub AddSuspectCommand(ByVal cmddef As CommandDef)
                    If Not _suspectCommands.Contains(cmddef) Then _suspectCommands.Add(cmddef)
                End Sub

                Private Sub AddTemplateCommand(ByVal cmddef As CommandDef)
                    If Not _templateCommandList.Contains(cmddef) Then _templateCommandList.Add(cmddef)
                End Sub

                ''' <summary>
                ''' Counts only hatch inserts that have a pattern name. Hatch type, source file and
                ''' gradient name are each counted by value, the gradient only when the hatch type
                ''' differs from the compared string. The first command showing a new value goes to
                ''' the suspect list. Keys are compared with the dictionary's default,
                ''' case-sensitive comparer.
                ''' </summary>
                Public Sub CountHatchUsage(ByVal cmddef As CommandDef)
                    Dim hatch As cmdInsertHatch = cmddef.InsertHatch
                    If hatch IsNot Nothing AndAlso hatch.PatternName IsNot Nothing Then

                        If hatch.HatchType <> cEmpty Then
                            If _hatchTypeCounts.ContainsKey(hatch.HatchType) Then
                                _hatchTypeCounts(hatch.HatchType) += 1
                            Else
                                _hatchTypeCounts.Add(hatch.HatchType, 1)
                                AddSuspectCommand(cmddef)
                            End If
                        End If

                        If hatch.SourceFile <> cEmpty Then
                            If _sourceFileCounts.ContainsKey(hatch.SourceFile) Then
                                _sourceFileCounts(hatch.SourceFile) += 1
                            Else
                                _sourceFileCounts.Add(hatch.SourceFile, 1)
                                AddSuspectCommand(cmddef)
                            End If
                        End If

                        If hatch.HatchType <> StringTable.DecodedString292() AndAlso hatch.GradientName <> cEmpty Then
                            If _gradientNameCounts.ContainsKey(hatch.GradientName) Then
                                _gradientNameCounts(hatch.GradientName) += 1
                            Else
                                _gradientNameCounts.Add(hatch.GradientName, 1)
                                AddSuspectCommand(cmddef)
                            End If
                        End If
                    End If
                End Sub

                ''' <summary>
                ''' Clears the log first, so each summary replaces the previous one. The per-value
                ''' lines follow each dictionary's enumeration, and macro name counts use the format
                ''' string from StringTable.
                ''' </summary>
                Public Sub WriteCounts(ByVal summary As Toolbox.LogText)
                    summary.Content = cEmpty
                    summary.AddContent(StringTable.DecodedString395() & Me._iconUnknownCount.ToString, False)
                    summary.AddContent(StringTable.DecodedString396() & Me._insertBlockCount.ToString, False)
                    summary.AddContent(StringTable.DecodedString397() & Me._otherMacroCount.ToString, False)
                    summary.AddSectionBreak()
                    summary.AddContent(StringTable.DecodedString398() & Me._hatchCount.ToString, False)
                    For Each sHatchType As String In _hatchTypeCounts.Keys
                        summary.AddContent(StringTable.DecodedString399() & sHatchType & StringTable.DecodedString400() & _hatchTypeCounts(sHatchType).ToString, False)
                    Next
                    For Each sSourceFile As String In _sourceFileCounts.Keys
                        summary.AddContent(StringTable.DecodedString401() & sSourceFile & StringTable.DecodedString400() & _sourceFileCounts(sSourceFile).ToString, False)
                    Next
                    For Each sGradientName As String In _gradientNameCounts.Keys
                        summary.AddContent(StringTable.DecodedString402() & sGradientName & StringTable.DecodedString400() & _gradientNameCounts(sGradientName).ToString, False)
                    Next
                    summary.AddSectionBreak()

                    summary.AddContent(StringTable.DecodedString403() & Me._macroCount.ToString, False)
                    summary.AddContent(StringTable.DecodedString404() & Me._tableDataCount.ToString, False)
                    summary.AddContent(StringTable.DecodedString405() & Me._lightDataCount.ToString, False)
                    summary.AddContent(StringTable.DecodedString406() & Me._toolDataCount.ToString, False)
                    summary.AddSectionBreak()

                    For Each strLabel As String In Me._macroNameCounts.Keys
                        summary.AddContent(StringTable.DecodedString407() & _macroNameCounts(strLabel).ToString(StringTable.DecodedString408()) & StringTable.DecodedString409() & strLabel, False)
                    Next

                End Sub

            End Structure


#End Region

        End Class
#End Region

    End Class
End Namespace
