' Keeps one lazily loaded settings object for the palette. DataFolder reads it from a JSON file in
' a data folder beside the application folder, and Save writes that same object back to the file.
' MyBasePath and MyDataPath compute both paths once and cache them, so reads and writes target the
' same file for the process. DataFileName and DataFolderPath get and set entries of that object,
' and their changes reach disk only when Save runs.
Imports System.IO
Imports Newtonsoft.Json
Imports Toolbox
Imports App.Strings

Namespace ElvatiaToolPalette
Public Class Main1

    ''' <summary>
    ''' The empty text: no icon path, no style name.
    ''' </summary>
    Public Const msEmpty As String = ""
    ''' <summary>
    ''' The icon folder under the data folder, where imported images are saved.
    ''' </summary>
    Public Shared msIcoCustomFiles As String = StringTable.DecodedString182()
    ''' <summary>
    ''' Property names that IsUnspecifiedValue of cmdInsertHatch and cmdSetUpProps tell apart.
    ''' </summary>
    Public Shared msPropAngle As String = NameOf(cmdInsertHatch.Angle)
    Public Shared msPropScale As String = NameOf(cmdInsertHatch.Scale)
    Public Shared msPropSpacing As String = NameOf(cmdInsertHatch.Spacing)
    Public Shared msPropPenwidth As String = NameOf(cmdInsertHatch.PenWidth)
    Public Shared msPropOffset As String = NameOf(cmdInsertHatch.Offset)
    Public Shared msPropLineweight As String = NameOf(cmdSetUpProps.LineWeight)
    Public Shared msPropLinetypeScale As String = NameOf(cmdSetUpProps.LinetypeScale)

    ''' <summary>
    ''' Holds Nothing until DataFolder first runs, then is shared by every caller, so edits made
    ''' through any property are what Save writes.
    ''' </summary>
    Private Shared mydata As CustomContentFolder
    Public Shared ReadOnly Property DataFolder As CustomContentFolder
        Get
            If mydata Is Nothing Then
                ' Any failure here, such as a missing file or a file that deserializes to Nothing,
                ' falls through to a fresh default folder, so DataFolder never returns Nothing.
                Try
                    Dim ser = New JsonSerializer()

                    Using fl = New StreamReader(MyDataPath)
                        mydata = ser.Deserialize(fl, GetType(CustomContentFolder))
                        ' Title and DefaultPath are overwritten after loading, so values stored in
                        ' the file for them are not used.
                        mydata.Title = My.Application.Info.ProductName
                        mydata.DefaultPath = MyBasePath
                    End Using
                Catch ex As Exception
                    mydata = New CustomContentFolder(My.Application.Info.ProductName, MyBasePath, MyBasePath)
                End Try
            End If
            Return mydata
        End Get
    End Property

    Private Shared mymainpath As String
    Private Shared Function MyBasePath() As String
        If mymainpath Is Nothing Then
            mymainpath = My.Application.Info.DirectoryPath
            ' GetDirectoryName steps up one level from the application folder, so the data folder
            ' sits beside that folder rather than inside it.
            mymainpath = Path.GetDirectoryName(mymainpath)
            mymainpath = Path.Combine(mymainpath, StringTable.DecodedString254())
        End If
        Return mymainpath
    End Function

    Private Shared myfullpath As String

    Private Shared Function MyDataPath() As String
        If myfullpath Is Nothing Then
            myfullpath = Path.Combine(MyBasePath, StringTable.DecodedString255())
        End If
        Return myfullpath
    End Function
    Public Shared Sub Save()
        Try
            Dim ser = New JsonSerializer()
            ' Read before the writer truncates the file, so settings not yet loaded are kept.
            Dim data = DataFolder
            Using fl = New StreamWriter(MyDataPath)
                ser.Serialize(fl, data)
            End Using
        Catch ex As Exception

        End Try
    End Sub


    Public Shared Property DataFileName As String
        Get
            Try
                ' If the lookup throws, a fixed default name is returned instead. The setter
                ' writes the entry without that guard.
                Return DataFolder.Texts(StringTable.DecodedString256())
            Catch ex As Exception
                Return StringTable.DecodedString257()
            End Try
        End Get
        Set(value As String)
            DataFolder.Texts(StringTable.DecodedString256()) = value
        End Set
    End Property
    Public Shared Property DataFolderPath As String
        Get
            Return DataFolder.SettingPath
        End Get
        Set(value As String)
            DataFolder.SettingPath = value
        End Set
    End Property

End Class
End Namespace
