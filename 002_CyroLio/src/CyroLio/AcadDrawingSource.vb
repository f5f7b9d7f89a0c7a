' Reads the names of layers, linetypes, text styles, dimension styles, multileader styles and
' table styles from AutoCAD drawings, and copies named items from other drawings into the current
' one. Shared helpers turn colours and lineweights into display strings and parse them back, and
' list the drawing files found in a fixed set of directories. Each drawing path gets one cached
' AcadDrawingSource whose name lists are filled by a single read of that drawing. Import first
' removes the names the current drawing already has, then clones the rest from source drawings
' until the ImportList is empty.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Toolbox
Imports JTBW_AutoCAD
Imports Strings

Namespace CyroLio

Public Class AcadDrawingSource

#Region "Create, Clear, Import"

    ''' <summary>
    ''' Use "- Not Set -" in drop down for settings that are not defined but with the option to be changed.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const NotSetValue As String = "- Not Set -"

    ''' <summary> Hold a save for each opened database drawing. </summary>
    Private Shared Drawings As New Dictionary(Of String, AcadDrawingSource)

    ''' <summary>
    ''' Filled once by GetLineWeightList and then reused, so the strings keep whatever unit setting
    ''' was in force at that first call.
    ''' </summary>
    Private Shared kLineWeightList As List(Of String)
    ''' <summary>
    ''' Filled once by GetDwgPathList; files added to the directories later are not seen during the
    ''' session.
    ''' </summary>
    Private Shared kDwgPathList As List(Of String)

    ''' <summary>
    ''' Builds the list on the first call only. It checks four directories from the string table,
    ''' prints a message for each one, skips any that do not exist, and collects the top-level files
    ''' that match a pattern from the string table.
    ''' </summary>
    Public Shared Function GetDwgPathList() As List(Of String)
        If kDwgPathList Is Nothing Then
            kDwgPathList = New List(Of String)
            Dim dwgPaths As New List(Of String)
            dwgPaths.Add(StringTable.GetString30())
            dwgPaths.Add(StringTable.GetString31())
            dwgPaths.Add(StringTable.GetString32())
            dwgPaths.Add(StringTable.GetString33())
            For Each dwgPath As String In dwgPaths
                ThisEditor.WriteMessage(StringTable.GetString34() & dwgPath)
                If System.IO.Directory.Exists(dwgPath) Then
                    Try
                        ' Only top-level files are taken, and an access error on one directory
                        ' drops just that directory's files while the loop goes on.
                        kDwgPathList.AddRange(System.IO.Directory.GetFiles(dwgPath, StringTable.GetString35(), IO.SearchOption.TopDirectoryOnly))
                    Catch ex As Exception
                        'ignore access errors.
                    End Try
                End If
            Next
        End If
        Return kDwgPathList
    End Function

    ''' <summary>
    ''' The list starts with the default, ByBlock and ByLayer entries and then runs from the
    ''' thinnest weight to the thickest, each converted by LineWeightToString.
    ''' </summary>
    Public Shared Function GetLineWeightList() As List(Of String)
        If kLineWeightList Is Nothing Then
            kLineWeightList = New List(Of String)
            For Each lWInt As Integer In New Integer() {LineWeight.ByLineWeightDefault, LineWeight.ByBlock, LineWeight.ByLayer, LineWeight.LineWeight000, LineWeight.LineWeight005, LineWeight.LineWeight009, LineWeight.LineWeight013, LineWeight.LineWeight015, LineWeight.LineWeight018, LineWeight.LineWeight020, LineWeight.LineWeight025, LineWeight.LineWeight030, LineWeight.LineWeight035, LineWeight.LineWeight040, LineWeight.LineWeight050, LineWeight.LineWeight053, LineWeight.LineWeight060, LineWeight.LineWeight070, LineWeight.LineWeight080, LineWeight.LineWeight090, LineWeight.LineWeight100, LineWeight.LineWeight106, LineWeight.LineWeight120, LineWeight.LineWeight140, LineWeight.LineWeight158, LineWeight.LineWeight200, LineWeight.LineWeight211}
                kLineWeightList.Add(LineWeightToString(CType(lWInt, LineWeight)))
            Next
        End If
        Return kLineWeightList
    End Function

    ''' <summary>
    ''' The three By* values get fixed texts. Every other value is shown in millimetres or inches,
    ''' depending on whether a system variable read by name from the string table equals 1.
    ''' </summary>
    Public Shared Function LineWeightToString(ByVal LineWeight As LineWeight) As String
        Select Case LineWeight
            Case LineWeight.ByLineWeightDefault
                Return StringTable.GetString36()
            Case LineWeight.ByBlock
                Return StringTable.GetString37()
            Case LineWeight.ByLayer
                Return StringTable.GetString38()
        End Select

        ' The -100 value is matched before any unit conversion, so it always gets its own text
        ' from the string table.
        If LineWeight = CType(-100, LineWeight) Then
            Return StringTable.GetString39()
        ElseIf Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable(StringTable.GetString40()) = 1 Then
            'Metric
            Dim lineW As Double = LineWeight / 100
            ' The enum value is in hundredths of a millimetre, so LineWeight025 (25) becomes 0.25
            ' before it is formatted with a format string from the table and one table string is
            ' swapped for another.
            Return lineW.ToString(StringTable.GetString41()).Replace(StringTable.GetString16(), StringTable.GetString42())
        Else
            'Imperial
            Dim lineW As Double
            ' Maps each metric weight to a whole number of thousandths of an inch. LineWeight000
            ' and values not listed leave lineW at 0.
            Select Case LineWeight
                Case LineWeight.LineWeight005
                    lineW = 2
                Case LineWeight.LineWeight009
                    lineW = 4
                Case LineWeight.LineWeight013
                    lineW = 5
                Case LineWeight.LineWeight015
                    lineW = 6
                Case LineWeight.LineWeight018
                    lineW = 7
                Case LineWeight.LineWeight020
                    lineW = 8
                Case LineWeight.LineWeight025
                    lineW = 10
                Case LineWeight.LineWeight030
                    lineW = 12
                Case LineWeight.LineWeight035
                    lineW = 14
                Case LineWeight.LineWeight040
                    lineW = 16
                Case LineWeight.LineWeight050
                    lineW = 20
                Case LineWeight.LineWeight053
                    lineW = 21
                Case LineWeight.LineWeight060
                    lineW = 24
                Case LineWeight.LineWeight070
                    lineW = 28
                Case LineWeight.LineWeight080
                    lineW = 31
                Case LineWeight.LineWeight090
                    lineW = 35
                Case LineWeight.LineWeight100
                    lineW = 39
                Case LineWeight.LineWeight106
                    lineW = 42
                Case LineWeight.LineWeight120
                    lineW = 47
                Case LineWeight.LineWeight140
                    lineW = 55
                Case LineWeight.LineWeight158
                    lineW = 62
                Case LineWeight.LineWeight200
                    lineW = 79
                Case LineWeight.LineWeight211
                    lineW = 83
            End Select
            ' For example, LineWeight025 gives 10, which becomes 0.01 before formatting; a suffix
            ' from the string table is then appended.
            Return (lineW / 1000).ToString(StringTable.GetString43()).Replace(StringTable.GetString16(), StringTable.GetString42()) & StringTable.GetString44()
        End If
    End Function

    ''' <summary>
    ''' Reverses LineWeightToString. The four fixed texts are matched first, and any other text is
    ''' read as a number in the unit chosen by the same system variable.
    ''' </summary>
    Public Shared Function LineWeightFromString(ByVal text As String) As LineWeight
        Select Case text
            Case StringTable.GetString36()
                Return LineWeight.ByLineWeightDefault
            Case StringTable.GetString38()
                Return LineWeight.ByLayer
            Case StringTable.GetString37()
                Return LineWeight.ByBlock
            Case StringTable.GetString39()
                Return CType(-100, LineWeight)
        End Select

        ' Val reads only the leading number, so a trailing unit suffix from LineWeightToString is
        ' ignored. Text that does not start with a number gives 0.
        Dim lineW As Double = Val(text)
        If lineW < 0 Then
            Return CType(-100, LineWeight)
        Else
            If Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable(StringTable.GetString40()) = 1 Then
                ' For example, "0.25" gives 25, which is returned as LineWeight025 through an
                ' implicit conversion to the enum.
                Return CInt(lineW * 100)
            Else
                ' The inch value is scaled back to thousandths, so 0.01 gives 10 and maps to
                ' LineWeight025, matching the table in LineWeightToString.
                Select Case lineW * 1000
                    Case 0
                        Return LineWeight.LineWeight000
                    Case 2
                        Return LineWeight.LineWeight005
                    Case 4
                        Return LineWeight.LineWeight009
                    Case 5
                        Return LineWeight.LineWeight013
                    Case 6
                        Return LineWeight.LineWeight015
                    Case 7
                        Return LineWeight.LineWeight018
                    Case 8
                        Return LineWeight.LineWeight020
                    Case 10
                        Return LineWeight.LineWeight025
                    Case 12
                        Return LineWeight.LineWeight030
                    Case 14
                        Return LineWeight.LineWeight035
                    Case 16
                        Return LineWeight.LineWeight040
                    Case 20
                        Return LineWeight.LineWeight050
                    Case 21
                        Return LineWeight.LineWeight053
                    Case 24
                        Return LineWeight.LineWeight060
                    Case 28
                        Return LineWeight.LineWeight070
                    Case 31
                        Return LineWeight.LineWeight080
                    Case 35
                        Return LineWeight.LineWeight090
                    Case 39
                        Return LineWeight.LineWeight100
                    Case 42
                        Return LineWeight.LineWeight106
                    Case 47
                        Return LineWeight.LineWeight120
                    Case 55
                        Return LineWeight.LineWeight140
                    Case 62
                        Return LineWeight.LineWeight158
                    Case 79
                        Return LineWeight.LineWeight200
                    Case 83
                        Return LineWeight.LineWeight211
                    ' Any inch value that is not in the table falls back to the same -100 value
                    ' used for negative input.
                    Case Else
                        Return CType(-100, LineWeight)
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Drops every cached drawing source, so the next GetDrawing call for a path builds a new one
    ''' and reads the drawing again.
    ''' </summary>
    Public Shared Sub Clear()
        Drawings.Clear()
    End Sub

    ''' <summary>
    ''' Returns one shared source per file path. The cache key is the upper-cased path, so paths
    ''' that differ only in letter case share an entry.
    ''' </summary>
    Public Shared Function GetDrawing(ByVal DwgPath As String) As AcadDrawingSource
        'do for current drawing, to avoid closing problems with newly created drawings.
        If DwgPath Is Nothing Then
            ' A Nothing path stands for the drawing open in the editor. It is never cached, so
            ' each call returns a new source with empty lists.
            Return New AcadDrawingSource(DwgPath)

        ElseIf Drawings.ContainsKey(DwgPath.ToUpper) Then
            ' A cached source is returned even if its file has been deleted since it was added.
            Return Drawings(DwgPath.ToUpper)

        End If

        ' Only paths to existing files are added to the cache; for any other path the method
        ' returns Nothing and caches nothing.
        If System.IO.File.Exists(DwgPath) Then
            Dim aSource As New AcadDrawingSource(DwgPath)
            DwgPath = DwgPath.ToUpper
            Drawings.Add(DwgPath, aSource)
            Return aSource
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no active database. A saved drawing is looked up by its file
    ''' name, so it shares its cache entry with the same path passed to Import.
    ''' </summary>
    Public Shared Function GetCurrentDrawing() As AcadDrawingSource
        If ThisDatabase() Is Nothing Then Return Nothing

        If JTBW_AutoCAD.Commons1.ThisDocument.IsNamedDrawing Then
            Return GetDrawing(ThisFileName(Nothing))
        Else
            ' An unsaved drawing has no file to reopen, so its source reads the active database
            ' directly.
            Return GetDrawing(Nothing)
        End If
    End Function

    ''' <summary>
    ''' ACI colours are written as the bare index, so index 1 gives "1". ByLayer and ByBlock use
    ''' Color.ToString. RGB colours are written as ColorFromString reads them: the marker, then
    ''' red, green and blue joined by the separator.
    ''' </summary>
    Public Shared Function ColorToString(ByVal mcolor As Color) As String
        ' use autocads equivalent.
        If mcolor Is Nothing Then
            ' A Nothing colour gives a Nothing string, which ColorFromString reads back as
            ' Nothing.
            Return Nothing
        ElseIf mcolor.IsByAci Then
            Return mcolor.ColorIndex.ToString
        ElseIf mcolor.IsByLayer OrElse mcolor.IsByBlock Then
            Return mcolor.ToString
        Else
            Return StringTable.GetString47() & String.Join(StringTable.GetString16(), mcolor.ColorValue.R, mcolor.ColorValue.G, mcolor.ColorValue.B)
        End If
    End Function

    ''' <summary>
    ''' Parses text written by ColorToString. An empty table text, Nothing, a negative index or any
    ''' text that fails to parse gives Nothing rather than throwing.
    ''' </summary>
    Public Shared Function ColorFromString(ByVal txcolor As String) As Color
        Dim mcolor As Color = Nothing
        Select Case txcolor
            Case StringTable.GetString29()
            Case Nothing
            Case StringTable.GetString45()
                ' Index 256 with ByLayer and index 0 with ByBlock are the index values AutoCAD
                ' uses for those colour methods.
                mcolor = Color.FromColorIndex(ColorMethod.ByLayer, CShort(256))
            Case StringTable.GetString46()
                mcolor = Color.FromColorIndex(ColorMethod.ByBlock, CShort(0))
            Case Else
                Try
                    ' The RGB form is the marker followed by three numbers joined by the
                    ' separator. Each number goes through CByte, so a value above 255 or a missing
                    ' part throws and is swallowed by the Catch, giving Nothing.
                    If txcolor.Substring(0, 1) = StringTable.GetString47() Then
                        Dim rgb As String() = txcolor.Substring(1).Split(New String() {StringTable.GetString16()}, System.StringSplitOptions.None)
                        Dim red As Byte = CByte(rgb(0))
                        Dim green As Byte = CByte(rgb(1))
                        Dim blue As Byte = CByte(rgb(2))
                        mcolor = Color.FromRgb(red, green, blue)
                    Else
                        ' Any other text must be a whole number; CInt throws on words, and the
                        ' Catch turns that into Nothing.
                        Dim clrIndex As Integer = CInt(txcolor)
                        If clrIndex >= 0 Then
                            mcolor = Color.FromColorIndex(ColorMethod.ByAci, CShort(clrIndex))
                        End If
                    End If
                Catch ex As Exception

                End Try
        End Select
        Return mcolor
    End Function

    ''' <summary>
    ''' importList is a structure, so it is passed ByRef for the cleared fields to reach the caller.
    ''' Names the current drawing already has are cleared first. The rest are then taken from the
    ''' given files or, if none are given, from cached drawings and then from the scanned
    ''' directories, stopping as soon as Done is true.
    ''' </summary>
    Public Shared Sub Import(ByRef importList As ImportList, ByVal dwtdwgList As List(Of String))
        Dim thisDwg As AcadDrawingSource = GetCurrentDrawing()
        ' Loads the current drawing's lists, so the Remove call below can compare against them
        ' instead of returning True for an unloaded source.
        thisDwg.ImportAllSettings()
        thisDwg.Remove(importList, True)

        If Not importList.Done Then
            ' An explicit file list replaces the cached drawings and the directory scan
            ' completely.
            If Not dwtdwgList Is Nothing AndAlso dwtdwgList.Count > 0 Then
                ' next search all the dwt and dwgs in the list.
                ' Only add if one or more files in the source list contain a setting
                ' Once all settings are added, finish
                MessageBoxX.StartProgressionBarX(StringTable.GetString48(), StringTable.GetString29(), dwtdwgList.Count, -1, -1, Nothing)
                MessageBoxX.mProgBar.DisableCancel = True
                For Each DwgPath As String In dwtdwgList

                    ' GetDrawing gives Nothing for a missing file. That case is reported in the
                    ' editor and skipped, and the progress bar still advances.
                    Dim aAcDwgSource As AcadDrawingSource = GetDrawing(DwgPath)
                    MessageBoxX.mProgBar.ProgressDescription = DwgPath
                    If aAcDwgSource Is Nothing Then
                        ThisEditor.WriteMessage(StringTable.GetString49() & DwgPath)
                    ElseIf aAcDwgSource Is thisDwg Then
                        ' ignore it is the same as current
                    ElseIf aAcDwgSource.OpenOnce OrElse aAcDwgSource.Remove(importList, False) Then
                        ' The condition above holds for every source except the current one,
                        ' because a loaded source passes on OpenOnce and Remove returns True for a
                        ' source that has not been loaded.
                        aAcDwgSource.ImportAllSettings(importList)

                        ' Each step clears the progress bar before an early exit, because the
                        ' normal Clear after the loop is skipped.
                        If importList.Done Then
                            MessageBoxX.Clear()
                            Exit Sub
                        End If
                    End If
                    MessageBoxX.NextStepForward(1, Nothing)
                Next
                MessageBoxX.Clear()

            Else
                ' first try the open only.

                MessageBoxX.StartProgressionBarX(StringTable.GetString50(), StringTable.GetString29(), Drawings.Values.Count, -1, -1, Nothing)
                MessageBoxX.mProgBar.DisableCancel = True
                ' Cached sources are tried first, since a loaded source can be ruled out from its
                ' lists without opening its file again.
                For Each aAcDwgSource As AcadDrawingSource In Drawings.Values
                    If aAcDwgSource IsNot thisDwg Then
                        MessageBoxX.mProgBar.ProgressDescription = aAcDwgSource.DrawingPath
                        ' For a loaded source this is True only when one of its lists holds a
                        ' wanted name, so drawings known to lack every name are not reopened.
                        If aAcDwgSource.Remove(importList, False) Then
                            aAcDwgSource.ImportAllSettings(importList)
                        End If

                        If importList.Done Then
                            MessageBoxX.Clear()
                            Exit Sub
                        End If
                    End If
                    MessageBoxX.NextStepForward(1, Nothing)
                Next
                MessageBoxX.Clear()

                ' Files already in the cache were handled by the loop above, so only new paths are
                ' opened here.
                Dim dwgPaths As List(Of String) = GetDwgPathList()
                If dwgPaths.Count <> 0 Then
                    MessageBoxX.StartProgressionBarX(StringTable.GetString51(), StringTable.GetString29(), dwgPaths.Count, -1, -1, Nothing)
                    MessageBoxX.mProgBar.DisableCancel = True
                    For Each DwgPath As String In dwgPaths
                        If Not Drawings.ContainsKey(DwgPath.ToUpper) Then
                            MessageBoxX.mProgBar.ProgressDescription = DwgPath
                            Dim aAcDwgSource As AcadDrawingSource = GetDrawing(DwgPath)
                            aAcDwgSource.ImportAllSettings(importList)
                            If importList.Done Then
                                MessageBoxX.Clear()
                                Exit Sub
                            End If
                        End If

                        MessageBoxX.NextStepForward(1, Nothing)
                    Next
                    MessageBoxX.Clear()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Names still to be brought into the current drawing. A field set to Nothing means that item
    ''' is not wanted or has already been found.
    ''' </summary>
    Structure ImportList
        Public Layer As String
        Public LineType As String
        Public DimStyle As String
        Public TextStyle As String
        Public MLeaderStyle As String
        Public TableStyle As String
        Public HatchPattern As String
        ''' <summary>
        ''' Done is True only when all seven fields compare equal to Nothing.
        ''' </summary>
        Public Function Done() As Boolean
            Return (Layer = Nothing AndAlso LineType = Nothing AndAlso DimStyle = Nothing AndAlso TextStyle = Nothing) And MLeaderStyle = Nothing AndAlso TableStyle = Nothing AndAlso HatchPattern = Nothing
        End Function
    End Structure
#End Region

#Region "Initialise per drawing settings"

    ''' <summary> Path for drawing (does not need to be set for database opened in editor window.) </summary>
    Private mDrawingpath As String

    ''' <summary>
    ''' Friend, so instances come from GetDrawing, which decides whether a path is cached.
    ''' </summary>
    Friend Sub New(ByVal DwgPath As String)
        mDrawingpath = DwgPath
    End Sub

    Public ReadOnly Property DrawingPath() As String
        Get
            Return mDrawingpath
        End Get
    End Property

    ''' <summary>
    ''' Reads every name list from this source. It uses the active database when the path is Nothing
    ''' and otherwise opens the file as a hidden database. If that open fails, a message is shown
    ''' and the lists stay Nothing.
    ''' </summary>
    Private Sub ImportAllSettings()
        Dim aAcadDrawing As JTBW_AutoCAD.AcadDrawing
        Dim trans As Autodesk.AutoCAD.DatabaseServices.Transaction
        Dim tempDb As Database = Nothing
        Dim tempDoc As Autodesk.AutoCAD.ApplicationServices.Document = Nothing
        Dim lock As Autodesk.AutoCAD.ApplicationServices.DocumentLock
        If mDrawingpath Is Nothing Then
            tempDb = ThisDatabase()
            tempDoc = ThisDocument()
        Else
            Try
                tempDb = JTBW_AutoCAD.Commons1.OpenDwgAsHiddenDatabase(mDrawingpath, tempDoc)
            Catch ex As Exception
                MessageBoxX.Show(StringTable.GetString52() & mDrawingpath & StringTable.GetString53() & ex.Message, True, False, False)
            End Try
            ' The Catch above leaves tempDb as Nothing, so a file that cannot be opened stops here
            ' before a transaction is started.
            If tempDb Is Nothing Then Exit Sub
        End If
        trans = JTBW_AutoCAD.Commons1.NewTrans(tempDb)
        lock = Nothing
        Using trans
            aAcadDrawing = New JTBW_AutoCAD.AcadDrawing(tempDb, trans)
            tempDoc = aAcadDrawing.Document
            If tempDoc IsNot Nothing Then
                ' A database that has a Document is locked for the read, and the lock is released
                ' only after the transaction has ended.
                lock = tempDoc.LockDocument()
            End If

            ImportAllSettings(aAcadDrawing, trans)
        End Using
        ' A database that had a Document is only unlocked. One opened without a Document is
        ' disposed here, because nothing else holds it.
        If lock IsNot Nothing Then
            lock.Dispose()
        Else
            tempDb.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Replaces all seven lists from the open transaction, so OpenOnce is True afterwards even if a
    ''' table was empty.
    ''' </summary>
    Private Sub ImportAllSettings(ByVal aAcadDrawing As JTBW_AutoCAD.AcadDrawing, ByVal trans As Autodesk.AutoCAD.DatabaseServices.Transaction)

        mLayerList = New List(Of String)
        Dim lays As LayerTable = aAcadDrawing.Layers(OpenMode.ForRead)
        For Each layId As ObjectId In lays
            Dim lay As LayerTableRecord = trans.GetObject(layId, OpenMode.ForRead)
            ' Layer and linetype names containing a string-table text are left out of the lists;
            ' text and dimension style names are all kept.
            If Not lay.Name.Contains(StringTable.GetString55()) Then mLayerList.Add(lay.Name)
        Next

        'Linetypes
        mLineTypeList = New List(Of String)
        Dim LtypeTable As LinetypeTable = trans.GetObject(aAcadDrawing.Database.LinetypeTableId, OpenMode.ForRead)
        For Each ltypeId As ObjectId In LtypeTable
            Dim lt As LinetypeTableRecord = trans.GetObject(ltypeId, OpenMode.ForRead)
            If Not lt.Name.Contains(StringTable.GetString55()) Then mLineTypeList.Add(lt.Name)
        Next

        'text styles
        mTextStyleList = New List(Of String)
        Dim txTable As TextStyleTable = aAcadDrawing.TextStyles(OpenMode.ForRead)
        For Each txId As ObjectId In txTable
            Dim tx As TextStyleTableRecord = trans.GetObject(txId, OpenMode.ForRead)
            mTextStyleList.Add(tx.Name)
        Next

        'dimension styles
        mDimStyleList = New List(Of String)
        Dim DimStyleTable As DimStyleTable = aAcadDrawing.DimStyles(OpenMode.ForRead)
        For Each DimSId As ObjectId In DimStyleTable
            Dim DimS As DimStyleTableRecord = trans.GetObject(DimSId, OpenMode.ForRead)
            mDimStyleList.Add(DimS.Name)
        Next

        'Leader 'not a table in .NET
        mMLeaderStyleList = New List(Of String)
        ' Multileader styles are kept in a dictionary rather than a symbol table, so the names
        ' come from the entry keys.
        Dim MleaderStyleTable As DBDictionary = trans.GetObject(aAcadDrawing.Database.MLeaderStyleDictionaryId, OpenMode.ForRead)
        For Each DE As System.Collections.DictionaryEntry In MleaderStyleTable
            mMLeaderStyleList.Add(DE.Key)
        Next

        ' No hatch patterns are read, so this list is always empty once the lists are loaded.
        mHatchPatternList = New List(Of String)

        mTableStyleList = New List(Of String)
        Dim TableStyleDictionary As DBDictionary = aAcadDrawing.Transaction.GetObject(aAcadDrawing.Database.TableStyleDictionaryId, OpenMode.ForRead)
        For Each DE As System.Collections.DictionaryEntry In TableStyleDictionary
            mTableStyleList.Add(DE.Key)
        Next

    End Sub

    ''' <summary>
    ''' Setting the lists to Nothing makes OpenOnce False, so the next getter call or Import reads
    ''' the drawing again.
    ''' </summary>
    Public Sub ResetAll()
        mLayerList = Nothing
        mTextStyleList = Nothing
        mLineTypeList = Nothing
        mDimStyleList = Nothing
        mMLeaderStyleList = Nothing
        mHatchPatternList = Nothing
    End Sub

    ''' <summary>
    ''' Tests only the layer list, which every load sets together with the other lists.
    ''' </summary>
    Public ReadOnly Property OpenOnce() As Boolean
        Get
            Return mLayerList IsNot Nothing
        End Get
    End Property
#End Region

#Region "Allow list access."

    Private mLayerList As List(Of String)
    ''' <summary>
    ''' Each getter loads all the lists at once on its first call. When the drawing cannot be
    ''' opened, it returns Nothing.
    ''' </summary>
    Public Function GetLayerList() As List(Of String)
        If mLayerList Is Nothing Then
            ImportAllSettings()
        End If
        Return mLayerList
    End Function

    Private mDimStyleList As List(Of String)
    Public Function GetDimStyleList() As List(Of String)
        If mDimStyleList Is Nothing Then
            ImportAllSettings()
        End If
        Return mDimStyleList
    End Function

    Private mTextStyleList As List(Of String)
    Public Function GetTextStyleList() As List(Of String)
        If mTextStyleList Is Nothing Then
            ImportAllSettings()
        End If
        Return mTextStyleList
    End Function

    Private mLineTypeList As List(Of String)
    Public Function GetLinetypeList() As List(Of String)
        If mLineTypeList Is Nothing Then
            ImportAllSettings()
        End If
        Return mLineTypeList
    End Function

    Private mMLeaderStyleList As List(Of String)
    Public Function GetMLeaderStyleList() As List(Of String)
        If mMLeaderStyleList Is Nothing Then
            ImportAllSettings()
        End If
        Return mMLeaderStyleList
    End Function

    Private mTableStyleList As List(Of String)
    Public Function GetTableStyleList() As List(Of String)
        If mTableStyleList Is Nothing Then
            ImportAllSettings()
        End If
        Return mTableStyleList
    End Function

    Private mHatchPatternList As List(Of String)
    ''' <summary>
    ''' Once loaded, this returns the empty list set in ImportAllSettings.
    ''' </summary>
    Public Function GetHatchPatternList() As List(Of String)
        If mHatchPatternList Is Nothing Then
            ImportAllSettings()
        End If
        Return mHatchPatternList
    End Function

#End Region

#Region "allow remove once found or add if still required."

    ''' <summary>
    ''' Reports whether this source may hold a wanted name. A source that has not been loaded
    ''' returns True so that it gets opened. A loaded source is checked case-insensitively against
    ''' its cached lists, and the matching fields are cleared when removeFound is True.
    ''' </summary>
    Private Function Remove(ByRef importList As ImportList, ByVal removeFound As Boolean) As Boolean
        Dim found As Boolean
        If Not OpenOnce Then
            Return True
        End If

        If importList.Layer <> Nothing Then
            Dim layerName As String = importList.Layer.ToUpper
            For Each name As String In GetLayerList()
                ' For example, a wanted layer "walls" matches a cached "WALLS", because both sides
                ' are upper-cased.
                If name.ToUpper = layerName Then
                    If removeFound Then importList.Layer = Nothing
                    found = True
                End If
            Next
        End If

        If importList.LineType <> Nothing Then
            Dim lineTypeName As String = importList.LineType.ToUpper
            For Each name As String In GetLinetypeList()
                If name.ToUpper = lineTypeName Then
                    If removeFound Then importList.LineType = Nothing
                    found = True
                End If
            Next
        End If

        If importList.TextStyle <> Nothing Then
            Dim textStyleName As String = importList.TextStyle.ToUpper
            For Each name As String In GetTextStyleList()
                If name.ToUpper = textStyleName Then
                    If removeFound Then importList.TextStyle = Nothing
                    found = True
                End If
            Next
        End If

        If importList.DimStyle <> Nothing Then
            Dim dimStyleName As String = importList.DimStyle.ToUpper
            For Each name As String In GetDimStyleList()
                If name.ToUpper = dimStyleName Then
                    If removeFound Then importList.DimStyle = Nothing
                    found = True
                End If
            Next
        End If

        If importList.MLeaderStyle <> Nothing Then
            Dim mLeaderStyleName As String = importList.MLeaderStyle.ToUpper
            For Each name As String In GetMLeaderStyleList()
                If name.ToUpper = mLeaderStyleName Then
                    If removeFound Then importList.MLeaderStyle = Nothing
                    found = True
                End If
            Next
        End If

        If importList.TableStyle <> Nothing Then
            Dim tableStyleName As String = importList.TableStyle.ToUpper
            For Each name As String In GetTableStyleList()
                If name.ToUpper = tableStyleName Then
                    If removeFound Then importList.TableStyle = Nothing
                    found = True
                End If
            Next
        End If

        ' Found is True if any wanted name matched, even if other names in the list did not.
        Return found
    End Function

    ''' <summary>
    ''' Opens this source's file, copies each wanted item into the active database, and clears the
    ''' fields that were copied. The same transaction is then used to refresh this source's cached
    ''' lists.
    ''' </summary>
    Private Function ImportAllSettings(ByRef importList As ImportList) As Boolean
        Dim addObjects As Boolean

        Dim tempDb As Database = Nothing
        Dim tempDoc As Autodesk.AutoCAD.ApplicationServices.Document = Nothing
        Try
            ' This always opens by path, so it relies on a source that has a file path.
            tempDb = JTBW_AutoCAD.Commons1.OpenDwgAsHiddenDatabase(mDrawingpath, tempDoc)
        Catch ex As Exception
            MessageBoxX.Show(StringTable.GetString52() & mDrawingpath & StringTable.GetString53() & ex.Message, True, False, False)
        End Try
        If tempDb Is Nothing Then
            Return False
        End If

        Dim trans As Autodesk.AutoCAD.DatabaseServices.Transaction = JTBW_AutoCAD.Commons1.NewTrans(tempDb)
        Dim lock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = Nothing
        Dim aAcadDrawing As JTBW_AutoCAD.AcadDrawing
        Using trans
            aAcadDrawing = New JTBW_AutoCAD.AcadDrawing(tempDb, trans)
            tempDoc = aAcadDrawing.Document
            If tempDoc IsNot Nothing Then
                lock = tempDoc.LockDocument()
            End If

            Dim lays As LayerTable = aAcadDrawing.Layers(OpenMode.ForRead)
            Dim Ltypes As LinetypeTable = trans.GetObject(aAcadDrawing.Database.LinetypeTableId, OpenMode.ForRead)
            Dim txs As TextStyleTable = aAcadDrawing.TextStyles(OpenMode.ForRead)
            Dim dimstys As DimStyleTable = aAcadDrawing.DimStyles(OpenMode.ForRead)
            Dim leadStyles As DBDictionary = aAcadDrawing.Transaction.GetObject(aAcadDrawing.Database.MLeaderStyleDictionaryId, OpenMode.ForRead)
            Dim tableStyles As DBDictionary = aAcadDrawing.Transaction.GetObject(aAcadDrawing.Database.TableStyleDictionaryId, OpenMode.ForRead)

            Dim cdb As Database = ThisDatabase()
            ' The owner IDs come from the active database, so the clones go into its tables and
            ' dictionaries. A field is cleared only when its clone call returns True.
            If Remove(importList.Layer, lays, Nothing, aAcadDrawing, trans, cdb.LayerTableId) Then importList.Layer = Nothing
            If Remove(importList.LineType, Ltypes, Nothing, aAcadDrawing, trans, cdb.LinetypeTableId) Then importList.LineType = Nothing
            If Remove(importList.TextStyle, txs, Nothing, aAcadDrawing, trans, cdb.TextStyleTableId) Then importList.TextStyle = Nothing
            If Remove(importList.DimStyle, dimstys, Nothing, aAcadDrawing, trans, cdb.DimStyleTableId) Then importList.DimStyle = Nothing
            If Remove(importList.MLeaderStyle, Nothing, leadStyles, aAcadDrawing, trans, cdb.MLeaderStyleDictionaryId) Then importList.MLeaderStyle = Nothing
            If Remove(importList.TableStyle, Nothing, tableStyles, aAcadDrawing, trans, cdb.TableStyleDictionaryId) Then importList.TableStyle = Nothing

            ' The lists are refreshed after cloning, so OpenOnce is True and Remove can judge this
            ' source later without opening it again.
            ImportAllSettings(aAcadDrawing, trans)
        End Using

        ' The same release rule as in the other ImportAllSettings applies: unlock a locked
        ' document, or else dispose the hidden database.
        If lock IsNot Nothing Then
            lock.Dispose()
        Else
            tempDb.Dispose()
        End If
        Return addObjects
    End Function

    ''' <summary>
    ''' Copies one named item from the source into the container given by ownerId. Exactly one of
    ''' symboltable and dictionary is expected, and a name equal to Nothing copies nothing.
    ''' </summary>
    Private Function Remove(ByVal name As String, ByVal symboltable As SymbolTable, ByVal dictionary As DBDictionary, ByVal aAcadDrawing As JTBW_AutoCAD.AcadDrawing, ByVal trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal ownerId As ObjectId) As Boolean
        If name = Nothing Then Return False
        Try
            Dim objId As ObjectId
            If symboltable IsNot Nothing Then
                ' The symbol table indexer throws for a missing name, and that exception ends in
                ' the Catch, which returns False.
                objId = symboltable.Item(name)
            Else
                objId = CType(dictionary.Item(name), ObjectId)
            End If

            Dim cdb As Database = ThisDatabase()

            Dim idcoll As New ObjectIdCollection
            Dim idmap As New IdMapping
            idcoll.Add(objId)
            ' DuplicateRecordCloning.Ignore keeps a record of the same name that already exists in
            ' the active database. The False argument keeps ownership in the source database.
            aAcadDrawing.Database.WblockCloneObjects(idcoll, ownerId, idmap, DuplicateRecordCloning.Ignore, False)

            Return True
        Catch
            ' Any failure returns False, so the field stays set and later sources are still tried
            ' for it.
            Return False
        End Try
    End Function

#End Region


End Class
End Namespace
