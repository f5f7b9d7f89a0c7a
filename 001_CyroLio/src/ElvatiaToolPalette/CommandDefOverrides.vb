' Keeps per-palette overrides of a master command definition. CommandRef pairs the master
' (CommandDefOrg) with a separate working CommandDef, and each property getter returns the working
' value unless that field is locked or its working value is unset, in which case it returns the
' master's value. The locks are individual Boolean properties that the Lock property packs into
' and unpacks from an Integer bit mask built from CmdDefPropName, and setting Lock also clears the
' working overrides of the locked fields. TransferToDef writes the resolved values into a
' definition. CommandRefList holds an ordered list of CommandRefs, optionally tied to a
' PaletteDef, and CopyFrom and SyncFrom rebuild that list from another list, matching entries by
' the identity of their master definition.
Imports System.Drawing
Imports Toolbox
Imports App.Strings


Namespace ElvatiaToolPalette

    'The structure of Overrides allows "locking" a command
    Public Class CommandRef
        ''' <summary>
        ''' Bit flags, one per overridable field. Each member is a distinct power of two from
        ''' &amp;H1 to &amp;H10000, so any set of fields packs into one Integer, as used by the Lock
        ''' property and LockAll.
        ''' </summary>
        Public Enum CmdDefPropName As Integer
            Name = &H1
            Description = &H2
            ToolTipText = &H4
            Icon = &H8
            JumpToPalette = &H10
            MacroScript = &H20
            OpenFileName = &H40
            LayersOff = &H80
            LayersOn = &H100
            LayersFreeze = &H200
            LayersThaw = &H400
            InsertBlock = &H800
            SetVariables = &H1000
            Category = &H2000
            InsertHatch = &H4000
            SetupProps = &H8000
            TemplateDwgs = &H10000
        End Enum

        ''' <summary>
        ''' Builds a new list on each call, pairing every CmdDefPropName member once with a label
        ''' from StringTable. The order here (Icon first, OpenFileName last) differs from the enum's
        ''' bit order, and LockAll relies on each member appearing exactly once.
        ''' </summary>
        Public Shared Function CmdDefPropNames() As List(Of KeyValuePair(Of CmdDefPropName, String))
            Dim Result As New List(Of KeyValuePair(Of CmdDefPropName, String))

            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.Icon, StringTable.DecodedString237()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.Name, StringTable.DecodedString238()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.Description, StringTable.DecodedString239()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.ToolTipText, StringTable.DecodedString240()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.Category, StringTable.DecodedString241()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.JumpToPalette, StringTable.DecodedString242()))

            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.MacroScript, StringTable.DecodedString243()))

            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.SetupProps, StringTable.DecodedString244()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.TemplateDwgs, StringTable.DecodedString245()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.LayersOn, StringTable.DecodedString246()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.LayersOff, StringTable.DecodedString247()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.LayersFreeze, StringTable.DecodedString248()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.LayersThaw, StringTable.DecodedString249()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.InsertBlock, StringTable.DecodedString250()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.InsertHatch, StringTable.DecodedString251()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.SetVariables, StringTable.DecodedString252()))
            Result.Add(New KeyValuePair(Of CmdDefPropName, String)(CmdDefPropName.OpenFileName, StringTable.DecodedString253()))
            Return Result
        End Function

        ''' <summary>
        ''' Adds up the flags from CmdDefPropNames. Because each of the 17 flags is a different bit
        ''' and appears once, the sum equals their bitwise Or, &amp;H1FFFF (131071), and passing
        ''' that to Lock locks every field.
        ''' </summary>
        Public Shared Function LockAll() As Integer
            Dim Result As Integer
            For Each Entry As KeyValuePair(Of CmdDefPropName, String) In CmdDefPropNames()
                Result += Entry.Key
            Next
            Return Result
        End Function


        ''' <summary>
        ''' The master definition. It is assigned only by the constructors and never replaced, so
        ''' every fallback in the getters below reads from this same object.
        ''' </summary>
        Private mCommandDefOrg As CommandDef
        Public ReadOnly Property CommandDefOrg() As CommandDef
            Get
                Return mCommandDefOrg
            End Get
        End Property

        ''' <summary>
        ''' Reports the master's state, so a reference counts as erased once its master is;
        ''' RemoveErasedRefs uses the same test.
        ''' </summary>
        Public ReadOnly Property Erased() As Boolean
            Get
                Return CommandDefOrg.Erased
            End Get
        End Property

        ''' <summary>
        ''' Counts the Lock properties that are True through the implicit function return variable,
        ''' which starts at 0. The result ranges from 0 to 17 and equals the number of set bits in
        ''' Lock.
        ''' </summary>
        Public Function CountLocks() As Integer
            If LockName Then CountLocks += 1
            If LockDescription Then CountLocks += 1
            If LockIcon Then CountLocks += 1
            If LockToolTipText Then CountLocks += 1

            If LockJumpToPalette Then CountLocks += 1

            If LockLayersFreeze Then CountLocks += 1
            If LockLayersOff Then CountLocks += 1
            If LockLayersOn Then CountLocks += 1
            If LockLayersThaw Then CountLocks += 1
            If LockInsertBlock Then CountLocks += 1
            If LockSetVariables Then CountLocks += 1

            If LockCategory Then CountLocks += 1

            If LockMacroScript Then CountLocks += 1
            If LockOpenFileName Then CountLocks += 1
            If LockInsertHatch Then CountLocks += 1
            If LockSetupProps Then CountLocks += 1
            If LockTemplateDwgs Then CountLocks += 1

        End Function
        ''' <summary>
        ''' The getter accumulates into the implicit return variable starting at 0, and since each
        ''' flag is a separate bit the additions never carry; for example, LockName and LockIcon
        ''' alone give 1 + 8 = 9. The setter first replaces all 17 lock flags from value, so absent
        ''' bits unlock their fields, then wipes the working override of every locked field.
        ''' Clearing a bit later does not bring a wiped override back; the field simply inherits the
        ''' master's value.
        ''' </summary>
        Public Property Lock() As Integer
            Get

                If LockName Then Lock += CmdDefPropName.Name
                If LockDescription Then Lock += CmdDefPropName.Description
                If LockIcon Then Lock += CmdDefPropName.Icon
                If LockToolTipText Then Lock += CmdDefPropName.ToolTipText

                If LockJumpToPalette Then Lock += CmdDefPropName.JumpToPalette

                If LockLayersFreeze Then Lock += CmdDefPropName.LayersFreeze
                If LockLayersOff Then Lock += CmdDefPropName.LayersOff
                If LockLayersOn Then Lock += CmdDefPropName.LayersOn
                If LockLayersThaw Then Lock += CmdDefPropName.LayersThaw
                If LockInsertBlock Then Lock += CmdDefPropName.InsertBlock
                If LockSetVariables Then Lock += CmdDefPropName.SetVariables

                If LockCategory Then Lock += CmdDefPropName.Category

                If LockMacroScript Then Lock += CmdDefPropName.MacroScript
                If LockOpenFileName Then Lock += CmdDefPropName.OpenFileName
                If LockInsertHatch Then Lock += CmdDefPropName.InsertHatch
                If LockSetupProps Then Lock += CmdDefPropName.SetupProps
                If LockTemplateDwgs Then Lock += CmdDefPropName.TemplateDwgs

            End Get
            Set(value As Integer)
                ' Any bit outside the 17 defined flags is ignored here and is therefore lost on
                ' the next read of Lock.
                LockName = (value And CmdDefPropName.Name) <> 0
                LockDescription = (value And CmdDefPropName.Description) <> 0
                LockIcon = (value And CmdDefPropName.Icon) <> 0
                LockToolTipText = (value And CmdDefPropName.ToolTipText) <> 0

                LockJumpToPalette = (value And CmdDefPropName.JumpToPalette) <> 0
                LockMacroScript = (value And CmdDefPropName.MacroScript) <> 0
                LockOpenFileName = (value And CmdDefPropName.OpenFileName) <> 0
                LockLayersFreeze = (value And CmdDefPropName.LayersFreeze) <> 0
                LockLayersThaw = (value And CmdDefPropName.LayersThaw) <> 0
                LockLayersOn = (value And CmdDefPropName.LayersOn) <> 0
                LockLayersOff = (value And CmdDefPropName.LayersOff) <> 0
                LockInsertBlock = (value And CmdDefPropName.InsertBlock) <> 0
                LockSetVariables = (value And CmdDefPropName.SetVariables) <> 0

                LockCategory = (value And CmdDefPropName.Category) <> 0

                LockInsertHatch = (value And CmdDefPropName.InsertHatch) <> 0
                LockSetupProps = (value And CmdDefPropName.SetupProps) <> 0
                LockTemplateDwgs = (value And CmdDefPropName.TemplateDwgs) <> 0

                ' These assignments go through this class's own setters into WorkingDef. They
                ' leave each locked field unset, so its getter falls back to the master whether or
                ' not the lock is later removed.
                If LockName Then
                    Name = Nothing
                End If
                If LockDescription Then
                    Description = Nothing
                End If

                If LockIcon Then
                    ' IconIndex uses a negative number, not Nothing, as its unset marker, matching
                    ' the test in the IconIndex getter.
                    IconIndex = -1
                End If
                If LockToolTipText Then
                    ToolTipText = Nothing
                End If
                ' The jump palette and group are dropped, and the flag cleared, so the jump target
                ' falls back to the master again after unlocking.
                If LockJumpToPalette Then
                    JumpToPalette = Nothing : JumpToPaletteGroup = Nothing : JumpToPaletteCodeSet = False
                End If
                If LockMacroScript Then
                    MacroScript = Nothing
                End If

                If LockOpenFileName Then
                    OpenFileName = Nothing
                End If
                ' The lock flag named LayersFreeze pairs with the property named LayerFreeze.
                If LockLayersFreeze Then
                    LayerFreeze = Nothing
                End If
                If LockLayersOff Then
                    LayersOff = Nothing
                End If
                If LockLayersOn Then
                    LayersOn = Nothing
                End If
                If LockLayersThaw Then
                    LayersThaw = Nothing
                End If
                If LockInsertBlock Then
                    InsertBlock = Nothing
                End If
                If LockSetVariables Then
                    SetVariables = Nothing
                End If

                ' Cleared on the working definition itself, as the Category setter would store a new
                ' CategoriesTag for Nothing, so the field inherits the master's again once unlocked.
                If LockCategory Then
                    WorkingDef.Category = Nothing
                End If

                If LockInsertHatch Then
                    InsertHatch = Nothing
                End If
                If LockSetupProps Then
                    SetupProps = Nothing
                End If
                If LockTemplateDwgs Then
                    TemplateDrawings = Nothing
                End If

            End Set
        End Property

        ''' <summary>
        ''' Auto properties that start False. A True flag makes the matching getter return the
        ''' master's value even when WorkingDef holds one. Setting them one by one does not clear
        ''' overrides the way the Lock setter does.
        ''' </summary>
        Public Property LockCategory As Boolean
        Public Property LockName As Boolean
        Public Property LockDescription As Boolean
        Public Property LockToolTipText As Boolean
        Public Property LockIcon As Boolean
        Public Property LockJumpToPalette As Boolean
        Public Property LockMacroScript As Boolean
        Public Property LockOpenFileName As Boolean
        Public Property LockLayersOn As Boolean
        Public Property LockLayersOff As Boolean
        Public Property LockLayersFreeze As Boolean
        Public Property LockLayersThaw As Boolean
        Public Property LockInsertBlock As Boolean
        Public Property LockInsertHatch As Boolean
        Public Property LockSetupProps As Boolean
        Public Property LockSetVariables As Boolean
        Public Property LockTemplateDwgs As Boolean

        ''' <summary>
        ''' Read through the master. The Category setter relies on it, via Parent.Parent, to reach
        ''' the command categories.
        ''' </summary>
        Public ReadOnly Property Parent As CommandDefs
            Get
                Parent = CommandDefOrg.Parent
            End Get
        End Property

        Private Sub New()


        End Sub

        ''' <summary>
        ''' Holds only this reference's overrides: a field that is Nothing here (or a negative
        ''' IconIndex) is treated as unset, and the getters replace it with the master's value. It
        ''' is ReadOnly, so a constructor binds it once per instance.
        ''' </summary>
        Friend ReadOnly WorkingDef As CommandDef


        ''' <summary>
        ''' Gives the reference a fresh working definition, built with the master's Parent passed
        ''' in, and leaves all locks False. Every getter therefore returns the master's value
        ''' wherever the new working field is Nothing.
        ''' </summary>
        Public Sub New(def As CommandDef)
            mCommandDefOrg = def
            WorkingDef = New CommandDef(True, def.Parent)

        End Sub
        ''' <summary>
        ''' Comes from WorkingDef, not the master, so two references to one master report the keys
        ''' of their own working definitions.
        ''' </summary>
        Public ReadOnly Property Key() As String
            Get
                Return WorkingDef.Key
            End Get
        End Property
        ''' <summary>
        ''' Getter pattern shared by the override properties below: the master's value wins when the
        ''' field is locked or the working value is Nothing; otherwise the override is returned. For
        ''' example, with master Name "Line" and working "Wall", unlocked gives "Wall" and LockName
        ''' True gives "Line". An empty string is not Nothing, so it counts as an override. The
        ''' setter always writes WorkingDef, even while locked, but the getter ignores that value
        ''' until the lock is removed.
        ''' </summary>
        Public Property Name() As String
            Get
                If LockName OrElse WorkingDef.Name Is Nothing Then
                    Return CommandDefOrg.Name
                Else
                    Return WorkingDef.Name
                End If
            End Get
            Set(value As String)
                WorkingDef.Name = value
            End Set
        End Property
        Public Property Description() As String
            Get
                If LockDescription OrElse WorkingDef.Description Is Nothing Then
                    Return CommandDefOrg.Description
                Else
                    Return WorkingDef.Description
                End If
            End Get
            Set(value As String)
                WorkingDef.Description = value
            End Set
        End Property
        Public Property ToolTipText() As String
            Get
                If LockToolTipText OrElse WorkingDef.ToolTipText Is Nothing Then
                    Return CommandDefOrg.ToolTipText
                Else
                    Return WorkingDef.ToolTipText
                End If
            End Get
            Set(value As String)
                WorkingDef.ToolTipText = value
            End Set
        End Property
        Public Property Category() As CategoriesTag
            Get
                If LockCategory OrElse WorkingDef.Category Is Nothing Then
                    Return CommandDefOrg.Category
                Else
                    Return WorkingDef.Category
                End If
            End Get
            Set(value As CategoriesTag)
                ' Nothing is replaced by a new CategoriesTag over the command categories of
                ' Parent.Parent. This setter therefore never leaves WorkingDef.Category as
                ' Nothing, and the getter returns that tag instead of the master's category.
                If value Is Nothing Then
                    value = New CategoriesTag(Me.Parent.Parent.CommandCategories, True, Nothing)
                End If
                WorkingDef.Category = value
            End Set
        End Property
        Public Property IconIndex() As Integer
            Get
                ' Examples: working index -1 with master 5 gives 5; working 3 with LockIcon False
                ' gives 3; LockIcon True gives 5 regardless.
                If LockIcon OrElse WorkingDef.IconIndex < 0 Then
                    Return CommandDefOrg.IconIndex
                Else
                    Return WorkingDef.IconIndex
                End If
            End Get
            Set(value As Integer)
                WorkingDef.IconIndex = value
            End Set
        End Property
        Public ReadOnly Property Icon() As System.Drawing.Image
            Get
                ' Tests WorkingDef.Icon rather than IconIndex, but shares LockIcon with IconIndex,
                ' so locking the icon switches both to the master.
                If LockIcon OrElse WorkingDef.Icon Is Nothing Then
                    Return CommandDefOrg.Icon
                Else
                    Return WorkingDef.Icon
                End If
            End Get
        End Property
        ''' <summary>
        ''' Set once a palette code resolves to no palette, and reset only by locking the field.
        ''' After that, a Nothing palette counts as a deliberate "no jump" override rather than
        ''' "not set". The JumpToPalette setter does not touch this flag.
        ''' </summary>
        Dim JumpToPaletteCodeSet As Boolean

        Public Property JumpToPalette() As PaletteDef
            Get
                ' Unlike the other getters, this one returns a Nothing working palette as Nothing
                ' once JumpToPaletteCodeSet is True. For example, a code that resolves to no
                ' palette sets the flag, and this getter then returns Nothing even if the master
                ' has a jump palette. LockJumpToPalette still takes precedence over that.
                If LockJumpToPalette OrElse (WorkingDef.JumpToPalette Is Nothing And JumpToPaletteCodeSet = False) Then
                    Return CommandDefOrg.JumpToPalette
                Else
                    Return WorkingDef.JumpToPalette
                End If
            End Get
            Set(value As PaletteDef)
                WorkingDef.JumpToPalette = value
            End Set
        End Property
        Public Property JumpToPaletteGroup() As CategoriesTag
            Get
                ' Has no flag of its own, so a Nothing working group always falls back to the
                ' master's group.
                If LockJumpToPalette OrElse WorkingDef.JumpToPaletteGroup Is Nothing Then
                    Return CommandDefOrg.JumpToPaletteGroup
                Else
                    Return WorkingDef.JumpToPaletteGroup
                End If
            End Get
            Set(value As CategoriesTag)
                WorkingDef.JumpToPaletteGroup = value
            End Set
        End Property
        Public Property JumpToPaletteCode() As String
            Get
                ' Built from the resolved palette and group, so with nothing overridden it is the
                ' master's code.
                Return CommandDef.GetJumpToPaletteCode(JumpToPalette, JumpToPaletteGroup)
            End Get
            Set(value As String)
                ' palette and Group start as Nothing and are read back after SetJumpToPaletteCode
                ' has decoded value into them.
                Dim palette As PaletteDef = Nothing : Dim Group As CategoriesTag = Nothing
                CommandDef.SetJumpToPaletteCode(value, palette, Group)
                ' The palette is stored even when it is Nothing. JumpToPaletteCodeSet then makes
                ' that Nothing hold as a deliberate no-jump override instead of falling back.
                WorkingDef.JumpToPalette = palette
                If palette Is Nothing Then
                    JumpToPaletteCodeSet = True
                End If
                ' A missing group becomes a new CategoriesTag over the palette groups of the
                ' master's Parent.Parent. After this setter the working group is never Nothing, so
                ' the master's group is no longer inherited.
                If Group Is Nothing Then
                    Group = New CategoriesTag(CommandDefOrg.Parent.Parent.PaletteGroups, True, Nothing)
                End If

                WorkingDef.JumpToPaletteGroup = Group
            End Set
        End Property
        Public Property MacroScript() As String
            Get
                If LockMacroScript OrElse WorkingDef.MacroScript Is Nothing Then
                    Return CommandDefOrg.MacroScript
                Else
                    Return WorkingDef.MacroScript
                End If
            End Get
            Set(value As String)
                WorkingDef.MacroScript = value
            End Set
        End Property
        Public Property OpenFileName() As String
            Get
                If LockOpenFileName OrElse WorkingDef.OpenFileName Is Nothing Then
                    Return CommandDefOrg.OpenFileName
                Else
                    Return WorkingDef.OpenFileName
                End If
            End Get
            Set(value As String)
                WorkingDef.OpenFileName = value
            End Set
        End Property

        ''' <summary>
        ''' A Nothing list inherits the master's list, while an assigned empty list is not Nothing
        ''' and counts as an override.
        ''' </summary>
        Public Property TemplateDrawings() As List(Of String)
            Get
                If LockTemplateDwgs OrElse WorkingDef.TemplateDrawings Is Nothing Then
                    Return CommandDefOrg.TemplateDrawings
                Else
                    Return WorkingDef.TemplateDrawings
                End If
            End Get
            Set(value As List(Of String))
                WorkingDef.TemplateDrawings = value
            End Set
        End Property

        Public Property LayersOn() As String
            Get
                If LockLayersOn OrElse WorkingDef.LayersOn Is Nothing Then
                    Return CommandDefOrg.LayersOn
                Else
                    Return WorkingDef.LayersOn
                End If
            End Get
            Set(value As String)
                WorkingDef.LayersOn = value
            End Set
        End Property
        Public Property LayersOff() As String
            Get
                If LockLayersOff OrElse WorkingDef.LayersOff Is Nothing Then
                    Return CommandDefOrg.LayersOff
                Else
                    Return WorkingDef.LayersOff
                End If
            End Get
            Set(value As String)
                WorkingDef.LayersOff = value
            End Set
        End Property
        ''' <summary>
        ''' Named LayerFreeze, while its lock is LockLayersFreeze and its flag is
        ''' CmdDefPropName.LayersFreeze. The three are tied together in Lock, CountLocks and this
        ''' getter.
        ''' </summary>
        Public Property LayerFreeze() As String
            Get
                If LockLayersFreeze OrElse WorkingDef.LayerFreeze Is Nothing Then
                    Return CommandDefOrg.LayerFreeze
                Else
                    Return WorkingDef.LayerFreeze
                End If
            End Get
            Set(value As String)
                WorkingDef.LayerFreeze = value
            End Set
        End Property
        Public Property LayersThaw() As String
            Get
                If LockLayersThaw OrElse WorkingDef.LayersThaw Is Nothing Then
                    Return CommandDefOrg.LayersThaw
                Else
                    Return WorkingDef.LayersThaw
                End If
            End Get
            Set(value As String)
                WorkingDef.LayersThaw = value
            End Set
        End Property

        ''' <summary>
        ''' Object-valued overrides use the same Nothing test as the string ones.
        ''' </summary>
        Public Property InsertBlock() As cmdInsertBlock
            Get
                If LockInsertBlock OrElse WorkingDef.InsertBlock Is Nothing Then
                    Return CommandDefOrg.InsertBlock
                Else
                    Return WorkingDef.InsertBlock
                End If
            End Get
            Set(value As cmdInsertBlock)
                WorkingDef.InsertBlock = value
            End Set
        End Property

        Public Property InsertHatch() As cmdInsertHatch
            Get
                If LockInsertHatch OrElse WorkingDef.InsertHatch Is Nothing Then
                    Return CommandDefOrg.InsertHatch
                Else
                    Return WorkingDef.InsertHatch
                End If
            End Get
            Set(value As cmdInsertHatch)
                WorkingDef.InsertHatch = value
            End Set
        End Property

        Public Property SetupProps() As cmdSetUpProps
            Get
                If LockSetupProps OrElse WorkingDef.SetupProps Is Nothing Then
                    Return CommandDefOrg.SetupProps
                Else
                    Return WorkingDef.SetupProps
                End If
            End Get
            Set(value As cmdSetUpProps)
                WorkingDef.SetupProps = value
            End Set
        End Property
        Public Property SetVariables() As String
            Get
                If LockSetVariables OrElse WorkingDef.SetVariables Is Nothing Then
                    Return CommandDefOrg.SetVariables
                Else
                    Return WorkingDef.SetVariables
                End If
            End Get
            Set(value As String)
                WorkingDef.SetVariables = value
            End Set
        End Property

        ''' <summary>
        ''' Adopts def2 as the working definition as given, without creating a new one; Clone uses
        ''' it.
        ''' </summary>
        Private Sub New(df As CommandDef, def2 As CommandDef)
            mCommandDefOrg = df
            WorkingDef = def2
        End Sub
        ''' <summary>
        ''' The copy shares the master with this reference and gets its working definition from
        ''' WorkingDef.Clone. It receives the lock mask through the Lock setter, which also wipes
        ''' the copy's overrides for every locked field.
        ''' </summary>
        Public Function Clone(NewName As String) As CommandRef
            Dim Result As New CommandRef(CommandDefOrg, WorkingDef.Clone(WorkingDef.Name))
            Result.Lock = Lock
            Return Result
        End Function
        Public Sub TransferToDef(Optional tocmd As CommandDef = Nothing)
            ' By default the resolved values are written back to the master itself.
            If tocmd Is Nothing Then
                tocmd = CommandDefOrg
            End If
            ' Each value comes from this class's getters, so locked or unset fields carry the
            ' master's current value. Icon has no setter here and is not copied, while IconIndex
            ' is.
            tocmd.Name = Name
            tocmd.IconIndex = IconIndex
            tocmd.Description = Description
            tocmd.ToolTipText = ToolTipText
            tocmd.MacroScript = MacroScript
            tocmd.Category = Category
            tocmd.JumpToPalette = JumpToPalette
            tocmd.JumpToPaletteGroup = JumpToPaletteGroup
            tocmd.InsertBlock = InsertBlock
            tocmd.InsertHatch = InsertHatch
            tocmd.SetupProps = SetupProps
            tocmd.TemplateDrawings = TemplateDrawings
            tocmd.LayerFreeze = LayerFreeze
            tocmd.LayersOn = LayersOn
            tocmd.LayersThaw = LayersThaw
            tocmd.LayersOff = LayersOff
            tocmd.SetVariables = SetVariables
            tocmd.OpenFileName = OpenFileName


        End Sub
    End Class
    ''' <summary>
    ''' An ordered list of command references, either tied to a palette (PaletteDef set) or standing
    ''' alone. SyncFrom rebuilds the order of mRefs from another list.
    ''' </summary>
    Public Class CommandRefList
        ''' <summary>
        ''' Shared across all instances. Each constructor that takes a command increments it and
        ''' takes the new value as its ID, so the first such list gets 1; the palette constructor
        ''' leaves ID at 0.
        ''' </summary>
        Private Shared NextID As Integer
        Public Property mRefs As List(Of CommandRef)
        Public Property PaletteDef As PaletteDef

        Public ReadOnly Property IsNotAPalette As Boolean
            Get
                Return Me.PaletteDef Is Nothing
            End Get
        End Property

        ''' <summary>
        ''' count picks the 1-based occurrence of cmd, matched by reference identity. i tracks the
        ''' index of the element being examined so it can be removed by position. As in
        ''' GetCommandRef, the default of 0, or a count beyond the number of matches, removes
        ''' nothing and returns Nothing.
        ''' </summary>
        Public Function RemoveCommandRef(cmd As CommandDef, Optional count As Integer = 0) As CommandRef
            Dim Result As CommandRef = Nothing
            Dim n As Integer = 0
            Dim i As Integer = 0
            ' The loop variable is Result itself, so after Exit For it holds the match and i holds
            ' its position. If the loop runs to the end, Result holds the last element, which the
            ' Else branch discards. Example: refs [A, B, A] with cmd A and count 2 stops at i = 2
            ' and removes the second A.
            For Each Result In mRefs
                If Result.CommandDefOrg Is cmd Then
                    n += 1
                    If count = n Then
                        Exit For
                    End If
                End If
                i += 1
            Next
            If count > 0 AndAlso n = count Then
                ' Removed after the loop, since changing a List during a For Each over it throws
                ' InvalidOperationException.
                mRefs.RemoveAt(i)
            Else
                Result = Nothing
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Returns the count-th reference whose master is cmd, in list order. Because n is at least
        ''' 1 whenever it is compared, a count of 0 or less never matches. Example: [A, B, A] with
        ''' count 2 returns the element at index 2.
        ''' </summary>
        Public Function GetCommandRef(cmd As CommandDef, Optional count As Integer = 0) As CommandRef
            Dim n As Integer = 0
            For Each cmdRef As CommandRef In Me.mRefs
                If cmdRef.CommandDefOrg Is cmd Then
                    n += 1
                    If n = count Then
                        Return cmdRef
                    End If
                End If
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' Name, Description and Group return Nothing for a list without a PaletteDef.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                If IsNotAPalette Then
                    Return Nothing
                Else
                    Return Me.PaletteDef.Name
                End If
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                If IsNotAPalette Then
                    Return Nothing
                Else
                    Return Me.PaletteDef.Description
                End If
            End Get
        End Property
        Public ReadOnly Property Group As CategoriesTag
            Get
                If IsNotAPalette Then
                    Return Nothing
                Else
                    Return Me.PaletteDef.Group
                End If
            End Get
        End Property

        ''' <summary>
        ''' Read-only auto property, assignable only in the constructors.
        ''' </summary>
        Public ReadOnly Property ID() As Integer
        ''' <summary>
        ''' Adds the given reference itself, not a copy, so changes made through either holder
        ''' affect the same CommandRef.
        ''' </summary>
        Sub New(CmdRef As CommandRef)
            Me.mRefs = New List(Of CommandRef)
            NextID += 1
            Me.ID = NextID

            Me.mRefs.Add(CmdRef)

        End Sub

        ''' <summary>
        ''' Creates one new reference around CmdDef, with all its locks False.
        ''' </summary>
        Sub New(CmdDef As CommandDef)
            Me.mRefs = New List(Of CommandRef)

            Dim CmdRef As New CommandRef(CmdDef)
            Me.mRefs.Add(CmdRef)

            NextID += 1
            Me.ID = NextID

        End Sub

        ''' <summary>
        ''' Starts empty and does not touch NextID, so palette lists keep ID 0.
        ''' </summary>
        Sub New(Palette As PaletteDef)
            Me.mRefs = New List(Of CommandRef)
            Me.PaletteDef = Palette

        End Sub


        ''' <summary>
        ''' Collects first and removes afterwards, since removing from mRefs while enumerating it
        ''' would throw. A reference whose master is erased is dropped however many times it
        ''' appears.
        ''' </summary>
        Friend Sub RemoveErasedRefs()
            Dim erasedList As New List(Of CommandRef)
            For Each ref As CommandRef In mRefs
                If ref.CommandDefOrg.Erased Then
                    erasedList.Add(ref)
                End If
            Next
            For Each ref As CommandRef In erasedList
                Me.mRefs.Remove(ref)
            Next
        End Sub
        ''' <summary>
        ''' Replaces the whole list with clones of the references in exCmdList. The new entries
        ''' share masters and lock masks with the source entries but hold working definitions made
        ''' by WorkingDef.Clone.
        ''' </summary>
        Public Sub CopyFrom(exCmdList As CommandRefList)
            Dim cmdlist As CommandRefList = exCmdList
            Me.mRefs.Clear()

            For Each cmdRef In cmdlist.mRefs
                Dim newCmdRef As New CommandRef(cmdRef.CommandDefOrg)
                newCmdRef = cmdRef.Clone(Me.Name)
                Me.mRefs.Add(newCmdRef)
            Next
            cmdlist = Nothing
        End Sub
        ''' <summary>
        ''' Two passes reconcile this list with exCmdList by master identity. The first drops local
        ''' references left without a partner, pairing each local one with at most one unused source
        ''' entry. The second walks exCmdList in order, reusing a remaining local reference for the
        ''' same master or creating a new one, then rebuilds mRefs in that order.
        ''' </summary>
        Public Sub SyncFrom(exCmdList As CommandRefList)
            Dim cmdlist As CommandRefList = exCmdList
            'For palettes, copy the list adjusting as necessary
            'Remove any refereneces not in the new list
            Dim removeList As New List(Of CommandRef)
            ' Source entries already paired; this stops two local references to one master from
            ' both pairing with a single source entry. Example: local [A, A, B] against source [A,
            ' C] keeps only the first A.
            Dim accountedfor As New List(Of CommandRef)
            For Each CmdRef In Me.mRefs
                Dim found As Integer = 0
                For Each CmdRef2 In cmdlist.mRefs
                    If CmdRef.CommandDefOrg Is CmdRef2.CommandDefOrg AndAlso
                        accountedfor.Contains(CmdRef2) = False Then
                        found += 1
                        accountedfor.Add(CmdRef2)
                        Exit For
                    End If
                Next
                If found = 0 Then
                    removeList.Add(CmdRef)
                End If
            Next
            For Each CmdRef In removeList
                Me.mRefs.Remove(CmdRef)
            Next

            'For each in cmdlist, add a new cmdRef if they are not already in the list
            'this is trickier as there can be more than one
            'The order of the list in the palette defines the order of the buttons
            'maintain the pre-existing order in the palette
            'to do that use two lists:
            'first, remove any CmdRefs in the current palette no longer in the Ref List
            'then create a new list: newCmds
            'the Do the following loop:
            'Go throught the entire Palette CmdRefs looking for matches with the Primary Palette CmdRefList.
            'if a match found in Primary Palette CmdRefList then
            'look for a match with in the newCmds list AND NOT THE SAME ONE FOUND
            'if a match is found
            '     Neither are removed.
            'Once done,
            'You have there are two equivalent lists.
            'For each entry in the Primary Palette CmdRefList find the respective corresponding match in newCmds
            'sync the lock statuses.
            'clear the mRefs list.
            'List in newCmds order add to the mrefs list.
            'Done

            Dim newCmds As New List(Of CommandRef)
            ' Continuing the example, [A] against [A, C]: the existing A is reused, keeping its
            ' working overrides, and a new reference is created for C, giving [A, C].
            For Each CmdRef In cmdlist.mRefs
                Dim newcmdRef As CommandRef = Nothing
                For Each cmdRef2 In Me.mRefs
                    If cmdRef2.CommandDefOrg Is CmdRef.CommandDefOrg Then
                        newcmdRef = cmdRef2
                        Exit For
                    End If
                Next
                If newcmdRef Is Nothing Then
                    newcmdRef = New CommandRef(CmdRef.CommandDefOrg)
                Else
                    ' Taking the reused reference out of mRefs makes a later source entry with the
                    ' same master pick a different local reference or get a new one.
                    Me.mRefs.Remove(newcmdRef)
                End If
                ' The source's lock mask is applied through the Lock setter, which also wipes the
                ' reused reference's overrides for every field the source locks.
                newcmdRef.Lock = CmdRef.Lock
                newCmds.Add(newcmdRef)
            Next
            ' After the first pass each master has no more local references than source entries,
            ' so the loop above has taken every one out of mRefs. Clearing therefore loses
            ' nothing, and the final order is exactly that of exCmdList.
            Me.mRefs.Clear()
            For Each newcmdRef In newCmds
                Me.mRefs.Add(newcmdRef)
            Next

            cmdlist = Nothing
        End Sub
    End Class
End Namespace
