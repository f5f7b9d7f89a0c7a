Imports System.IO

Namespace ElvatiaToolPalette

    ''' <summary>
    ''' The settings that Main1 keeps in its JSON file: the data folder chosen by the user
    ''' (SettingPath), the program's default folder (DefaultPath) and named texts and integers.
    ''' </summary>
    Public Class CustomContentFolder

        Public Property Title As String
        Public Property DefaultPath As String
        Public Property SettingPath As String
        Public Property Texts As New Dictionary(Of String, String)
        Public Property Integers As New Dictionary(Of String, Integer)

        Public Sub New()
        End Sub

        Public Sub New(ByVal title As String, ByVal defaultPath As String, ByVal settingPath As String)
            Me.Title = title
            Me.DefaultPath = defaultPath
            Me.SettingPath = settingPath
        End Sub

        ''' <summary>
        ''' The path of relative under SettingPath; when only DefaultPath holds that file or folder,
        ''' the path under DefaultPath.
        ''' </summary>
        Public Function GetPath_DefaultSupport(ByVal relative As String) As String
            Dim result As String = Path.Combine(SettingPath, relative)
            If Not File.Exists(result) AndAlso Not Directory.Exists(result) Then
                Dim support As String = Path.Combine(DefaultPath, relative)
                If File.Exists(support) OrElse Directory.Exists(support) Then Return support
            End If
            Return result
        End Function

    End Class

End Namespace
