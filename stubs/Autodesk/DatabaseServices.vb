' Stand-in for the AutoCAD .NET API, namespace Autodesk.AutoCAD.DatabaseServices: a drawing
' database kept in memory (symbol tables, the multileader-style and table-style dictionaries, the
' current properties), read from the stand-in's own plain-text drawing files (see README.md).
' Written from the add-in's calls; a CAD system is not rebuilt. Transactions apply changes at once
' and roll nothing back.
Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead
    End Enum

    Public Enum DuplicateRecordCloning
        Ignore
    End Enum

    ''' <summary>Line weights in hundredths of a millimetre; the three negative values are the By... settings.</summary>
    Public Enum LineWeight
        ByLineWeightDefault = -3
        ByBlock = -2
        ByLayer = -1
        LineWeight000 = 0
        LineWeight005 = 5
        LineWeight009 = 9
        LineWeight013 = 13
        LineWeight015 = 15
        LineWeight018 = 18
        LineWeight020 = 20
        LineWeight025 = 25
        LineWeight030 = 30
        LineWeight035 = 35
        LineWeight040 = 40
        LineWeight050 = 50
        LineWeight053 = 53
        LineWeight060 = 60
        LineWeight070 = 70
        LineWeight080 = 80
        LineWeight090 = 90
        LineWeight100 = 100
        LineWeight106 = 106
        LineWeight120 = 120
        LineWeight140 = 140
        LineWeight158 = 158
        LineWeight200 = 200
        LineWeight211 = 211
    End Enum

    ''' <summary>Refers to one object of a database; the default value refers to none.</summary>
    Public Structure ObjectId
        Friend ReadOnly Obj As DBObject
        Friend Sub New(obj As DBObject)
            Me.Obj = obj
        End Sub
    End Structure

    Public Class ObjectIdCollection
        Inherits ObjectModel.Collection(Of ObjectId)
    End Class

    Public Class IdMapping
    End Class

    Public Class DBObject
        Friend Db As Database

        Public Sub UpgradeOpen()
        End Sub

        ''' <summary>The stand-in keeps no open modes, so an object never counts as open for write.</summary>
        Public ReadOnly Property IsWriteEnabled As Boolean

        ''' <summary>A copy of this object for another database.</summary>
        Friend Overridable Function CloneTo(db As Database) As DBObject
            Dim c = CType(MemberwiseClone(), DBObject)
            c.Db = db
            Return c
        End Function
    End Class

    Public Class SymbolTableRecord
        Inherits DBObject
        Public Property Name As String
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property IsOff As Boolean
        Public Property IsFrozen As Boolean
    End Class

    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class TextStyleTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class DimStyleTableRecord
        Inherits SymbolTableRecord
        ''' <summary>The overall scale of the style's dimensions (DIMSCALE).</summary>
        Friend Dimscale As Double = 1
    End Class

    ''' <summary>A block definition, or model or paper space, holding the references inserted in it.</summary>
    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable(Of ObjectId)
        Friend Entities As New List(Of DBObject)

        Friend Overrides Function CloneTo(db As Database) As DBObject
            Dim c = CType(MyBase.CloneTo(db), BlockTableRecord)
            c.Entities = New List(Of DBObject)
            Return c
        End Function

        Friend Function AppendEntity(ent As DBObject) As ObjectId
            ent.Db = Db
            Entities.Add(ent)
            Return New ObjectId(ent)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Entities.Select(Function(e) New ObjectId(e)).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>An inserted block: the block's name, insertion point, scale, rotation and layer.</summary>
    Public Class BlockReference
        Inherits DBObject
        Public ReadOnly Property Name As String
        Public ReadOnly Property Position As Point3d
        Public ReadOnly Property Scale As Double
        Public ReadOnly Property Rotation As Double
        Public ReadOnly Property Layer As String

        Friend Sub New(name As String, position As Point3d, scale As Double, rotation As Double, layer As String)
            Me.Name = name
            Me.Position = position
            Me.Scale = scale
            Me.Rotation = rotation
            Me.Layer = layer
        End Sub
    End Class

    ''' <summary>Records keyed by name, ignoring case; For Each gives their ids in the order they were added.</summary>
    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable(Of ObjectId)
        Friend ReadOnly Records As New List(Of SymbolTableRecord)

        Friend MustOverride Function NewRecord(name As String) As SymbolTableRecord

        ''' <summary>Throws when no record has that name.</summary>
        Default Public ReadOnly Property Item(key As String) As ObjectId
            Get
                Dim r = Find(key)
                If r Is Nothing Then Throw New KeyNotFoundException("'" & key & "' is not in the " & Me.GetType.Name & ".")
                Return New ObjectId(r)
            End Get
        End Property

        Friend Function Find(name As String) As SymbolTableRecord
            Return Records.Find(Function(r) String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function Add(rec As SymbolTableRecord) As SymbolTableRecord
            rec.Db = Db
            Records.Add(rec)
            Return rec
        End Function

        ''' <summary>The record of that name, added when it is missing.</summary>
        Friend Function GetOrAdd(name As String) As SymbolTableRecord
            Return If(Find(name), Add(NewRecord(name)))
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Records.Select(Function(r) New ObjectId(r)).ToList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class LayerTable
        Inherits SymbolTable
        Friend Overrides Function NewRecord(name As String) As SymbolTableRecord
            Return New LayerTableRecord With {.Name = name}
        End Function
    End Class

    Public Class LinetypeTable
        Inherits SymbolTable
        Friend Overrides Function NewRecord(name As String) As SymbolTableRecord
            Return New LinetypeTableRecord With {.Name = name}
        End Function
    End Class

    Public Class TextStyleTable
        Inherits SymbolTable
        Friend Overrides Function NewRecord(name As String) As SymbolTableRecord
            Return New TextStyleTableRecord With {.Name = name}
        End Function
    End Class

    Public Class DimStyleTable
        Inherits SymbolTable
        Friend Overrides Function NewRecord(name As String) As SymbolTableRecord
            Return New DimStyleTableRecord With {.Name = name}
        End Function
    End Class

    Public Class BlockTable
        Inherits SymbolTable
        Friend Overrides Function NewRecord(name As String) As SymbolTableRecord
            Return New BlockTableRecord With {.Name = name}
        End Function
    End Class

    ''' <summary>A style kept in a dictionary (multileader or table style); the stand-in keeps its name only.</summary>
    Friend Class DictionaryStyle
        Inherits DBObject
        Friend Name As String
    End Class

    Public Structure DBDictionaryEntry
        Public ReadOnly Property Key As String
        Public ReadOnly Property Value As ObjectId

        Friend Sub New(key As String, value As ObjectId)
            Me.Key = key
            Me.Value = value
        End Sub

        Public Shared Widening Operator CType(entry As DBDictionaryEntry) As ObjectId
            Return entry.Value
        End Operator
    End Structure

    ''' <summary>Named objects keyed by name, ignoring case; For Each gives DictionaryEntry items (name, ObjectId).</summary>
    Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable
        Friend ReadOnly Entries As New List(Of DictionaryStyle)

        ''' <summary>Throws when no entry has that name.</summary>
        Default Public ReadOnly Property Item(key As String) As DBDictionaryEntry
            Get
                Dim e = Find(key)
                If e Is Nothing Then Throw New KeyNotFoundException("'" & key & "' is not in the dictionary.")
                Return New DBDictionaryEntry(e.Name, New ObjectId(e))
            End Get
        End Property

        Friend Function Find(name As String) As DictionaryStyle
            Return Entries.Find(Function(e) String.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function GetOrAdd(name As String) As DictionaryStyle
            Dim e = Find(name)
            If e Is Nothing Then
                e = New DictionaryStyle With {.Name = name, .Db = Db}
                Entries.Add(e)
            End If
            Return e
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entries.Select(Function(e) New DictionaryEntry(e.Name, New ObjectId(e))).ToList.GetEnumerator()
        End Function
    End Class

    ''' <summary>Changes made through GetObject apply at once; Commit ends the transaction and nothing is rolled back.</summary>
    Public Class Transaction
        Implements IDisposable
        Friend ReadOnly Db As Database

        Friend Sub New(db As Database)
            Me.Db = db
        End Sub

        ''' <summary>The object that the id refers to.</summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            If id.Obj Is Nothing Then Throw New ArgumentException("The id refers to no object.", NameOf(id))
            If id.Obj.Db IsNot Nothing AndAlso id.Obj.Db.IsDisposed Then Throw New ObjectDisposedException("Database")
            Return id.Obj
        End Function

        Public Sub Commit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' A drawing: its symbol tables, dictionaries, current properties and drawing variables. A new
    ''' one holds AutoCAD's usual defaults: layer 0, linetypes ByBlock, ByLayer and Continuous, the
    ''' styles Standard, model and paper space.
    ''' </summary>
    Public Class Database
        Implements IDisposable
        Private ReadOnly mLayers As New LayerTable
        Private ReadOnly mLinetypes As New LinetypeTable
        Private ReadOnly mTextStyles As New TextStyleTable
        Private ReadOnly mDimStyles As New DimStyleTable
        Private ReadOnly mBlocks As New BlockTable
        Private ReadOnly mMLeaderStyles As New DBDictionary
        Private ReadOnly mTableStyles As New DBDictionary
        Private mClayer, mCeltype, mTextstyle, mDimstyle, mTablestyle, mMLeaderstyle As ObjectId
        Private mDimscale As Double = 1
        Friend IsDisposed As Boolean

        ''' <summary>The file the drawing was read from; Nothing for a new drawing.</summary>
        Public ReadOnly Property Filename As String

        Public Property Cecolor As Colors.Color = Colors.Color.FromColorIndex(Colors.ColorMethod.ByLayer, 256)
        Public Property Celtscale As Double = 1
        Public Property Celweight As LineWeight = LineWeight.ByLayer

        Friend Sub New(Optional fileName As String = Nothing)
            Me.Filename = fileName
            For Each o As DBObject In New DBObject() {mLayers, mLinetypes, mTextStyles, mDimStyles, mBlocks, mMLeaderStyles, mTableStyles}
                o.Db = Me
            Next
            mClayer = New ObjectId(mLayers.GetOrAdd("0"))
            mLinetypes.GetOrAdd("ByBlock")
            mCeltype = New ObjectId(mLinetypes.GetOrAdd("ByLayer"))
            mLinetypes.GetOrAdd("Continuous")
            mTextstyle = New ObjectId(mTextStyles.GetOrAdd("Standard"))
            mDimstyle = New ObjectId(mDimStyles.GetOrAdd("Standard"))
            mMLeaderstyle = New ObjectId(mMLeaderStyles.GetOrAdd("Standard"))
            mTablestyle = New ObjectId(mTableStyles.GetOrAdd("Standard"))
            mBlocks.GetOrAdd("*Model_Space")
            mBlocks.GetOrAdd("*Paper_Space")
        End Sub

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return New ObjectId(mLayers)
            End Get
        End Property
        Public ReadOnly Property LinetypeTableId As ObjectId
            Get
                Return New ObjectId(mLinetypes)
            End Get
        End Property
        Public ReadOnly Property TextStyleTableId As ObjectId
            Get
                Return New ObjectId(mTextStyles)
            End Get
        End Property
        Public ReadOnly Property DimStyleTableId As ObjectId
            Get
                Return New ObjectId(mDimStyles)
            End Get
        End Property
        Public ReadOnly Property MLeaderStyleDictionaryId As ObjectId
            Get
                Return New ObjectId(mMLeaderStyles)
            End Get
        End Property
        Public ReadOnly Property TableStyleDictionaryId As ObjectId
            Get
                Return New ObjectId(mTableStyles)
            End Get
        End Property
        Friend ReadOnly Property Blocks As BlockTable
            Get
                Return mBlocks
            End Get
        End Property
        ''' <summary>The space that new objects go to: model space.</summary>
        Friend ReadOnly Property CurrentSpaceId As ObjectId
            Get
                Return New ObjectId(mBlocks.Find("*Model_Space"))
            End Get
        End Property

        Public Property Clayer As ObjectId
            Get
                Return mClayer
            End Get
            Set(value As ObjectId)
                mClayer = Own(Of LayerTableRecord)(value)
            End Set
        End Property
        Public Property Celtype As ObjectId
            Get
                Return mCeltype
            End Get
            Set(value As ObjectId)
                mCeltype = Own(Of LinetypeTableRecord)(value)
            End Set
        End Property
        Public Property Textstyle As ObjectId
            Get
                Return mTextstyle
            End Get
            Set(value As ObjectId)
                mTextstyle = Own(Of TextStyleTableRecord)(value)
            End Set
        End Property
        ''' <summary>Setting the current dimension style does not copy its values; SetDimstyleData does.</summary>
        Public Property Dimstyle As ObjectId
            Get
                Return mDimstyle
            End Get
            Set(value As ObjectId)
                mDimstyle = Own(Of DimStyleTableRecord)(value)
            End Set
        End Property
        Public Property Tablestyle As ObjectId
            Get
                Return mTablestyle
            End Get
            Set(value As ObjectId)
                Own(Of DictionaryStyle)(value)
                If Not mTableStyles.Entries.Contains(value.Obj) Then Throw New ArgumentException("Not a table style of this drawing.")
                mTablestyle = value
            End Set
        End Property

        ''' <summary>The current overall dimension scale (DIMSCALE).</summary>
        Public ReadOnly Property Dimscale As Double
            Get
                Return mDimscale
            End Get
        End Property

        ''' <summary>The current dimension variables, as a style record outside the table.</summary>
        Public Function GetDimstyleData() As DimStyleTableRecord
            Return New DimStyleTableRecord With {.Name = CType(mDimstyle.Obj, DimStyleTableRecord).Name, .Dimscale = mDimscale, .Db = Me}
        End Function

        Public Sub SetDimstyleData(style As DimStyleTableRecord)
            mDimscale = style.Dimscale
        End Sub

        ''' <summary>The id, when it refers to an object of type T in this drawing; else throws.</summary>
        Private Function Own(Of T As DBObject)(id As ObjectId) As ObjectId
            If Not TypeOf id.Obj Is T OrElse id.Obj.Db IsNot Me Then Throw New ArgumentException("Not a " & GetType(T).Name & " of this drawing.")
            Return id
        End Function

        ''' <summary>
        ''' Copies the records into the table or dictionary that ownerId names (of another drawing).
        ''' With Ignore, a record whose name is there already is left as it is.
        ''' </summary>
        Public Sub WblockCloneObjects(identifiers As ObjectIdCollection, ownerId As ObjectId, mapping As IdMapping, cloning As DuplicateRecordCloning, deferTranslation As Boolean)
            For Each id As ObjectId In identifiers
                If TypeOf ownerId.Obj Is SymbolTable AndAlso TypeOf id.Obj Is SymbolTableRecord Then
                    Dim table = CType(ownerId.Obj, SymbolTable)
                    Dim rec = CType(id.Obj, SymbolTableRecord)
                    If table.NewRecord(rec.Name).GetType IsNot rec.GetType Then Throw New ArgumentException("The record does not belong in that table.")
                    If table.Find(rec.Name) Is Nothing Then table.Add(CType(rec.CloneTo(table.Db), SymbolTableRecord))
                ElseIf TypeOf ownerId.Obj Is DBDictionary AndAlso TypeOf id.Obj Is DictionaryStyle Then
                    CType(ownerId.Obj, DBDictionary).GetOrAdd(CType(id.Obj, DictionaryStyle).Name)
                Else
                    Throw New ArgumentException("The owner must be a symbol table or a dictionary of the same kind as the objects.")
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            IsDisposed = True
        End Sub

        ''' <summary>
        ''' Reads a drawing variable of this drawing into value; False when the name is not one.
        ''' </summary>
        Friend Function GetVariable(name As String, ByRef value As Object) As Boolean
            Select Case name.ToUpperInvariant
                Case "CLAYER" : value = CType(mClayer.Obj, SymbolTableRecord).Name
                Case "CELTYPE" : value = CType(mCeltype.Obj, SymbolTableRecord).Name
                Case "TEXTSTYLE" : value = CType(mTextstyle.Obj, SymbolTableRecord).Name
                Case "DIMSTYLE" : value = CType(mDimstyle.Obj, SymbolTableRecord).Name
                Case "CTABLESTYLE" : value = CType(mTablestyle.Obj, DictionaryStyle).Name
                Case "CMLEADERSTYLE" : value = CType(mMLeaderstyle.Obj, DictionaryStyle).Name
                Case "CELTSCALE" : value = Celtscale
                Case "DIMSCALE" : value = mDimscale
                Case Else : Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Sets a drawing variable of this drawing; False when the name is not one. A style or
        ''' layer that the drawing does not hold throws.
        ''' </summary>
        Friend Function SetVariable(name As String, value As Object) As Boolean
            Dim text = Convert.ToString(value, CultureInfo.InvariantCulture)
            Select Case name.ToUpperInvariant
                Case "CLAYER" : Clayer = mLayers(text)
                Case "CELTYPE" : Celtype = mLinetypes(text)
                Case "TEXTSTYLE" : Textstyle = mTextStyles(text)
                Case "DIMSTYLE" : Dimstyle = mDimStyles(text)
                Case "CTABLESTYLE" : mTablestyle = mTableStyles(text)
                Case "CMLEADERSTYLE" : mMLeaderstyle = mMLeaderStyles(text)
                Case "CELTSCALE" : Celtscale = Convert.ToDouble(value, CultureInfo.InvariantCulture)
                Case "DIMSCALE" : mDimscale = Convert.ToDouble(value, CultureInfo.InvariantCulture)
                Case Else : Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Reads a drawing file of the stand-in's text format: one entry a line, a keyword and a
        ''' name (LAYER, LTYPE, STYLE, DIMSTYLE, BLOCK, MLEADERSTYLE, TABLESTYLE; a layer may add
        ''' ";off" and ";frozen"), or SET with a drawing variable and its value. Blank lines and
        ''' lines starting with # are skipped.
        ''' </summary>
        Friend Shared Function Read(fileName As String) As Database
            Dim db As New Database(Path.GetFullPath(fileName))
            Dim n = 0
            For Each line In File.ReadAllLines(fileName)
                n += 1
                line = line.Trim
                If line = "" OrElse line.StartsWith("#") Then Continue For
                Dim i = line.IndexOf(" "c)
                Dim word = If(i < 0, line, line.Substring(0, i)).ToUpperInvariant
                Dim rest = If(i < 0, "", line.Substring(i + 1).Trim)
                Try
                    If rest = "" Then Throw New InvalidDataException("a name is missing")
                    Select Case word
                        Case "LAYER"
                            Dim parts = rest.Split(";"c)
                            Dim layer = CType(db.mLayers.GetOrAdd(parts(0).Trim), LayerTableRecord)
                            For Each flag In parts.Skip(1)
                                Select Case flag.Trim.ToLowerInvariant
                                    Case "off" : layer.IsOff = True
                                    Case "frozen" : layer.IsFrozen = True
                                    Case Else : Throw New InvalidDataException("unknown layer flag '" & flag & "'")
                                End Select
                            Next
                        Case "LTYPE" : db.mLinetypes.GetOrAdd(rest)
                        Case "STYLE" : db.mTextStyles.GetOrAdd(rest)
                        Case "DIMSTYLE" : db.mDimStyles.GetOrAdd(rest)
                        Case "BLOCK" : db.mBlocks.GetOrAdd(rest)
                        Case "MLEADERSTYLE" : db.mMLeaderStyles.GetOrAdd(rest)
                        Case "TABLESTYLE" : db.mTableStyles.GetOrAdd(rest)
                        Case "SET"
                            Dim j = rest.IndexOf(" "c)
                            If j < 0 OrElse Not db.SetVariable(rest.Substring(0, j), rest.Substring(j + 1).Trim) Then Throw New InvalidDataException("not a drawing variable: " & rest)
                        Case Else
                            Throw New InvalidDataException("unknown keyword '" & word & "'")
                    End Select
                Catch ex As Exception
                    Throw New InvalidDataException(fileName & ", line " & n & ": " & ex.Message, ex)
                End Try
            Next
            Return db
        End Function
    End Class

End Namespace
