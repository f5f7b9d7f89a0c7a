' Caches the images used as command button icons and reads strings or bitmaps from native resource
' modules. Icons are keyed by file path in one shared dictionary, and the integer index that
' callers store is a position in its key order, with the empty entry added first. Per-size caches
' keyed by that index hold derived copies. A path that fails to load is cached as a shared
' placeholder until ReinitUnknownIcons retries it. Module handles from LoadLibrary are kept by
' resolved path in a dictionary that Reload does not clear.
Imports System.Runtime.InteropServices.Marshal
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO
Imports Toolbox
Imports App.Settings

Namespace ElvatiaToolPalette

    Public Class CommandButtonIcons

#Region " Load strings from IcoCustom files"
        ''' <summary>
        ''' Load string from IcoCustom file resource
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=CharSet.Ansi, SetLastError:=True)>
        Public Shared Function LoadLibrary(ByVal lpFileName As String) As IntPtr
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)>
        Public Shared Function FreeLibrary(hModule As IntPtr) As Boolean
        End Function

        <DllImport("User32", SetLastError:=True)>
        Public Shared Function LoadString(ByVal hInstance As IntPtr, ByVal uID As UInteger, ByVal lpBuffer As System.Text.StringBuilder, ByVal nBufferMax As Integer) As Integer
        End Function

#End Region

        ''' <summary>
        ''' Maps an icon path to its image, to Nothing before loading, or to the shared placeholder
        ''' when loading failed; every index used by this class is a position in its key order.
        ''' </summary>
        Private Shared m_IconDic As New Dictionary(Of String, Image)
        ''' <summary>
        ''' Per-size caches keyed by icon index hold whatever GetIcon(index, size, dic) produced,
        ''' Nothing included, and only Reload empties them.
        ''' </summary>
        Private Shared m_IconSmall As New Dictionary(Of Integer, Image)
        Private Shared m_IconIcon24 As New Dictionary(Of Integer, Image)
        Private Shared m_IconIcon32 As New Dictionary(Of Integer, Image)
        Private Shared m_IconIcon48 As New Dictionary(Of Integer, Image)
        Private Shared m_UnknownIcon As Image

        Public Shared Property dllFolderPath As String

        Shared Sub New()
            ' The empty key mapped to Nothing is added first so index 0 means no icon, and GetIcon
            ' returns Nothing for it without loading a file.
            m_IconDic.Add(Main1.msEmpty, Nothing)
            m_UnknownIcon = Placeholders.UnknownIcon()
        End Sub

        Public Shared Sub Reload()
            ' Recreates every icon cache so images load again on the next request; the module
            ' handle cache and the placeholder are kept.
            m_IconDic = New Dictionary(Of String, Image)
            m_IconDic.Add(Main1.msEmpty, Nothing)
            m_IconSmall = New Dictionary(Of Integer, Image)
            m_IconIcon24 = New Dictionary(Of Integer, Image)
            m_IconIcon32 = New Dictionary(Of Integer, Image)
            m_IconIcon48 = New Dictionary(Of Integer, Image)

        End Sub

        ''' <summary>
        ''' Module handles by resolved file path; an entry is added even when LoadLibrary returns
        ''' zero, so a failed load is not retried.
        ''' </summary>
        Private Shared m_dllPathIconDic As New Dictionary(Of String, System.IntPtr)

        ''' <summary>
        ''' Resolves dllfile, writes the found path back through ByRef, and returns a cached or new
        ''' module handle, or zero when no file is found. A missing file is searched for by name in
        ''' sourceFolderPath and all its subfolders, or in dllFolderPath when sourceFolderPath is
        ''' Nothing, and the first match wins; a folder equal to msEmpty skips the search.
        ''' </summary>
        Private Shared Function GetIconSource(ByRef dllfile As String, ByRef sourceFolderPath As String) As System.IntPtr
            If Not File.Exists(dllfile) Then
                For i As Integer = 0 To 0
                    Dim a1 = sourceFolderPath
                    If a1 Is Nothing AndAlso i = 0 Then
                        a1 = dllFolderPath
                    End If
                    If a1 = Main1.msEmpty Then Continue For
                    Dim c = Path.GetFileName(dllfile)
                    Dim files = Directory.GetFiles(a1, c, SearchOption.AllDirectories)
                    If files.Length > 0 Then
                        dllfile = files(0)
                        If File.Exists(dllfile) Then
                            Exit For
                        End If
                    End If
                Next

                If Not File.Exists(dllfile) Then
                    Return Nothing
                End If
            End If

            If m_dllPathIconDic.ContainsKey(dllfile) Then
                Return m_dllPathIconDic(dllfile)
            Else
                Dim d = LoadLibrary(dllfile)
                m_dllPathIconDic.Add(dllfile, d)
                Return d
            End If
        End Function


        Public Shared Function GetStringFromResource(ByVal index As Integer, ByVal dllfile As String, Optional sourceFolderPath As String = Nothing) As String
            Dim sb As New StringBuilder(127)
            Dim p = GetIconSource(dllfile, sourceFolderPath)
            ' No module gives Nothing; an exception from LoadString is swallowed, so the result is
            ' whatever the buffer holds, empty if nothing was written.
            If p = IntPtr.Zero Then Return Nothing
            Try
                LoadString(p, index, sb, 128)
            Catch ex As Exception
            End Try
            Return sb.ToString
        End Function

        Public Shared Function GetImageFromResource(ByVal iconname As String, ByVal dllfile As String, Optional sourceFolderPath As String = Nothing) As Image

            Dim p = GetIconSource(dllfile, sourceFolderPath)
            If p = IntPtr.Zero Then Return Nothing
            Return Bitmap.FromResource(p, iconname)

        End Function
        ''' <summary>
        ''' Browse for a icon or a dll file.
        ''' </summary>
        ''' <returns>Index</returns>
        Public Shared Function BrowseIcon() As Integer
            Dim dlg As New OpenFileDialog
            dlg.RestoreDirectory = False
            dlg.Filter = "All files (*.*)|*.*"
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim fileName = dlg.FileName
                ' A file that is already cached returns its existing index instead of adding a
                ' duplicate key.
                If m_IconDic.ContainsKey(fileName) Then
                    Return GetIconIndex(fileName)
                End If
                Try
                    Dim img = Image.FromFile(fileName)
                    m_IconDic.Add(fileName, img)
                    ' Count - 1 is taken as the new key's position, which GetIconPath and
                    ' GetIcon(index) read back.
                    Return m_IconDic.Count - 1
                Catch ex As Exception
                    MessageBoxX.Show("File is not recognized as image." & vbCrLf & fileName, False, False, False)
                    ' A file that is not an image reopens the dialog by recursion, until an image
                    ' is picked or the dialog is cancelled, which returns -1.
                    Return BrowseIcon()
                End Try
            Else
                Return -1
            End If
        End Function

        Public Shared Function Count() As Integer
            Return m_IconDic.Count
        End Function

        Public Shared Function GetIconPath(ByVal index As Integer)
            Return m_IconDic.Keys(index)
        End Function
        Public Shared Function GetIconIndex(ByVal iconpath As String) As Integer
            Dim i As Integer
            ' Linear scan in the same key order that the index methods use; -1 when the path is
            ' not cached.
            For Each a In m_IconDic.Keys
                If a = iconpath Then
                    Return i
                End If
                i += 1
            Next
            Return -1
        End Function


        Public Shared Function IconIsUnKnown(ByVal index As Integer) As Boolean
            ' A negative index returns Nothing, which converts to False; any exception from
            ' GetIcon counts as unknown.
            If index < 0 Then Return Nothing
            Try
                Dim c = GetIcon(index)
                Return c Is m_UnknownIcon
            Catch ex As Exception
                Return True
            End Try
        End Function

        ''' <param name="index">index of icon</param>
        Public Shared Function GetIcon(ByVal index As Integer) As Image
            If index < 0 Then Return Nothing
            Return GetIcon(m_IconDic.Keys(index))
        End Function

        Public Shared Function GetIcon24(ByVal index As Integer) As Image
            Return GetIcon(index, 24, m_IconIcon24)
        End Function

        Public Shared Function GetIcon16(ByVal index As Integer) As Image
            Return GetIcon(index, 16, m_IconSmall)
        End Function
        Public Shared Function GetIcon32(ByVal index As Integer) As Image
            Return GetIcon(index, 32, m_IconIcon32)
        End Function
        Public Shared Function GetIcon48(ByVal index As Integer) As Image
            Return GetIcon(index, 48, m_IconIcon48)
        End Function
        Public Shared Function GetIcon(ByVal index As Integer, ByVal size As Integer, ByVal dic As Dictionary(Of Integer, Image)) As Image
            ' Checks the per-size cache first. On a miss it takes the full image and passes size +
            ' 10 as the first size argument, so GetIcon24 passes 34, 24, 0, 0, 24, 24 to
            ' FillImage. The result is cached even when it is Nothing, so a sized copy made from
            ' the placeholder stays until Reload, even after ReinitUnknownIcons replaces the full
            ' image.
            If dic.ContainsKey(index) Then Return dic.Item(index)
            Dim k = 10, img As Image = GetIcon(index)
            If img IsNot Nothing Then
                img = Commons1.FillImage(img, size + k, size, 0, 0, size, size)
            End If

            dic.Add(index, img)
            Return img
        End Function

        ''' <summary>
        ''' Do not reload files
        ''' </summary>
        ''' <returns>When care files are instead of icon, it return the number, whose impossible retrieve</returns>
        Public Shared Function ReinitUnknownIcons() As Integer
            Dim ret As Integer
            ' ToList copies the keys because the called overload may assign to m_IconDic, and that
            ' would break a live enumeration of its Keys.
            For Each a In m_IconDic.Keys.ToList()
                ' Each call adds 1 for a placeholder that still cannot be reloaded, so the sum
                ' counts icons that cannot be recovered.
                ret += ReinitUnknownIcons(a)
            Next
            Return ret
        End Function

        Public Shared Function ReinitUnknownIcons(ByVal iconindex As Integer) As Integer
            Return ReinitUnknownIcons(m_IconDic.Keys(iconindex))
        End Function
        ''' <summary>
        ''' Do not return an image, if it's null originaly
        ''' If Image get to unknown picture, impossible to retrieve file, return number
        ''' </summary>
        ''' <param name="iconpath">full file path</param>
        ''' <returns>0 if ok
        ''' 1 else
        ''' </returns>
        Public Shared Function ReinitUnknownIcons(ByVal iconpath As String) As Integer
            ' The path must already be a key or the lookup throws. Nothing returns 0, as does an
            ' icon that loaded normally; only the placeholder is retried.
            Dim ima = m_IconDic(iconpath)
            If ima Is Nothing Then Return Nothing
            If ima Is m_UnknownIcon Then
                Dim realpath = GetRealPath(iconpath)
                If File.Exists(realpath) Then
                    Try
                        ' Replaces the placeholder so later GetIcon calls return the real image, a
                        ' copy as in GetIcon, so the file is not kept open.
                        Using bmp As New Bitmap(realpath)
                            ima = New Bitmap(bmp)
                        End Using
                        m_IconDic(iconpath) = ima
                    Catch ex As Exception
                        Return 1
                    End Try
                Else
                    Return 1
                End If
            End If
            Return 0
        End Function

        Public Shared Function GetIcon(ByVal iconpath As String) As Image
            ' A cached image is returned, and a cached Nothing is reloaded unless the key is the
            ' empty one. Loading copies the bitmap so the file is released when Using ends, and
            ' any failure caches the placeholder, which later calls return without retrying.
            If m_IconDic.ContainsKey(iconpath) Then
                Dim ima = m_IconDic.Item(iconpath)
                If ima IsNot Nothing OrElse iconpath = Main1.msEmpty Then
                    Return ima
                End If
            End If
            Try
                Dim realpath = GetRealPath(iconpath)
                Using bmp As New Bitmap(realpath)
                    GetIcon = New Bitmap(bmp)
                End Using
                m_IconDic(iconpath) = GetIcon
            Catch ex As Exception
                GetIcon = m_UnknownIcon
                m_IconDic(iconpath) = GetIcon
            End Try
        End Function

        ''' <summary>
        ''' Return full path name.
        ''' If file is not exists, return the full path of the same file in default support folder
        ''' </summary>
        ''' <param name="iconpath">icon file path. It can be relative path</param>
        ''' <returns>A full path</returns>
        Private Shared Function GetRealPath(ByVal iconpath As String) As String
            ' The empty path is returned unchanged, without a file check or a folder lookup.
            If iconpath = Main1.msEmpty Then
                Return iconpath
            End If

            If File.Exists(iconpath) Then
                Return iconpath
            End If

            ' Only the file name is kept, so a missing sub\a.png becomes a.png inside the default
            ' support folder for msIcoCustomFiles; if resolving that folder throws, msEmpty is
            ' returned.
            Dim filename = Path.GetFileName(iconpath)
            Try
                Return Path.Combine(Main1.DataFolder.GetPath_DefaultSupport(Main1.msIcoCustomFiles), filename)
            Catch ex As Exception
                Return Main1.msEmpty
            End Try
        End Function

    End Class

End Namespace
