' Stand-in for FENROTOR_World, the licence library, and FENROTOR_World_Menu_Builder1, its menu
' builder. The licence stand-in always refuses: there is no licence service here, and no option,
' date or setting changes that. ButtonAutoWrap lays out one item of a wrap panel. Written from the
' add-in's calls.

Namespace FENROTOR_World

    Public Class LicenseOptions
        Public Property AppPath As String
        Public Property iCode As String
        Public Property SpecialKey As String
        Public Property ProductName As String
        Public Property ProductVersion As Version
        Public Property AcadAppCOM As Object
        Public Property TrialMode As License.TrialMode
        Public Property TrialLimit As Integer
    End Class

    Public Class License
        Public Enum TrialMode
            Days
        End Enum

        Public Shared Function NewLicense(options As LicenseOptions, key As String) As License
            Return New License
        End Function

        ''' <summary>
        ''' Always refuses: there is no licence and no trial, so the flag and the trial value are
        ''' cleared and the result is the refusal text.
        ''' </summary>
        Public Function CheckLicenseOrTrial(ByRef flag As Boolean, ByRef trialValue As Integer, b As Boolean) As String
            flag = False
            trialValue = 0
            Return "No licence: the licence service is not available."
        End Function
    End Class

End Namespace

Namespace FENROTOR_World_Menu_Builder1

    ''' <summary>
    ''' One item of a wrap panel: a button or a label that the panel stretches across its width;
    ''' TriggerResize makes it as tall as its text wrapped at that width needs (with its image
    ''' beside the text), and never lower than its MinimumSize. An item with no text keeps the
    ''' height of its MinimumSize.
    ''' </summary>
    Public Class ButtonAutoWrap
        Private ReadOnly mPanel As Panel
        Private ReadOnly mWrap As Boolean

        Public ReadOnly Property Control As Control

        Public ReadOnly Property Button As Button
            Get
                Return TryCast(Control, Button)
            End Get
        End Property

        Public ReadOnly Property Label As Label
            Get
                Return TryCast(Control, Label)
            End Get
        End Property

        ''' <param name="wrap">True: the height follows the wrapped text; False: the control keeps its height.</param>
        Public Sub New(control As Control, panel As Panel, wrap As Boolean)
            Me.Control = control
            mPanel = panel
            mWrap = wrap
            ' A label keeps the width that the panel gives it.
            If mWrap AndAlso Label IsNot Nothing Then Label.AutoSize = False
        End Sub

        Public Sub TriggerResize()
            If Control.Width <= 0 Then Control.Width = Math.Max(1, mPanel.ClientSize.Width - Control.Left)
            If Not mWrap Then Exit Sub
            Dim height = Control.MinimumSize.Height
            If Control.Text <> "" Then
                Dim img = Button?.Image
                Dim beside = img IsNot Nothing AndAlso Button.TextImageRelation <> TextImageRelation.ImageAboveText AndAlso Button.TextImageRelation <> TextImageRelation.TextAboveImage
                Dim textWidth = Math.Max(1, Control.Width - 8 - If(beside, img.Width + 4, 0))
                Dim textHeight = TextRenderer.MeasureText(Control.Text, Control.Font, New Size(textWidth, 0), TextFormatFlags.WordBreak).Height + 8
                If img Is Nothing Then
                    height = Math.Max(height, textHeight)
                ElseIf beside Then
                    height = Math.Max(height, Math.Max(textHeight, img.Height + 8))
                Else
                    height = Math.Max(height, textHeight + img.Height)
                End If
            End If
            Control.Height = height
        End Sub
    End Class

End Namespace
