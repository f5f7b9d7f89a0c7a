' The host program of the stand-ins: it plays AutoCAD's part and no more. It opens a drawing,
' loads the add-in and calls its IExtensionApplication, then runs the add-in's commands typed at
' its Command: prompt, while the WinForms message loop keeps the add-in's windows working.
'   Host.exe add-in.dll [drawing.txt]
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' The host's work, callable in-process too: open a drawing, load an add-in, run a command line
''' and the strings that the add-in sent to the command line. Input and Output redirect the editor.
''' </summary>
Public Class AcadHost
    Private ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Instances As New Dictionary(Of Type, Object)
    Private ReadOnly Apps As New List(Of IExtensionApplication)

    ''' <summary>Where prompts read their answers.</summary>
    Public Property Input As TextReader
        Get
            Return Editor.Input
        End Get
        Set(value As TextReader)
            Editor.Input = value
        End Set
    End Property

    ''' <summary>Where messages and prompts are written.</summary>
    Public Property Output As TextWriter
        Get
            Return Editor.Output
        End Get
        Set(value As TextWriter)
            Editor.Output = value
        End Set
    End Property

    ''' <summary>Opens the drawing file and makes it active; a new drawing for Nothing or "".</summary>
    Public Function OpenDrawing(path As String) As Document
        If String.IsNullOrEmpty(path) Then Return Application.DocumentManager.Add()
        Return Application.DocumentManager.Open(path)
    End Function

    ''' <summary>
    ''' Loads the add-in assembly, registers its CommandMethods by global name and calls Initialize
    ''' on the class that its ExtensionApplication attribute names.
    ''' </summary>
    Public Function LoadAddIn(path As String) As Assembly
        Dim asm = Assembly.LoadFrom(path)
        Dim types As Type()
        Try
            types = asm.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray
        End Try
        For Each t In types
            For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.Instance)
                For Each a As CommandMethodAttribute In m.GetCustomAttributes(GetType(CommandMethodAttribute), False)
                    Commands(a.GlobalName) = m
                Next
            Next
        Next
        For Each a As ExtensionApplicationAttribute In asm.GetCustomAttributes(GetType(ExtensionApplicationAttribute), False)
            Dim app = CType(Activator.CreateInstance(a.Type), IExtensionApplication)
            Apps.Add(app)
            app.Initialize()
        Next
        Return asm
    End Function

    ''' <summary>
    ''' Runs the command named on the line (ignoring case and a leading _ or .), then the strings
    ''' that it sent to the command line. False when no command has that name.
    ''' </summary>
    Public Function RunCommandLine(line As String) As Boolean
        Dim rest As String = Nothing
        Dim name = CommandName(line, rest)
        Dim found = name = "" OrElse Commands.ContainsKey(name)
        If found Then
            RunCommand(name)
        Else
            Output.WriteLine("Unknown command """ & name.ToUpperInvariant & """.")
        End If
        RunPosted()
        Return found
    End Function

    ''' <summary>
    ''' Runs, in order, the strings sent with SendStringToExecute or posted with acedPostCommand:
    ''' one that names an add-in command runs it; any other is written out as the macro that
    ''' AutoCAD would have run (^C for a cancel, ; for an Enter).
    ''' </summary>
    Public Sub RunPosted()
        Dim text As String = Nothing
        While CommandQueue.TryTake(text)
            Dim rest As String = Nothing
            Dim name = CommandName(text, rest)
            If name <> "" AndAlso rest = "" AndAlso Commands.ContainsKey(name) Then
                RunCommand(name)
            ElseIf text <> "" Then
                Output.WriteLine(vbLf & "Macro: " & text.Replace(ChrW(3), "^C").Replace(ChrW(27), "^C").Replace(vbCrLf, ";").Replace(vbCr, ";").Replace(vbLf, ";"))
            End If
        End While
    End Sub

    ''' <summary>Calls Terminate on each loaded add-in.</summary>
    Public Sub Terminate()
        For Each app In Apps
            app.Terminate()
        Next
    End Sub

    ''' <summary>The first word of a command line or macro, without cancels and the _ . ' prefixes; rest is what follows it.</summary>
    Private Shared Function CommandName(text As String, ByRef rest As String) As String
        Dim s = text.Replace("^C", "").Replace(ChrW(3), "").Replace(ChrW(27), "").TrimStart(" "c, "_"c, "."c, "'"c)
        Dim i = s.IndexOfAny({" "c, ";"c, ChrW(13), ChrW(10)})
        If i < 0 Then i = s.Length
        rest = s.Substring(i).Trim(" "c, ";"c, ChrW(13), ChrW(10))
        Return s.Substring(0, i)
    End Function

    Private Sub RunCommand(name As String)
        If name = "" Then Exit Sub
        Dim m = Commands(name)
        Try
            Dim target As Object = Nothing
            If Not m.IsStatic AndAlso Not Instances.TryGetValue(m.DeclaringType, target) Then
                target = Activator.CreateInstance(m.DeclaringType)
                Instances(m.DeclaringType) = target
            End If
            m.Invoke(target, Nothing)
        Catch ex As TargetInvocationException
            Output.WriteLine(vbLf & "Unhandled exception in " & name & ": " & ex.InnerException.ToString)
        End Try
    End Sub
End Class

''' <summary>
''' The console: a thread reads standard input into a queue; the UI thread takes each line as a
''' command when it is idle, and prompts inside a command take their answers from the same queue.
''' </summary>
Module Program
    Private ReadOnly Lines As New BlockingCollection(Of String)
    Private Host As AcadHost
    Private Ui As Control
    Private Busy As Boolean

    ''' <summary>
    ''' Under AutoCAD the entry program is native, so the add-in sees no entry assembly and
    ''' My.Application.Info gives the add-in's own folder and name: the host runs in a second
    ''' AppDomain, where the same holds.
    ''' </summary>
    <STAThread>
    Sub Main(args As String())
        Dim domain = AppDomain.CreateDomain("AutoCAD")
        domain.SetData("args", args)
        domain.DoCallBack(AddressOf Start)
    End Sub

    Private Sub Start()
        Dim args = CType(AppDomain.CurrentDomain.GetData("args"), String())
        System.Windows.Forms.Application.EnableVisualStyles()
        Host = New AcadHost With {.Input = New QueueReader, .Output = Console.Out}
        Editor.Echo = Console.IsInputRedirected
        Ui = New Control
        Ui.CreateControl()
        Dim handle = Ui.Handle
        System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, e) Console.WriteLine(vbLf & "Unhandled exception: " & e.Exception.ToString)

        Host.OpenDrawing(If(args.Length > 1, args(1), Nothing))
        If args.Length > 0 Then Host.LoadAddIn(args(0))
        AddHandler CommandQueue.Posted, Sub() Ui.BeginInvoke(New MethodInvoker(AddressOf Pump))
        Dim reader As New Thread(AddressOf ReadInput) With {.IsBackground = True}
        Console.Write(vbLf & "Command: ")
        reader.Start()
        System.Windows.Forms.Application.Run()
        Host.Terminate()
        Console.WriteLine()
    End Sub

    Private Sub ReadInput()
        Dim line = Console.In.ReadLine()
        While line IsNot Nothing
            Lines.Add(line)
            Ui.BeginInvoke(New MethodInvoker(AddressOf Pump))
            line = Console.In.ReadLine()
        End While
        Lines.CompleteAdding()
        Ui.BeginInvoke(New MethodInvoker(AddressOf Pump))
    End Sub

    ''' <summary>Runs what was posted and the queued command lines, unless a command is running; quits at the end of the input.</summary>
    Private Sub Pump()
        If Busy Then Exit Sub
        Busy = True
        Try
            Host.RunPosted()
            Dim line As String = Nothing
            While Lines.TryTake(line)
                If Editor.Echo Then Console.WriteLine(line)
                Host.RunCommandLine(line)
                Console.Write(vbLf & "Command: ")
            End While
            If Lines.IsCompleted Then System.Windows.Forms.Application.ExitThread()
        Finally
            Busy = False
        End Try
    End Sub

    ''' <summary>Gives the prompts their answers from the queue of input lines; Nothing at the end of the input.</summary>
    Private Class QueueReader
        Inherits TextReader
        Public Overrides Function ReadLine() As String
            Dim line As String = Nothing
            If Lines.TryTake(line, Timeout.Infinite) Then Return line
            Return Nothing
        End Function
    End Class
End Module
