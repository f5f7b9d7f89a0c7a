' Models a palette as ordered positions, each holding either a command definition or a text label.
' Positions are keys in two dictionaries whose keys together stay at 0..Count-1 with no gaps:
' inserts shift later keys up through MakeRoomFor, and RemoveItem shifts them down. A palette
' belongs to a PaletteDefs parent that vets names and keys. Each palette also carries a
' CommandRefList of per-occurrence settings, where GetCommandRef finds an entry from a command and
' its occurrence number from GetCommandIndex.
Imports Toolbox
Imports App.Strings

Namespace ElvatiaToolPalette
Public Class PaletteDef

    ''' <summary>
    ''' Set only in constructors; the constructors that register with the parent make sure the key
    ''' is not already used there.
    ''' </summary>
    ReadOnly Property Key As String

    Public Overridable ReadOnly Property IsPaletteDefinition As Boolean
        Get
            Return True
        End Get
    End Property

    Private mname As String
    Private mdesc As String
    Private mgroup As CategoriesTag


    Property Name As String
        Get
            Return mname
        End Get
        Set(value As String)
            ' A name the parent rejects is dropped without error and the old name is kept. Parent
            ' must already be set, which is why the constructors assign mowner before Name.
            If Parent.ValidateNewName(value) Then mname = value
        End Set
    End Property
    ''' <summary>
    ''' The name, as the category tree shows the palettes of a group.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function
    Public Property Description As String
        Get
            Return mdesc
        End Get
        Set(value As String)
            mdesc = value
        End Set
    End Property

    Public Property Group As CategoriesTag
        Get
            Return mgroup
        End Get
        Set(value As CategoriesTag)
            mgroup = value
        End Set
    End Property

    Private mowner As PaletteDefs
    ReadOnly Property Parent As PaletteDefs
        Get
            Return mowner
        End Get
    End Property

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds a copy under a given key without checking the key or any name and without adding
    ''' itself to the parent, so Name stays Nothing.
    ''' </summary>
    Sub New(IsClone As Boolean, CloneKey As String, mParent As PaletteDefs)

        Me.Key = CloneKey
        mowner = mParent
        Group = New CategoriesTag(Me.Parent.PaletteGroups, True, Me)
        Me.CustomCommandList = New CommandRefList(Me)

    End Sub

    Friend Sub New(ByVal PaletteName As String, ByVal mParent As PaletteDefs, Key As String)

        ' Both checks run before anything is set, so a rejected palette is never added to the
        ' parent.
        If mParent.Contains(Key) Then Throw New Exception(StringTable.DecodedString258())
        If Not mParent.ValidateNewName(PaletteName) Then Throw New Exception(StringTable.DecodedString259() & PaletteName)

        ' mowner is set first because the Name setter validates through Parent.
        mowner = mParent
        Me.Key = Key
        Me.Name = PaletteName

        Parent.Add(Me)
        Group = New CategoriesTag(Me.Parent.PaletteGroups, True, Me)
        Me.CustomCommandList = New CommandRefList(Me)

    End Sub

    Sub New(ByVal PaletteName As String, ByVal mParent As PaletteDefs)

        If Not mParent.ValidateNewName(PaletteName) Then Throw New Exception(StringTable.DecodedString259() & PaletteName)

        mowner = mParent
        ' A fresh GUID is drawn until the parent holds no palette under it.
        Do
            Me.Key = System.Guid.NewGuid().ToString
        Loop While mParent.Contains(Me.Key)
        Me.Name = PaletteName

        Parent.Add(Me)
        Me.Group = New CategoriesTag(Parent.PaletteGroups, True, Me)
        Me.CustomCommandList = New CommandRefList(Me)

    End Sub
    ''' <summary>
    ''' Returns the 1-based occurrence number of the command at a position among all positions up to
    ''' it that hold the same CommandDef, or 0 when that position holds no command. With A at 0, B
    ''' at 1, a label at 2 and A at 3, GetCommandIndex(3) is 2 and GetCommandIndex(1) is 1.
    ''' </summary>
    Public Overridable Function GetCommandIndex(index As Integer) As Integer
        Dim cnt As Integer = 0
        Dim mincdef As CommandDef
        If Not Me.mcommands.ContainsKey(index) Then Return 0
        Try
            mincdef = mcommands.Item(index)
            cnt = 1
            For n = 0 To index - 1
                If Me.mcommands.ContainsKey(n) AndAlso mcommands.Item(n) Is mincdef Then
                    cnt += 1
                End If
            Next
            Return cnt
        Catch ex As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Pairs the command at a position with its occurrence number, so each repeat of one command
    ''' maps to its own CommandRef. Any failure, such as a position holding a label string, gives
    ''' Nothing.
    ''' </summary>
    Public Overridable Function GetCommandRef(cmddef_index As Integer) As CommandRef
        Try
            Dim mindex As Integer = Me.GetCommandIndex(cmddef_index)
            Dim mcmddef As CommandDef = Me.Item(cmddef_index)
            Return Me.CustomCommandList.GetCommandRef(mcmddef, mindex)

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Friend Overridable Sub ClearErasedItems()
        ' RemoveItem re-keys the dictionary, which cannot happen while it is being enumerated.
        ' Each pass therefore finds the first erased command, removes it and rescans until none is
        ' left.
        Do
            Dim index As Integer = -1
            For Each kp In mcommands
                If kp.Value.Erased Then
                    index = kp.Key
                    Exit For
                End If
            Next
            If index < 0 Then Exit Do
            Me.RemoveItem(index)
        Loop
        Me.CustomCommandList.RemoveErasedRefs()
    End Sub
    Public Function AllReferences() As List(Of PaletteRef)
        Dim ls As New List(Of PaletteRef)
        If Me.IsPaletteDefinition Then
            ' Only entries that are not definitions are checked, and only those whose original is
            ' this instance are kept. A PaletteRef calling this method gets an empty list.
            For Each pr In Parent
                If pr.IsPaletteDefinition Then Continue For
                Dim pr1 As PaletteRef = TryCast(pr, PaletteRef)
                If pr1.PaletteDefOrg Is Me Then
                    ls.Add(pr1)
                End If
            Next
        End If
        Return ls
    End Function
    Public Sub Clear()
        ' Only the layout is emptied; CustomCommandList keeps its entries.
        mcommands.Clear()
        mlabels.Clear()
    End Sub
    Public Overridable Sub RemoveItem(index As Integer)

        If index < 0 OrElse index >= Count Then
            Throw New Exception(StringTable.DecodedString260())
        End If
        If mcommands.ContainsKey(index) Then
            mcommands.Remove(index)
        End If
        If mlabels.ContainsKey(index) Then
            mlabels.Remove(index)
        End If
        ' Count is read after the removal, so it equals the old last position. With positions 0..4
        ' and index 2, n runs from 3 to 4, moving 3 to 2 and then 4 to 3.
        For n = index + 1 To Count
            If mcommands.ContainsKey(n) Then
                Dim mcmddef As CommandDef = mcommands(n)
                mcommands.Remove(n)
                mcommands.Add(n - 1, mcmddef)
            ElseIf mlabels.ContainsKey(n) Then
                Dim mlabel As String = mlabels(n)
                mlabels.Remove(n)
                mlabels.Add(n - 1, mlabel)
            End If
        Next
    End Sub
    ''' <summary>
    ''' toIndex counts positions after the item is taken out. Moving 0 to 2 in A, B, C leaves B, C,
    ''' and since 2 is not below Count, A is appended to give B, C, A. A position holding neither
    ''' kind of item throws from the label lookup.
    ''' </summary>
    Public Overridable Sub MoveItem(fromIndex As Integer, toIndex As Integer)

        Dim mcmddef As CommandDef = Nothing
        Dim mlbl As String = Nothing

        If mcommands.ContainsKey(fromIndex) Then
            mcmddef = mcommands(fromIndex)
        Else
            mlbl = mlabels(fromIndex)
        End If

        Me.RemoveItem(fromIndex)

        If mcmddef IsNot Nothing Then
            Me.AddCommand(mcmddef, toIndex)
        ElseIf mlbl IsNot Nothing Then
            Me.AddLabel(mlbl, toIndex)
        End If

    End Sub
    Public Overridable ReadOnly Property CountCommands As Integer
        Get
            Return Me.mcommands.Count
        End Get
    End Property

    Public Overridable Function AllCommands(Optional dup As Boolean = False) As List(Of CommandDef)
        Dim ls As New List(Of CommandDef)
        For Each cm In Me.mcommands.Values
            ' Without dup, each CommandDef appears once, compared by List.Contains. The order
            ' follows dictionary enumeration, not position.
            If dup Or Not ls.Contains(cm) Then
                ls.Add(cm)
            End If
        Next
        Return ls
    End Function
    Public Overridable ReadOnly Property Count As Integer
        Get
            Return mcommands.Count + Me.mlabels.Count
        End Get
    End Property

    Default Public Overridable ReadOnly Property Item(index As Integer) As Object
        Get

            ' Commands are checked before labels, and a position found in neither throws.
            If mcommands.ContainsKey(index) Then
                Return mcommands.Item(index)
            End If
            If mlabels.ContainsKey(index) Then
                Return mlabels.Item(index)
            End If
            Throw New Exception(StringTable.DecodedString260())

        End Get
    End Property
    ''' <summary>
    ''' -1, or any index at or past the end, appends at key Count. Otherwise later items shift up to
    ''' free index first. AddLine, AddSpace and AddLabel follow the same rule, and the first two
    ''' store a fixed marker text as the label.
    ''' </summary>
    Public Overridable Sub AddCommand(cmddef As CommandDef, Optional index As Integer = -1)
        If index = -1 OrElse index >= Count Then
            mcommands.Add(Count, cmddef)
            Return
        End If

        Me.MakeRoomFor(index)

        mcommands.Add(index, cmddef)
    End Sub
    Private Sub MakeRoomFor(index As Integer)
        ' Runs from the last position down, so each item moves into a key that is already free.
        ' With items at 0..3 and index 1, keys 3, 2 and 1 become 4, 3 and 2, which leaves 1 free.
        For n = Count - 1 To index Step -1
            If mcommands.ContainsKey(n) Then
                Dim mcmddef As CommandDef = mcommands(n)
                mcommands.Remove(n)
                mcommands.Add(n + 1, mcmddef)
            ElseIf mlabels.ContainsKey(n) Then
                Dim mlabel As String = mlabels(n)
                mlabels.Remove(n)
                mlabels.Add(n + 1, mlabel)
            End If
        Next
    End Sub
    Public Overridable Sub AddLine(Optional index As Integer = -1)
        If index = -1 OrElse index >= Count Then
            mlabels.Add(Count, StringTable.DecodedString261())
            Return
        End If

        Me.MakeRoomFor(index)
        mlabels.Add(index, StringTable.DecodedString261())

    End Sub
    Public Overridable Sub AddSpace(Optional index As Integer = -1)
        If index = -1 OrElse index >= Count Then
            mlabels.Add(Count, StringTable.DecodedString26())
            Return
        End If

        MakeRoomFor(index)

        mlabels.Add(index, StringTable.DecodedString26())
    End Sub
    Public Overridable Sub AddLabel(label As String, Optional index As Integer = -1)
        If index = -1 OrElse index >= Count Then
            mlabels.Add(Count, label)
            Return
        End If

        Me.MakeRoomFor(index)

        mlabels.Add(index, label)

    End Sub
    ''' <summary>
    ''' Keys are positions, and the insert and remove methods keep each position in at most one of
    ''' the two dictionaries.
    ''' </summary>
    Dim mcommands As New Dictionary(Of Integer, CommandDef)
    Dim mlabels As New Dictionary(Of Integer, String)

    Property CustomCommandList As CommandRefList

    Public Overridable Function CreatePaletteRef() As PaletteRef
        ' The reference is named after this palette plus a fixed suffix, and its constructor
        ' registers it with the same parent.
        Return New PaletteRef(Me.Name & StringTable.DecodedString262(), Me)
    End Function
    Public Overridable Sub CopyItemsFrom(exPal As PaletteDef)
        ' Copying from itself is skipped, since clearing first would discard the items being
        ' copied.
        If exPal Is Me Then Exit Sub
        mcommands.Clear()
        mlabels.Clear()

        Dim mcmddef As CommandDef
        For n = 0 To exPal.Count - 1
            Try
                ' An item that cannot be assigned as a CommandDef, such as a label string, throws
                ' here and is stored as a label at the same position instead.
                mcmddef = exPal(n)
                Me.mcommands.Add(n, mcmddef)
            Catch ex As Exception
                Dim mlabel As String = exPal(n)
                Me.mlabels.Add(n, mlabel)
            End Try
        Next

    End Sub

End Class
End Namespace
