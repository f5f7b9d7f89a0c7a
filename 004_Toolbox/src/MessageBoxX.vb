''' <summary>
''' The library's message box. While locked, messages are collected and shown together when the
''' lock is released; a message marked to show at once is shown even while locked.
''' </summary>
Public Class MessageBoxX
    ''' <summary>
    ''' The log of the current run, shown in its window on release after Lock(True).
    ''' </summary>
    Public Shared mLogTexts As New LogTexts("Title", "Status")
    ''' <summary>
    ''' The progress window that StartProgressionBarX shows.
    ''' </summary>
    Public Shared mProgBar As New ProgressionBarX
    ''' <summary>
    ''' Caption of the message boxes.
    ''' </summary>
    Public Shared Property Title As String

    Private Shared mLocked As Boolean
    Private Shared mShowLog As Boolean
    Private Shared mMessages As New List(Of String)

    ''' <summary>
    ''' Shows a message, or collects it while locked. isError picks the error icon, atOnce shows it
    ''' even while locked, question asks Yes / No. A collected message returns None.
    ''' </summary>
    Public Shared Function Show(ByVal text As String, ByVal isError As Boolean, ByVal atOnce As Boolean, ByVal question As Boolean) As DialogResult
        If mLocked AndAlso Not atOnce Then
            ' With the log shown on release, the message goes to the current log entry.
            If mShowLog AndAlso mLogTexts.Current IsNot Nothing Then
                mLogTexts.Current.AddContent(text, False)
            Else
                mMessages.Add(text)
            End If
            Return DialogResult.None
        End If
        Return MessageBox.Show(text, Title, If(question, MessageBoxButtons.YesNo, MessageBoxButtons.OK), If(isError, MessageBoxIcon.Error, MessageBoxIcon.Information))
    End Function

    ''' <summary>
    ''' Collects the messages from now on until Release or Clear. With showLog, Release also shows
    ''' the log window; a later Lock(False) keeps that.
    ''' </summary>
    Public Shared Sub Lock(ByVal showLog As Boolean)
        mLocked = True
        mShowLog = mShowLog OrElse showLog
    End Sub

    ''' <summary>
    ''' Ends the lock: closes the progress window and shows what was collected, under caption (or
    ''' Title when it is Nothing).
    ''' </summary>
    Public Shared Sub Release(ByVal caption As String)
        If caption Is Nothing Then caption = Title
        Dim messages As String = String.Join(vbCrLf, mMessages)
        Dim showLog As Boolean = mShowLog
        mLocked = False
        mShowLog = False
        mMessages.Clear()
        CloseProgressBar()
        If messages <> "" Then MessageBox.Show(messages, caption)
        If showLog Then mLogTexts.Show(caption, False)
    End Sub

    ''' <summary>
    ''' Drops the collected messages and the log, ends the lock and closes the progress window.
    ''' </summary>
    Public Shared Sub Clear()
        mMessages.Clear()
        mLogTexts = New LogTexts("Title", "Status")
        mLocked = False
        mShowLog = False
        CloseProgressBar()
    End Sub

    ''' <summary>
    ''' Starts a stage of the progress window: max steps (0 shows a busy bar) filling share percent
    ''' of the bar from start percent (-1: the rest of the bar; from where it stands).
    ''' </summary>
    Public Shared Sub StartProgressionBarX(ByVal caption As String, ByVal title As String, ByVal max As Integer, ByVal share As Integer, ByVal start As Integer, ByVal owner As Form)
        mProgBar.StartStage(caption, title, max, share, start)
        mProgBar.ShowBar(owner)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves the bar on by steps; text, when given, describes the step.
    ''' </summary>
    Public Shared Sub NextStepForward(ByVal steps As Integer, ByVal text As String)
        mProgBar.StepForward(steps, text)
        ' Lets the window paint and take a click on Cancel while the caller works.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Closes the progress window; the next start opens a new one.
    ''' </summary>
    Public Shared Sub CloseProgressBar()
        mProgBar.Close()
        mProgBar = New ProgressionBarX
    End Sub
End Class
