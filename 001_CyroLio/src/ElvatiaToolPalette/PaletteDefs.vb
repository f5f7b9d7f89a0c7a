' Holds the application's palette definitions as a collection keyed by palette key, together with
' their CommandDefs, command categories, palette groups and home palette. One shared instance,
' Main, is built by the shared constructor from the data folder and filled by Load from a JSON
' file of _Palettes records. Import_Palettes_Partial builds live objects lazily: every palette
' first gets a shell, and a palette's items and commands are built only when it is imported by
' key, with listPaletteKeys and listCommandKeys recording what is done. Import_Palettes_All
' converts all commands and then all palettes in one pass. ParseArg and ParseAtcs import external
' files through the parsers and then run the fix checks that fill mFixLogs; Save turns the objects
' back into records and writes them.
Imports App.Settings
Imports App.Strings
Imports Toolbox
Imports CyroLio.ElvatiaToolPalette.PaletteDefs

Namespace ElvatiaToolPalette

    Partial Public Class PaletteDefs
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, PaletteDef)

#Region "Private variables and 'properties'"
        Private _DataPath As String 'Path to the Palette Definitions file
        ''' <summary>
        ''' Records the lazy import works from. While this is set, GetCommandDef builds missing
        ''' commands from it instead of only looking them up.
        ''' </summary>
        Private _Pals As _Palettes 'Current physical palette definitions
        ''' <summary>
        ''' Still False during the constructor's Load, so the first load raises no Reloaded event.
        ''' It is set True afterwards, so later Open calls do raise it.
        ''' </summary>
        Private bPalDefsHasChanged As Boolean
        ''' <summary>
        ''' Records from the last Load, Save or full re-import, which RestorePreviousVersion imports
        ''' again.
        ''' </summary>
        Private _OldPals As _Palettes 'Previous physical palette definitions
        ''' <summary>
        ''' Keys already fully imported by the lazy import, which stop repeated work when palettes
        ''' refer to one another.
        ''' </summary>
        Private listPaletteKeys As List(Of String)
        Private listCommandKeys As List(Of String)
#End Region

#Region "Multi-User Settings Palettes"
        ''' <summary>
        ''' The Version 1 Grouping Palettes
        ''' </summary>
        ''' <remarks></remarks>
        Public PaletteGroups As New Toolbox.Categories(StringTable.DecodedString205())
        ''' <summary>
        ''' The Version 1 Local Commands
        ''' </summary>
        ''' <remarks></remarks>
        Public CommandCategories As New Toolbox.Categories(StringTable.DecodedString206())
#End Region

#Region "Import Tool Palette Files"
        ''' <summary>
        ''' Assigns existing palettes to the groups described in an arg file. Palettes are looked up
        ''' by the IDs found under each group, so they must already be in this collection; IDs that
        ''' are not are counted as failed. The progress bar gets 1.2 steps per top-level group,
        ''' rounded by CInt: 10 groups give 12 steps and 3 groups give 4. A cancel clicked by the
        ''' end of parsing stops before any group is added.
        ''' </summary>
        Public Sub ParseArg(ByVal argfile As String)
            MessageBoxX.Lock(True)
            Dim argParser As New Arg_Parser
            Dim LogTextX As Toolbox.LogText = MessageBoxX.mLogTexts.Add(StringTable.DecodedString183(), cEmpty, False)
            MessageBoxX.StartProgressionBarX(Nothing, LogTextX.Title, 100, -1, -1, Nothing)
            argParser.ParseArg(argfile)
            If MessageBoxX.mProgBar.CancelClicked Then
                LogTextX.Status = StringTable.DecodedString184()
                Exit Sub
            End If

            Dim rootGroup As Arg_Parser.toolpalgroup = argParser.mToolPalG
            Dim iFailed As Integer = 0
            Dim iGroups As Integer = 0
            Dim iAssigned As Integer = 0
            LogTextX = MessageBoxX.mLogTexts.Add(StringTable.DecodedString185(), cEmpty, False)
            MessageBoxX.StartProgressionBarX(Nothing, LogTextX.Title, CInt(rootGroup.mPalGroups.Count * 1.2), 100, 0, Nothing)
            LogTextX.AddContent(StringTable.DecodedString186() & rootGroup.mPalGroups.Count.ToString & StringTable.DecodedString187(), False)
            LogTextX.Status = rootGroup.mPalGroups.Count.ToString & StringTable.DecodedString187()
            LogTextX.AddSectionBreak()
            Dim bCanceled As Boolean
            ' The counters are ByRef, so nested groups add to the same totals reported below.
            ImportPaletteGroups(rootGroup, LogTextX, iAssigned, iFailed, iGroups, bCanceled)

            LogTextX = MessageBoxX.mLogTexts.Add(StringTable.DecodedString188(), cEmpty, False)
            ' Runs even when the group import was cancelled.
            FixTPNavigateMacro()

            LogTextX = MessageBoxX.mLogTexts.Add(StringTable.DecodedString189(), cEmpty, False)
            If iGroups > 0 Then
                LogTextX.AddContent(StringTable.DecodedString190() & iGroups.ToString & StringTable.DecodedString191(), False)
            End If
            If iFailed > 0 Then
                LogTextX.AddContent(StringTable.DecodedString192() & iFailed.ToString & StringTable.DecodedString193(), False)
            End If
            If iAssigned > 0 Then
                LogTextX.AddContent(StringTable.DecodedString194() & iAssigned.ToString & StringTable.DecodedString193(), False)
            End If
        End Sub

        ''' <summary>
        ''' Walks the group tree depth first. The group passed in is not itself added, only its
        ''' sub-groups. Each sub-group is added to PaletteGroups, then its palettes are tagged, then
        ''' its own sub-groups are handled. When Add throws, the key is read as the number in the
        ''' inner exception's message; when that fails too, it comes from PaletteGroups.Has by name.
        ''' After each group the progress bar steps, and a cancel sets bCanceled, which every level
        ''' of the recursion checks before going on.
        ''' </summary>
        Private Sub ImportPaletteGroups(ByVal palGroup As Arg_Parser.toolpalgroup, ByVal LogTextX As Toolbox.LogText, ByRef iAssigned As Integer, ByRef iFailed As Integer, ByRef iGroups As Integer, ByRef bCanceled As Boolean)
            Dim groupKey As Integer
            For Each subGroup As Arg_Parser.toolpalgroup In palGroup.mPalGroups
                Try
                    LogTextX.AddContent(StringTable.DecodedString195() & subGroup.Name, False)
                    Try
                        groupKey = PaletteGroups.Add(subGroup.Name)
                    Catch ex As Exception
                        Try
                            groupKey = CInt(Val(ex.InnerException.Message))
                        Catch ex2 As Exception
                            groupKey = PaletteGroups.Has(subGroup.Name)
                        End Try
                    End Try

                    For Each pal As Arg_Parser.toolpal In subGroup.mPals
                        Try
                            ' A missing palette ID throws from the indexer and is counted as a
                            ' failure; the other palettes of the group are still assigned.
                            Me(pal.ID).Group.Add(groupKey)
                            iAssigned += 1
                        Catch ex As Exception
                            iFailed += 1
                        End Try
                    Next
                    iGroups += 1
                Catch ex As Exception
                    MessageBoxX.Show(StringTable.DecodedString196() & ex.Message, False, False, False)
                End Try

                MessageBoxX.NextStepForward(1, Nothing)
                If MessageBoxX.mProgBar.CancelClicked Then
                    LogTextX.Status &= StringTable.DecodedString197()
                    bCanceled = True
                    Exit Sub
                End If

                If subGroup.mPalGroups.Count > 0 Then
                    ImportPaletteGroups(subGroup, LogTextX, iAssigned, iFailed, iGroups, bCanceled)
                End If
                If bCanceled Then Exit Sub
            Next
        End Sub

        ''' <summary>
        ''' Parses all files into one record set and imports it with Import_Palettes_All into this
        ''' collection without clearing it first. overwriteexistingkeys becomes recoveractive, which
        ''' decides what happens to a record whose object cannot be constructed under its key. The
        ''' True argument keeps cancel enabled. imcmds and impals receive the dictionaries of
        ''' imported commands and palettes. A cancel clicked during parsing ends the method before
        ''' anything is imported.
        ''' </summary>
        Public Sub ParseAtcs(ByVal atcfiles As String(), Optional ByVal overwriteexistingkeys As Boolean = True, Optional ByRef imcmds As Dictionary(Of String, CommandDef) = Nothing, Optional ByRef impals As Dictionary(Of String, PaletteDef) = Nothing)
            MessageBoxX.Lock(True)
            Dim atcParser As New Atc_Parser
            Dim LogTextX As Toolbox.LogText = MessageBoxX.mLogTexts.Add(StringTable.DecodedString198(), cEmpty, True)
            LogTextX.AddContent(StringTable.DecodedString199(), False)
            LogTextX.AddContent(StringTable.DecodedString200(), False)
            LogTextX.AddContent(StringTable.DecodedString201(), False)
            LogTextX.AddContent(StringTable.DecodedString202(), False)

            LogTextX = MessageBoxX.mLogTexts.Add(StringTable.DecodedString203(), cEmpty, True)
            MessageBoxX.StartProgressionBarX(Nothing, LogTextX.Title, atcfiles.Count, 10, -1, Nothing)
            atcParser.Parse(atcfiles)
            LogTextX.Status = atcfiles.Count.ToString & StringTable.DecodedString204()
            If MessageBoxX.mProgBar.CancelClicked Then
                LogTextX.Status = StringTable.DecodedString184()
                Exit Sub
            End If

            Dim tmppals As _Palettes = atcParser._Pals
            Import_Palettes_All(tmppals, overwriteexistingkeys, True, imcmds, impals)
            LogTextX = MessageBoxX.mLogTexts.Current
            If MessageBoxX.mProgBar.CancelClicked Then
                LogTextX.Status &= StringTable.DecodedString197()
            End If

            LogTextX = MessageBoxX.mLogTexts.Add(StringTable.DecodedString188(), cEmpty, False)
            FixTPNavigateMacro()
            FixIcon()
        End Sub
#End Region

#Region "Data Path"
        ''' <summary>
        ''' Path to the Palette Definitions file
        ''' </summary>
        Public ReadOnly Property DataPath As String
            Get
                Return _DataPath
            End Get
        End Property
#End Region

#Region "Command Def Management PaletteDefs"
        ''' <summary>
        ''' Contains a collection of all the CommandDefs thus far
        ''' </summary> 
        ''' <remarks></remarks>
        Public ReadOnly Property Commands As CommandDefs
            Get
                Return _Commands
            End Get
        End Property
        Private _Commands As New CommandDefs(Me)
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Initiates an Instance of a Version 2 Palette Defs
        ''' </summary>
        ''' <param name="datapath"></param>
        ''' <remarks></remarks>
        Sub New(ByVal datapath As String)
            Load(datapath)
            bPalDefsHasChanged = True
        End Sub
#End Region

#Region "Load"
        ''' <summary>
        ''' Only an existing file is read; without one, nothing is loaded. After the import, the
        ''' first palette becomes the home palette when none is set, and an empty collection makes
        ''' that lookup throw into the empty Catch. Any other failure is shown as a message.
        ''' </summary>
        Private Sub Load(ByVal datapath As String)
            MessageBoxX.Lock(True)
            Me._DataPath = datapath

            Try
                If System.IO.File.Exists(Me._DataPath) Then

                    Dim x As New Newtonsoft.Json.JsonSerializer

                    Dim stmRd As New System.IO.StreamReader(Me._DataPath)
                    Using stmRd
                        '===================== restore the PalDefs from file
                        ' A file holding JSON null gives Nothing, which Import_Palettes_Partial
                        ' ignores.
                        Dim tmppals As _Palettes = x.Deserialize(stmRd, GetType(_Palettes))

                        ' Only palette shells and the home palette are fully built here; another
                        ' palette gets its items only when Import_Palettes_Partial is called with
                        ' its key.
                        Import_Palettes_Partial(tmppals)
                        _OldPals = tmppals

                    End Using

                    Try 'Set the HomePalette
                        If Me.HomePalette Is Nothing Then
                            Me.HomePalette = Me(0)
                        End If
                    Catch ex As Exception

                    End Try
                End If

                If bPalDefsHasChanged Then
                    RaiseEvent Reloaded()
                End If
            Catch ex As System.Exception
                MessageBoxX.Show(StringTable.DecodedString207() & ex.Message, True, True, False)
            End Try

        End Sub
#End Region
#Region "Get Current Palette Names"
        Private Function GetCurrentPaletteNames() As List(Of String)
            Dim result As New List(Of String)
            For Each PaletteGroup_Key As Integer In PaletteGroups.Keys
                Dim PalCount As Integer = 0
                For Each paldef As PaletteDef In Me
                    If paldef.Group.Keys.Contains(PaletteGroup_Key) Then
                        PalCount += 1
                    End If
                Next
                result.Add(PalCount.ToString & StringTable.DecodedString208())
            Next

            Return result
        End Function
#End Region
#Region "Partial (Only the Current Version-2) Palette Import"
        ''' <summary>
        ''' Starts a lazy import from a record set, and ignores Nothing. It resets the done lists
        ''' and loads categories from serialized category data when present, otherwise from the
        ''' plain name lists. It then creates palette shells and fully imports the home palette
        ''' before making it current. A home group name that is empty, like Nothing, skips the group
        ''' lookup, because VB compares Nothing as an empty string.
        ''' </summary>
        Public Sub Import_Palettes_Partial(ByVal _Pals As _Palettes)
            If _Pals IsNot Nothing Then
                Me._Pals = _Pals
                Me.listPaletteKeys = New List(Of String)
                Me.listCommandKeys = New List(Of String)


                With _Pals
                    If .commandCat IsNot Nothing Then
                        Me.CommandCategories.FromSerializableData(.commandCat)
                        Me.PaletteGroups.FromSerializableData(.paletteCat)
                        ' Drops the tags owned by command keys; each command takes its categories from its record.
                        Me.CommandCategories.ApplyToObjectsCollection(Me.Commands)

                    Else
                        For Each cat As String In .CategoryNames
                            Me.CommandCategories.Add(cat)
                        Next
                        For Each group As String In .groups
                            Me.PaletteGroups.Add(group)
                        Next
                    End If

                    SubImportAllPalettes()

                    If .HomePalKey IsNot Nothing Then
                        Try
                            Import_Palettes_Partial(.HomePalKey)

                            Me.HomePalette = Me(.HomePalKey)

                        Catch ex As Exception
                            MessageBoxX.Show(StringTable.DecodedString209() & ex.Message, True, False, False)
                        End Try
                    End If

                    If .HomePaletteGroup <> Nothing Then
                        Try
                            '============ is it a member of the home palette group?
                            Me.HomePaletteGroupKey = Me.PaletteGroups.Has(.HomePaletteGroup)
                        Catch ex As Exception
                            MessageBoxX.Show(StringTable.DecodedString210() & ex.Message, True, False, False)
                        End Try
                    End If
                End With
            End If
        End Sub
#End Region
#Region "Import_SubImportAllPalettes"
        ''' <summary>
        ''' Group data is applied to the palettes only when serialized category data exists. With
        ''' the older name lists, each palette's group comes from its record's Group in
        ''' AddOrUpdateCachedPalette.
        ''' </summary>
        Private Sub SubImportAllPalettes()
            For Each _palette As PaletteDefs._Palette In Me._Pals.mPalettes

                AddOrUpdateCachedPalette(_palette)

            Next
            If Me._Pals.commandCat IsNot Nothing Then Me.PaletteGroups.ApplyToObjectsCollection(Me)
        End Sub
#End Region
#Region "AddOrUpdateCachedPalette"
        ''' <summary>
        ''' An unknown key finds no record and does nothing.
        ''' </summary>
        Private Sub AddOrUpdateCachedPalette(ByVal PaletteKey As String)
            For Each _palette As PaletteDefs._Palette In Me._Pals.mPalettes
                If _palette.Key = PaletteKey Then
                    AddOrUpdateCachedPalette(_palette)
                    Exit For
                End If
            Next
        End Sub
#End Region
#Region "AddOrUpdateCachedPalette"
        ''' <summary>
        ''' Makes sure a palette object exists for a record, without importing its items. A
        ''' reference record first ensures its target exists, then reuses the object already under
        ''' its own key or creates a PaletteRef to the target. For a definition, a new PaletteDef is
        ''' tried, and when that throws the one already under the key is taken. Beyond name and key
        ''' only the group is copied, and a group error is ignored.
        ''' </summary>
        Private Sub AddOrUpdateCachedPalette(ByVal _palette As PaletteDefs._Palette)
            Dim palette_temp As PaletteDef

            If _palette.PalDefKey <> Nothing Then
                AddOrUpdateCachedPalette(_palette.PalDefKey)
                palette_temp = If(Me.Contains(_palette.Key), Me(_palette.Key), New PaletteRef(_palette.Name, Me(_palette.PalDefKey), _palette.Key))
            Else
                Try
                    palette_temp = New PaletteDef(_palette.Name, Me, _palette.Key)
                Catch ex As Exception
                    palette_temp = Me(_palette.Key)
                End Try
            End If

            Try
                If _palette.Group <> Nothing Then
                    palette_temp.Group.Value = _palette.Group
                End If
            Catch ex As Exception

            End Try

        End Sub
#End Region
#Region "Partial Palette Caching Private Functions"
        ''' <summary>
        ''' imports the current version-2 palette defs in a recursive way
        ''' </summary>
        ''' <param name="palkey"></param>
        ''' <remarks></remarks>
        Public Sub Import_Palettes_Partial(ByVal palkey As String)
            ' Fully imports one palette by key, once. A reference palette imports its target first
            ' and collects all the target's commands for its custom command references. A
            ' definition resolves each non-label item through GetCommandDef, which creates
            ' commands as needed and skips keys it cannot find. Transfer errors are ignored and
            ' the key is marked done anyway, so a failed palette is not retried. An unknown key
            ' does nothing.
            If Me._Pals IsNot Nothing Then
                If Me.listPaletteKeys.Contains(palkey) Then Exit Sub

                For Each _palette As PaletteDefs._Palette In Me._Pals.mPalettes
                    If _palette.Key = palkey Then

                        '======== All cache commands for each palette
                        Dim dicCommandDefs As New Dictionary(Of String, CommandDef)

                        Dim Palette_temp As PaletteDef

                        If _palette.PalDefKey <> Nothing Then
                            Import_Palettes_Partial(_palette.PalDefKey)
                            Palette_temp = If(Me.Contains(_palette.Key), Me(_palette.Key), New PaletteRef(_palette.Name, Me(_palette.PalDefKey), _palette.Key))
                            For Each CommandDef_temp As CommandDef In Palette_temp.AllCommands() : dicCommandDefs(CommandDef_temp.Key) = CommandDef_temp : Next

                        Else

                            '======= Has this palette already been inserted into the collection?                   
                            Try
                                Palette_temp = Me(_palette.Key)
                            Catch ex As Exception
                                Palette_temp = New PaletteDef(_palette.Name, Me, _palette.Key)
                            End Try


                            For Each Command_Key As String In _palette.Items
                                Dim ID As String = Command_Key.Substring(1)
                                If Command_Key.Substring(0, 1) <> StringTable.DecodedString211() Then
                                    Dim CommandDef_temp As CommandDef = GetCommandDef(ID)
                                    If CommandDef_temp IsNot Nothing AndAlso Not dicCommandDefs.ContainsKey(CommandDef_temp.Key) Then
                                        dicCommandDefs.Add(CommandDef_temp.Key, CommandDef_temp)
                                    End If
                                End If
                            Next
                        End If

                        Try
                            _palette.TransferTo(Palette_temp, dicCommandDefs)
                        Catch ex As Exception

                        End Try
                        Me.listPaletteKeys.Add(Palette_temp.Key)
                        Exit Sub

                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns the command for a key, building it from the records while a lazy import runs.
        ''' With no records, or with a key already built, it only looks the command up. Otherwise it
        ''' creates the CommandDef, or reuses the existing one when creation throws, and copies the
        ''' record into it. The jump target is resolved afterwards, with only a shell made for that
        ''' palette. Returns Nothing when no record has the key.
        ''' </summary>
        Private Function GetCommandDef(ByVal commandkey As String) As CommandDef
            If Me._Pals Is Nothing Then
                Return Me.Commands(commandkey)


            ElseIf listCommandKeys.Contains(commandkey) Then
                Return Me.Commands(commandkey)


            Else

                '======== Changed CommandDefs Dictionary requires a different object reference
                Dim oCommand As _CommandDef

                Dim CommandDef_temp As CommandDef = Nothing
                For Each oCommand In Me._Pals.mCommands
                    If oCommand.Key = commandkey Then
                        Try
                            CommandDef_temp = New CommandDef(oCommand.Name, Me.Commands, oCommand.Key)
                        Catch ex As Exception
                            CommandDef_temp = Me.Commands(oCommand.Key)
                        End Try

                        Try
                            ' notyetjump is True because the target palette may not exist yet;
                            ' AddOrUpdateCachedPalette below creates it first.
                            oCommand.TransferTo(CommandDef_temp, True)
                        Catch ex As Exception
                            MessageBoxX.Show(StringTable.DecodedString212() & ex.Message, True, False, False)
                        End Try

                        If oCommand.JumpToPaletteKey <> Nothing Then
                            Try
                                '==============Make sure it is loaded.
                                AddOrUpdateCachedPalette(oCommand.JumpToPaletteKey)
                                Dim paldef_temp As PaletteDef = Me(oCommand.JumpToPaletteKey)
                                CommandDef_temp.JumpToPalette = paldef_temp

                            Catch ex As Exception
                                MessageBoxX.Show(StringTable.DecodedString213() & CommandDef_temp.Name, True, False, False)
                            End Try
                        End If

                        Me.listCommandKeys.Add(CommandDef_temp.Key)
                        Return CommandDef_temp
                    End If
                Next

                Return Nothing
            End If
        End Function
#End Region
#Region "Full Palette and Command Def Cache"
        ''' <summary>
        ''' When the _Pals property has been changed by the user 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Import_Palettes_All()
            ' Clear runs ClearItems, which sets _Pals to Nothing, so the records are parked in
            ' _OldPals and put back before the full import reads them.
            If Me._Pals IsNot Nothing Then
                Me._OldPals = Me._Pals

                Me.Clear()
                _Pals = _OldPals
                Import_Palettes_All(Me._Pals)

            End If
        End Sub

        ''' <summary>
        ''' Converts every record into live objects in three passes: commands, then palettes, then
        ''' jump targets. The order matters because palettes look up their commands in imcmds and
        ''' jumps look up palettes in impals. A record whose key was already converted in this run
        ''' is skipped. A reference record needs its target to come earlier in mPalettes, because
        ''' impals is read there outside any Try. A cancel after any command or palette leaves the
        ''' method before the home palette, groups and jumps are set.
        ''' </summary>
        Private Sub Import_Palettes_All(ByVal _Pals As _Palettes, _
                                        Optional ByVal recoveractive As Boolean = True, _
                                        Optional ByVal ImportAllCanceled As Boolean = False, _
                                        Optional ByRef imcmds As Dictionary(Of String, CommandDef) = Nothing, _
                                        Optional ByRef impals As Dictionary(Of String, PaletteDef) = Nothing)
            '==== Setup Importing Procedure
            Me._Pals = Nothing
            ' Together with clearing _Pals, emptying the done lists ends any lazy import, so from
            ' here on GetCommandDef only looks commands up.
            Me.listPaletteKeys = Nothing
            Me.listCommandKeys = Nothing
            imcmds = New Dictionary(Of String, CommandDef)
            impals = New Dictionary(Of String, PaletteDef)

            MessageBoxX.Lock(True)
            MessageBoxX.StartProgressionBarX(Nothing, StringTable.DecodedString214(), _Pals.mCommands.Count, 100, -1, Nothing)
            ' A True ImportAllCanceled keeps cancel enabled; Import_Palettes_All() passes the
            ' default False and so disables it.
            MessageBoxX.mProgBar.DisableCancel = Not ImportAllCanceled

            Dim cmddef_temp As CommandDef

            With _Pals
                If .commandCat IsNot Nothing Then
                    Me.CommandCategories.FromSerializableData(.commandCat)
                    Me.PaletteGroups.FromSerializableData(.paletteCat)
                    ' Drops the tags owned by command keys; each command takes its categories from its record.
                    Me.CommandCategories.ApplyToObjectsCollection(Me.Commands)

                Else
                    For Each cat As String In .CategoryNames
                        Me.CommandCategories.Add(cat)
                    Next
                    For Each group As String In .groups
                        Me.PaletteGroups.Add(group)
                    Next
                End If

            End With


            MessageBoxX.mLogTexts.Add(StringTable.DecodedString214(), cEmpty, False)

            'Continue with the conversion of commands and palettes
            Dim sLogLine As String = StringTable.DecodedString215() & _Pals.mCommands.Count.ToString
            MessageBoxX.Show(sLogLine, False, False, False)
            MessageBoxX.mLogTexts.Current.AddSectionBreak()

            For Each _cmd As PaletteDefs._CommandDef In _Pals.mCommands
                MessageBoxX.Show(StringTable.DecodedString216() & _cmd.Name, False, False, False)
                If Not imcmds.ContainsKey(_cmd.Key) Then

                    Try
                        '==========================can we interpret this as a command def
                        cmddef_temp = New CommandDef(_cmd.Name, Commands, _cmd.Key)

                    Catch ex As Exception

                        ' With recovery on, the command already under that key is reused and
                        ' overwritten by the record; otherwise a command is created from the name
                        ' alone.
                        If recoveractive Then
                            MessageBoxX.Show(StringTable.DecodedString217(), False, False, False)
                            '============ find the correct command and use it as a copy to identify this new command.
                            cmddef_temp = Commands(_cmd.Key)
                        Else
                            '============ recovery procedure command name only
                            MessageBoxX.Show(StringTable.DecodedString218(), False, False, False)
                            cmddef_temp = New CommandDef(_cmd.Name, Commands)

                        End If
                    End Try
                    Try

                        ' The command is recorded before the transfer, so it stays in imcmds for
                        ' the palettes even when the transfer fails.
                        imcmds.Add(_cmd.Key, cmddef_temp)
                        _cmd.TransferTo(cmddef_temp, True)

                    Catch ex As Exception
                        MessageBoxX.Show(StringTable.DecodedString212() & ex.Message, True, False, False)
                    End Try
                End If

                MessageBoxX.NextStepForward(1, StringTable.DecodedString219())
                If MessageBoxX.mProgBar.CancelClicked Then Exit Sub
            Next


            Dim LogTextX As Toolbox.LogText = MessageBoxX.mLogTexts.Current
            LogTextX.Status = imcmds.Count.ToString & StringTable.DecodedString220() & _Pals.mCommands.Count.ToString & StringTable.DecodedString221()

            '==================== import the palettes

            MessageBoxX.mLogTexts.Add(StringTable.DecodedString222(), cEmpty, False)

            MessageBoxX.StartProgressionBarX(Nothing, StringTable.DecodedString222(), _Pals.mPalettes.Count, -1, -1, Nothing)
            sLogLine = StringTable.DecodedString223() & _Pals.mPalettes.Count.ToString
            MessageBoxX.Show(sLogLine, False, False, False)
            MessageBoxX.mLogTexts.Current.AddSectionBreak()

            For Each _palette As PaletteDefs._Palette In _Pals.mPalettes

                MessageBoxX.Show(StringTable.DecodedString224() & _palette.Name, False, False, False)
                If Not impals.ContainsKey(_palette.Key) Then
                    Dim PalDef_temp As PaletteDef

                    If _palette.PalDefKey <> Nothing Then
                        PalDef_temp = New PaletteRef(_palette.Name, impals(_palette.PalDefKey), _palette.Key)

                    Else

                        Try
                            PalDef_temp = New PaletteDef(_palette.Name, Me, _palette.Key)
                        Catch ex As Exception

                            If recoveractive Then
                                MessageBoxX.Show(StringTable.DecodedString225(), False, False, False)
                                '============ find the correct palette and use it
                                PalDef_temp = Me(_palette.Key)
                            Else
                                '============ recovery procedure palette name only
                                PalDef_temp = New PaletteDef(_palette.Name, Me)
                                MessageBoxX.Show(StringTable.DecodedString226(), False, False, False)

                            End If
                        End Try
                    End If

                    Try
                        impals.Add(_palette.Key, PalDef_temp)
                        _palette.TransferTo(PalDef_temp, imcmds)
                    Catch ex As Exception
                        MessageBoxX.Show(StringTable.DecodedString212() & ex.Message, True, False, False)
                    End Try
                End If

                MessageBoxX.NextStepForward(1, StringTable.DecodedString227())
                If MessageBoxX.mProgBar.CancelClicked Then Exit Sub
            Next

            LogTextX = MessageBoxX.mLogTexts.Current
            LogTextX.Status = impals.Count.ToString & StringTable.DecodedString220() & _Pals.mPalettes.Count.ToString & StringTable.DecodedString208()

            If _Pals.paletteCat IsNot Nothing Then Me.PaletteGroups.ApplyToObjectsCollection(Me)

            If _Pals.HomePalKey IsNot Nothing Then
                Try
                    Me.HomePalette = Me(_Pals.HomePalKey)

                Catch ex As Exception
                    MessageBoxX.Show(StringTable.DecodedString209() & ex.Message, True, False, False)
                End Try
            End If

            If _Pals.HomePaletteGroup <> Nothing Then
                Try
                    '============ is it a member of the home palette group?
                    Me.HomePaletteGroupKey = Me.PaletteGroups.Has(_Pals.HomePaletteGroup)
                Catch ex As Exception
                    MessageBoxX.Show(StringTable.DecodedString210() & ex.Message, True, False, False)
                End Try
            End If


            For Each _cmd As PaletteDefs._CommandDef In _Pals.mCommands

                If _cmd.JumpToPaletteKey <> Nothing Then
                    cmddef_temp = imcmds(_cmd.Key)
                    Try
                        ' Only palettes imported in this run count as jump targets; a key that
                        ' names a palette already in the collection but absent from the records is
                        ' reported.
                        Dim paldef_temp As PaletteDef = impals(_cmd.JumpToPaletteKey)
                        cmddef_temp.JumpToPalette = paldef_temp

                    Catch ex As Exception
                        MessageBoxX.Show(StringTable.DecodedString213() & cmddef_temp.Name, True, False, False)
                    End Try
                End If

            Next
        End Sub

#End Region


#Region "Save"

        ''' <summary>
        ''' Icons are reloaded only when the data folder changes, compared without regard to case,
        ''' so "C:\Data" and "c:\DATA" count as the same folder.
        ''' </summary>
        Private Sub UpdateDataFolderSettings()
            If Main1.DataFolderPath.ToUpper <> System.IO.Path.GetDirectoryName(Me._DataPath).ToUpper Then
                CommandButtonIcons.Reload()
            End If

            Main1.DataFolderPath = System.IO.Path.GetDirectoryName(Me._DataPath)
            Main1.DataFileName = System.IO.Path.GetFileName(Me._DataPath)
        End Sub
        ''' <summary>
        ''' Save the Version-2 Palette component
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Save(Optional ByVal datapath As String = Nothing)
            ' An argument equal to cEmpty, or Nothing, keeps the current path; any other becomes
            ' the new one. The records built here become _OldPals before they are written. A
            ' failure is shown, and the folder settings are still updated and Reloaded is raised
            ' afterwards.
            Try
                '==================== Use Me.DataPath as default
                If datapath = cEmpty Then
                    datapath = Me._DataPath
                Else
                    Me._DataPath = datapath
                End If


                '================== Convert Version-1 Palettes to version-2 Palette Defs

                Dim x As New _Palettes

                x.SaveFrom(Me)

                Me._OldPals = x


                '================== Save Version-2 Palette Defs

                Dim sr As New Newtonsoft.Json.JsonSerializer
                ' The writer, which creates or truncates the target file, opens only once the
                ' data is built.
                Using stmWr As New System.IO.StreamWriter(Me._DataPath)
                    sr.Serialize(stmWr, x)
                End Using
            Catch ex As System.Exception
                MessageBoxX.Show(StringTable.DecodedString228() & ex.Message, False, True, False)
            End Try

            UpdateDataFolderSettings()

            RaiseEvent Reloaded()
        End Sub
#End Region


#Region "Clear the PalDefs component"
        ''' <summary>
        ''' KeyedCollection.Clear calls this, so Clear also empties categories, groups, commands and
        ''' the home palette and ends any lazy import.
        ''' </summary>
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            CommandCategories.Clear()
            PaletteGroups.Clear()
            Commands.Clear()

            Me.HomePalette = Nothing
            _Pals = Nothing
            listPaletteKeys = Nothing
            listCommandKeys = Nothing
        End Sub
#End Region

#Region "Restore to a previous version"
        ''' <summary>
        ''' Rebuilds the collection through the lazy import from the records kept by the last Load,
        ''' Save or full re-import; when there are none, it stays empty.
        ''' </summary>
        Public Sub RestorePreviousVersion()
            Me.Clear()
            Me.Import_Palettes_Partial(_OldPals)
            MessageBoxX.Clear()
            RaiseEvent Reloaded()
        End Sub
#End Region

#Region "Open"
        ''' <summary>
        ''' Open the Version-2 Palette component file.
        ''' </summary>
        ''' <param name="datapath">Then absolute data file path/name </param>
        ''' <remarks></remarks>
        Public Sub Open(ByVal datapath As String)
            ' Folder settings are updated before Load, so a change of folder reloads the icons
            ' before the file is read.
            Me.Clear()
            Me._DataPath = datapath
            UpdateDataFolderSettings()

            Load(datapath)
        End Sub
#End Region


#Region "Reloaded"
        Public Event Reloaded()
        ''' <summary>
        ''' Icons are reloaded here in every case. Open then reads the file the data folder settings
        ''' name, and Open and Save keep those settings in step with DataPath.
        ''' </summary>
        Public Sub Reload()
            CommandButtonIcons.Reload()

            Me.Open(System.IO.Path.Combine(Main1.DataFolderPath, Main1.DataFileName))
        End Sub
#End Region

        ''' <summary>
        ''' mFixLogs exists only after one of the fix or test-lab methods has run; until then a
        ''' message is shown instead.
        ''' </summary>
        Public Sub FixLogsShow()
            If Me.mFixLogs Is Nothing Then
                MessageBoxX.Show(StringTable.DecodedString229(), False, True, False)
            Else
                Me.mFixLogs.Show(cEmpty, False)
            End If


        End Sub

#Region "Apply Fixes: Macro and Icon Data"
        Private mFixLogs As Toolbox.LogTexts
        ''' <summary>
        ''' Asks every command to check its navigation macro. For each failing check it gathers the
        ''' macro and command name returned, in upper case and without duplicates. Both logs are
        ''' emptied first, so a run that finds nothing leaves them blank.
        ''' </summary>
        Public Sub FixTPNavigateMacro()
            MessageBoxX.Lock(False)
            Dim sMacro, sCmdName As String
            Dim sNavigationCommands As New List(Of String)
            Dim sBadMacronames As New List(Of String)

            For Each cmddef As CommandDef In Commands
                sMacro = Nothing
                sCmdName = Nothing
                If Not cmddef.FixTPNavigateMacro(sMacro, sCmdName) Then
                    If sMacro IsNot Nothing Then
                        If Not sNavigationCommands.Contains(sMacro.ToUpper) Then sNavigationCommands.Add(sMacro.ToUpper)
                    End If
                    If sCmdName IsNot Nothing Then
                        If Not sBadMacronames.Contains(sCmdName.ToUpper) Then sBadMacronames.Add(sCmdName.ToUpper)
                    End If
                End If
            Next 'cmddef 

            SetupLogFixes()

            With Me.mFixLogs(2)
                .Content = cEmpty
                .Status = cEmpty
            End With
            With Me.mFixLogs(1)
                .Content = cEmpty
                .Status = cEmpty
            End With

            If sNavigationCommands.Count > 0 OrElse sBadMacronames.Count > 0 Then


                If sNavigationCommands.Count > 0 Then

                    With Me.mFixLogs(2)
                        .Content = cEmpty

                        For Each scommand As String In sNavigationCommands
                            .AddContent(scommand, False)
                        Next
                        .Status = sNavigationCommands.Count.ToString
                    End With 'Storage
                End If

                If sBadMacronames.Count > 0 Then
                    With Me.mFixLogs(1)
                        .Content = cEmpty

                        For Each scommand As String In sBadMacronames
                            .AddContent(scommand, False)
                        Next
                        .Status = sBadMacronames.Count.ToString
                    End With 'Storage
                End If
            End If
        End Sub

        ''' <summary>
        ''' Creates mFixLogs once, with four logs used by index: 0 by FixIcon, 1 and 2 by
        ''' FixTPNavigateMacro, and 3 by CreateTestLab.
        ''' </summary>
        Private Sub SetupLogFixes()
            If Me.mFixLogs Is Nothing Then


                Me.mFixLogs = New Toolbox.LogTexts(StringTable.DecodedString230(), StringTable.DecodedString231())

                Me.mFixLogs.Title = StringTable.DecodedString232()
                Me.mFixLogs.Add(StringTable.DecodedString233(), cEmpty, False)

                Me.mFixLogs.Add(StringTable.DecodedString234(), cEmpty, False)

                Me.mFixLogs.Add(StringTable.DecodedString235(), cEmpty, False)
                Me.mFixLogs.Add(StringTable.DecodedString236(), cEmpty, False)
            End If
        End Sub

        Public Sub FixMacro()
            For Each scmd As CommandDef In Me.Commands
                scmd.FixMacro()
            Next 'command
        End Sub

        ''' <summary>
        ''' Collects the icon paths of commands whose FixIcon check fails, in upper case and once
        ''' each, and writes them to log 0.
        ''' </summary>
        Public Sub FixIcon()
            Dim sIconPaths As New List(Of String)

            For Each cmddef As CommandDef In Me.Commands
                If Not cmddef.FixIcon() Then

                    Dim iconPath As String = CommandButtonIcons.GetIconPath(cmddef.IconIndex)
                    iconPath = iconPath.ToUpper
                    If Not sIconPaths.Contains(iconPath) Then sIconPaths.Add(iconPath)
                End If
            Next cmddef

            SetupLogFixes()

            With Me.mFixLogs(0)
                .Content = cEmpty
                .Status = cEmpty

                If sIconPaths.Count > 0 Then
                    For Each strIconPath As String In sIconPaths
                        .AddContent(strIconPath, False)
                    Next
                    .Status = sIconPaths.Count.ToString
                End If
            End With

        End Sub
#End Region


        Public Sub CreateSummary(ByVal imcmds As Dictionary(Of String, CommandDef), ByVal log As Toolbox.LogText)
            Dim sums As New SumOfCommandDefs(imcmds)

            sums.CreateSummary(log)

        End Sub

        ''' <summary>
        ''' Writes the command summary into log 3 and builds or refreshes the test palette; returns
        ''' Nothing when there are no commands.
        ''' </summary>
        Public Function CreateTestLab() As PaletteDef
            Dim sums As New SumOfCommandDefs(Me)

            SetupLogFixes()
            Dim labelog As Toolbox.LogText = Me.mFixLogs(3)
            If sums.CollectSuspectCmds(labelog) Then
                Return sums.TestLabPal
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' A command counts as in use when a palette definition of the shared Main instance lists
        ''' it; palette references are not examined. Every command of this instance that is not in
        ''' use is removed and returned. The palettes come from Main, while the commands come from
        ''' Me.
        ''' </summary>
        Public Function Purge() As List(Of CommandDef)
            Dim Purgelist As New List(Of CommandDef)
            Dim AvailableCommands As New List(Of CommandDef)

            '============ Find available commands (palette contained)
            For Each palettedef As PaletteDef In Main
                If palettedef.IsPaletteDefinition Then
                    Dim avcmddefs As List(Of CommandDef) = palettedef.AllCommands(False)
                    For Each cmddef As CommandDef In avcmddefs
                        If Not AvailableCommands.Contains(cmddef) Then AvailableCommands.Add(cmddef)
                    Next
                End If
            Next

            '============ Find commands that are not available
            For Each cmddef As CommandDef In Commands
                If Not AvailableCommands.Contains(cmddef) Then Purgelist.Add(cmddef)
            Next

            '================= remove command definitions.
            For Each cmddef As CommandDef In Purgelist
                Commands.Remove(cmddef)
            Next

            Return Purgelist
        End Function


#Region "Static Create/Open existing version-2 Service and raise event on Data Changes"
        Private Shared _pf As PaletteDefs

        ''' <summary>
        ''' Runs once, before the class's shared members or a first instance are used, so Main is
        ''' already loaded from the data folder's file by then.
        ''' </summary>
        Shared Sub New()
            Dim datapath As String = Main1.DataFolder.GetPath_DefaultSupport(Main1.DataFileName)
            _pf = New PaletteDefs(datapath)

            Toolbox.MessageBoxX.Clear()
        End Sub

        Public Shared ReadOnly Property Main() As PaletteDefs
            Get
                Return _pf
            End Get
        End Property
#End Region

#Region "Validate a new palette name before using it to rename"
        Public Function ValidateNewName(ByVal newname As String) As Boolean
            ' Accepts every name.
            Return True
        End Function
#End Region

#Region "Update Processors"
        Public Sub Update()
            For Each paldef As PaletteDef In Me
                paldef.ClearErasedItems()
            Next
        End Sub
#End Region

#Region "Home Palette"
        ''' <summary>
        ''' Current home palette or Nothing
        ''' </summary>
        ''' <remarks></remarks>
        Public Property HomePalette As PaletteDef
        ''' <summary>
        ''' Key of the home group, resolved from its name by PaletteGroups.Has during import.
        ''' </summary>
        Public Property HomePaletteGroupKey As Integer
#End Region

#Region "Remove a palette from the collection"
        ''' <summary>
        ''' Remove a palette from the collection
        ''' </summary>
        ''' <param name="paldef"></param>
        ''' <remarks></remarks>
        Public Overloads Sub Remove(ByVal paldef As PaletteDef)
            ' The home palette is cleared only when the removed object is that same instance.
            MyBase.Remove(paldef)
            If Me.HomePalette Is paldef Then Me.HomePalette = Nothing
        End Sub

#End Region
#Region "Palette Methods"

        ''' <summary>
        ''' Compares case-insensitively through ToUpper on both sides and returns the first match or
        ''' Nothing; a Nothing argument throws.
        ''' </summary>
        Public Overloads Function ItemViaName(ByVal palettename As String) As PaletteDef
            palettename = palettename.ToUpper
            For Each palettedef As PaletteDef In Me
                If palettedef.Name.ToUpper = palettename Then Return palettedef
            Next

            Return Nothing
        End Function
#Region "Return Key values for item in collection"
        ''' <summary>
        ''' KeyedCollection stores this key when the item is added, so changing a palette's Key
        ''' afterwards does not move its entry.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As PaletteDef) As String
            Return item.Key
        End Function
#End Region
#Region "Return all of the items in the collection"
        ''' <summary>
        ''' Returns a new list, so callers can change it without touching the collection.
        ''' </summary>
        Public Function All() As List(Of PaletteDef)
            Dim result As New List(Of PaletteDef)
            For Each palettedef As PaletteDef In Me
                result.Add(palettedef)
            Next 'palettedef

            Return result
        End Function
#End Region

#End Region

    End Class


End Namespace
