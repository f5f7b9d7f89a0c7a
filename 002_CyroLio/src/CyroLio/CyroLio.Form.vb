Namespace CyroLio
    ''' <summary>
    ''' Blank form; its caption comes from Ln.Form1_Text, which is set in InitializeComponent.
    ''' </summary>
    Public Class Form1

        Public Sub New()

            ' This call is required by the Windows Form Designer.

            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        End Sub

    End Class
End Namespace
