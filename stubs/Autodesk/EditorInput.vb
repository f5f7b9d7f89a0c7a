' Stand-in for the AutoCAD .NET API, namespace Autodesk.AutoCAD.EditorInput: the command line.
' Messages go to Editor.Output and prompts read their answers from Editor.Input, one line each
' (the host sets both). Written from the add-in's calls.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        OK
        None
        Cancel
    End Enum

    Public Class PromptResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property StringResult As String
        Friend Sub New(status As PromptStatus, stringResult As String)
            Me.Status = status
            Me.StringResult = stringResult
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public ReadOnly Property Value As Point3d
        Friend Sub New(status As PromptStatus, value As Point3d)
            MyBase.New(status, Nothing)
            Me.Value = value
        End Sub
    End Class

    ''' <summary>
    ''' A keyword prompt. The message may show the keywords in brackets and a default in angle
    ''' brackets ("Fix [Yes/No] &lt;No&gt;"); globalKeywords are the names, split by spaces, that an
    ''' answer gives, in the order of the shown ones.
    ''' </summary>
    Public Class PromptKeywordOptions
        Friend ReadOnly Message As String
        Friend ReadOnly Keywords As String()
        Public Property AppendKeywordsToMessage As Boolean

        Public Sub New(messageAndKeywords As String, globalKeywords As String)
            Message = messageAndKeywords
            Keywords = globalKeywords.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        End Sub
    End Class

    Public Class Editor
        ''' <summary>Stand-in only: where prompts read their answers, one line each.</summary>
        Public Shared Property Input As TextReader = Console.In
        ''' <summary>Stand-in only: where messages and prompts are written.</summary>
        Public Shared Property Output As TextWriter = Console.Out
        ''' <summary>Stand-in only: writes each answer after its prompt, for input that is not typed.</summary>
        Public Shared Property Echo As Boolean = True

        ''' <summary>The message, formatted with the parameters when there are any.</summary>
        Public Sub WriteMessage(message As String, ParamArray parameter As Object())
            Output.Write(If(parameter IsNot Nothing AndAlso parameter.Length > 0, String.Format(message, parameter), message))
            Output.Flush()
        End Sub

        ''' <summary>Reads one answer; Nothing at the end of the input or for ^C / *Cancel*, which cancel.</summary>
        Private Function Ask(prompt As String) As String
            WriteMessage(prompt)
            Dim answer = Input.ReadLine()
            If Echo Then Output.WriteLine(answer)
            If answer IsNot Nothing Then answer = answer.Trim
            If answer = "^C" OrElse String.Equals(answer, "*Cancel*", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Return answer
        End Function

        ''' <summary>
        ''' The answer matches a keyword when it begins it (ignoring case, and a leading _); an empty
        ''' answer takes the default. Other answers ask again. The result is the global keyword.
        ''' </summary>
        Public Function GetKeywords(options As PromptKeywordOptions) As PromptResult
            Dim shown = Regex.Match(options.Message, "\[([^\]]*)\]")
            Dim locals = If(shown.Success, shown.Groups(1).Value.Split("/"c), options.Keywords)
            Dim prompt = options.Message
            If options.AppendKeywordsToMessage AndAlso Not shown.Success Then prompt = prompt.TrimEnd(" "c, ":"c) & " [" & String.Join("/", options.Keywords) & "]: "
            Dim dflt = Regex.Match(options.Message, "<([^>]*)>")
            Do
                Dim answer = Ask(prompt)
                If answer Is Nothing Then Return New PromptResult(PromptStatus.Cancel, Nothing)
                If answer = "" Then
                    If Not dflt.Success Then Return New PromptResult(PromptStatus.None, "")
                    answer = dflt.Groups(1).Value
                End If
                answer = answer.TrimStart("_"c)
                For i = 0 To options.Keywords.Length - 1
                    Dim local = If(i < locals.Length, locals(i).Trim, options.Keywords(i))
                    If local.StartsWith(answer, StringComparison.OrdinalIgnoreCase) OrElse options.Keywords(i).StartsWith(answer, StringComparison.OrdinalIgnoreCase) Then
                        Return New PromptResult(PromptStatus.OK, options.Keywords(i))
                    End If
                Next
                WriteMessage(vbLf & "Invalid option keyword." & vbLf)
            Loop
        End Function

        ''' <summary>Reads a point typed as x,y or x,y,z; other answers ask again, an empty one gives None.</summary>
        Public Function GetPoint(message As String) As PromptPointResult
            Do
                Dim answer = Ask(message)
                If answer Is Nothing Then Return New PromptPointResult(PromptStatus.Cancel, Nothing)
                If answer = "" Then Return New PromptPointResult(PromptStatus.None, Nothing)
                Dim xyz = answer.Split(","c)
                Dim v(2) As Double
                Dim ok = xyz.Length = 2 OrElse xyz.Length = 3
                For i = 0 To xyz.Length - 1
                    If ok Then ok = Double.TryParse(xyz(i), NumberStyles.Float, CultureInfo.InvariantCulture, v(i))
                Next
                If ok Then Return New PromptPointResult(PromptStatus.OK, New Point3d(v(0), v(1), v(2)))
                WriteMessage(vbLf & "Invalid point." & vbLf)
            Loop
        End Function
    End Class

End Namespace
