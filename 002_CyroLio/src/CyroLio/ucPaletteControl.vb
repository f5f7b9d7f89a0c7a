' Builds a dockable palette panel of tool buttons in AutoCAD and runs the tool behind a clicked
' button against the active drawing. ShowPalette turns each entry of a PaletteDef into a button or
' label, sized by the current ViewMode. A click in run mode goes through
' cmdCommandDef_Click_RunMode to the shared RunCommand. RunCommand sets layer states, queues
' system variables, saves the drawing's current properties into mSaveProps, applies setup props,
' sets hatch variables and inserts blocks in one transaction, then posts the macro and a follow-up
' command. RestoreGeneralProps later puts the saved properties back while
' mWaitingForStringExecuted is set.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Internal
Imports JTBW_AutoCAD
Imports Strings

Namespace CyroLio
Public Class ucPaletteControl
    Public Enum ViewMode
        SmallIcon
        LargeIcon
        SmallIconWithDesc
        LargeIconWidthDesc
        MediumIcon
        MediumIconWidthDesc
    End Enum
    ''' <summary>
    ''' Shared by all instances: an inset in pixels applied to each side of Panel1 in Resize, and
    ''' the width of the edge band where MouseMove returns focus to the drawing. A value above zero
    ''' also sets the second PanelOfButtonAutoWrap constructor argument for the button panel.
    ''' </summary>
    Public Shared setback As Single = 0
    ''' <summary>
    ''' RunCommand sets this after queuing its commands. RestoreGeneralProps does its restore work
    ''' only while it is True, then clears it.
    ''' </summary>
    Public Shared mWaitingForStringExecuted As Boolean
    ''' <summary>
    ''' Snapshot taken by ApplySetupProps before it changes anything. It stays Nothing when no setup
    ''' props were applied, so RestoreGeneralProps then skips the database restore.
    ''' </summary>
    Private Shared mSaveProps As SaveProps
    ''' <summary>
    ''' Call after changing setback: it reruns the layout and rebuilds the buttons of the palette
    ''' currently shown.
    ''' </summary>
    Public Sub SetBackChange()
        Me.ucPaletteControl_Resize(Nothing, Nothing)
        ShowPalette(_palette)
    End Sub
    Private Sub ucPaletteControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmdAdd.Image = Toolbox.Icons.GetIcon(Toolbox.Icons.IconName.Add)
        cmdRemove.Image = Toolbox.Icons.GetIcon(Toolbox.Icons.IconName.Delete)
        cmdAdd.Text = StringTable.GetString27()
        cmdRemove.Text = StringTable.GetString27()

        Me.DoubleBuffered = True
        pnButtons.BackColor = PaletteView.PanelBackColor
    End Sub
    ''' <summary>
    ''' Setting a colour rebuilds the buttons of the palette currently shown, if there is one.
    ''' </summary>
    Public Property BackColor_Buttons As Color
        Get
            Return pnButtons.BackColor
        End Get
        Set(value As Color)
            pnButtons.BackColor = value
            If _palette IsNot Nothing Then
                ShowPalette(_palette)
            End If
        End Set
    End Property
    ''' <summary>
    ''' cmdRef takes priority over cmdDef. When cmdRef is missing it is built from cmdDef, and when
    ''' both are missing nothing runs. Database work happens inside one locked transaction. The
    ''' macro and the follow-up command are posted only after commit, so they execute once the
    ''' current code has returned to AutoCAD.
    ''' </summary>
    Public Shared Sub RunCommand(cmdDef As ElvatiaToolPalette.CommandDef, Optional cmdRef As ElvatiaToolPalette.CommandRef = Nothing)
        If cmdRef Is Nothing Then
            If cmdDef Is Nothing Then Exit Sub
            cmdRef = New ElvatiaToolPalette.CommandRef(cmdDef)
        End If

        Toolbox.MessageBoxX.Clear()
        Commons1.ThisEditor.WriteMessage(StringTable.GetString139() & cmdRef.Name)
        Commons1.ThisEditor.WriteMessage(StringTable.GetString140() & cmdRef.MacroScript)
        ' Paired with the SetUndoMark(False) call in RestoreGeneralProps.
        Utils.SetUndoMark(True)
        ' The transaction is created before the lock but disposed by the inner Using, so it ends
        ' while the document is still locked.
        Dim tr As Transaction = Commons1.NewTrans(Nothing)

        Dim resName As String = StringTable.GetString27()
        Dim drjtbw As AcadDrawing
        Using Commons1.ThisDocument.LockDocument
            Using tr
                drjtbw = New AcadDrawing(Commons1.ThisDatabase, tr)

                ' Paired with the Release call in RestoreGeneralProps.
                Toolbox.MessageBoxX.Lock(False)

                ' Layer states change first, so later steps such as setting the current layer see
                ' the updated records.
                SetLayerStates(cmdRef, drjtbw, tr)

                ApplySetVariables(cmdRef, drjtbw, tr)

                Try
                    ' Process.Start opens the file with its associated program. A failure is shown
                    ' in a message box and the rest of the command still runs.
                    If cmdRef.OpenFileName <> StringTable.GetString27() Then
                        Commons1.ThisEditor.WriteMessage(StringTable.GetString141() & cmdRef.OpenFileName)
                        Process.Start(cmdRef.OpenFileName)
                    End If
                Catch ex As Exception
                    Toolbox.MessageBoxX.Show(StringTable.GetString142() & ex.Message & StringTable.GetString143() & cmdRef.OpenFileName & StringTable.GetString144(), False, False, False)
                End Try
                ' changeLayers becomes True when a hatch pattern is named, and Changedrawing when
                ' a block name or source file is given. For example, a hatch with a pattern and no
                ' block gives changeLayers True and Changedrawing False.
                Dim Changedrawing As Boolean = False
                Dim changeLayers As Boolean = False
                If cmdRef.InsertHatch IsNot Nothing AndAlso cmdRef.InsertHatch.PatternName <> StringTable.GetString27() Then
                    changeLayers = True
                    With cmdRef.InsertHatch
                        ElvatiaToolPalette.PaletteCommands.AcadToolPaletteAliasRemover(.SourceFile)
                    End With
                End If

                If cmdRef.InsertBlock IsNot Nothing Then
                    With cmdRef.InsertBlock
                        ' With Or, both sides are evaluated, and either field alone is enough to
                        ' start an insert.
                        If .BlockName <> StringTable.GetString27() Or .SourceFile <> StringTable.GetString27() Then

                            Changedrawing = True
                            With cmdRef.InsertBlock
                                ElvatiaToolPalette.PaletteCommands.AcadToolPaletteAliasRemover(.SourceFile)
                            End With
                        End If
                    End With
                End If


                ' Setup props are applied only when a hatch, a block or a macro will follow. A
                ' tool that only toggles layers leaves the current properties alone.
                If Changedrawing OrElse changeLayers OrElse cmdRef.MacroScript <> StringTable.GetString27() Then


                    ' resName is passed ByRef, so every failure text appended inside
                    ' ApplySetupProps is printed at the end of this method.
                    ApplySetupProps(cmdRef, drjtbw, resName)

                End If

                ' A hatch with no macro of its own gets the GetString145 text as its macro, so
                ' SendCommandX still has something to run.
                If changeLayers AndAlso cmdRef.MacroScript = StringTable.GetString27() Then cmdRef.MacroScript = StringTable.GetString145()

                ' Runs after ApplySetupProps, so the hatch variables are set on top of the new
                ' current layer and colour.
                SetHatchVariables(cmdRef)

                If Changedrawing Then
                    With cmdRef.InsertBlock
                        Try
                            ' When the DimScale flag is set, the drawing's DIMSCALE replaces
                            ' .Scale. For example, a DIMSCALE of 50 inserts the block at scale 50
                            ' whatever .Scale holds.
                            If .DimScale Then
                                InsertBlock(.BlockName, .SourceFile, drjtbw, .Rotation, drjtbw.Database.Dimscale)
                            Else
                                InsertBlock(.BlockName, .SourceFile, drjtbw, .Rotation, .Scale)
                            End If
                        Catch ex As Exception
                            Commons1.ThisEditor.WriteMessage(StringTable.GetString146() & ex.Message)
                        End Try
                    End With
                End If

                Commons1.ThisEditor.WriteMessage(StringTable.GetString26())
                ' This late-bound COM call runs only when layers were thawed. It reads the
                ' property named by GetString147 from AcadApplication and calls the method named
                ' by GetString148 with argument 0.
                If cmdRef.LayersThaw <> StringTable.GetString27() Then
                    CallByName(CallByName(Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication, StringTable.GetString147(), CallType.Get), StringTable.GetString148(), CallType.Method, 0)
                End If
                tr.Commit()
            End Using
        End Using

        ' Runs after commit and outside the lock, so the posted commands see the committed layer
        ' and property changes.
        If cmdRef.MacroScript <> StringTable.GetString27() Then
            SendCommandX(cmdRef.MacroScript)
        End If

        ' This is set before the follow-up command is posted, so RestoreGeneralProps finds it True
        ' when it runs.
        mWaitingForStringExecuted = True

        AcEdCall.acedPostCommand("FENROTORToolPalettes" & vbCr)


        ' resName collects the failures from ApplySetupProps. It is empty when everything
        ' applied.
        If resName <> StringTable.GetString27() Then Commons1.ThisEditor.WriteMessage(resName & StringTable.GetString26())

    End Sub

    ''' <summary>
    ''' Applies SetVariables, not a drawing file. The lines are split on CR alone. A CRLF line keeps
    ''' its leading LF, which Trim removes; for example, "A=1\r\nB=2" gives "A=1" and "\nB=2". An
    ''' empty line is skipped, and a line without the separator is reported like an unknown name.
    ''' </summary>
    Private Shared Sub ApplySetVariables(cmdRef As ElvatiaToolPalette.CommandRef, drjtbw As AcadDrawing, tr As Transaction)
        If cmdRef.SetVariables <> StringTable.GetString27() Then
            ' Each non-blank line must read name, separator, value. The value is trimmed on both
            ' sides.
            Dim srcFls() As String = cmdRef.SetVariables.Split(ControlChars.Cr)
            Commons1.ThisEditor.WriteMessage(StringTable.GetString150())
            Dim separatorIndex As Integer
            For Each nf As String In srcFls
                If nf.Trim = StringTable.GetString27() Then Continue For
                separatorIndex = nf.IndexOf(StringTable.GetString151())
                Try
                    Dim np As String = nf.Substring(0, separatorIndex).Trim
                    Dim nv As String = nf.Substring(separatorIndex + 1).Trim
                    ' The variable's current value decides its type, so an unknown name throws
                    ' here and lands in the Catch. String-typed variables get their value wrapped
                    ' in GetString44 before sending.
                    If Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable(np).GetType Is GetType(String) Then nv = StringTable.GetString44() & nv & StringTable.GetString44()
                    ' SendStringToExecute only queues the text. The variable changes when AutoCAD
                    ' processes the queue, not at this line.
                    Commons1.ThisDocument.SendStringToExecute(StringTable.GetString152() & np & StringTable.GetString153() & nv & StringTable.GetString154(), True, False, True)
                Catch ex As Exception
                    ' A bad line is reported and the loop moves on to the next line.
                    Toolbox.MessageBoxX.Show(StringTable.GetString155() & nf & StringTable.GetString156() & ex.Message, False, False, False)
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each layer field is a semicolon-separated list of Like patterns. The lists are applied in
    ''' the order on, off, freeze, thaw. A layer matched by both On and Off therefore ends off, and
    ''' one matched by both Freeze and Thaw ends thawed.
    ''' </summary>
    Private Shared Sub SetLayerStates(cmdRef As ElvatiaToolPalette.CommandRef, drjtbw As AcadDrawing, tr As Transaction)
        'Turn on, turn off, freeze and thaw the requested layers
        Dim lyrTable As LayerTable = drjtbw.Layers(OpenMode.ForRead)
        Dim ltrs As List(Of LayerTableRecord)
        Dim aa() As String
        Dim lyrRcd As LayerTableRecord
        Dim i As Integer
        If cmdRef.LayersOn <> StringTable.GetString27() Then
            aa = cmdRef.LayersOn.Split(Chr(59))
            For i = 0 To aa.Length - 1
                ltrs = GetMatchingLayers(aa(i), lyrTable, tr)
                For Each lyrRcd In ltrs
                    Try
                        ' Errors on a single layer are swallowed, so one layer that refuses the
                        ' change does not stop the others.
                        lyrRcd.IsOff = False
                        Commons1.ThisEditor.WriteMessage(StringTable.GetString157() & lyrRcd.Name)
                    Catch
                    End Try
                Next
            Next
        End If
        If cmdRef.LayersOff <> StringTable.GetString27() Then
            aa = cmdRef.LayersOff.Split(Chr(59))
            For i = 0 To aa.Length - 1
                ltrs = GetMatchingLayers(aa(i), lyrTable, tr)
                For Each lyrRcd In ltrs
                    Try
                        lyrRcd.IsOff = True
                        Commons1.ThisEditor.WriteMessage(StringTable.GetString158() & lyrRcd.Name)
                    Catch
                    End Try
                Next
            Next
        End If
        If cmdRef.LayerFreeze <> StringTable.GetString27() Then
            aa = cmdRef.LayerFreeze.Split(Chr(59))
            For i = 0 To aa.Length - 1
                ltrs = GetMatchingLayers(aa(i), lyrTable, tr)
                For Each lyrRcd In ltrs
                    Try
                        lyrRcd.IsFrozen = True

                        Commons1.ThisEditor.WriteMessage(StringTable.GetString159() & lyrRcd.Name)
                    Catch
                    End Try
                Next
            Next
        End If
        If cmdRef.LayersThaw <> StringTable.GetString27() Then
            aa = cmdRef.LayersThaw.Split(Chr(59))
            For i = 0 To aa.Length - 1
                ltrs = GetMatchingLayers(aa(i), lyrTable, tr)
                For Each lyrRcd In ltrs
                    Try
                        lyrRcd.IsFrozen = False

                        Commons1.ThisEditor.WriteMessage(StringTable.GetString160() & lyrRcd.Name)

                    Catch
                    End Try
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs only when SetupProps exists and is not empty. The current properties are saved into
    ''' mSaveProps first, then each named item is imported from TemplateDrawings and made current.
    ''' Every property is tried on its own, and each failure appends its name and message to resName
    ''' instead of stopping the rest.
    ''' </summary>
    Private Shared Sub ApplySetupProps(cmdRef As ElvatiaToolPalette.CommandRef, drjtbw As AcadDrawing, ByRef resName As String)
        If cmdRef.SetupProps IsNot Nothing AndAlso Not cmdRef.SetupProps.IsNothing() Then
            Dim tr As Transaction = drjtbw.Transaction
            ' This snapshot is what ReSendGeneralProps writes back. It is taken before Import, so
            ' it holds the pre-tool state.
            mSaveProps = New SaveProps With {
                .Color = drjtbw.Database.Cecolor,
                .Layer = drjtbw.Database.Clayer,
                .Linetype = drjtbw.Database.Celtype,
                .Linetypescale = drjtbw.Database.Celtscale,
                .TextStyle = drjtbw.Database.Textstyle,
                .DimStyle = drjtbw.Database.Dimstyle,
                .TableStyle = drjtbw.Database.Tablestyle,
                .Lineweight = drjtbw.Database.Celweight,
                .DimStyleData = drjtbw.Database.GetDimstyleData()
                }
            With cmdRef.SetupProps
                Dim vlst As New AcadDrawingSource.ImportList
                vlst.Layer = .Layer
                vlst.LineType = .LineType
                vlst.TextStyle = .TextStyle
                vlst.DimStyle = .DimStyle
                vlst.MLeaderStyle = .MLeaderStyle
                vlst.TableStyle = .TableStyle
                ' Import runs before the lookups below, so a layer, style or linetype that exists
                ' only in a template drawing can be found by name afterwards.
                AcadDrawingSource.Import(vlst, cmdRef.TemplateDrawings)

                If .Color <> StringTable.GetString27() Then
                    Try
                        drjtbw.Database.Cecolor = AcadDrawingSource.ColorFromString(.Color)
                    Catch ex As Exception
                        resName &= StringTable.GetString167() & .Color & StringTable.GetString156() & ex.Message
                    End Try
                End If
                If .Layer <> StringTable.GetString27() Then
                    Try
                        ' Indexing the layer table with a name that is not present throws, and
                        ' that is reported as a failure.
                        drjtbw.Database.Clayer = drjtbw.Layers(OpenMode.ForRead)(.Layer)
                    Catch ex As Exception
                        resName &= StringTable.GetString168() & .Layer & StringTable.GetString156() & ex.Message
                    End Try
                End If
                If .LineType <> StringTable.GetString27() Then
                    Try
                        Dim tt As LinetypeTable = tr.GetObject(drjtbw.Database.LinetypeTableId, OpenMode.ForRead)
                        drjtbw.Database.Celtype = tt.Item(.LineType)
                    Catch ex As Exception
                        resName &= StringTable.GetString169() & .LineType & StringTable.GetString156() & ex.Message
                    End Try
                End If
                Try
                    ' Zero or a negative scale leaves the current linetype scale unchanged.
                    If .LinetypeScale > 0 Then drjtbw.Database.Celtscale = .LinetypeScale
                Catch ex As Exception
                    resName &= StringTable.GetString170() & .LinetypeScale.ToString & StringTable.GetString156() & ex.Message
                End Try
                Try
                    ' Values of -3 and above are applied, and anything lower keeps the current
                    ' lineweight. A failure here is not added to resName.
                    If .LineWeight > -4 Then drjtbw.Database.Celweight = .LineWeight
                Catch ex As Exception
                End Try
                If .TextStyle <> StringTable.GetString27() Then
                    Try
                        drjtbw.Database.Textstyle = drjtbw.TextStyles(OpenMode.ForRead)(.TextStyle)
                    Catch ex As Exception
                        resName &= StringTable.GetString171() & .TextStyle & StringTable.GetString156() & ex.Message
                    End Try
                End If

                If .DimStyle <> StringTable.GetString27() Then
                    Try
                        ' After DIMSTYLE is made current, SetDimstyleData copies that style's
                        ' values into the drawing's current dimension variables. Without this
                        ' step, the variables would keep the old style's settings.
                        drjtbw.Database.Dimstyle = drjtbw.DimStyles(OpenMode.ForRead)(.DimStyle)
                        Dim dtr As Autodesk.AutoCAD.DatabaseServices.DimStyleTableRecord = drjtbw.Transaction.GetObject(drjtbw.Database.Dimstyle, OpenMode.ForRead)
                        drjtbw.Database.SetDimstyleData(dtr)
                    Catch ex As Exception
                        resName &= StringTable.GetString172() & .DimStyle & StringTable.GetString156() & ex.Message
                    End Try
                End If

                ' In VB, <> Nothing on a String treats Nothing as an empty string, so both a null
                ' and an empty name skip this block.
                If .MLeaderStyle <> Nothing Then

                    Try

                        Commons2.SetVar(StringTable.GetString173(), .MLeaderStyle)
                        ' The variable is read back and compared case-insensitively. A value that
                        ' did not take, for example because the style is missing, is recorded in
                        ' resName even when no exception is thrown.
                        If Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable(StringTable.GetString173()).ToString.ToUpper <> .MLeaderStyle.ToUpper Then resName &= StringTable.GetString174() & .MLeaderStyle

                    Catch ex As Exception

                        resName &= StringTable.GetString174() & .MLeaderStyle & StringTable.GetString156() & ex.Message

                    End Try
                End If

                If .TableStyle <> StringTable.GetString27() Then
                    Try
                        Dim tbd As Autodesk.AutoCAD.DatabaseServices.DBDictionary = tr.GetObject(drjtbw.Database.TableStyleDictionaryId, OpenMode.ForRead)
                        ' Indexing the dictionary with a missing style name throws, and that is
                        ' reported like the other failures.
                        Dim tbstyleentry As Autodesk.AutoCAD.DatabaseServices.DBDictionaryEntry = tbd(.TableStyle)
                        drjtbw.Database.Tablestyle = tbstyleentry.Value
                    Catch ex As Exception
                        resName &= StringTable.GetString175() & .TableStyle & StringTable.GetString156() & ex.Message
                    End Try
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets each assignment fail on its own. For example, a deleted saved
    ''' layer skips only Clayer, and the linetype and styles are still restored.
    ''' </summary>
    Private Shared Sub ReSendGeneralProps(br As SaveProps, drjtbw As AcadDrawing)
        With br

            On Error Resume Next
            drjtbw.Database.Cecolor = .Color
            drjtbw.Database.Clayer = .Layer
            drjtbw.Database.Celtype = .Linetype
            drjtbw.Database.Celweight = .Lineweight
            drjtbw.Database.Celtscale = .Linetypescale
            drjtbw.Database.Textstyle = .TextStyle
            drjtbw.Database.Dimstyle = .DimStyle
            drjtbw.Database.Tablestyle = .TableStyle
            drjtbw.Database.SetDimstyleData(.DimStyleData)
            On Error GoTo 0
        End With
    End Sub
    ''' <summary>
    ''' Returns every layer whose lower-cased name matches the lower-cased pattern with VB Like, so
    ''' matching ignores case. For example, "a-*" matches "A-WALL" and "a-door". Matched records are
    ''' upgraded to write so the caller can change them, and records that fail to open are skipped.
    ''' </summary>
    Private Shared Function GetMatchingLayers(ln As String, lt As LayerTable, tr As Transaction) As List(Of LayerTableRecord)
        Dim lyrs As New List(Of LayerTableRecord)
        ln = ln.ToLower
        For Each id As Autodesk.AutoCAD.DatabaseServices.ObjectId In lt
            Try
                Dim ltr As LayerTableRecord = tr.GetObject(id, OpenMode.ForRead)
                If ltr.Name.ToLower Like ln Then
                    If Not ltr.IsWriteEnabled Then ltr.UpgradeOpen()
                    lyrs.Add(ltr)
                End If
            Catch
            End Try
        Next
        Return lyrs
    End Function

    Private Shared Sub restoreAcadWindow()
        Utils.SetFocusToDwgView()
    End Sub

    ''' <summary>
    ''' Acts only when a hatch pattern is named. Angle, scale and spacing are set only when above
    ''' zero, so zero keeps the current value of each.
    ''' </summary>
    Private Shared Sub SetHatchVariables(cmdRef As ElvatiaToolPalette.CommandRef)
        If cmdRef.InsertHatch IsNot Nothing AndAlso cmdRef.InsertHatch.PatternName <> StringTable.GetString27() Then

            ' Focus goes back to the drawing view before the variables are set.
            restoreAcadWindow()


            Commons2.SetVar(StringTable.GetString161(), StringTable.GetString42())

            Commons2.SetVar(StringTable.GetString162(), StringTable.GetString42())

            With cmdRef.InsertHatch
                Commons2.SetVar(StringTable.GetString163(), .PatternName)
                If .Angle > 0 Then Commons2.SetVar(StringTable.GetString164(), .Angle)
                If .Scale > 0 Then Commons2.SetVar(StringTable.GetString165(), .Scale)
                If .Spacing > 0 Then Commons2.SetVar(StringTable.GetString166(), .Spacing)
            End With

        End If

    End Sub

    ''' <summary>
    ''' divideScriptToRun yields a list of token lists. A one-token list is posted as a command
    ''' line. A longer list is joined into a single posted expression. A failing entry shows the
    ''' error with the whole script and the loop continues with the next entry.
    ''' </summary>
    Private Shared Sub SendCommandX(s As String)
        Dim cms4exe As List(Of List(Of String))
        cms4exe = ElvatiaToolPalette.CommandDef.divideScriptToRun(s)
        restoreAcadWindow()
        Dim stj As String
        Dim sj As String
        For Each li As List(Of String) In cms4exe
            Try
                If li.Count = 1 Then

                    If li(0) = StringTable.GetString176() Then

                        AcEdCall.acedPostCommand(StringTable.GetString177())

                    ElseIf li(0) <> StringTable.GetString27() Then

                        stj = li(0)

                        ' A command that does not end with either terminator character gets
                        ' GetString179 appended, so it is completed when posted.
                        If stj.Last <> StringTable.GetString178() AndAlso stj.Last <> StringTable.GetString179() Then stj &= StringTable.GetString179()
                        AcEdCall.acedPostCommand(stj)
                        AcEdCall.acedPostCommand(StringTable.GetString180())
                    End If


                Else

                    sj = StringTable.GetString27()
                    Dim index As Integer = 0
                    For Each st As String In li
                        index += 1
                        ' An empty token is replaced only when it is not the last one. For
                        ' example, in a three-token list, empty tokens at positions 1 and 2 become
                        ' GetString181, and one at position 3 stays empty.
                        If st = StringTable.GetString27() Then

                            If index < li.Count Then
                                st = StringTable.GetString181()
                            End If

                        ElseIf st = StringTable.GetString182() Then
                            'nothing to do
                        ElseIf st = StringTable.GetString183() Then
                            st = StringTable.GetString184()
                        ElseIf st = StringTable.GetString185() Then
                            st = StringTable.GetString186()
                        Else


                            ' Other tokens are wrapped in GetString44 unless they already start
                            ' and end with GetString44, or start with GetString187 and end with
                            ' GetString144.
                            If st.Substring(0, 1) <> StringTable.GetString44() OrElse st.Last <> StringTable.GetString44() Then

                                If st.Substring(0, 1) <> StringTable.GetString187() OrElse st.Last <> StringTable.GetString144() Then
                                    st = StringTable.GetString44() & st & StringTable.GetString44()
                                End If
                            End If
                        End If

                        sj &= st & StringTable.GetString178()
                    Next

                    If sj <> StringTable.GetString27() Then
                        ' Every token was followed by GetString178, so this removes the trailing
                        ' one before the list is wrapped and posted.
                        sj = sj.Substring(0, sj.Length - 1)
                        AcEdCall.acedPostCommand(StringTable.GetString188() & sj & StringTable.GetString189())
                    End If
                End If
            Catch ex As Exception
                Toolbox.MessageBoxX.Show(StringTable.GetString190() & ex.Message & StringTable.GetString140() & s, False, False, False)
            End Try
        Next li
    End Sub

    ''' <summary>
    ''' A non-empty blkPath must exist, otherwise this throws before any prompt. The user picks a
    ''' point, which is converted to WCS. Nothing is inserted unless the prompt returns OK.
    ''' </summary>
    Private Shared Sub InsertBlock(blkName As String, blkPath As String, drjtbw As AcadDrawing, rotation As Double, scale As Double)

        If blkPath <> StringTable.GetString27() AndAlso Not IO.File.Exists(blkPath) Then
            Throw New Exception(StringTable.GetString191() & blkPath)
        End If
        Dim btr As BlockTableRecord = drjtbw.CurSpace(OpenMode.ForRead)
        Dim acControl As New AcadBlock(btr, drjtbw)

        Dim dbExt As Database = Nothing
        Dim acDocExt As Document = Nothing

        restoreAcadWindow()
        Utils.SetFocusToDwgView()
        Dim pp As Point3d
        Dim pointResult As PromptPointResult = Commons1.ThisEditor.GetPoint(StringTable.GetString192() & blkName & StringTable.GetString137())

        Try
            If pointResult.Status = PromptStatus.OK Then
                pp = pointResult.Value
                pp = Commons2.ToWCS(pp)

                ' There are three cases. With no path, the named block is inserted. With no name,
                ' the file itself is inserted as the block. With both, the named block is taken
                ' from the file opened as a hidden database.
                If blkPath = StringTable.GetString27() Then
                    acControl.InsertBlock(blkName, pp, scale, rotation, OpenMode.ForRead, False)
                ElseIf blkName = StringTable.GetString27() Then
                    acControl.InsertBlock(blkPath, pp, scale, rotation, OpenMode.ForRead, False)
                Else
                    dbExt = Commons1.OpenDwgAsHiddenDatabase(blkPath, acDocExt)
                    If acDocExt IsNot Nothing Then

                        ' When the hidden open returns a document, that document is locked for the
                        ' duration of the copy.
                        Using acDocExt.LockDocument
                            acControl.InsertBlock(blkName, dbExt, pp, scale, rotation)
                        End Using

                    Else

                        acControl.InsertBlock(blkName, dbExt, pp, scale, rotation)
                    End If
                End If
            End If
        Finally
            ' The hidden database is disposed only when no document came back with it.
            If dbExt IsNot Nothing AndAlso acDocExt Is Nothing Then dbExt.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Does its work only while mWaitingForStringExecuted is True. It restores the saved properties
    ''' in its own transaction, resets variables, closes the undo mark and releases the message box.
    ''' MessageBoxX.Clear runs on every call.
    ''' </summary>
    Public Shared Sub RestoreGeneralProps()
        If mWaitingForStringExecuted Then
            If mSaveProps IsNot Nothing Then
                Dim tr1 As Transaction = Commons1.NewTrans(Nothing)
                Using tr1
                    Using Commons1.ThisDocument.LockDocument
                        Dim dr As New AcadDrawing(Commons1.ThisDatabase, tr1)

                        ReSendGeneralProps(mSaveProps, dr)

                        tr1.Commit()
                    End Using
                End Using
            End If

            Commons2.ReSetVars()
            Utils.SetUndoMark(False)
            mWaitingForStringExecuted = False
            mSaveProps = Nothing
            Toolbox.MessageBoxX.Release(Nothing)
        End If
        Toolbox.MessageBoxX.Clear()
    End Sub


    ''' <summary>
    ''' Holds the current colour, layer, linetype, styles, lineweight, linetype scale and dimension
    ''' style data as read from the database before setup props change them.
    ''' </summary>
    Public Class SaveProps
        Public Color As Autodesk.AutoCAD.Colors.Color,
        Layer As ObjectId,
        Linetype As ObjectId,
        TextStyle As ObjectId,
        DimStyle As ObjectId,
        TableStyle As ObjectId,
        Lineweight As Autodesk.AutoCAD.DatabaseServices.LineWeight,
        Linetypescale As Double,
        DimStyleData As DimStyleTableRecord
    End Class

#Region "Control Connect with par palettes"
    ''' <summary>
    ''' The palette currently shown. SetBackChange, BackColor_Buttons and CurrentViewMode rebuild
    ''' from it.
    ''' </summary>
    Public _palette As ElvatiaToolPalette.PaletteDef
    Private mViewMode As ViewMode = ViewMode.SmallIcon

    Public Event CommandDefClick(cmdDef As ElvatiaToolPalette.CommandDef, cmdRef As ElvatiaToolPalette.CommandRef)

    ''' <summary>
    ''' Declared WithEvents so that its Button_Click event reaches cmdCommandDef_Click.
    ''' </summary>
    Public WithEvents PanelButtonWr As PanelOfButtonAutoWrap
    ''' <summary>
    ''' Reference to the panel who contain the headers of the palette
    ''' </summary>
    ''' <remarks></remarks>
    Public PanelWHeader As PanelOfButtonAutoWrap

    Private Const TopHeader As Integer = 10
    Private Const TopButtons As Integer = 10
    Private Const LabelWithDescriptionAndSmallIconHeight As Integer = 25
    Private Const LabelWithDescriptionAndLargeIconHeight As Integer = 25
    Private Const LabelWithoutDescriptionAndLargeIconHeight As Integer = 25

    ''' <summary>
    ''' Turning edit mode on also switches the view mode to MediumIconWidthDesc without rebuilding,
    ''' so the new mode shows at the next ShowPalette. The minimum width becomes 240 in edit mode
    ''' and 70 otherwise.
    ''' </summary>
    Public Property Editmode() As Boolean
        Get
            Editmode = mEdit
        End Get
        Set(value As Boolean)
            mEdit = value
            pnEditButtons.Visible = mEdit
            If PanelButtonWr IsNot Nothing Then
                PanelButtonWr.Editmode = value
            End If
            If value Then mViewMode = ViewMode.MediumIconWidthDesc

            If Editmode Then
                MinimumSize = New Size(240, MinimumSize.Height)
            Else
                MinimumSize = New Size(70, MinimumSize.Height)
            End If

        End Set
    End Property

    Private mEdit As Boolean
    Private mFroz As Boolean
    ''' <summary>
    ''' While True, Resize exits at once. ShowPalette sets it during a rebuild so that half-built
    ''' panels are not laid out.
    ''' </summary>
    Public Property Frozen() As Boolean
        Get
            Frozen = mFroz
        End Get
        Set(value As Boolean)
            mFroz = value
        End Set
    End Property

    Public Property CurrentViewMode() As ViewMode
        Get
            CurrentViewMode = mViewMode
        End Get
        Set(value As ViewMode)
            ' The buttons are rebuilt only when the mode actually changes.
            If mViewMode <> value Then
                mViewMode = value
                If _palette IsNot Nothing Then ShowPalette(_palette)
            End If
        End Set
    End Property

    Public Sub Clear()
        pnButtons.Controls.Clear()
        lbName.Text = StringTable.GetString27()
        ' The old wrap panel is disposed before the references are dropped. Callers must create
        ' new panels before inserting buttons.
        If PanelButtonWr IsNot Nothing Then PanelButtonWr.Dispose()
        PanelButtonWr = Nothing
        PanelWHeader = Nothing
    End Sub
    ''' <summary>
    ''' A Nothing palette leaves an empty view with the edit buttons disabled. Otherwise the header
    ''' height is 90 with a description and 40 without one, and one control is added per entry. An
    ''' entry that is neither CommandDef nor CommandRef is treated as a label string, and any entry
    ''' that fails is skipped silently.
    ''' </summary>
    Public Sub ShowPalette(pal As ElvatiaToolPalette.PaletteDef)
        Clear()
        If pal IsNot Nothing Then
            ' Loads the palette's contents through its parent before the entries are read below.
            pal.Parent.Import_Palettes_Partial(pal.Key)
        End If

        cmdLineEditMode.Text = StringTable.GetString232()

        _palette = pal
        Frozen = True
        If pal Is Nothing Then
            pnEditButtons.Enabled = False
            Exit Sub
        End If

        ' The edit buttons work only on a palette definition, not on other palette kinds.
        pnEditButtons.Enabled = pal.IsPaletteDefinition
        lbName.Text = pal.Name
        If pal.Description <> StringTable.GetString27() Then
            lbDescription.Visible = True
            lbDescription.Text = pal.Description
            pnHeaders.Height = 90
            lbDescription.Width = Width - 50
            lbDescription.AutoSize = False
            lbDescription.Height = 48
            lbDescription.Top = lbName.Top + 30
        Else
            lbDescription.Visible = False
            pnHeaders.Height = 40
        End If

        PanelWHeader = New PanelOfButtonAutoWrap(pnHeaders, False)

        PanelButtonWr = New PanelOfButtonAutoWrap(pnButtons, setback > 0)

        For i = 0 To pal.Count - 1
            Try

                Dim cd = pal(i)


                Dim tCmd As ElvatiaToolPalette.CommandDef = TryCast(cd, ElvatiaToolPalette.CommandDef)
                Dim ss As String
                Dim tCmdR As ElvatiaToolPalette.CommandRef
                If tCmd IsNot Nothing Then
                    NewCommandButton(tCmd)
                Else
                    tCmdR = TryCast(cd, ElvatiaToolPalette.CommandRef)
                    If tCmdR IsNot Nothing Then
                        NewCommandButton(tCmdR)
                    Else
                        ss = CType(cd, String)
                        NewCommandButton(ss)
                    End If
                End If
            Catch
            End Try

        Next

        PanelButtonWr.Editmode = Editmode

        Frozen = False

        ' Layout runs once at the end, after Frozen is cleared, instead of once per button.
        ucPaletteControl_Resize(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The definition is stored in Tag, so a click can find the tool again.
    ''' </summary>
    Public Function NewCommandButton(cmddef As ElvatiaToolPalette.CommandDef, Optional index As Integer = -1) As Button
        Dim ret As New Button
        ret.Tag = cmddef
        NewCommandButton(ret, index, cmddef.Name, cmddef.Description, cmddef.IconIndex, cmddef.ToolTipText)

        Return ret
    End Function
    Public Function NewCommandButton(cmdref As ElvatiaToolPalette.CommandRef, Optional index As Integer = -1) As Button
        Dim ret As New Button
        ret.Tag = cmdref
        NewCommandButton(ret, index, cmdref.Name, cmdref.Description, cmdref.IconIndex, cmdref.ToolTipText)
        Return ret

    End Function

    ''' <summary>
    ''' The icon size follows mViewMode. In the description modes, a description that is non-empty
    ''' and differs from the name, ignoring case, is added to the text. In the other modes, the
    ''' tooltip is shown under the same rule. Look comes from the hidden cmdCommandDef template.
    ''' </summary>
    Private Sub NewCommandButton(ret As Button, index As Integer, name As String, desc As String, iconid As Integer, tltp As String)

        If name Is Nothing Then name = StringTable.GetString27()
        If desc Is Nothing Then desc = StringTable.GetString27()
        If tltp Is Nothing Then tltp = StringTable.GetString27()
        name = name.Trim
        desc = desc.Trim
        Dim img As System.Drawing.Image

        If mViewMode = ViewMode.SmallIcon OrElse mViewMode = ViewMode.SmallIconWithDesc Then
            img = ElvatiaToolPalette.CommandButtonIcons.GetIcon16(iconid)


        ElseIf mViewMode = ViewMode.MediumIcon OrElse mViewMode = ViewMode.MediumIconWidthDesc Then
            img = ElvatiaToolPalette.CommandButtonIcons.GetIcon24(iconid)
        Else
            img = ElvatiaToolPalette.CommandButtonIcons.GetIcon48(iconid)
        End If

        ret.Image = img
        ret.Text = name

        If mViewMode = ViewMode.LargeIconWidthDesc OrElse mViewMode = ViewMode.SmallIconWithDesc OrElse mViewMode = ViewMode.MediumIconWidthDesc Then

            If desc <> StringTable.GetString27() AndAlso desc.ToUpper <> name.ToUpper Then
                ret.Text = name & StringTable.GetString26() & StringTable.GetString29() & StringTable.GetString26() & desc
            End If
        ElseIf tltp <> StringTable.GetString27() AndAlso tltp.ToUpper <> name.ToUpper Then
            mToolTip.SetToolTip(ret, tltp)
        End If

        CopyButtonLayout(cmdCommandDef, ret)
        PanelButtonWr.Insert(ret, index)
    End Sub

    ''' <summary>
    ''' A GetString27 label makes a spacer and a GetString26 label makes a separator line. Both are
    ''' enabled only in edit mode and are 25 pixels high in edit mode and 10 otherwise. Any other
    ''' text becomes a Button in edit mode and a Label otherwise.
    ''' </summary>
    Public Function NewCommandButton(label As String, Optional index As Integer = -1) As Button
        Dim b As Control

        If label = StringTable.GetString27() Then
            b = New Button
            If Editmode Then
                b.MinimumSize = New Size(0, 25)
            Else
                b.MinimumSize = New Size(0, 10)
            End If
            CopyButtonLayout(cmdSpace, b)
            b.Text = StringTable.GetString27()
            b.Enabled = Editmode
        ElseIf label = StringTable.GetString26() Then
            b = New Button
            If Editmode Then
                b.MinimumSize = New Size(0, 25)
            Else
                b.MinimumSize = New Size(0, 10)
            End If
            CopyButtonLayout(cmdLineEditMode, b)
            b.Text = StringTable.GetString29()
            b.Enabled = Editmode
        Else
            If Editmode Then
                b = New Button
                CopyButtonLayout(cmdLabel, b)
            Else
                b = New Label
                CopyLabelLayout(Me.lbLabel, b)
            End If
            b.Text = label
        End If


        PanelButtonWr.Insert(b, index)

        Return b
    End Function
    Private Sub CopyLabelLayout(src As Label, dest As Label)
        With src
            dest.Size = .Size
            dest.ImageAlign = .ImageAlign
            dest.FlatStyle = .FlatStyle
            dest.Left = .Left
            dest.Font = .Font
            dest.ForeColor = .ForeColor
            dest.BackColor = .BackColor
            dest.AutoSize = .AutoSize
            dest.TextAlign = .TextAlign
            dest.Anchor = .Anchor
        End With
    End Sub
    ''' <summary>
    ''' Copies the template's look. AutoSize is forced off so the wrap panel controls the size.
    ''' </summary>
    Private Sub CopyButtonLayout(src As Button, dest As Button)
        With src
            dest.Size = .Size
            dest.ImageAlign = .ImageAlign
            dest.FlatAppearance.BorderSize = .FlatAppearance.BorderSize
            dest.FlatAppearance.BorderColor = .FlatAppearance.BorderColor
            dest.TextImageRelation = .TextImageRelation
            dest.FlatStyle = .FlatStyle
            dest.Left = .Left
            dest.Font = .Font
            dest.ForeColor = .ForeColor
            dest.BackColor = .BackColor
            dest.AutoSize = False
            dest.TextAlign = .TextAlign

        End With

    End Sub

#End Region



#Region "Command Def"
    ''' <summary>
    ''' Routes a palette button click to the edit handler or the run handler, depending on Editmode.
    ''' </summary>
    Private Sub cmdCommandDef_Click(ByVal sender As Object, e As System.EventArgs) Handles PanelButtonWr.Button_Click
        If Editmode Then
            cmdCommandDef_Click_EditMode(sender, e)
        Else
            cmdCommandDef_Click_RunMode(sender, e)
        End If
    End Sub
    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        Try
            ' Runs the first selected button. With no selection the lookup throws, and the Catch
            ' re-enables the control.
            sender = PanelButtonWr.Selection()(0)
            cmdCommandDef_Click_RunMode(sender, e)
        Catch
            Me.Enabled = True
        End Try

    End Sub
    ''' <summary>
    ''' The event is raised before the command runs. The control is disabled during RunCommand and
    ''' re-enabled by Finally even when RunCommand throws.
    ''' </summary>
    Private Sub cmdCommandDef_Click_RunMode(ByVal sender As Object, e As System.EventArgs)
        Dim btn As Button = sender
        Dim cmdDef As ElvatiaToolPalette.CommandDef = TryCast(btn.Tag, ElvatiaToolPalette.CommandDef)
        Dim cmdRef As ElvatiaToolPalette.CommandRef = TryCast(btn.Tag, ElvatiaToolPalette.CommandRef)
        If cmdRef Is Nothing Then
            If cmdDef Is Nothing Then Exit Sub
            cmdRef = New ElvatiaToolPalette.CommandRef(cmdDef)
        End If
        RaiseEvent CommandDefClick(cmdDef, cmdRef)

        Me.Enabled = False
        Try
            RunCommand(cmdDef, cmdRef)
        Finally
            Me.Enabled = True
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Does nothing here. A derived control can override it to handle clicks in edit mode.
    ''' </summary>
    Public Overridable Sub cmdCommandDef_Click_EditMode(ByVal sender As System.Object, e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Skipped while Frozen or unparented. For example, setback 5 with a 200×300 border gives a
    ''' Panel1 at (5,5) sized 190×290. The header panel and the button panel are then re-wrapped
    ''' with different flags.
    ''' </summary>
    Private Sub ucPaletteControl_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Frozen Or Me.Parent Is Nothing Then Exit Sub
        Me.SuspendLayout()
        Try
            Panel1.Top = setback
            Panel1.Left = setback
            Panel1.Height = pnMouseMoveBorder.Height - setback * 2
            Panel1.Width = pnMouseMoveBorder.Width - setback * 2
        Catch
        End Try
        If PanelWHeader IsNot Nothing Then
            PanelWHeader.TriggerResize(False, True)
            PanelButtonWr.TriggerResize(True, False)
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub ucPaletteControl_MouseMove(sender As Object, e As MouseEventArgs) Handles pnMouseMoveBorder.MouseMove

        ' A setback of zero turns this off. For example, with setback 5 and width 200, X = 197
        ' leaves 3 pixels to the edge, so focus goes to the drawing view.
        If setback <> 0 AndAlso (e.X < setback OrElse e.Y < setback OrElse pnMouseMoveBorder.Width - e.X < setback OrElse pnMouseMoveBorder.Height - e.Y < setback) Then

            Utils.SetFocusToDwgView()
        End If


    End Sub
End Class
End Namespace
