' Holds the data of one command button and turns its macro text into runs of commands. The
' constructors build a key, a Category tag and a JumpToPaletteGroup tag, and register the instance
' in its CommandDefs parent, whose membership also drives the Erased flag; the override
' constructor instead takes a key from a shared counter and does not register. Jump targets can be
' read and written as one text code through GetJumpToPaletteCode and SetJumpToPaletteCode. Macro
' text flows through GetCmdMacro, which splits it into tokens that SetCmdList normalizes, then
' through GroupScriptCommands or divideScriptToRun, which cut the tokens into lists at the start
' commands from GetStartCommands or at the first navigation command. FixTPNavigateMacro moves a
' navigation command out of MacroScript into the jump-target properties.
Imports fenrotorCommandButtonPalettes
Imports App.Strings
Imports App.Settings

Namespace ElvatiaToolPalette
Public Class CommandDef
#Region "MDB Data"

    ''' <summary>
    ''' Identifier
    ''' </summary>
    ''' <returns>Identifier</returns>
    ''' <remarks>Dictionary Key Identical to table Command field Key</remarks>
    Public ReadOnly Property Key As String

    ''' <summary>
    ''' Name
    ''' </summary>
    ''' <returns>Name</returns>
    Public Property Name As String

    ''' <summary>
    ''' Description
    ''' </summary>
    ''' <returns>Description</returns>
    Public Property Description As String

    ''' <summary>
    ''' ToolTip
    ''' </summary>
    ''' <returns>ToolTip</returns>
    Public Property ToolTipText As String

    ''' <summary>
    ''' Category
    ''' </summary>
    ''' <returns>Category</returns>
    Public Property Category As Toolbox.CategoriesTag

    ''' <summary>
    ''' IconIndex
    ''' </summary>
    ''' <returns>IconIndex</returns>
    Public Property IconIndex As Integer = -1

    ''' <summary>
    '''  Erased (used)
    ''' </summary>
    ''' <returns>Erased (used)</returns>
    Public Property Erased() As Boolean
        Get
            ' Erased is not stored: it reads True whenever the parent collection does not hold
            ' this instance, so a removal made by other code through Parent also shows as erased.
            Return Not Parent.Contains(Me)
        End Get
        Set(ByVal value As Boolean)
            ' Erasing removes the item and disposes its Category tag; restoring adds it back
            ' with a new tag holding the same categories, and any exception from Add is discarded.
            If value Then
                ' Removal comes before disposing the tag, so the collection no longer lists the
                ' item by the time its Category is released.
                Parent.Remove(Me)
                Me.Category.Dispose()
            Else
                Try
                    ' Add runs before the replacement tag is built, so if Add throws, Category
                    ' keeps the disposed tag and the exception is swallowed below.
                    Parent.Add(Me)
                    Dim tag As New Toolbox.CategoriesTag(Me.Category.Parent, Me.Category.Multi, Me.Category.Owner)
                    tag.SetKeys(Me.Category.Keys)
                    Me.Category = tag
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps outside code from creating an instance without a parent; every other constructor takes
    ''' a CommandDefs.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Find if icon referred by IconIndex is unknown
    ''' </summary>
    Public Function IconIsUnknown() As Boolean
        Return CommandButtonIcons.IconIsUnKnown(Me.IconIndex)
    End Function

    ''' <summary>
    ''' Get Index referred Icon image
    ''' </summary>
    Public ReadOnly Property Icon() As System.Drawing.Image
        Get
            ' An exception from GetIcon, for instance for an index it cannot resolve such as the
            ' default -1, is turned into the placeholder image so the getter returns an image
            ' instead of failing.
            Try
                Return CommandButtonIcons.GetIcon(Me.IconIndex)
            Catch ex As Exception
                Return Placeholders.BlankIcon()
            End Try
        End Get
    End Property

#Region "Button"

    ''' <summary>
    ''' JumpToPalette
    ''' </summary>
    ''' <returns>JumpToPalette</returns>
    Public Property JumpToPalette As PaletteDef

    ''' <summary>
    ''' JumpToPaletteGroup
    ''' </summary>
    ''' <returns>JumpToPaletteGroup</returns>
    Public Property JumpToPaletteGroup As Toolbox.CategoriesTag

    ''' <summary>
    ''' Text form of the jump target. The auto-properties are passed ByRef, so VB copies their
    ''' values in and writes them back after the call, which is how the setter updates both
    ''' JumpToPalette and JumpToPaletteGroup.
    ''' </summary>
    Public Property JumpToPaletteCode() As String
        Get
            Return GetJumpToPaletteCode(Me.JumpToPalette, Me.JumpToPaletteGroup)
        End Get
        Set(ByVal value As String)
            SetJumpToPaletteCode(value, Me.JumpToPalette, Me.JumpToPaletteGroup)
        End Set
    End Property

    ''' <summary>
    ''' Four cases: no palette and no group gives DecodedString26; only a group gives
    ''' DecodedString27, the group Value and DecodedString28; only a palette gives its Name; both
    ''' give Name, DecodedString29, the group Value and DecodedString28. A group tag with zero keys
    ''' counts as no group.
    ''' </summary>
    Public Shared Function GetJumpToPaletteCode(ByVal jumptopalette As PaletteDef,
                                                ByVal jumptopalettegroup As Toolbox.CategoriesTag) As String
        If jumptopalette Is Nothing Then
            If jumptopalettegroup Is Nothing OrElse jumptopalettegroup.Keys.Count = 0 Then Return StringTable.DecodedString26()
            Return StringTable.DecodedString27() + jumptopalettegroup.Value + StringTable.DecodedString28()
        Else
            If jumptopalettegroup Is Nothing OrElse jumptopalettegroup.Keys.Count = 0 Then Return jumptopalette.Name
            Return jumptopalette.Name + StringTable.DecodedString29() + jumptopalettegroup.Value + StringTable.DecodedString28()
        End If
    End Function

    ''' <summary>
    ''' Inverse of GetJumpToPaletteCode. A Nothing code leaves both ByRef targets untouched;
    ''' otherwise the code is split at the first DecodedString27 into a palette part and a group
    ''' part.
    ''' </summary>
    Public Shared Sub SetJumpToPaletteCode(ByVal code As String,
                                           ByRef jumptopalette As PaletteDef,
                                           ByRef jumptopalettegroup As Toolbox.CategoriesTag)
        Dim sp As Integer
        Dim paletteCode As String = Nothing
        Dim groupCode As String = Nothing

        If code Is Nothing Then Return
        sp = code.IndexOf(StringTable.DecodedString27())
        ' Without the marker the whole code is the palette name and groupCode stays Nothing; with
        ' it, the text before the marker is trimmed to form the palette name, and the group text
        ' starts one character after the marker and loses its final character.
        If sp < 0 Then
            paletteCode = code
        Else
            paletteCode = code.Substring(0, sp).Trim()
            groupCode = code.Substring(sp + 1)
            groupCode = groupCode.Substring(0, groupCode.Length - 1)
        End If
        ' The palette is looked up by name in PaletteDefs.Main only when the palette part differs
        ' from DecodedString26; otherwise the incoming JumpToPalette value is kept.
        If paletteCode <> StringTable.DecodedString26() Then
            jumptopalette = PaletteDefs.Main.ItemViaName(paletteCode)
        End If
        If groupCode <> StringTable.DecodedString26() Then
            ' A fresh multi-select tag over PaletteDefs.Main.PaletteGroups replaces whatever tag
            ' came in; only an index above zero from Has is added, and any other result sets the
            ' group to Nothing.
            jumptopalettegroup = New Toolbox.CategoriesTag(PaletteDefs.Main.PaletteGroups, True, Nothing)

            Dim index As Integer = jumptopalettegroup.Parent.Has(groupCode)
            If index > 0 Then
                jumptopalettegroup.Add(index)
            Else
                jumptopalettegroup = Nothing
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' General Commands MacroScript
    ''' </summary>
    ''' <returns>MacroScript</returns>
    ''' <value>MacroScript</value>
    Public Property MacroScript() As String


    ''' <summary>
    ''' OpenFileName
    ''' </summary>
    ''' <returns>OpenFileName</returns>
    Public Property OpenFileName As String

    ''' <summary>
    ''' LayersOn
    ''' </summary>
    ''' <returns>LayersOn</returns>
    Public Property LayersOn As String

    ''' <summary>
    ''' LayersOff
    ''' </summary>
    ''' <returns>LayersOff</returns>
    Public Property LayersOff As String

    ''' <summary>
    ''' LayerFreeze
    ''' </summary>
    ''' <returns>LayerFreeze</returns>
    Public Property LayerFreeze As String

    ''' <summary>
    ''' LayersThaw
    ''' </summary>
    ''' <returns>LayersThaw</returns>
    Public Property LayersThaw As String

    ''' <summary>
    ''' SetVariables
    ''' </summary>
    ''' <returns>SetVariables</returns>
    Public Property SetVariables As String

#End Region

    ''' <summary>
    ''' Collection parent
    ''' </summary>
    ''' <returns>Collection parent</returns>
    ''' <remarks>Readonly</remarks>
    Public ReadOnly Property Parent As CommandDefs


    ''' <summary>
    ''' New data creator
    ''' </summary>
    ''' <remarks>For loaded data</remarks>
    Friend Sub New(ByVal ename As String, ByVal iparent As CommandDefs, ByVal ekey As String)
        ' The duplicate-key check runs before any field is set, so a rejected key leaves the
        ' collection unchanged and no half-built instance is registered.
        If iparent.Contains(ekey) Then Throw New Exception(StringTable.DecodedString30())
        Me.Parent = iparent
        Me.Key = ekey
        Me.Name = ename
        ' Loaded commands pass Me as the Category tag's third argument, while the public
        ' constructor passes Nothing; JumpToPaletteGroup is created with False, unlike the True
        ' used for Category.
        Me.Category = New Toolbox.CategoriesTag(Me.Parent.Parent.CommandCategories, True, Me)

        Me.JumpToPaletteGroup = New Toolbox.CategoriesTag(Me.Parent.Parent.PaletteGroups, False, Nothing)

        Me.MacroScript = StringTable.DecodedString26()
        ' Registration is the last step, so the collection only receives an instance whose key,
        ' name, tags and MacroScript are already set.
        iparent.Add(Me)
    End Sub

    ''' <summary>
    ''' SetUp new CommandDef
    ''' </summary>
    ''' <param name="NewName">Name set</param>
    Public Sub New(NewName As String, mParent As CommandDefs)
        Me.Parent = mParent

        ' A new GUID is drawn until the parent has no item with that key, so the key is unique
        ' within this collection at the moment of creation.
        Do
            Me.Key = System.Guid.NewGuid().ToString()
        Loop While mParent.Contains(Me.Key)

        Me.Name = NewName
        Me.Category = New Toolbox.CategoriesTag(Me.Parent.Parent.CommandCategories, True, Nothing)

        Me.JumpToPaletteGroup = New Toolbox.CategoriesTag(Me.Parent.Parent.PaletteGroups, False, Nothing)

        Me.MacroScript = StringTable.DecodedString26()
        mParent.Add(Me)
    End Sub

    ''' <summary>
    ''' Counter shared by every instance built through the override constructor: it is incremented
    ''' before use, so the first such instance gets key "1", the second "2", and so on.
    ''' </summary>
    Private Shared cmdLastID As Integer
    ''' <summary>
    ''' This constructor sets only Key and Parent: it does not add the instance to iparent, and
    ''' Name, Category, JumpToPaletteGroup and MacroScript stay Nothing until a caller sets them.
    ''' </summary>
    Public Sub New(AsCommandOverride As Boolean, ByVal iparent As CommandDefs)
        cmdLastID += 1
        Me.Key = cmdLastID.ToString()
        Me.Parent = iparent
    End Sub

    ''' <summary>
    ''' True for instances whose Parent is Nothing, which in this class can only come from the
    ''' override constructor.
    ''' </summary>
    Friend ReadOnly Property IsDetached As Boolean
        Get
            Return Parent Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' An attached source yields a copy registered in the same parent under a new GUID key; a
    ''' detached source yields an unregistered copy with a counter key and the same Nothing parent.
    ''' Category, MacroScript, OpenFileName, SetupProps, InsertHatch, TemplateDrawings and the five
    ''' private property holders are not copied, so the clone keeps what its constructor gave it.
    ''' </summary>
    Public Function Clone(ByVal NewName As String) As CommandDef
        Dim cmd As CommandDef
        If Not Me.IsDetached Then
            cmd = New CommandDef(NewName, Me.Parent)
        Else
            cmd = New CommandDef(True, Me.Parent)
        End If
        ' Needed for the detached branch, because the override constructor does not set Name.
        cmd.Name = NewName
        cmd.IconIndex = Me.IconIndex
        cmd.Description = Me.Description
        cmd.ToolTipText = Me.ToolTipText
        cmd.JumpToPalette = Me.JumpToPalette
        ' The existing jump objects are assigned rather than rebuilt, so the clone refers to the
        ' same palette and group tag as the source and replaces the tag its constructor had
        ' created.
        cmd.JumpToPaletteGroup = Me.JumpToPaletteGroup
        cmd.LayerFreeze = Me.LayerFreeze
        cmd.LayersOn = Me.LayersOn
        cmd.LayersThaw = Me.LayersThaw
        cmd.LayersOff = Me.LayersOff
        cmd.SetVariables = Me.SetVariables
        cmd.InsertBlock = Me.InsertBlock

        Return cmd
    End Function

    ''' <summary>
    ''' Five holders that are read and written only through the Friend accessor pairs below, which
    ''' store and return the reference as given without checks.
    ''' </summary>
    Private m_LayerProps As LayerEntry
    Private m_StyleProps As LimitSettings
    Private m_BlockProps As TextStyle
    Private m_HatchProps As ReportSettings
    Private m_MLeaderProps As DimensionStyle

    Friend Function GetLayerProps() As LayerEntry
        Return m_LayerProps
    End Function

    Friend Sub SetLayerProps(ByVal value As LayerEntry)
        m_LayerProps = value
    End Sub

    Friend Function GetStyleProps() As LimitSettings
        Return m_StyleProps
    End Function

    Friend Sub SetStyleProps(ByVal value As LimitSettings)
        m_StyleProps = value
    End Sub

    Friend Function GetBlockProps() As TextStyle
        Return m_BlockProps
    End Function

    Friend Sub SetBlockProps(ByVal value As TextStyle)
        m_BlockProps = value
    End Sub

    Friend Function GetHatchProps() As ReportSettings
        Return m_HatchProps
    End Function

    Friend Sub SetHatchProps(ByVal value As ReportSettings)
        m_HatchProps = value
    End Sub

    Friend Function GetMLeaderProps() As DimensionStyle
        Return m_MLeaderProps
    End Function

    Friend Sub SetMLeaderProps(ByVal value As DimensionStyle)
        m_MLeaderProps = value
    End Sub

    Public Property unknowntabledata As String


    Public Property unknownlightdata As String


    Public Property unknowntooldata As String


    Public Property unknownimagedata As String

    Public Property SetupProps As cmdSetUpProps

    Public Property InsertHatch As cmdInsertHatch

    Public Property InsertBlock As cmdInsertBlock

    Public Property TemplateDrawings As List(Of String)

    ''' <summary>
    ''' Find unknown Icon and generate it instead
    ''' </summary>
    Public Function FixIcon() As Boolean
        ' An icon that is already known counts as success; otherwise the result is whether
        ' ReinitUnknownIcons returns 0 for this index.
        If IconIsUnknown() Then
            Return CommandButtonIcons.ReinitUnknownIcons(Me.IconIndex) = 0
        End If
        Return True
    End Function

    Public Function FixMacro() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns the run of macro tokens that starts at StartCmdName and stops just before the next
    ''' ending command, joined again with the separator used to split, or Nothing when the start is
    ''' absent. Both inputs are lowercased, so the match ignores case; the first test only checks
    ''' that the name appears after one of four prefixes before any splitting work is done.
    ''' </summary>
    Private Shared Function GetCommandFromMacro(ByVal macro As String, ByVal StartCmdName As String, ParamArray excludedcmds As String()) As String
        Dim stcmdname As String
        Dim ars() As String
        Dim separator As String
        Dim stcmd As Integer
        Dim encmd As Integer
        Dim i As Integer
        Dim subcommand As String

        StartCmdName = StartCmdName.ToLower()
        macro = macro.ToLower()
        If macro.Contains(StringTable.DecodedString31() + StartCmdName) OrElse
                           macro.Contains(StringTable.DecodedString32() + StartCmdName) OrElse
                           macro.Contains(StringTable.DecodedString33() + StartCmdName) OrElse
                           macro.Contains(StringTable.DecodedString34() + StartCmdName) Then

            ' Splitting uses ';' when DecodedString35 appears and a space otherwise; separator is
            ' the matching string used to rejoin.
            If macro.Contains(StringTable.DecodedString35()) Then
                ars = macro.Split(";"c)
                separator = StringTable.DecodedString35()
            Else
                ars = macro.Split(" "c)
                separator = StringTable.DecodedString36()
            End If
            stcmd = -1
            encmd = -1
            ' Only the first token equal to the start name opens the run, because stcmd is tested
            ' for being unset; tokens after it are checked with isEndingCMD, and the run ends at
            ' the token before the first ending command.
            For i = 0 To ars.Length - 1
                subcommand = GetCMDFromDefCMD(ars(i))

                If stcmd < 0 AndAlso subcommand = StartCmdName Then
                    stcmd = i
                Else
                    If stcmd >= 0 Then
                        If isEndingCMD(subcommand, excludedcmds) Then
                            encmd = i - 1
                            Exit For
                        End If
                    End If
                End If
            Next
            If stcmd < 0 Then
                stcmdname = Nothing
            Else
                ' When no ending command was found, the For loop has completed and left i at
                ' ars.Length, so the run reaches the last token: with 5 tokens and a start at
                ' index 1, encmd becomes 4 and tokens 1 through 4 are joined.
                If encmd < 0 Then encmd = i - 1
                stcmdname = CStr(md_Commons.JoinArStr(ars, separator, stcmd, encmd))
            End If
        Else
            stcmdname = Nothing
        End If
        Return stcmdname
    End Function

    ''' <summary>
    ''' Normalizes one macro token for comparison: drops a leading DecodedString37 by skipping four
    ''' characters, then removes up to two rounds of a leading DecodedString31 followed by a leading
    ''' DecodedString34, so at most four marker characters go, and finally cuts everything from the
    ''' first DecodedString36 on.
    ''' </summary>
    Private Shared Function GetCMDFromDefCMD(ByVal defcmd As String) As String
        If defcmd.StartsWith(StringTable.DecodedString37()) Then
            defcmd = defcmd.Substring(4)
        End If

        For i As Integer = 1 To 2
            Try
                If defcmd.StartsWith(StringTable.DecodedString31()) Then defcmd = defcmd.Substring(1)
                If defcmd.StartsWith(StringTable.DecodedString34()) Then defcmd = defcmd.Substring(1)
            Catch
            End Try
        Next
        Dim srar As Integer = defcmd.IndexOf(StringTable.DecodedString36())
        If srar >= 0 Then defcmd = defcmd.Substring(0, srar)
        Return defcmd
    End Function

    ''' <summary>
    ''' A token ends a run when it is one of the start commands or matches the Like pattern
    ''' DecodedString38, unless the caller listed it in excludedcmds. GetStartCommands builds a new
    ''' array on each call.
    ''' </summary>
    Private Shared Function isEndingCMD(ByVal com As String, ByVal excludedcmds As String()) As Boolean
        If Not GetStartCommands().Contains(com) AndAlso
                Not com Like StringTable.DecodedString38() Then Return False
        If excludedcmds.Contains(com) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Run that starts at DecodedString39 and stops at the next ending command with nothing
    ''' excluded.
    ''' </summary>
    Private Shared Function GetComNameFromTPNav(ByVal testedcom As String) As String
        Return GetCommandFromMacro(testedcom, StringTable.DecodedString39())
    End Function

    ''' <summary>
    ''' Run that starts at DecodedString40; DecodedString41 and DecodedString42 are excluded from
    ''' ending it even though both are in the start-command list.
    ''' </summary>
    Private Shared Function GetComNameFromGroupNav(ByVal testedcom As String) As String
        Return GetCommandFromMacro(testedcom, StringTable.DecodedString40(), StringTable.DecodedString41(), StringTable.DecodedString42())
    End Function

    ''' <summary>
    ''' Finds the navigation command that begins with DecodedString43 and returns its text
    ''' lowercased, with TpgName set to the uppercase target name and IsGrp set when DecodedString44
    ''' follows the start marker. Returns Nothing when the marker is absent or when the text is too
    ''' short to parse.
    ''' </summary>
    Private Shared Function GetComNameFromTPGNav(ByVal testedcom As String,
                                      Optional ByRef TpgName As String = Nothing,
                                      Optional ByRef IsGrp As Boolean = False) As String
        Dim comname As String
        Dim ist As Integer

        If testedcom Is Nothing Then Return CStr(True)
        Try
            Dim testedcomupper As String = testedcom.ToUpper()
            Dim searchstartupper As String
            searchstartupper = StringTable.DecodedString43()
            ist = testedcomupper.IndexOf(searchstartupper)
            If ist < 0 Then searchstartupper = searchstartupper.Substring(1) : ist = testedcomupper.IndexOf(searchstartupper) ' for one character left missing bug
            If ist < 0 Then Return Nothing
            IsGrp = False
            Dim currentMacro As String = searchstartupper
            ' From here on testedcomupper holds only what follows the matched marker, while
            ' currentMacro rebuilds the matched command piece by piece.
            testedcomupper = testedcomupper.Substring(ist + searchstartupper.Length)
            ' Substring(0, 3) throws when fewer than three characters remain; the Catch below
            ' turns that into a Nothing result.
            If testedcomupper.Substring(0, 3) = StringTable.DecodedString44() Then
                currentMacro = currentMacro & StringTable.DecodedString44()
                testedcomupper = testedcomupper.Substring(3)
                IsGrp = True
            End If
            ' The target name runs up to the next DecodedString35; when there is none, IndexOf
            ' gives -1, Substring throws and the result is Nothing.
            ist = testedcomupper.IndexOf(StringTable.DecodedString35())
            TpgName = testedcomupper.Substring(0, ist)
            currentMacro = currentMacro & TpgName
            testedcomupper = testedcomupper.Substring(ist)

            ' One trailing terminator is absorbed into the command text: the two-character
            ' DecodedString45 is preferred over a single DecodedString35, so the text removed
            ' later also takes its separator.
            If testedcomupper.Length >= 2 AndAlso
                           testedcomupper.Substring(0, 2) = StringTable.DecodedString45() Then
                currentMacro = currentMacro & StringTable.DecodedString45()
                testedcomupper = testedcomupper.Substring(2)
            ElseIf testedcomupper.Length >= 1 AndAlso
                           testedcomupper.Substring(0, 1) = StringTable.DecodedString35() Then
                currentMacro = currentMacro & StringTable.DecodedString35()
                testedcomupper = testedcomupper.Substring(1)
            End If
            ' The pieces were taken from the uppercased macro, so the result is lowercased to
            ' match the lowercased macro text that callers search or Replace in.
            comname = currentMacro.ToLower()
        Catch
            comname = Nothing
        End Try
        Return comname
    End Function

    ''' <summary>
    ''' Change any Jump2bookmark commandName with new name or erase it (error message is shown)
    ''' </summary>
    Public Function FixTPNavigateMacro(Optional ByRef missingTPName As String = Nothing,
                                             Optional ByRef missingTPGName As String = Nothing
                                             ) As Boolean
        ' Returns True when there is nothing to convert or the conversion succeeds, and False when
        ' the target palette is not found or an exception occurs. Both ByRef outputs are reset
        ' first, so callers see a name only for the target that was missing on this call.
        Dim TpName As String
        Dim isGroupBookmarked As Boolean

        missingTPName = Nothing
        missingTPGName = Nothing
        Dim ErrCurrentStep As Integer
        If Me.MacroScript Is Nothing Then Return True
        ' A macro consisting only of DecodedString46, in any case, is cleared and needs no further
        ' work.
        If Me.MacroScript.ToUpper() = StringTable.DecodedString46() Then
            Me.MacroScript = StringTable.DecodedString26()
            Return True
        End If
        Try
            Dim macroupper As String = Me.MacroScript.ToUpper()
            ' macroremain keeps the uppercased macro; it is lowercased at the Replace below, so a
            ' converted MacroScript ends up entirely lowercase, not just around the removed
            ' command.
            Dim macroremain As String = macroupper

            Dim oldcomname As String
            oldcomname = GetComNameFromTPGNav(Me.MacroScript, TpName, isGroupBookmarked)

            If oldcomname Is Nothing Then Return True
            Dim tpgnav As PaletteDef = Nothing
            Dim tpgrnav As Toolbox.CategoriesTag = Nothing
            ' Group bookmarks are matched against the PaletteGroups values uppercased; a match
            ' builds a tag holding only that group and jumps past the palette search, so
            ' JumpToPalette becomes Nothing.
            If isGroupBookmarked Then
                ErrCurrentStep = 3
                Dim palcat As Toolbox.Categories = PaletteDefs.Main.PaletteGroups
                For Each idx As Integer In palcat.Keys
                    If palcat.Value(idx).ToUpper() = TpName Then
                        tpgrnav = New Toolbox.CategoriesTag(palcat, False, Nothing)
                        tpgrnav.Add(idx)
                        Exit For
                    End If
                Next
                ' When no group matches, the name is reported as a missing group and the code
                ' falls through to search for a palette with the same name.
                If tpgrnav Is Nothing Then
                    missingTPGName = TpName
                    Toolbox.MessageBoxX.Show(StringTable.DecodedString47() & TpName, True, False, False)
                Else
                    GoTo PaletteGroupdef
                End If
            End If
            ErrCurrentStep = 2
            For Each pd As PaletteDef In PaletteDefs.Main
                If pd.Name.ToUpper() = TpName Then tpgnav = pd : Exit For
            Next
            ' missingTPName is set only for a palette bookmark, because a group bookmark has
            ' already reported the name through missingTPGName; the macro is left unchanged.
            If tpgnav Is Nothing Then
                If Not isGroupBookmarked Then missingTPName = TpName
                Toolbox.MessageBoxX.Show(StringTable.DecodedString48() & TpName, True, False, False)
                Return False
            End If
PaletteGroupdef:
            ' Both jump properties are overwritten: the palette path leaves the group Nothing and
            ' the group path leaves the palette Nothing.
            Me.JumpToPalette = tpgnav
            Me.JumpToPaletteGroup = tpgrnav
            ' Removes every occurrence of the lowercased command text, including the separator
            ' absorbed by GetComNameFromTPGNav.
            macroupper = macroremain.ToLower.Replace(oldcomname, StringTable.DecodedString26())
            Me.MacroScript = macroupper
            ' If only DecodedString46 remains the macro is cleared; otherwise the remaining
            ' commands are kept and a message naming the target is shown, and both paths report
            ' success.
            If Me.MacroScript.ToUpper = StringTable.DecodedString46() Then
                Me.MacroScript = StringTable.DecodedString26()
                Return True
            Else
                Toolbox.MessageBoxX.Show(StringTable.DecodedString49() & TpName, False, False, False)
                Return True
            End If
        Catch ex As Exception
            ' Any exception is reported with its message and the method returns False; properties
            ' assigned before the exception keep their new values.
            Toolbox.MessageBoxX.Show(StringTable.DecodedString50() & ex.Message, False, False, False)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The list of commands that start a new group in GroupScriptCommands and end a run in
    ''' isEndingCMD. Callers compare lowercased tokens against these entries.
    ''' </summary>
    Private Shared Function GetStartCommands() As String()
        Return New String() _
                       {StringTable.DecodedString39(),
                        StringTable.DecodedString51(),
                        StringTable.DecodedString52(),
                        StringTable.DecodedString53(),
                        StringTable.DecodedString54(),
                        StringTable.DecodedString40(),
                        StringTable.DecodedString55(),
                        StringTable.DecodedString56(),
                        StringTable.DecodedString57(),
                        StringTable.DecodedString58(),
                        StringTable.DecodedString59(),
                        StringTable.DecodedString60(),
                        StringTable.DecodedString61(),
                        StringTable.DecodedString62(),
                        StringTable.DecodedString63(),
                        StringTable.DecodedString64(),
                        StringTable.DecodedString65(),
                        StringTable.DecodedString66(),
                        StringTable.DecodedString67(),
                        StringTable.DecodedString68(),
                        StringTable.DecodedString69(),
                        StringTable.DecodedString70(),
                        StringTable.DecodedString71(),
                        StringTable.DecodedString72(),
                        StringTable.DecodedString73(),
                        StringTable.DecodedString74(),
                        StringTable.DecodedString75(),
                        StringTable.DecodedString76(),
                        StringTable.DecodedString77(),
                        StringTable.DecodedString78(),
                        StringTable.DecodedString79(),
                        StringTable.DecodedString80(),
                        StringTable.DecodedString81(),
                        StringTable.DecodedString82(),
                        StringTable.DecodedString83(),
                        StringTable.DecodedString84(),
                        StringTable.DecodedString85(),
                        StringTable.DecodedString86(),
                        StringTable.DecodedString87(),
                        StringTable.DecodedString88(),
                        StringTable.DecodedString89(),
                        StringTable.DecodedString90(),
                        StringTable.DecodedString91(),
                        StringTable.DecodedString92(),
                        StringTable.DecodedString93(),
                        StringTable.DecodedString94(),
                        StringTable.DecodedString95(),
                        StringTable.DecodedString96(),
                        StringTable.DecodedString97(),
                        StringTable.DecodedString98(),
                        StringTable.DecodedString99(),
                        StringTable.DecodedString100(),
                        StringTable.DecodedString101(),
                        StringTable.DecodedString102(),
                        StringTable.DecodedString103(),
                        StringTable.DecodedString104(),
                        StringTable.DecodedString105(),
                        StringTable.DecodedString106(),
                        StringTable.DecodedString107(),
                        StringTable.DecodedString108(),
                        StringTable.DecodedString109(),
                        StringTable.DecodedString110(),
                        StringTable.DecodedString111(),
                        StringTable.DecodedString112(),
                        StringTable.DecodedString113(),
                        StringTable.DecodedString114(),
                        StringTable.DecodedString115(),
                        StringTable.DecodedString116(),
                        StringTable.DecodedString117(),
                        StringTable.DecodedString118(),
                        StringTable.DecodedString119(),
                        StringTable.DecodedString120(),
                        StringTable.DecodedString121(),
                        StringTable.DecodedString122(),
                        StringTable.DecodedString123(),
                        StringTable.DecodedString124(),
                        StringTable.DecodedString125(),
                        StringTable.DecodedString126(),
                        StringTable.DecodedString127(),
                        StringTable.DecodedString128(),
                        StringTable.DecodedString129(),
                        StringTable.DecodedString130(),
                        StringTable.DecodedString131(),
                        StringTable.DecodedString132(),
                        StringTable.DecodedString133(),
                        StringTable.DecodedString134(),
                        StringTable.DecodedString135(),
                        StringTable.DecodedString136(),
                        StringTable.DecodedString137(),
                        StringTable.DecodedString138(),
                        StringTable.DecodedString139(),
                        StringTable.DecodedString140(),
                        StringTable.DecodedString141(),
                        StringTable.DecodedString142(),
                        StringTable.DecodedString143(),
                        StringTable.DecodedString144(),
                        StringTable.DecodedString145(),
                        StringTable.DecodedString42(),
                        StringTable.DecodedString41(),
                        StringTable.DecodedString146(),
                        StringTable.DecodedString147(),
                        StringTable.DecodedString148(),
                        StringTable.DecodedString149(),
                        StringTable.DecodedString150(),
                        StringTable.DecodedString151(),
                        StringTable.DecodedString152(),
                        StringTable.DecodedString153(),
                        StringTable.DecodedString154(),
                        StringTable.DecodedString155(),
                        StringTable.DecodedString156(),
                        StringTable.DecodedString157(),
                        StringTable.DecodedString158(),
                        StringTable.DecodedString159(),
                        StringTable.DecodedString160(),
                        StringTable.DecodedString161(),
                        StringTable.DecodedString162(),
                        StringTable.DecodedString163(),
                        StringTable.DecodedString164(),
                        StringTable.DecodedString165()}
    End Function

    ''' <summary>
    ''' Splits a macro into ordered token lists: the part before the first navigation command, the
    ''' command itself and the part after it, with both outer parts processed recursively. A macro
    ''' with no navigation command becomes one list holding the tokens from GetCmdMacro joined with
    ''' DecodedString166 into a single string.
    ''' </summary>
    Public Shared Function divideScriptToRun(ByVal macro As String) As List(Of List(Of String))
        Dim startFenrotorCmd As String = GetFirstJMCcmd(macro)
        Dim jtbcOrderedCommandList As List(Of List(Of String)) = New List(Of List(Of String))()
        Dim cmdlist As List(Of String)

        If startFenrotorCmd Is Nothing Then
            Dim ars() As String = GetCmdMacro(macro).ToArray()
            jtbcOrderedCommandList.Add(New List(Of String)(New String() {CStr(md_Commons.JoinArStr(ars, StringTable.DecodedString166(), -1, -1))}))
            Return jtbcOrderedCommandList
        End If
        Dim ioFirstJMC As Integer
        Dim startFenrotorCmdLeft As String
        Dim startFenrotorCmdRight As String
        ' The command text from GetFirstJMCcmd is lowercase, so the macro is lowercased for
        ' IndexOf to find it; all the lists built below come from lowercased text.
        macro = macro.ToLower()
        ioFirstJMC = macro.IndexOf(startFenrotorCmd)
        startFenrotorCmdLeft = macro.Substring(0, ioFirstJMC)
        startFenrotorCmdRight = macro.Substring(ioFirstJMC + startFenrotorCmd.Length)

        If startFenrotorCmdLeft <> StringTable.DecodedString26() Then
            ' One separator character, DecodedString35 or DecodedString36, is dropped from the end
            ' of the left part so it does not become a token of its own.
            If CStr(startFenrotorCmdLeft.Last()) = StringTable.DecodedString35() Or
                           CStr(startFenrotorCmdLeft.Last()) = StringTable.DecodedString36() Then
                startFenrotorCmdLeft = startFenrotorCmdLeft.Substring(0, startFenrotorCmdLeft.Length - 1)
            End If
            ' The recursive result replaces the empty list created above, so lists from the left
            ' part come first and the command list is appended after them.
            jtbcOrderedCommandList = divideScriptToRun(startFenrotorCmdLeft)
        End If

        cmdlist = GetCmdMacro(startFenrotorCmd)
        jtbcOrderedCommandList.Add(cmdlist)

        If startFenrotorCmdRight <> StringTable.DecodedString26() Then
            ' The right part loses one leading separator before its own recursive split, and each
            ' list it yields is appended in order after the command list.
            If startFenrotorCmdRight.StartsWith(StringTable.DecodedString35()) OrElse
               startFenrotorCmdRight.StartsWith(StringTable.DecodedString36()) Then startFenrotorCmdRight = startFenrotorCmdRight.Substring(1)
            Dim rarr = divideScriptToRun(startFenrotorCmdRight)
            For Each item As List(Of String) In rarr
                jtbcOrderedCommandList.Add(item)
            Next
        End If

        Return jtbcOrderedCommandList
    End Function

    ''' <summary>
    ''' Tries the three navigation forms in a fixed order, the TPG form first, then the palette
    ''' form, then the group form, and returns the first text found, so the TPG form wins when
    ''' several appear.
    ''' </summary>
    Private Shared Function GetFirstJMCcmd(ByVal macro As String) As String
        Dim ActionCMDs, startFenrotorCmd As String

        Dim startFenrotorCmdName As String = Nothing
        Dim isGroup As Boolean = False

        ActionCMDs = GetComNameFromTPGNav(macro, startFenrotorCmdName, isGroup)
        If ActionCMDs IsNot Nothing Then Return ActionCMDs

        startFenrotorCmd = GetComNameFromTPNav(macro)
        If startFenrotorCmd IsNot Nothing Then Return startFenrotorCmd

        Return GetComNameFromGroupNav(macro)

    End Function

    ''' <summary>
    ''' Splits a macro into tokens passed through SetCmdList. With DecodedString35 present the text
    ''' is split on ';', and a piece that holds DecodedString168 after its first character is
    ''' tokenized again; otherwise a character scanner keeps bracketed and quoted sections whole.
    ''' </summary>
    Private Shared Function GetCmdMacro(ByVal macro As String) As List(Of String)
        Dim tokens As List(Of String) = New List(Of String)()

        Dim currentcmd As String = StringTable.DecodedString26()

        If macro.Contains(StringTable.DecodedString35()) Then
            Dim aerrs() As String = macro.Split(";"c)
            For Each currentcmd In aerrs
                If currentcmd Like StringTable.DecodedString167() Then
                    SetCmdList(tokens, currentcmd)
                ElseIf currentcmd.IndexOf(StringTable.DecodedString168()) > 0 Then
                    For Each subcmd As String In GetCmdMacro(currentcmd)
                        SetCmdList(tokens, subcmd)
                    Next
                Else
                    SetCmdList(tokens, currentcmd)
                End If
            Next
            Return tokens
        End If

        ' opener records the open section: after DecodedString168 the section closes at the next
        ' same character, and after DecodedString27 the depth counts nested openers. For example
        ' an opener, x, a nested opener, y, a closer and a second closer raise depth to 1, lower
        ' it back to 0 at the first closer, and close the section at the second.
        Dim opener As String = Nothing
        Dim depth As Integer = 0
        For Each sinchar As Char In macro
            Dim currentchar As String = CStr(sinchar)
            If opener = StringTable.DecodedString168() Then
                If currentchar = opener Then opener = Nothing : depth = 0
                currentcmd = currentcmd & currentchar
            ElseIf opener = StringTable.DecodedString27() Then
                If currentchar = StringTable.DecodedString27() Then
                    depth = depth + 1
                ElseIf currentchar = StringTable.DecodedString28() Then
                    If depth = 0 Then
                        opener = Nothing
                        depth = 0
                    Else
                        depth = depth - 1
                    End If
                End If
                currentcmd = currentcmd & currentchar
            ElseIf currentchar = StringTable.DecodedString36() Then
                SetCmdList(tokens, currentcmd)
                currentcmd = StringTable.DecodedString26()
            ElseIf currentchar = StringTable.DecodedString35() Then
                SetCmdList(tokens, currentcmd)
                currentcmd = StringTable.DecodedString26()
            ElseIf currentchar = StringTable.DecodedString168() Then
                ' An opener first flushes the text before it, then starts a new token that begins
                ' with the opener itself; characters after the closer keep extending that token
                ' until the next separator.
                If currentcmd <> StringTable.DecodedString26() Then SetCmdList(tokens, currentcmd)
                currentcmd = currentchar
                opener = currentchar
            ElseIf currentchar = StringTable.DecodedString27() Then
                If currentcmd <> StringTable.DecodedString26() Then SetCmdList(tokens, currentcmd)
                currentcmd = currentchar
                opener = currentchar
            Else
                currentcmd = currentcmd & currentchar
            End If
        Next

        ' Flushes the last token, which has no trailing separator to end it.
        If currentcmd <> StringTable.DecodedString26() Then SetCmdList(tokens, currentcmd)

        Return tokens
    End Function

    ''' <summary>
    ''' Rewrites DecodedString169 as DecodedString170 and DecodedString171 as DecodedString172,
    ''' keeps DecodedString173 as is, and appends any other token unchanged. Each recursive call
    ''' works on a shorter remainder, so it stops.
    ''' </summary>
    Private Shared Sub SetCmdList(cmdlist As List(Of String), ByVal newsubcmd As String)
        If newsubcmd = StringTable.DecodedString169() Then
            cmdlist.Add(StringTable.DecodedString170())
            Return
        End If

        If newsubcmd = StringTable.DecodedString171() Then
            cmdlist.Add(StringTable.DecodedString172())
            Return
        End If

        If newsubcmd = StringTable.DecodedString173() Then
            cmdlist.Add(StringTable.DecodedString173())
            Return
        End If

        ' A four-character DecodedString46 prefix, in any case, emits DecodedString174 and the
        ' rest is processed again, so a token starting with that prefix twice emits
        ' DecodedString174 twice before its remaining text; a two-character DecodedString175
        ' prefix is simply dropped.
        If newsubcmd.Length >= 4 AndAlso newsubcmd.Substring(0, 4).ToUpper() = StringTable.DecodedString46() Then
            cmdlist.Add(StringTable.DecodedString174())
            newsubcmd = newsubcmd.Substring(4)
            If newsubcmd <> StringTable.DecodedString26() Then SetCmdList(cmdlist, newsubcmd)
            Return
        ElseIf newsubcmd.Length >= 2 AndAlso newsubcmd.Substring(0, 2).ToUpper() = StringTable.DecodedString175() Then
            newsubcmd = newsubcmd.Substring(2)
            If newsubcmd <> StringTable.DecodedString26() Then SetCmdList(cmdlist, newsubcmd)
            Return
        End If

        cmdlist.Add(newsubcmd)
    End Sub

    ''' <summary>
    ''' Groups tokens into command runs: a start command or a token matching DecodedString38 opens a
    ''' new group, and the tokens after it join that group. For example tokens S1, a, b, S2, c, with
    ''' S1 and S2 as start commands, give the groups [S1, a, b] and [S2, c]; a leading non-start
    ''' token forms its own group because no group is open yet.
    ''' </summary>
    Friend Shared Function GroupScriptCommands(ByVal macro As String) As List(Of List(Of String))
        Dim tokens As List(Of String) = GetCmdMacro(macro)
        Dim groups As List(Of List(Of String)) = New List(Of List(Of String))()
        Dim iscmds As String() = GetStartCommands()
        Dim currentlist As List(Of String) = Nothing
        For Each subcommand In tokens
            ' A DecodedString46 prefix closes any open group and adds a separate one-element group
            ' holding DecodedString176; the rest of the token is then handled as an ordinary
            ' token, or skipped when nothing remains.
            If subcommand.Length >= 4 AndAlso subcommand.Substring(0, 4).ToUpper() = StringTable.DecodedString46() Then
                If currentlist IsNot Nothing Then groups.Add(currentlist)
                currentlist = New List(Of String)
                currentlist.Add(StringTable.DecodedString176())
                groups.Add(currentlist)
                currentlist = Nothing
                subcommand = subcommand.Substring(4)
                If subcommand = StringTable.DecodedString26() Then subcommand = Nothing
            End If
            If Not subcommand Is Nothing Then
                Dim subcom As String = StringTable.DecodedString26()
                ' subcom is only used for the tests: it is lowercased and loses up to four leading
                ' marker characters in the order DecodedString31, DecodedString34,
                ' DecodedString31, DecodedString34, while the groups store the original token.
                If subcommand <> StringTable.DecodedString26() Then
                    subcom = subcommand.ToLower()
                    If subcom.Substring(0, 1) = StringTable.DecodedString31() Then subcom = subcom.Substring(1)
                    If subcom.Length > 0 AndAlso subcom.Substring(0, 1) = StringTable.DecodedString34() Then subcom = subcom.Substring(1)
                    If subcom.Length > 0 AndAlso subcom.Substring(0, 1) = StringTable.DecodedString31() Then subcom = subcom.Substring(1)
                    If subcom.Length > 0 AndAlso subcom.Substring(0, 1) = StringTable.DecodedString34() Then subcom = subcom.Substring(1)
                End If
                ' A token matching DecodedString167 always stands alone: the open group is closed,
                ' the token gets its own group and nothing further joins it.
                If subcom Like StringTable.DecodedString167() Then
                    If currentlist IsNot Nothing Then groups.Add(currentlist)
                    currentlist = New List(Of String)
                    currentlist.Add(subcommand)
                    groups.Add(currentlist)
                    currentlist = Nothing
                ElseIf currentlist Is Nothing OrElse iscmds.Contains(subcom) _
                   OrElse subcom Like StringTable.DecodedString38() Then
                    If currentlist IsNot Nothing Then groups.Add(currentlist)
                    currentlist = New List(Of String)
                    currentlist.Add(subcommand)
                Else
                    currentlist.Add(subcommand)
                End If
            End If
        Next
        ' The group still open after the last token is added here, since it is otherwise only
        ' added when the next group starts.
        If currentlist IsNot Nothing Then groups.Add(currentlist)

        Return groups
    End Function

End Class

End Namespace
