''' <summary>
''' The progress window of MessageBoxX: a bar, the stage title, a description and Cancel.
''' </summary>
Public Class ProgressionBarX
    Inherits Form

    ''' <summary>
    ''' Raised when the bar has no owner form, so that the host can show it; flag tells whether it
    ''' is shown already, and the handler sets it once it shows the bar.
    ''' </summary>
    Public Shared Event ShowWithoutParent(ByVal bar As Form, ByRef flag As Boolean)

    Private Bar As New ProgressBar With {.Dock = DockStyle.Top, .Maximum = 100}
    Private lblTitle As New Label With {.Dock = DockStyle.Top, .Height = 20}
    Private lblDescription As New Label With {.Dock = DockStyle.Top, .Height = 20}
    Private WithEvents cmdCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Bottom}
    Private mShown As Boolean
    Private mMax, mSteps, mFrom, mShare As Integer

    Public Sub New()
        Me.Text = "Progress"
        Me.ClientSize = New Size(360, 90)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.Controls.AddRange(New Control() {lblDescription, Bar, lblTitle, cmdCancel})
    End Sub

    ''' <summary>
    ''' True once the user clicked Cancel.
    ''' </summary>
    Public Property CancelClicked As Boolean
    Public Property DisableCancel As Boolean
        Get
            Return Not cmdCancel.Enabled
        End Get
        Set(ByVal value As Boolean)
            cmdCancel.Enabled = Not value
        End Set
    End Property
    Public Property ProgressDescription As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal value As String)
            lblDescription.Text = value
            lblDescription.Refresh()
        End Set
    End Property

    Friend Sub StartStage(ByVal caption As String, ByVal title As String, ByVal max As Integer, ByVal share As Integer, ByVal start As Integer)
        If caption IsNot Nothing Then Me.Text = caption
        If title IsNot Nothing Then lblTitle.Text = title
        mFrom = If(start >= 0, Math.Min(start, 100), Bar.Value)
        mShare = If(share >= 0, share, 100 - mFrom)
        mMax = max
        mSteps = 0
        Bar.Style = If(max > 0, ProgressBarStyle.Blocks, ProgressBarStyle.Marquee)
        Bar.Value = mFrom
    End Sub

    Friend Sub StepForward(ByVal steps As Integer, ByVal text As String)
        mSteps += steps
        If text IsNot Nothing Then ProgressDescription = text
        If mMax > 0 Then Bar.Value = Math.Min(100, mFrom + mShare * Math.Min(mSteps, mMax) \ mMax)
    End Sub

    ''' <summary>
    ''' Shows the bar over owner; without one the host may show it (ShowWithoutParent), else it
    ''' shows on its own.
    ''' </summary>
    Friend Sub ShowBar(ByVal owner As Form)
        If Visible Then Exit Sub
        If owner IsNot Nothing Then
            Show(owner)
        Else
            RaiseEvent ShowWithoutParent(Me, mShown)
            If Not mShown Then Show()
        End If
        mShown = True
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        CancelClicked = True
    End Sub
End Class
