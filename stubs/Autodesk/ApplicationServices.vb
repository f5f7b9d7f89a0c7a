' Stand-in for the AutoCAD .NET API, namespaces Autodesk.AutoCAD.ApplicationServices (+ .Core):
' the application with its open drawings (documents), system variables, dialogs and the ActiveX
' application object that the add-in reaches through CallByName. Written from the add-in's calls;
' a CAD system is not rebuilt.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices.Core

    Public Class Application
        ''' <summary>The system variables of the application, with their usual defaults.</summary>
        Private Shared ReadOnly Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"ACADVER", "24.1s (LMS Tech)"}, {"PRODUCT", "AutoCAD"}, {"LOCALE", "ENU"},
            {"LWUNITS", 1S}, {"LWDISPLAY", 0S}, {"LTSCALE", 1.0}, {"PSLTSCALE", 1S}, {"MEASUREMENT", 1S},
            {"INSUNITS", 4S}, {"LUNITS", 2S}, {"LUPREC", 4S}, {"AUNITS", 0S}, {"AUPREC", 0S},
            {"OSMODE", 4133S}, {"ORTHOMODE", 0S}, {"SNAPMODE", 0S}, {"GRIDMODE", 0S}, {"FILEDIA", 1S},
            {"CMDECHO", 1S}, {"EXPERT", 0S}, {"ATTREQ", 1S}, {"ATTDIA", 0S}, {"MIRRTEXT", 0S},
            {"PICKADD", 2S}, {"TILEMODE", 1S}, {"CTAB", "Model"}, {"TEXTSIZE", 2.5},
            {"HPNAME", "ANSI31"}, {"HPANG", 0.0}, {"HPSCALE", 1.0}, {"HPSPACE", 1.0}, {"HPDOUBLE", 0S},
            {"HPASSOC", 1S}, {"HPLAYER", "."}, {"HPCOLOR", "."}, {"HPBACKGROUNDCOLOR", "."}, {"HPTRANSPARENCY", "."},
            {"USERI1", 0S}, {"USERI2", 0S}, {"USERI3", 0S}, {"USERI4", 0S}, {"USERI5", 0S},
            {"USERR1", 0.0}, {"USERR2", 0.0}, {"USERR3", 0.0}, {"USERR4", 0.0}, {"USERR5", 0.0},
            {"USERS1", ""}, {"USERS2", ""}, {"USERS3", ""}, {"USERS4", ""}, {"USERS5", ""}}
        Private Shared ReadOnly ReadOnlyVars As String() = {"ACADVER", "PRODUCT", "LOCALE"}

        ''' <summary>The open drawings.</summary>
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection

        ''' <summary>
        ''' A variable of the active drawing (CLAYER, DIMSCALE, CMLEADERSTYLE, ...) or of the
        ''' application. An unknown name throws.
        ''' </summary>
        Public Shared Function GetSystemVariable(name As String) As Object
            Dim value As Object = Nothing
            Dim doc = DocumentManager.MdiActiveDocument
            If doc IsNot Nothing AndAlso doc.Database.GetVariable(name, value) Then Return value
            If Vars.TryGetValue(name, value) Then Return value
            Throw New ArgumentException("Unknown system variable: " & name)
        End Function

        ''' <summary>
        ''' Sets a variable; the value is converted to the variable's type. An unknown or read-only
        ''' name, a value of the wrong kind, or a style or layer the drawing lacks throws.
        ''' </summary>
        Public Shared Sub SetSystemVariable(name As String, value As Object)
            Dim doc = DocumentManager.MdiActiveDocument
            If doc IsNot Nothing AndAlso doc.Database.SetVariable(name, value) Then Exit Sub
            If Not Vars.ContainsKey(name) Then Throw New ArgumentException("Unknown system variable: " & name)
            If ReadOnlyVars.Contains(name.ToUpperInvariant) Then Throw New InvalidOperationException(name & " is read-only.")
            Vars(name) = Convert.ChangeType(value, Vars(name).GetType, CultureInfo.InvariantCulture)
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Class Application
        Inherits Core.Application

        ''' <summary>The ActiveX application object, for late-bound calls.</summary>
        Public Shared ReadOnly Property AcadApplication As Object = New ComApplication

        ''' <summary>Shows the form as a modal dialog.</summary>
        Public Shared Function ShowModalDialog(formToShow As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult
            Return formToShow.ShowDialog()
        End Function

        ''' <summary>Shows the form as a modeless window.</summary>
        Public Shared Sub ShowModelessDialog(formToShow As System.Windows.Forms.Form)
            formToShow.Show()
        End Sub
    End Class

    ''' <summary>The ActiveX application object as the add-in reaches it by name: the program folder and the active document.</summary>
    Public Class ComApplication
        ''' <summary>The folder of the program (the host).</summary>
        Public ReadOnly Property Path As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
            End Get
        End Property

        Public ReadOnly Property ActiveDocument As Object
            Get
                Return New ComDocument
            End Get
        End Property
    End Class

    Public Class ComDocument
        ''' <summary>Redraws the drawing from its database; the stand-in has no view, so it only says so.</summary>
        Public Sub Regen(whichViewports As Integer)
            Application.DocumentManager.MdiActiveDocument?.Editor.WriteMessage(vbLf & "Regenerating model." & vbLf)
        End Sub
    End Class

    Public Class DocumentCollection
        Private ReadOnly Docs As New List(Of Document)

        Public Property MdiActiveDocument As Document

        ''' <summary>Opens a drawing file of the stand-in's text format and makes it active; an open one is made active again.</summary>
        Public Function Open(fileName As String) As Document
            Dim doc = Find(fileName)
            If doc Is Nothing Then
                doc = New Document(Database.Read(fileName))
                Docs.Add(doc)
            End If
            MdiActiveDocument = doc
            Return doc
        End Function

        ''' <summary>A new, unnamed drawing, made active.</summary>
        Public Function Add() As Document
            Dim doc As New Document(New Database)
            Docs.Add(doc)
            MdiActiveDocument = doc
            Return doc
        End Function

        ''' <summary>The open document of that file, or Nothing.</summary>
        Friend Function Find(fileName As String) As Document
            Dim full = Path.GetFullPath(fileName)
            Return Docs.Find(Function(d) String.Equals(d.Database.Filename, full, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The open document whose database this is, or Nothing.</summary>
        Friend Function Find(db As Database) As Document
            Return Docs.Find(Function(d) d.Database Is db)
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As New Editor

        Friend Sub New(db As Database)
            Database = db
        End Sub

        ''' <summary>True when the drawing was read from a file.</summary>
        Public ReadOnly Property IsNamedDrawing As Boolean
            Get
                Return Database.Filename IsNot Nothing
            End Get
        End Property

        ''' <summary>Locks the document until the lock is disposed.</summary>
        Public Function LockDocument() As DocumentLock
            Return New DocumentLock
        End Function

        ''' <summary>Queues the string for the command line; the host runs it when the running command is done.</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            CommandQueue.Post(command)
        End Sub
    End Class

    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Stand-in only: the strings sent to the command line (SendStringToExecute, acedPostCommand),
    ''' in order, until the host takes them to run when it is idle.
    ''' </summary>
    Public NotInheritable Class CommandQueue
        Private Shared ReadOnly Items As New ConcurrentQueue(Of String)
        ''' <summary>Raised after each string is queued.</summary>
        Public Shared Event Posted As EventHandler

        Public Shared Sub Post(text As String)
            Items.Enqueue(text)
            RaiseEvent Posted(Nothing, EventArgs.Empty)
        End Sub

        Public Shared Function TryTake(ByRef text As String) As Boolean
            Return Items.TryDequeue(text)
        End Function
    End Class

End Namespace
