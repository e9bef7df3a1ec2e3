' A shared helper module: HTTP GET and POST calls that return the response body as text, a
' reachability ping, random alphanumeric strings, reads and writes of setting.ini next to the
' executable, and folder size and deletion utilities. The INI helpers feed IfOnline, which takes
' its ping host from the System section. DeleteFoldeSubFF combines GetFolderS, GetFileS,
' DeleteFolder and DeleteFile to empty a folder. Option Compare Text makes every string comparison
' here case-insensitive.
Option Compare Text
Imports System.IO
Imports System.Text
Imports System.Net

Module Cashier_main

    ''' <summary>
    ''' Public module fields are one program-wide copy that any code can read or change; nothing in
    ''' this module sets or reads them.
    ''' </summary>
    Public auth_code As String
    Public login_code As String
    Public out_trade_no As String

    '获取INI的声明
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    '写入INI的声明
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Public trade_status As String = ""
    Public sound_switch As Boolean = True

    Public show_time As Integer = 0
    Public num As Integer = 0

    Function GetData(ByVal url As String, ByVal data As String) As String
        ' The data is appended after "?" unchanged, so the caller must pass an already encoded
        ' query string.
        Dim request As HttpWebRequest = HttpWebRequest.Create(url & "?" & data)
        request.Method = "GET"
        Using sr As New StreamReader(request.GetResponse().GetResponseStream())
            Return sr.ReadToEnd()
        End Using
    End Function

    Function PostData(ByVal url As String, ByVal data As String) As String
        ' This setting is process-wide, and it makes the body go out without waiting for a
        ' 100-Continue reply.
        ServicePointManager.Expect100Continue = False
        Dim request As HttpWebRequest = HttpWebRequest.Create(url)
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        Dim enc = New UTF8Encoding()
        Dim bys_post = enc.GetBytes(data)
        ' The length is the UTF-8 byte count, not the character count, so "é" counts as 2. It must
        ' be set before GetRequestStream is called.
        request.ContentLength = bys_post.Length
        Dim writer As Stream = request.GetRequestStream()
        writer.Write(bys_post, 0, bys_post.Length)
        ' The request stream is closed before GetResponse so the body is complete when the
        ' response is requested.
        writer.Close()
        Using sr As New StreamReader(request.GetResponse().GetResponseStream())
            Return sr.ReadToEnd()
        End Using
    End Function

    Function IfOnline() As Boolean
        ' If the ping_host key is missing from the System section, the default host is used.
        If My.Computer.Network.Ping(GetINI("System", "ping_host", "api.pridelor.net")) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetRandString(ByVal lngNum As Long) As String
        Dim lngLoop As Long
        Dim lngBase As Integer
        If lngNum <= 0 Then Return ""
        lngBase = Len("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz")
        Randomize()
        Dim lngRand As Integer
        Dim strRand As String = ""
        For lngLoop = 1 To lngNum
            ' Rnd() lies in [0,1), so Rnd()*62+1 lies in [1,63) and Int gives 1 to 62, a valid Mid
            ' position. For example, 0.5 gives 32, the letter V.
            lngRand = Int(Rnd() * lngBase + 1)
            strRand = strRand & Mid("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", lngRand, 1)
        Next
        Return strRand
    End Function

    Public Function GetTempPath() As String
        ' The trailing backslash lets callers append a file name directly. The folder is not
        ' created here.
        Return System.IO.Path.GetTempPath & "RenvoDex\"
    End Function

    Public Function GetINI(ByVal Section As String, ByVal KeyName As String, ByVal lpDefault As String) As String
        Dim sRead As String
        ' LSet pads the empty string to 256 spaces, giving the API a buffer to write into.
        sRead = LSet(sRead, 256)
        Dim nLength As Integer
        nLength = Len(sRead)
        GetPrivateProfileString(Section, KeyName, lpDefault, sRead, nLength, Application.StartupPath & "/setting.ini")
        ' The API ends the value it writes with a null character, so everything before the first
        ' null is the result.
        GetINI = Left(sRead, InStr(sRead, vbNullChar) - 1)
    End Function

    Public Function WriteINI(ByVal Section As String, ByVal KeyName As String, ByVal lpString As String) As Long
        WriteINI = WritePrivateProfileString(Section, KeyName, lpString, Application.StartupPath & "/setting.ini")
    End Function

    Public Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long
        Dim ParentDir As New DirectoryInfo(DirPath)
        ' An exception ends the walk, and the function returns the bytes counted up to that point.
        Try
            For Each fi As FileInfo In ParentDir.GetFiles   '遍历父目录中所有文件，并计算大小总和
                GetFolderSize += fi.Length
            Next
            If IncludeSubFolders Then                       '默认遍历子目录
                For Each dir As DirectoryInfo In ParentDir.GetDirectories
                    ' The recursive call uses the default, so every level below is also included.
                    GetFolderSize += GetFolderSize(dir.FullName)
                Next
            End If
        Catch ex As Exception
            ex.ToString()
        End Try
    End Function


    ''' <summary>
    ''' 删除本文件下的子目录和子文件
    ''' </summary>
    ''' <param name="fpath">文件路径</param>
    Public Function DeleteFoldeSubFF(ByVal fpath As String)
        '加入异常处理，能使删除更彻底
        Try
            '获取该文件夹下的所有文件夹(放在数组中)
            Dim ArrDir As System.IO.DirectoryInfo() = GetFolderS(fpath)
            '先删除下面的所有文件夹
            For Each DirChild As System.IO.DirectoryInfo In ArrDir
                '删除子文件夹
                DeleteFolder(DirChild.FullName)
            Next
            '获取该文件夹下的所有文件
            Dim ArrFi As System.IO.FileInfo() = GetFileS(fpath)
            '再删除，下面的所有文件
            For Each FileChild As System.IO.FileInfo In ArrFi
                '删除文件
                DeleteFile(FileChild.FullName)
            Next
        Catch ex As Exception
            ' The first failure shows a message and skips all deletions that remain.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Function

    ''' <summary>
    ''' 删除指定文件
    ''' </summary>
    ''' <param name="fpath">文件路径</param>
    Public Function DeleteFile(ByVal fpath As String)
        If File.Exists(fpath) = True Then
            ' The file goes to the Recycle Bin. Only error dialogs are shown, and a cancel is
            ' ignored.
            My.Computer.FileSystem.DeleteFile(fpath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        End If
    End Function

    ''' <summary>
    ''' 删除指定文件夹
    ''' </summary>
    ''' <param name="folder">文件夹路径</param>
    Public Function DeleteFolder(ByVal folder As String)
        If Directory.Exists(folder) = True Then
            '第二个参数为 true 代表是 删除全部 null删除空的
            Directory.Delete(folder, True)
        End If
    End Function

    ''' <summary>
    ''' 获取该文件夹下的所有 文件信息
    ''' </summary>
    ''' <param name="fullPath">文件夹绝对路径</param>
    ''' <param name="fileExt">文件类型("*.txt") 默认为空</param>
    ''' <returns>FileInfo类型的数组 fileinfo[] </returns>
    Public Function GetFileS(ByVal fullPath As String, Optional ByVal fileExt As String = "") As System.IO.FileInfo()
        '先得到对应文件夹的 DirectoryInfo 类型
        Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(fullPath)
        Dim DirFile As System.IO.FileInfo()
        ' An empty pattern lists all files; anything else is passed to GetFiles as a wildcard
        ' pattern such as "*.txt".
        If fileExt = "" Then
            '所有的文件类型
            DirFile = di.GetFiles()
        Else
            DirFile = di.GetFiles(fileExt)
        End If
        Return DirFile
    End Function

    ''' <summary>
    ''' 获取该文件夹下的所有文件夹 目录信息
    ''' </summary>
    ''' <param name="fullPath">文件夹绝对路径</param>
    ''' <param name="searchPattern">文件名称 模糊匹配 如 Abc* 文件名中带有 abc的文件 默认全部匹配</param>
    ''' <returns>DirectoryInfo类型的数组</returns>
    Public Function GetFolderS(ByVal fullPath As String, Optional ByVal searchPattern As String = "") As System.IO.DirectoryInfo()
        '得到当前文件夹的目录信息
        Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(fullPath)
        Dim DirFolder As System.IO.DirectoryInfo()
        If (searchPattern = "") Then
            '如果文件夹名称为空 模糊匹配传入默认的值 *, 表示全部匹配
            DirFolder = di.GetDirectories()
        Else
            ' The pattern matches directory names, for example "Abc*".
            DirFolder = di.GetDirectories(searchPattern)
        End If
        Return DirFolder
    End Function
End Module
