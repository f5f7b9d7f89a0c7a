' Defines a palette that mirrors another palette's layout instead of owning one. Count, Item,
' AllCommands and GetCommandIndex read from PaletteDefOrg, while every method that would change
' the layout throws. What this reference owns is its CustomCommandList, copied from the original's
' list when it is created and kept in step by ClearErasedItems, so the same commands can carry
' settings of their own here. Item combines the two, returning this reference's CommandRef for a
' command position when one is found.
Imports Toolbox
Imports App.Strings

Namespace ElvatiaToolPalette
Public Class PaletteRef : Inherits PaletteDef
    Private mparentpaldef As PaletteDef

    ReadOnly Property PaletteDefOrg As PaletteDef
        Get
            Return mparentpaldef
        End Get
    End Property
    Public Overrides ReadOnly Property IsPaletteDefinition As Boolean
        Get
            Return False
        End Get
    End Property

    Friend Sub New(ByVal PaletteName As String, ByVal exPalDef As PaletteDef, Optional paletteKey As String = Nothing)
        ' The base constructor registers this reference in the original's parent and builds a
        ' default Group and list. SetDefinitionDef then replaces both with values taken from the
        ' original.
        MyBase.New(PaletteName, exPalDef.Parent, paletteKey)
        mparentpaldef = exPalDef
        Me.SetDefinitionDef(exPalDef)

    End Sub
    Public Sub New(ByVal PaletteName As String, ByVal org As PaletteDef)
        MyBase.New(PaletteName, org.Parent)
        mparentpaldef = org
        Me.SetDefinitionDef(org)

    End Sub

    ''' <summary>
    ''' Takes the description, group keys and command refs from the original as they stand at this
    ''' moment.
    ''' </summary>
    Private Sub SetDefinitionDef(org As PaletteDef)
        Me.Description = org.Description
        Me.Group = New CategoriesTag(Me.Parent.PaletteGroups, True, Me)
        Me.Group.SetKeys(org.Group.Keys)
        Me.CustomCommandList = New CommandRefList(Me)

        Me.CustomCommandList.CopyFrom(org.CustomCommandList)
    End Sub

    Friend Sub New(cloned As Boolean, CloneKey As String,
                   orgdef As PaletteDef, orglist As CommandRefList)
        ' The clone path skips registration with the parent, and the command refs come from
        ' orglist instead of the original's own list. Description and groups are not taken from
        ' orgdef.
        MyBase.New(True, CloneKey, orgdef.Parent)
        mparentpaldef = orgdef
        Me.CustomCommandList = New CommandRefList(Me)
        Me.CustomCommandList.CopyFrom(orglist)

    End Sub
    Friend Overrides Sub ClearErasedItems()
        ' The inherited pass finds nothing, because a reference's own dictionaries stay empty, so
        ' the throwing RemoveItem is never reached. The real work is dropping erased refs and
        ' syncing with the original's list.
        MyBase.ClearErasedItems()
        CustomCommandList.SyncFrom(PaletteDefOrg.CustomCommandList)
    End Sub

    Public Overrides Sub RemoveItem(index As Integer)
        Throw New Exception(StringTable.DecodedString385())
    End Sub

    Public Overrides Sub MoveItem(index As Integer, toindex As Integer)
        Throw New Exception(StringTable.DecodedString386())
    End Sub

    Public Overrides Sub AddCommand(cmddef As CommandDef, Optional index As Integer = -1)
        Throw New Exception(StringTable.DecodedString387())
    End Sub
    Public Overrides Sub AddLine(Optional index As Integer = -1)
        Throw New Exception(StringTable.DecodedString387())
    End Sub

    Public Overrides Sub AddSpace(Optional index As Integer = -1)
        Throw New Exception(StringTable.DecodedString387())
    End Sub

    Public Overrides Sub AddLabel(label As String, Optional index As Integer = -1)
        Throw New Exception(StringTable.DecodedString387())
    End Sub

    Public Overrides ReadOnly Property Count As Integer
        Get
            ' Layout counts come from the original, since this object's own dictionaries are never
            ' filled.
            Return PaletteDefOrg.Count
        End Get
    End Property
    Public Overrides ReadOnly Property CountCommands As Integer
        Get
            Return PaletteDefOrg.CountCommands
        End Get
    End Property
    Public Overrides Function AllCommands(Optional dup As Boolean = False) As List(Of CommandDef)
        Return PaletteDefOrg.AllCommands(dup)
    End Function

    Public Function AllCommandRefs()

        Dim RefList As New CommandRefList(Me)
        Me.AllCommands(True)
        For n = 0 To Me.Count - 1
            Dim mincmd As CommandDef = Nothing
            Dim mcmdref As CommandRef = Nothing

            ' Item returns a CommandDef only when no ref was found for that occurrence. Such
            ' commands get a new, fully locked CommandRef, existing refs are added as they are,
            ' and labels are left out.
            mincmd = TryCast(Me(n), CommandDef)
            mcmdref = TryCast(Me(n), CommandRef)

            If mincmd IsNot Nothing Then

                mcmdref = New CommandRef(mincmd)
                mcmdref.Lock = CommandRef.LockAll()
                RefList.mRefs.Add(mcmdref)

            ElseIf mcmdref IsNot Nothing Then

                RefList.mRefs.Add(mcmdref)
            End If

        Next
        Return RefList
    End Function
    Default Public Overrides ReadOnly Property Item(index As Integer) As Object
        Get
            Try
                ' A command position yields this reference's CommandRef for that occurrence, or
                ' the bare CommandDef if none is found. Any other position yields the original's
                ' label. If the original throws, the catch calls it again and the exception
                ' escapes.
                Dim mincmddef As CommandDef = TryCast(PaletteDefOrg(index), CommandDef)
                If mincmddef IsNot Nothing Then
                    Dim mcmdref As CommandRef = GetCommandRef(index)
                    If mcmdref Is Nothing Then
                        Return mincmddef
                    End If
                    Return mcmdref
                End If
                Return CStr(PaletteDefOrg(index))
            Catch ex As Exception
                Return CStr(PaletteDefOrg(index))
            End Try
        End Get
    End Property
    Public Overrides Function GetCommandIndex(index As Integer) As Integer
        Return PaletteDefOrg.GetCommandIndex(index)
    End Function

    Public Overrides Function GetCommandRef(cmddef_index As Integer) As CommandRef
        Try
            ' Reads the definition from PaletteDefOrg rather than Me.Item, because Item here
            ' returns CommandRefs and itself calls this method.
            Dim mindex As Integer = PaletteDefOrg.GetCommandIndex(cmddef_index)
            Dim mcmddef As CommandDef = PaletteDefOrg(cmddef_index)
            Return CustomCommandList.GetCommandRef(mcmddef, mindex)

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Overrides Sub CopyItemsFrom(exPal As PaletteDef)
        Dim exPalRef As PaletteRef = TryCast(exPal, PaletteRef)
        ' Only the original itself, or another reference to the same original, is accepted. Only
        ' command refs are copied, and the shared layout is left untouched.
        If exPalRef Is Nothing Then
            If PaletteDefOrg Is exPal Then
                CustomCommandList.CopyFrom(exPal.CustomCommandList)
            Else
                Throw New Exception(StringTable.DecodedString388())
            End If
        Else
            If Me.PaletteDefOrg Is exPalRef.PaletteDefOrg Then
                Me.CustomCommandList.CopyFrom(exPalRef.CustomCommandList)
            Else
                Throw New Exception(StringTable.DecodedString388())
            End If
        End If
    End Sub
    Public Overrides Function CreatePaletteRef() As PaletteRef
        ' The new reference is made on the original rather than on this reference.
        Return PaletteDefOrg.CreatePaletteRef()
    End Function

End Class
End Namespace
