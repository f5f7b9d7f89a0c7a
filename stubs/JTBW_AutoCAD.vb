' Stand-in for JTBW_AutoCAD, a helper library over the AutoCAD API: the active drawing, its
' editor and transactions, drawings opened without a window, system variables set and reset,
' block inserts, and posting to the command line. Written from the add-in's calls; it does its
' work through the AutoCAD stand-in.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace JTBW_AutoCAD

    Public Module Commons1
        ''' <summary>The active document; Nothing when no drawing is open.</summary>
        Public ReadOnly Property ThisDocument As Document
            Get
                Return Application.DocumentManager.MdiActiveDocument
            End Get
        End Property

        Public ReadOnly Property ThisDatabase As Database
            Get
                Return ThisDocument?.Database
            End Get
        End Property

        Public ReadOnly Property ThisEditor As Editor
            Get
                Return ThisDocument?.Editor
            End Get
        End Property

        ''' <summary>The file of the drawing (the active one for Nothing); Nothing for a new drawing.</summary>
        Public Function ThisFileName(db As Database) As String
            Return If(db, ThisDatabase).Filename
        End Function

        ''' <summary>A transaction on the drawing (the active one for Nothing).</summary>
        Public Function NewTrans(db As Database) As Transaction
            Return New Transaction(If(db, ThisDatabase))
        End Function

        ''' <summary>
        ''' The database of a drawing file. When the file is open as a document, doc is that
        ''' document and its database is returned; otherwise doc is Nothing and the file is read
        ''' into a new database, which the caller disposes. A missing file throws.
        ''' </summary>
        Public Function OpenDwgAsHiddenDatabase(path As String, ByRef doc As Document) As Database
            doc = Application.DocumentManager.Find(path)
            If doc IsNot Nothing Then Return doc.Database
            Return Database.Read(path)
        End Function

        ''' <summary>The stand-in needs no activation key.</summary>
        Public Sub Activate(key As String)
        End Sub
    End Module

    Public Class Commons2
        ''' <summary>The values that SetVar replaced, kept until ReSetVars puts them back.</summary>
        Private Shared ReadOnly Saved As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Sets the system variable and keeps its first previous value for ReSetVars.</summary>
        Public Shared Sub SetVar(name As String, value As Object)
            Dim old = Application.GetSystemVariable(name)
            Application.SetSystemVariable(name, value)
            If Not Saved.ContainsKey(name) Then Saved(name) = old
        End Sub

        ''' <summary>Puts back every variable that SetVar changed since the last call.</summary>
        Public Shared Sub ReSetVars()
            For Each kv In Saved
                Try
                    Application.SetSystemVariable(kv.Key, kv.Value)
                Catch
                End Try
            Next
            Saved.Clear()
        End Sub

        ''' <summary>The stand-in's user coordinate system is the world one, so the point is unchanged.</summary>
        Public Shared Function ToWCS(pt As Point3d) As Point3d
            Return pt
        End Function

        ''' <summary>The stand-in needs no activation key.</summary>
        Public Shared Sub Activate(key As String)
        End Sub
    End Class

    ''' <summary>A drawing's database within a transaction, with its tables.</summary>
    Public Class AcadDrawing
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Transaction As Transaction

        Public Sub New(db As Database, tr As Transaction)
            Database = db
            Transaction = tr
        End Sub

        ''' <summary>The document that shows this database; Nothing for a drawing opened without one.</summary>
        Public ReadOnly Property Document As Document
            Get
                Return Application.DocumentManager.Find(Database)
            End Get
        End Property

        Public Function Layers(mode As OpenMode) As LayerTable
            Return Transaction.GetObject(Database.LayerTableId, mode)
        End Function

        Public Function TextStyles(mode As OpenMode) As TextStyleTable
            Return Transaction.GetObject(Database.TextStyleTableId, mode)
        End Function

        Public Function DimStyles(mode As OpenMode) As DimStyleTable
            Return Transaction.GetObject(Database.DimStyleTableId, mode)
        End Function

        ''' <summary>The space that new objects go to.</summary>
        Public Function CurSpace(mode As OpenMode) As BlockTableRecord
            Return Transaction.GetObject(Database.CurrentSpaceId, mode)
        End Function
    End Class

    ''' <summary>Inserts block references into one space of a drawing.</summary>
    Public Class AcadBlock
        Private ReadOnly mSpace As BlockTableRecord
        Private ReadOnly mDrawing As AcadDrawing

        Public Sub New(btr As BlockTableRecord, drawing As AcadDrawing)
            mSpace = btr
            mDrawing = drawing
        End Sub

        ''' <summary>
        ''' Inserts a block of the drawing by name or, when the drawing has none of that name, a whole
        ''' drawing file: its layers and styles are copied in (those already there are kept) and it
        ''' becomes a block named after the file. A name that is neither throws.
        ''' </summary>
        Public Sub InsertBlock(nameOrPath As String, pt As Point3d, scale As Double, rotation As Double, mode As OpenMode, flag As Boolean)
            Dim db = mDrawing.Database
            Dim name = nameOrPath
            If db.Blocks.Find(name) Is Nothing Then
                If Not IO.File.Exists(nameOrPath) Then Throw New ArgumentException("No block or drawing file '" & nameOrPath & "'.")
                name = IO.Path.GetFileNameWithoutExtension(nameOrPath)
                Using src = Database.Read(nameOrPath)
                    For Each ids In {(src.LayerTableId, db.LayerTableId), (src.LinetypeTableId, db.LinetypeTableId), (src.TextStyleTableId, db.TextStyleTableId),
                                     (src.DimStyleTableId, db.DimStyleTableId), (src.MLeaderStyleDictionaryId, db.MLeaderStyleDictionaryId), (src.TableStyleDictionaryId, db.TableStyleDictionaryId)}
                        Dim coll As New ObjectIdCollection
                        For Each id As Object In CType(mDrawing.Transaction.GetObject(ids.Item1, OpenMode.ForRead), IEnumerable)
                            coll.Add(If(TypeOf id Is DictionaryEntry, CType(id, DictionaryEntry).Value, id))
                        Next
                        src.WblockCloneObjects(coll, ids.Item2, New IdMapping, DuplicateRecordCloning.Ignore, False)
                    Next
                End Using
                db.Blocks.GetOrAdd(name)
            End If
            Insert(name, pt, scale, rotation)
        End Sub

        ''' <summary>Copies the block from the other drawing (unless this one has it) and inserts it.</summary>
        Public Sub InsertBlock(name As String, sourceDb As Database, pt As Point3d, scale As Double, rotation As Double)
            Dim coll As New ObjectIdCollection From {sourceDb.Blocks(name)}
            sourceDb.WblockCloneObjects(coll, New ObjectId(mDrawing.Database.Blocks), New IdMapping, DuplicateRecordCloning.Ignore, False)
            Insert(name, pt, scale, rotation)
        End Sub

        Private Sub Insert(name As String, pt As Point3d, scale As Double, rotation As Double)
            Dim block = mDrawing.Database.Blocks.Find(name)
            Dim layer = CType(mDrawing.Transaction.GetObject(mDrawing.Database.Clayer, OpenMode.ForRead), SymbolTableRecord).Name
            mSpace.AppendEntity(New BlockReference(block.Name, pt, scale, rotation, layer))
        End Sub
    End Class

    Public Class AcEdCall
        ''' <summary>Queues the string for the command line; the host runs it when the running command is done.</summary>
        Public Shared Function acedPostCommand(cmd As String) As Integer
            CommandQueue.Post(cmd)
            Return 0
        End Function
    End Class

End Namespace
