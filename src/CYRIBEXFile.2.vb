' Writes creation, access and write times onto a folder through a handle opened with CreateFileW,
' converts between DateTime and the two 32-bit halves of a FILETIME, and reads plain and
' compressed file sizes. String helpers build unique temp file names, add trailing separators,
' strip a root prefix, pick out a drive or UNC share, replace invalid characters and resolve .lnk
' shortcuts. GetFileTime and the size readers share GetFileSize(low, high), which joins two
' Integers into one Long, so times and sizes from FindDataW go through the same step. The
' GetFileList region holds scan settings as fields and properties, and each of its overloads fills
' in defaults and forwards to a longer overload. Apart from the GetRunOkFileName alias and the
' property accessors, the methods catch their own exceptions and fall back to a default return
' value instead of throwing.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles
Partial Public Class CYRIBEXFile
    Implements IDisposable
#Region "Path Method"
    ''' <summary>
    ''' Add kernel32.dll CreateFileW Method
    ''' 新增 Kernel32.dll CreateFileW 方法
    ''' https://learn.microsoft.com/zh-tw/windows/win32/api/fileapi/nf-fileapi-createfilew
    ''' </summary>
    ''' <param name="lpFileName"></param>
    ''' <param name="dwDesiredAccess"></param>
    ''' <param name="dwShareMode"></param>
    ''' <param name="lpSecurityAttributes"></param>
    ''' <param name="dwCreationDisposition"></param>
    ''' <param name="dwFlagsAndAttributes"></param>
    ''' <param name="hTemplateFile"></param>
    ''' <returns></returns>
    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="CreateFileW", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Private Shared Function CreateFileW(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByRef lpSecurityAttributes As CYRIBEX_SECURITY_ATTRIBUTES, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Add kernel32.dll CreateFileW Method
    ''' 新增 Kernel32.dll CreateFileW 方法
    ''' https://learn.microsoft.com/zh-tw/windows/win32/api/fileapi/nf-fileapi-createfilew
    ''' </summary>
    ''' <param name="lpFileName"></param>
    ''' <param name="dwDesiredAccess"></param>
    ''' <param name="dwShareMode"></param>
    ''' <param name="lpSecurityAttributes"></param>
    ''' <param name="dwCreationDisposition"></param>
    ''' <param name="dwFlagsAndAttributes"></param>
    ''' <param name="hTemplateFile"></param>
    ''' <returns></returns>
    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="CreateFileW", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Private Shared Function CreateFileW(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Add kernel32.dll SetFileTime Method
    ''' 新增 Kernel32.dll SetFileTime 方法
    ''' https://learn.microsoft.com/zh-tw/windows/win32/api/fileapi/nf-fileapi-setfiletime
    ''' </summary>
    ''' <param name="hFile"></param>
    ''' <param name="lpCreationTime"></param>
    ''' <param name="lpLastAccessTime"></param>
    ''' <param name="lpLastWriteTime"></param>
    ''' <returns></returns>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="SetFileTime", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)>
    Private Shared Function SetFileTime(ByVal hFile As IntPtr, ByVal lpCreationTime As CYRIBEX_FILETIME, ByVal lpLastAccessTime As CYRIBEX_FILETIME, ByVal lpLastWriteTime As CYRIBEX_FILETIME) As Boolean
    End Function
    ''' <summary>
    ''' Add kernel32.dll SetFileTime Method
    ''' 新增 Kernel32.dll SetFileTime 方法
    ''' https://learn.microsoft.com/zh-tw/windows/win32/api/fileapi/nf-fileapi-setfiletime
    ''' </summary>
    ''' <param name="hFile"></param>
    ''' <param name="lpCreationTime"></param>
    ''' <param name="lpLastAccessTime"></param>
    ''' <param name="lpLastWriteTime"></param>
    ''' <returns></returns>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="SetFileTime", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)>
    Private Shared Function SetFileTime(ByVal hFile As IntPtr, ByVal lpCreationTime As IntPtr, ByVal lpLastAccessTime As IntPtr, ByVal lpLastWriteTime As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Add kernel32.dll CloseHandle Method
    ''' 新增 Kernel32.dll CloseHandle 方法
    ''' https://learn.microsoft.com/zh-tw/windows/win32/api/handleapi/nf-handleapi-closehandle
    ''' </summary>
    ''' <param name="hObject"></param>
    ''' <returns></returns>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="CloseHandle", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)>
    Private Shared Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Add kernel32.dll FindClose Method
    ''' 新增 Kernel32.dll FindClose 方法
    ''' https://learn.microsoft.com/zh-tw/windows/win32/api/fileapi/nf-fileapi-findclose
    ''' https://www.pinvoke.net/default.aspx/kernel32/FindClose.html
    ''' </summary>
    ''' <param name="hFindFile"></param>
    ''' <returns></returns>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="FindClose", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)>
    Private Shared Function FindClose(ByVal hFindFile As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Set The Directry Time
    ''' 設定資料夾時間
    ''' </summary>
    ''' <param name="StrVal_Path"></param>
    ''' <param name="DateVal_CreateTime"></param>
    ''' <param name="DateVal_LastAccessTime"></param>
    ''' <param name="DateVal_LastWriteTime"></param>
    ''' <returns></returns>
    Public Function SetDirectryTime(ByVal StrVal_Path As String, ByVal DateVal_CreateTime As DateTime, ByVal DateVal_LastAccessTime As DateTime, ByVal DateVal_LastWriteTime As DateTime) As Boolean
        ' Stays False unless SetFileTime reports success, so a missing folder, a refused handle, a
        ' date the conversion rejects and any exception caught below all return False.
        Dim BlnVal_Return As Boolean = False
        ' -1 is INVALID_HANDLE_VALUE, which CreateFileW returns on failure. Starting with it as
        ' the "no handle" marker lets the outer Finally close only a handle that was actually
        ' opened.
        Dim hDir As IntPtr = New IntPtr(-1)
        Try
            Dim motoDirPath As String = GetAPIFilePath(StrVal_Path, False)
            Dim sa As New CYRIBEX_SECURITY_ATTRIBUTES
            sa.nLength = Marshal.SizeOf(sa)
            sa.lpSecurityDescriptor = IntPtr.Zero
            sa.bInheritHandle = True
            ' &H40000000 is GENERIC_WRITE, 3 is FILE_SHARE_READ Or FILE_SHARE_WRITE, 3 is OPEN_EXISTING and &H2000000
            ' is FILE_FLAG_BACKUP_SEMANTICS. Windows only hands out a directory handle when that
            ' last flag is set, so without it this call fails for every folder. OPEN_EXISTING
            ' means a missing folder is not created; the call fails and the method returns False.
            hDir = CreateFileW(motoDirPath, &H40000000, 3, IntPtr.Zero, 3, &H2000000, IntPtr.Zero)

            ' A failed open skips every allocation and falls straight through to the Finally and a
            ' False result.
            If hDir <> New IntPtr(-1) Then
                ' A FILETIME is a 64-bit count of 100-nanosecond intervals since 1601-01-01 UTC,
                ' so eight bytes hold one value.
                Dim oneDateSize As Integer = 8
                ' All three pointers start at Zero so the Finally below can tell which buffers
                ' were really allocated if an allocation or a write throws partway through.
                Dim UnmanagedZeroPtr_dateCreate As IntPtr = IntPtr.Zero
                Dim UnmanagedZeroPtr_dateLastAccess As IntPtr = IntPtr.Zero
                Dim UnmanagedZeroPtr_dateLastWrite As IntPtr = IntPtr.Zero
                ' The inner Try frees the unmanaged buffers in its own Finally, which runs before
                ' the outer Finally closes the directory handle. Memory is therefore released on
                ' every path, whether or not SetFileTime is reached.
                Try
                    '------------------------------------
                    'Create
                    UnmanagedZeroPtr_dateCreate = Marshal.AllocHGlobal(oneDateSize)
                    ' ToFileTime treats a Local or Unspecified DateTime as local time and converts
                    ' it to UTC first, while a Utc value is used as is. A date that lands before
                    ' 1601 UTC throws ArgumentOutOfRangeException; the Catch takes it before
                    ' SetFileTime runs, and the method returns False.
                    Marshal.WriteInt64(UnmanagedZeroPtr_dateCreate, 0, DateVal_CreateTime.ToFileTime)

                    '------------------------------------
                    'LastAccess
                    UnmanagedZeroPtr_dateLastAccess = Marshal.AllocHGlobal(oneDateSize)
                    Marshal.WriteInt64(UnmanagedZeroPtr_dateLastAccess, 0, DateVal_LastAccessTime.ToFileTime)

                    '------------------------------------
                    'LastWrite
                    UnmanagedZeroPtr_dateLastWrite = Marshal.AllocHGlobal(oneDateSize)
                    ' Passing IntPtr arguments picks the pointer overload of SetFileTime, so the
                    ' API receives the address of each eight-byte buffer, which is the FILETIME
                    ' pointer it expects.
                    Marshal.WriteInt64(UnmanagedZeroPtr_dateLastWrite, 0, DateVal_LastWriteTime.ToFileTime)

                    '------------------------------------
                    'Set 3 date 设置文件的创建时间, 访问时间, 修改时间
                    BlnVal_Return = SetFileTime(hDir, UnmanagedZeroPtr_dateCreate, UnmanagedZeroPtr_dateLastAccess, UnmanagedZeroPtr_dateLastWrite)
                Catch ex As Exception

                Finally
                    ' Each buffer is checked, freed and reset on its own, so a failure after the
                    ' first AllocHGlobal still releases exactly the blocks that were taken and
                    ' none is freed twice.
                    If UnmanagedZeroPtr_dateCreate <> IntPtr.Zero Then
                        Marshal.FreeHGlobal(UnmanagedZeroPtr_dateCreate)
                        UnmanagedZeroPtr_dateCreate = IntPtr.Zero
                    End If
                    If UnmanagedZeroPtr_dateLastAccess <> IntPtr.Zero Then
                        Marshal.FreeHGlobal(UnmanagedZeroPtr_dateLastAccess)
                        UnmanagedZeroPtr_dateLastAccess = IntPtr.Zero
                    End If
                    If UnmanagedZeroPtr_dateLastWrite <> IntPtr.Zero Then
                        Marshal.FreeHGlobal(UnmanagedZeroPtr_dateLastWrite)
                        UnmanagedZeroPtr_dateLastWrite = IntPtr.Zero
                    End If
                End Try
            End If

        Catch ex As Exception

        Finally
            '----
            If hDir <> New IntPtr(-1) Then
                ' CloseHandle gets its own Try so that nothing thrown while closing can leave the
                ' Finally. Resetting hDir to -1 marks the handle as closed.
                Try
                    CloseHandle(hDir)
                    hDir = New IntPtr(-1)
                Catch ex As Exception

                End Try

            End If
        End Try

        ' True only when the folder was opened and SetFileTime succeeded on it.
        Return BlnVal_Return
    End Function
    ''' <summary>
    ''' Convert To FILETIME
    ''' 轉換為 FILETIME
    ''' </summary>
    ''' <param name="DateVal_Day"></param>
    ''' <returns></returns>
    Public Function ConvertToFILETIME(ByVal DateVal_Day As DateTime) As CYRIBEX_FILETIME
        ' A new structure holds zero in both halves. If ToFileTime throws, for example for a date
        ' before 1601 UTC, the caller gets this zero FILETIME back rather than an exception.
        Dim ClsVal_CYRIBEX_FILETIME As New CYRIBEX_FILETIME
        Try
            '-----
            Dim oneDateSize As Integer = 8
            Dim UnmanagedZeroPtr As IntPtr = IntPtr.Zero

            Try
                UnmanagedZeroPtr = Marshal.AllocHGlobal(oneDateSize)
                ' ToFileTime applies the same local-to-UTC rule as in SetDirectryTime, so the
                ' FILETIME always holds UTC ticks.
                Dim values As Long = DateVal_Day.ToFileTime
                Marshal.WriteInt64(UnmanagedZeroPtr, 0, values)
                ' The Int64 is written once and then read back as two Int32 values from offsets 0
                ' and 4, giving the low and high halves in native byte order. Example: on
                ' little-endian Windows, &H01D0000012345678 splits into low &H12345678 and high
                ' &H01D00000. A half whose top bit is set comes back as a negative Integer, but
                ' its bits are unchanged.
                ClsVal_CYRIBEX_FILETIME.dwLowDateTime = Marshal.ReadInt32(UnmanagedZeroPtr, 0)
                ClsVal_CYRIBEX_FILETIME.dwHighDateTime = Marshal.ReadInt32(UnmanagedZeroPtr, 4)
            Catch ex As Exception

            Finally
                If UnmanagedZeroPtr <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(UnmanagedZeroPtr)
                    UnmanagedZeroPtr = IntPtr.Zero
                End If
            End Try

        Catch ex As Exception

        End Try
        Return ClsVal_CYRIBEX_FILETIME
    End Function
    ''' <summary>
    ''' Get RunOk FileName
    ''' 取得執行正常的檔案名
    ''' </summary>
    ''' <param name="StrVal_FileName"></param>
    ''' <returns></returns>
    Public Function GetRunOkFileName(ByVal StrVal_FileName As String) As String
        ' Thin alias: the result is whatever GetRunFileName returns for the same argument.
        Return GetRunFileName(StrVal_FileName)
    End Function
    ''' <summary>
    ''' Create Tmp File
    ''' 建立 Tmp File
    ''' </summary>
    ''' <param name="StrVal_CreateFolder"></param>
    ''' <param name="StrVal_PrefixName"></param>
    ''' <param name="StrVal_ExName"></param>
    ''' <returns></returns>
    Public Function CreateTmpFile(ByVal StrVal_CreateFolder As String, ByVal StrVal_PrefixName As String, ByVal StrVal_ExName As String) As String
        ' Nothing is returned for a Nothing or empty folder, and also whenever folder creation or
        ' file creation throws.
        Dim StrVal_Return As String = Nothing
        Try
            If Not String.IsNullOrEmpty(StrVal_CreateFolder) Then
                Dim StrVal_MotoCreateFolder As String
                StrVal_MotoCreateFolder = StrVal_CreateFolder
                ' With the trailing separator in place, the folder and the generated name can be
                ' joined by plain concatenation below.
                If Not StrVal_MotoCreateFolder.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                    StrVal_MotoCreateFolder = StrVal_MotoCreateFolder & System.IO.Path.DirectorySeparatorChar
                End If

                ' A missing folder is created first. If that fails, the FileStream open below
                ' throws and the method returns Nothing.
                If Not IsFolder(StrVal_MotoCreateFolder) Then
                    CreateFolder(StrVal_MotoCreateFolder)
                End If
                '----
                Dim IntVal_Tmp As Integer
                Dim StrVal_TmpFile As String
                ' The name depends only on the tick count, so the loop keeps building the same
                ' name until TickCount moves on to a value whose file does not exist yet.
                Do
                    ' TickCount counts milliseconds since boot and turns negative after about 24.9
                    ' days. The mask keeps the value between 0 and &H7FFFFFFF, so the hex text
                    ' below never has more than eight significant digits.
                    IntVal_Tmp = Environment.TickCount And Integer.MaxValue '將符號位（正負號）清0
                    ' Example: prefix "tmp", tick 305419896 (&H12345678) and extension "dat" give
                    ' "tmp0000000012345678.dat". Convert.ToString with base 16 writes lowercase
                    ' hex, and the name is padded to 16 digits.
                    StrVal_TmpFile = StrVal_PrefixName & Convert.ToString(IntVal_Tmp, 16).PadLeft(16, CChar("0"))
                    If Not String.IsNullOrEmpty(StrVal_ExName) Then
                        StrVal_TmpFile = StrVal_TmpFile & "." & StrVal_ExName
                    End If
                    StrVal_TmpFile = StrVal_MotoCreateFolder & StrVal_TmpFile
                Loop While IsFile(StrVal_TmpFile)
                ' CreateNew throws if the name appeared between the IsFile check and this open,
                ' for example from another process. The Catch then returns Nothing instead of
                ' handing out a file created by someone else.
                Using ClsVal_Stream = New System.IO.FileStream(StrVal_TmpFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite)
                    ClsVal_Stream.SetLength(0)
                    ClsVal_Stream.Close()
                End Using
                ' The path is returned only after the empty file really exists on disk.
                StrVal_Return = StrVal_TmpFile
            End If
        Catch ex As Exception

        End Try
        Return StrVal_Return
    End Function
    ''' <summary>
    ''' Add last DirectorySeparatorChar
    ''' 加入最後一個目錄分隔符號
    ''' </summary>
    ''' <param name="StrVal_Path"></param>
    ''' <returns></returns>
    Public Function AddLastDirectorySeparatorChar(ByVal StrVal_Path As String) As String
        ' Example: "C:\Temp" becomes "C:\Temp\", and "C:\Temp\" is returned unchanged. A Nothing
        ' input makes EndsWith throw; the exception is caught and Nothing comes back.
        Dim StrVal_Return As String
        StrVal_Return = StrVal_Path
        Try
            If Not StrVal_Return.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                StrVal_Return = StrVal_Return & System.IO.Path.DirectorySeparatorChar
            End If
        Catch ex As Exception

        End Try
        Return StrVal_Return
    End Function
    ''' <summary>
    ''' Check And Cut Root Folder
    ''' 檢查與剪下根資料夾
    ''' </summary>
    ''' <param name="StrVal_SourcePath"></param>
    ''' <param name="StrVal_RootPath"></param>
    ''' <returns></returns>
    Public Function CheckAndCutRootFolder(ByVal StrVal_SourcePath As String, ByVal StrVal_RootPath As String) As String
        ' The prefix test upper-cases both strings with the current culture, so it ignores case.
        ' Example: source "C:\Data\a.txt" with root "c:\data" gives "\a.txt", and with root
        ' "c:\data\" gives "a.txt". A source that does not start with the root, or an empty root,
        ' is returned unchanged.
        Dim StrVal_Return As String
        StrVal_Return = StrVal_SourcePath
        Try
            If Not String.IsNullOrEmpty(StrVal_RootPath) AndAlso Not String.IsNullOrEmpty(StrVal_Return) Then
                If StrVal_Return.ToUpper.StartsWith(StrVal_RootPath.ToUpper) Then
                    StrVal_Return = StrVal_Return.Substring(StrVal_RootPath.Length)
                End If
            End If
        Catch ex As Exception

        End Try
        Return StrVal_Return
    End Function
    ''' <summary>
    ''' Get Drive Name
    ''' 取得硬碟名稱
    ''' </summary>
    ''' <param name="StrVal_Path"></param>
    ''' <returns></returns>
    Public Function GetDriveName(ByVal StrVal_Path As String) As String
        ' For a UNC path, the search for the next separator starts at index 3, past the leading
        ' "\\". Example: "\\srv\share\dir\f.txt" finds the separator at 5 and then the one at 11,
        ' and returns "\\srv\share". When there is no separator after the share, the whole path is
        ' returned.
        Dim StrVal_Return As String = Nothing
        Try
            If StrVal_Path.StartsWith(System.IO.Path.DirectorySeparatorChar & System.IO.Path.DirectorySeparatorChar) Then
                Dim IntVal_Index As Integer
                '----
                IntVal_Index = StrVal_Path.IndexOf(System.IO.Path.DirectorySeparatorChar, 3)
                If IntVal_Index = -1 Then
                    StrVal_Return = StrVal_Path
                Else
                    IntVal_Index = StrVal_Path.IndexOf(System.IO.Path.DirectorySeparatorChar, IntVal_Index + 1)
                    If IntVal_Index = -1 Then
                        StrVal_Return = StrVal_Path
                    Else
                        StrVal_Return = StrVal_Path.Substring(0, IntVal_Index)
                    End If
                End If
            Else
                Dim IntVal_Index As Integer
                ' For a local path, the text up to and including the first VolumeSeparatorChar is
                ' returned in upper case, so "c:\x" gives "C:". A path without one is returned as
                ' given, and Nothing makes StartsWith throw and the method return Nothing.
                IntVal_Index = StrVal_Path.IndexOf(System.IO.Path.VolumeSeparatorChar)
                If IntVal_Index <> -1 Then
                    StrVal_Return = StrVal_Path.Substring(0, IntVal_Index + 1).ToUpper()
                Else
                    StrVal_Return = StrVal_Path
                End If
            End If
        Catch ex As Exception

        End Try
        Return StrVal_Return
    End Function

    ''' <summary>
    ''' Change Used FileName
    ''' 更改已使用的 FileName
    ''' </summary>
    ''' <param name="StrVal_Path"></param>
    ''' <param name="CharVal_Chage"></param>
    ''' <returns></returns>
    Public Function ChangeUsedFileName(ByVal StrVal_Path As String, ByVal CharVal_Chage As Char) As String
        ' Only characters are replaced; the path keeps its structure. Example with '_' as the
        ' replacement: "C:\out\a:b?.txt" becomes "C:\out\a_b_.txt". The drive colon survives
        ' because ':' is not among the invalid path characters.
        Dim StrVal_Return As String = Nothing
        Try
            StrVal_Return = StrVal_Path
            '-----
            '主要為了原有 Path 不做更動
            '所以僅更動 FileName
            Dim IntVal_Index As Integer
            '先強制處理最後一個的
            IntVal_Index = StrVal_Return.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
            Dim StrVal_MotoPath As String = Nothing
            Dim StrVal_MotoFileName As String = Nothing

            ' Without a separator, the whole input counts as a path and only invalid path
            ' characters are replaced. A bare name such as "a:b" therefore keeps its colon, which
            ' the file-name set would have replaced.
            If IntVal_Index <> -1 Then
                StrVal_MotoPath = StrVal_Return.Substring(0, IntVal_Index)
                StrVal_MotoFileName = StrVal_Return.Substring(IntVal_Index + 1)
            Else
                StrVal_MotoPath = StrVal_Return
            End If

            '-----
            If Not String.IsNullOrEmpty(StrVal_MotoFileName) Then
                Dim CharArray_Char() As Char = System.IO.Path.GetInvalidFileNameChars()
                For Each ClsVal_CharArray As Char In CharArray_Char
                    StrVal_MotoFileName = StrVal_MotoFileName.Replace(ClsVal_CharArray, CharVal_Chage)
                Next
            End If

            If Not String.IsNullOrEmpty(StrVal_MotoPath) Then
                Dim CharArray_Char() As Char = System.IO.Path.GetInvalidPathChars()
                For Each ClsVal_CharArray As Char In CharArray_Char
                    StrVal_MotoPath = StrVal_MotoPath.Replace(ClsVal_CharArray, CharVal_Chage)
                Next
            End If
            '----
            StrVal_Return = StrVal_MotoPath
            ' A trailing separator leaves an empty file-name part, so "C:\out\" comes back as
            ' "C:\out" without the separator.
            If Not String.IsNullOrEmpty(StrVal_MotoFileName) Then
                StrVal_Return = StrVal_Return & System.IO.Path.DirectorySeparatorChar & StrVal_MotoFileName
            End If
        Catch ex As Exception

        End Try
        Return StrVal_Return
    End Function
    ''' <summary>
    ''' Get Target Path(Only *.lnk Run GetTargetPath)
    ''' 取得目標的路徑(只有 *.lnk，才會執行 GetTargetPath)
    ''' </summary>
    ''' <param name="StrVal_FilePath"></param>
    ''' <returns></returns>
    Public Function GetTargetPath(ByVal StrVal_FilePath As String) As String
        ' The input is returned unchanged unless its GetRunFileName form has a .lnk extension in
        ' any letter case. An invalid path that makes the FileInfo constructor throw also returns
        ' the input unchanged.
        Dim StrVal_Tmp As String
        StrVal_Tmp = StrVal_FilePath
        Try
            Dim StrVal_FS As String
            StrVal_FS = GetRunFileName(StrVal_FilePath)
            '-----
            Dim ClsVal_FileInfo As New System.IO.FileInfo(StrVal_FS)
            If Not String.IsNullOrEmpty(ClsVal_FileInfo.Extension) Then
                Select Case ClsVal_FileInfo.Extension.ToUpper
                    Case ".LNK", "LNK"
                        ' The shortcut object lives in a Using block, so it is disposed as soon as
                        ' TargetFullPath has been read.
                        Using ClsVal_Shot As New CYRIBEXShortCut
                            ClsVal_Shot.File = ClsVal_FileInfo.FullName
                            StrVal_Tmp = ClsVal_Shot.TargetFullPath
                        End Using
                End Select
            End If
        Catch ex As Exception

        End Try
        Return StrVal_Tmp
    End Function
#End Region
#Region "File Info Method"
    ''' <summary>
    ''' Get One File Time
    ''' 取得單一的檔案時間
    ''' </summary>
    ''' <param name="IntVal_Kind"></param>
    ''' <param name="IntVal_Style"></param>
    ''' <param name="ClsVal_FD"></param>
    ''' <returns></returns>
    Public Function GetFileTime(ByVal IntVal_Kind As CYRIBEX_FILE_TIME_KIND, ByVal IntVal_Style As CYRIBEX_FILE_TIME_STYLE, ByVal ClsVal_FD As FindDataW) As DateTime
        ' Nothing for a DateTime is DateTime.MinValue. That value is returned for a kind that
        ' matches no Case and when the conversion fails.
        Dim DateVal_Return As DateTime = Nothing
        Try
            Select Case IntVal_Kind
                Case CYRIBEX_FILE_TIME_KIND.KIND_CREATE
                    DateVal_Return = GetFileTime(IntVal_Style, ClsVal_FD.creationTime_lowDateTime, ClsVal_FD.creationTime_highDateTime)
                Case CYRIBEX_FILE_TIME_KIND.KIND_LAST_ACESS
                    DateVal_Return = GetFileTime(IntVal_Style, ClsVal_FD.lastAccessTime_lowDateTime, ClsVal_FD.lastAccessTime_highDateTime)
                Case CYRIBEX_FILE_TIME_KIND.KIND_LAST_WRITE
                    DateVal_Return = GetFileTime(IntVal_Style, ClsVal_FD.lastWriteTime_lowDateTime, ClsVal_FD.lastWriteTime_highDateTime)
            End Select
        Catch ex As Exception

        End Try
        Return DateVal_Return
    End Function
    ''' <summary>
    ''' Get One File Time
    ''' 取得單一的檔案時間
    ''' </summary>
    ''' <param name="IntVal_Style"></param>
    ''' <param name="IntVal_Low"></param>
    ''' <param name="IntVal_Hi"></param>
    ''' <returns></returns>
    Public Function GetFileTime(ByVal IntVal_Style As CYRIBEX_FILE_TIME_STYLE, ByVal IntVal_Low As Integer, ByVal IntVal_Hi As Integer) As DateTime
        ' Both halves are joined by GetFileSize(low, high), the same routine used for file sizes,
        ' because a FILETIME and a size are both 64-bit values split into two Integers. A style
        ' matching no Case, or a value FromFileTime rejects, leaves DateTime.MinValue.
        Dim DateVal_Return As DateTime = Nothing
        Try
            Dim IntVal_Time As Long
            ' Example: low 0 and high 1 give 4294967296 ticks of 100 ns, which is about 429.5
            ' seconds after midnight on 1601-01-01 UTC; STYLE_LOCAL then shifts that into local
            ' time.
            IntVal_Time = GetFileSize(IntVal_Low, IntVal_Hi)
            Select Case IntVal_Style
                Case CYRIBEX_FILE_TIME_STYLE.STYLE_UTC
                    DateVal_Return = DateTime.FromFileTimeUtc(IntVal_Time)
                Case CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL
                    DateVal_Return = DateTime.FromFileTime(IntVal_Time)
            End Select
        Catch ex As Exception

        End Try
        Return DateVal_Return
    End Function
    ''' <summary>
    ''' Get File's Bytes Size 
    ''' 取得檔案的 Bytes 大小
    ''' </summary>
    ''' <param name="StrVal_FileName"></param>
    ''' <returns></returns>
    Public Function GetFileSize(ByVal StrVal_FileName As String) As Long
        ' Returns -1 when the file cannot be found, when the path names a folder, and when
        ' anything throws.
        Dim LongVal_Return As Long = -1
        Try
            Dim StrVal_MotoName As String
            StrVal_MotoName = GetRunFileName(StrVal_FileName)
            ' 260 is MAX_PATH. Names of that length or longer are read through FindFirstFileW
            ' using the GetAPIFilePath form of the name, and shorter names go through FileInfo.
            If StrVal_MotoName.Length >= 260 Then
                Dim ClsVal_FC As New FindDataW
                Dim StrVal_MotoFileName As String
                StrVal_MotoFileName = GetAPIFilePath(StrVal_MotoName, False)
                Dim hFind As New IntPtr(-1)
                Try
                    hFind = FindDataLib.FindFirstFileW(StrVal_MotoFileName, ClsVal_FC)
                    ' A -1 handle means nothing matched, and the size stays -1. Otherwise the size
                    ' comes from the two size halves of the found entry.
                    If hFind <> New IntPtr(-1) Then
                        LongVal_Return = GetFileSize(ClsVal_FC.nFileSizeLow, ClsVal_FC.nFileSizeHigh)
                    End If
                Catch ex As Exception

                Finally
                    ClsVal_FC = Nothing
                    ' A handle from FindFirstFileW is released with FindClose, not CloseHandle.
                    ' Resetting it to -1 prevents a second close.
                    If hFind <> New IntPtr(-1) Then
                        FindClose(hFind)
                        hFind = New IntPtr(-1)
                    End If
                End Try
            Else
                Dim ClsVal_FileInfo As New System.IO.FileInfo(StrVal_MotoName)
                ' FileInfo.Exists is False for a missing path and also for a directory, so both
                ' cases return -1.
                If ClsVal_FileInfo.Exists Then
                    LongVal_Return = ClsVal_FileInfo.Length
                End If
            End If
        Catch ex As Exception

        End Try
        Return LongVal_Return
    End Function
    ''' <summary>
    ''' Get One File Size
    ''' 取得一個檔案大小
    ''' </summary>
    ''' <param name="IntVal_Low"></param>
    ''' <param name="IntVal_Hi"></param>
    ''' <returns></returns>
    Public Function GetFileSize(ByVal IntVal_Low As Integer, ByVal IntVal_Hi As Integer) As Long
        ' The low half is written at offset 0 and the high half at offset 4, then both are read
        ' back as one Int64. On little-endian Windows this gives high * 2^32 plus the low half
        ' read as unsigned. Example: low -1 (&HFFFFFFFF) with high 0 gives 4294967295, and low 0
        ' with high 1 gives 4294967296.
        Dim LongVal_Return As Long = -1
        Try
            Dim oneDateSize As Integer = 8
            Dim UnmanagedZeroPtr As IntPtr = IntPtr.Zero
            Try
                UnmanagedZeroPtr = Marshal.AllocHGlobal(oneDateSize)
                Marshal.WriteInt32(UnmanagedZeroPtr, 0, IntVal_Low)
                Marshal.WriteInt32(UnmanagedZeroPtr, 4, IntVal_Hi)
                LongVal_Return = Marshal.ReadInt64(UnmanagedZeroPtr)
            Catch ex As Exception

            Finally
                ' The eight-byte buffer is freed on every path, including when a write or read
                ' throws.
                If UnmanagedZeroPtr <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(UnmanagedZeroPtr)
                    UnmanagedZeroPtr = IntPtr.Zero
                End If
            End Try
        Catch ex As Exception

        End Try
        Return LongVal_Return
    End Function
    ''' <summary>
    ''' Get The Size Of A Compressed File
    ''' 獲取壓縮檔案的實際大小
    ''' </summary>
    ''' <param name="StrVal_FileName"></param>
    ''' <returns></returns>
    <Runtime.InteropServices.DllImport("kernel32.dll",
                                       EntryPoint:="GetCompressedFileSizeW",
                                       CharSet:=Runtime.InteropServices.CharSet.Unicode,
                                       SetLastError:=True,
                                       ExactSpelling:=True)>
    Private Shared Function GetCompressedFileSizeW(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String, ByRef lpFileSizeHigh As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns the on-disk size of the file, which for a compressed or sparse file can be smaller
    ''' than its length. -1 is returned on failure.
    ''' </summary>
    Public Function GetCompressedFileSize(ByVal StrVal_FileName As String) As Long
        Dim LongVal_Return As Long = -1
        Try
            Dim StrVal_MotoName As String
            StrVal_MotoName = GetRunFileName(StrVal_FileName)
            Dim IntVal_High As Integer
            IntVal_High = 0
            Dim IntVal_Low As Integer
            IntVal_Low = GetCompressedFileSizeW(StrVal_MotoName, IntVal_High)
            ' The API returns &HFFFFFFFF (-1 as an Integer) both on failure and when the low half
            ' of a real size is all ones. A nonzero last Win32 error, available because the
            ' declaration sets SetLastError, separates the two cases.
            If IntVal_Low = -1 AndAlso Marshal.GetLastWin32Error() <> 0 Then Return LongVal_Return
            Try
                ' The low half goes at offset 0 and the high half at offset 4 of an eight-byte
                ' buffer, the same order GetFileSize(low, high) uses in unmanaged memory.
                Dim ByteArray_Data(0 To 7) As Byte
                SetInt32DataToByteBuff(IntVal_Low, ByteArray_Data, 0)
                SetInt32DataToByteBuff(IntVal_High, ByteArray_Data, 4)
                LongVal_Return = SetByte8ToInt64(ByteArray_Data)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        Return LongVal_Return
    End Function
#End Region

#Region "GetFileList"
    Private IntCls_GetFileListRun As CYRIBEX_File_Run_Style
    ''' <summary>
    ''' 取得目前 GetFileList 是否執行中
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsGetFileRunning() As CYRIBEX_File_Run_Style
        Get
            Return IntCls_GetFileListRun
        End Get
    End Property
    Private BlnCls_StopGetFileList As Boolean
    ''' <summary>
    ''' 停止掃描檔案
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StopGetFileList() As Boolean
        Get
            Return BlnCls_StopGetFileList
        End Get
        Set(ByVal Value As Boolean)
            BlnCls_StopGetFileList = Value
        End Set
    End Property

    ''' <summary>
    ''' 搜尋檔案規則分隔符號, 預設是 ";"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SearchPatterndelimiter() As String
        Get
            Return StrCls_SearchPatterndelimiter
        End Get
        Set(ByVal Value As String)
            StrCls_SearchPatterndelimiter = Value
        End Set
    End Property
    ''' <summary>
    ''' 搜尋器使用的字串比對規則
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_StringComparison() As System.StringComparison
        Get
            Return Me.IntCls_StringComparison
        End Get
        Set(ByVal Value As System.StringComparison)
            Me.IntCls_StringComparison = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，必須要讀取檔案大小資訊
    ''' </summary>
    ''' <remarks></remarks>
    Public BlnCls_GetFileList_SelectFileSize As Boolean

    ''' <summary>
    ''' 取得檔案列表時，必須要讀取檔案大小資訊
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_SelectFileSize() As Boolean
        Get
            ' This property reads and writes the same public field that callers can also set
            ' directly, so the field and the property always hold the same value.
            Return Me.BlnCls_GetFileList_SelectFileSize
        End Get
        Set(ByVal Value As Boolean)
            Me.BlnCls_GetFileList_SelectFileSize = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，與要讀取檔案大小資訊搭配的檔案大小判斷方式
    ''' </summary>
    ''' <remarks></remarks>
    Public IntCls_GetFileList_SelectFileSize_Style As Integer
    ''' <summary>
    ''' 取得檔案列表時，與要讀取檔案大小資訊搭配的檔案大小判斷方式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_SelectFileSize_Style() As Integer
        Get
            ' Stored as a plain Integer with no range check, so any value is accepted here.
            Return Me.IntCls_GetFileList_SelectFileSize_Style
        End Get
        Set(ByVal Value As Integer)
            Me.IntCls_GetFileList_SelectFileSize_Style = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，與要讀取檔案大小資訊搭配的檔案大小限制
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_SelectFileSize_Size() As Integer
        Get
            ' The limit is an Integer, so no size above Integer.MaxValue (just under 2 GiB) can be
            ' stored as the limit.
            Return Me.IntCls_GetFileList_SelectFileSize_Size
        End Get
        Set(ByVal Value As Integer)
            Me.IntCls_GetFileList_SelectFileSize_Size = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，必須要讀取檔案時間相關資訊
    ''' </summary>
    ''' <remarks></remarks>
    Public BlnCls_GetFileList_GetDate As Boolean
    ''' <summary>
    ''' 取得檔案列表時，必須要讀取檔案時間相關資訊
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate() As Boolean
        Get
            Return Me.BlnCls_GetFileList_GetDate
        End Get
        Set(ByVal Value As Boolean)
            Me.BlnCls_GetFileList_GetDate = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，與要讀取檔案時間相關資訊搭配的檔案時間類型判斷方式
    ''' </summary>
    ''' <remarks></remarks>
    Public IntCls_GetFileList_GetDate_Kind As Integer
    ''' <summary>
    ''' 取得檔案列表時，與要讀取檔案時間相關資訊搭配的檔案時間類型判斷方式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate_Kind() As Integer
        Get
            Return Me.IntCls_GetFileList_GetDate_Kind
        End Get
        Set(ByVal Value As Integer)
            Me.IntCls_GetFileList_GetDate_Kind = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，
    ''' 與要讀取檔案時間相關資訊搭配的檔案時間日期判斷方式，
    ''' 是否為 UTC
    ''' </summary>
    ''' <remarks></remarks>
    Public IntCls_GetFileList_GetDate_Style As Integer
    ''' <summary>
    ''' 取得檔案列表時，
    ''' 與要讀取檔案時間相關資訊搭配的檔案時間日期判斷方式，
    ''' 是否為 UTC
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate_Style() As Integer
        Get
            Return Me.IntCls_GetFileList_GetDate_Style
        End Get
        Set(ByVal Value As Integer)
            Me.IntCls_GetFileList_GetDate_Style = Value
        End Set
    End Property

    ''' <summary>
    ''' 取得檔案列表時，
    ''' 與要讀取檔案時間 年 大於等於大於的數值
    ''' 活著是要讀取檔案時間 月 大於等於大於的數值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate_Style_Month() As Integer
        Get
            Return Me.IntCls_GetFileList_GetDate_Style_Month
        End Get
        Set(ByVal Value As Integer)
            Me.IntCls_GetFileList_GetDate_Style_Month = Value
        End Set
    End Property

    ''' <summary>
    ''' 取得檔案列表時，
    ''' 是要讀取檔案時間 天
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate_Style_Day() As Integer
        Get
            Return Me.IntCls_GetFileList_GetDate_Style_Day
        End Get
        Set(ByVal Value As Integer)
            Me.IntCls_GetFileList_GetDate_Style_Day = Value
        End Set
    End Property

    ''' <summary>
    ''' 取得檔案列表時，
    ''' 檔案時間要大於等於指定的日期，
    ''' 是不包含 時、分、秒
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate_Style_StartYMD() As DateTime
        Get
            ' The DateTime is stored as given, time of day included. No hours, minutes or seconds
            ' are stripped here.
            Return Me.DateCls_GetFileList_GetDate_Style_StartYMD
        End Get
        Set(ByVal Value As DateTime)
            Me.DateCls_GetFileList_GetDate_Style_StartYMD = Value
        End Set
    End Property
    ''' <summary>
    ''' 取得檔案列表時，
    ''' 檔案時間要小於等於指定的日期，
    ''' 是不包含 時、分、秒
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_GetDate_Style_EndYMD() As DateTime
        Get
            ' Also stored exactly as given, with no check that it is on or after the start date.
            Return Me.DateCls_GetFileList_GetDate_Style_EndYMD
        End Get
        Set(ByVal Value As DateTime)
            Me.DateCls_GetFileList_GetDate_Style_EndYMD = Value
        End Set
    End Property

    ''' <summary>
    ''' 是目前執行的 Class
    ''' 
    ''' 在有些情況下
    ''' CYRIBEXCopy.vb 的 AddHandler On... 處理時間
    ''' 與呼叫 .GetFileList 有執行區分時
    ''' </summary>
    ''' <remarks></remarks>
    Public ObjCls_Sender As Object

    ''' <summary>
    ''' 是目前執行的 Class
    ''' 
    ''' 在有些情況下
    ''' CYRIBEXCopy.vb 的 AddHandler On... 處理時間
    ''' 與呼叫 .GetFileList 有執行區分時
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFileList_SenderObject() As Object
        Get
            Return Me.ObjCls_Sender
        End Get
        Set(ByVal Value As Object)
            Me.ObjCls_Sender = Value
        End Set
    End Property

    ''' <summary>
    ''' 取得指定資料夾及子資料夾內的所有檔案列表
    ''' </summary>
    ''' <param name="StrVal_Path">指定資料夾</param>
    ''' <param name="BlnVal_SubFolder">是否要取子資料夾內所有檔案的列表</param>
    ''' <param name="EventVal_GetFileListOneAdd">當發生新增一個檔案要處理的事件</param>
    ''' <param name="EventVal_GetFileListOneFolderEnd">當一個資料夾內的檔案都處理完後，要處理的事件</param>
    ''' <param name="EventVal_GetFileListEnd">所有資料夾內的所有檔案都被處理完後，要處理的事件</param>
    ''' <param name="BlnVal_Synchronization">是同步模式</param>
    ''' <returns></returns>
    Public Function GetFileList(ByVal StrVal_Path As String, ByVal BlnVal_SubFolder As Boolean, ByVal EventVal_GetFileListOneAdd As FileListEventHandler, ByVal EventVal_GetFileListOneFolderEnd As FileListEventHandler, ByVal EventVal_GetFileListEnd As FileListEventHandler, Optional ByVal BlnVal_Synchronization As Boolean = False) As Boolean
        ' Shortest overload. It passes Nothing as the search pattern, no attribute bits as both
        ' required and forbidden attributes, System as the folder attribute not checked, and
        ' Nothing for the handler slot between the one-folder-end and the end handlers.
        Dim BlnVal_Return As Boolean = False
        Try
            ' An exception from the forwarded call is swallowed, and the overload returns False.
            BlnVal_Return = GetFileList(StrVal_Path, Nothing, BlnVal_SubFolder, CType(0, FileAttributes), CType(0, FileAttributes), System.IO.FileAttributes.System, EventVal_GetFileListOneAdd, EventVal_GetFileListOneFolderEnd, Nothing, EventVal_GetFileListEnd, BlnVal_Synchronization)
        Catch ex As Exception
        End Try
        Return BlnVal_Return
    End Function
    ''' <summary>
    ''' 取得指定資料夾及子資料夾內的所有檔案列表
    ''' </summary>
    ''' <param name="StrVal_Path">指定資料夾</param>
    ''' <param name="StrVal_SearchPattern">用來篩選檔案的規則，符合元件搜尋機制，另增加 "Folder"，由此區分檔案和資料夾</param>
    ''' <param name="BlnVal_SubFolder">是否要取子資料夾內所有檔案的列表</param>
    ''' <param name="EventVal_GetFileListOneAdd">當發生新增一個檔案要處理的事件</param>
    ''' <param name="EventVal_GetFileListOneFolderEnd">當一個資料夾內的檔案都處理完後，要處理的事件</param>
    ''' <param name="EventVal_GetFileListEnd">所有資料夾內的所有檔案都被處理完後，要處理的事件</param>
    ''' <param name="BlnVal_Synchronization">是同步模式</param>
    ''' <returns></returns>
    Public Function GetFileList(ByVal StrVal_Path As String, ByVal StrVal_SearchPattern As String, ByVal BlnVal_SubFolder As Boolean, ByVal EventVal_GetFileListOneAdd As FileListEventHandler, ByVal EventVal_GetFileListOneFolderEnd As FileListEventHandler, ByVal EventVal_GetFileListEnd As FileListEventHandler, Optional ByVal BlnVal_Synchronization As Boolean = False) As Boolean
        Dim BlnVal_Return As Boolean = False
        Try
            ' Same defaults as the shortest overload, except that the caller's search pattern is
            ' passed along.
            BlnVal_Return = GetFileList(StrVal_Path, StrVal_SearchPattern, BlnVal_SubFolder, CType(0, FileAttributes), CType(0, FileAttributes), System.IO.FileAttributes.System, EventVal_GetFileListOneAdd, EventVal_GetFileListOneFolderEnd, Nothing, EventVal_GetFileListEnd, BlnVal_Synchronization)
        Catch ex As Exception
        End Try
        Return BlnVal_Return
    End Function
    ''' <summary>
    ''' 取得指定資料夾及子資料夾內的所有檔案列表
    ''' </summary>
    ''' <param name="StrVal_Path">指定資料夾</param>
    ''' <param name="StrVal_SearchPattern">用來篩選檔案的規則，符合元件搜尋機制，另增加 "Folder"，由此區分檔案和資料夾</param>
    ''' <param name="BlnVal_SubFolder">是否要取子資料夾內所有檔案的列表</param>
    ''' <param name="IntVal_Attributes">檔案必須要有的屬性</param>
    ''' <param name="IntVal_NotAttributes">檔案不能具有的屬性</param>
    ''' <param name="EventVal_GetFileListOneAdd">當發生新增一個檔案要處理的事件</param>
    ''' <param name="EventVal_GetFileListOneFolderEnd">當一個資料夾內的檔案都處理完後，要處理的事件</param>
    ''' <param name="EventVal_GetFileListEnd">所有資料夾內的所有檔案都被處理完後，要處理的事件</param>
    ''' <param name="BlnVal_Synchronization">是同步模式</param>
    ''' <returns></returns>
    Public Function GetFileList(ByVal StrVal_Path As String, ByVal StrVal_SearchPattern As String, ByVal BlnVal_SubFolder As Boolean, ByVal IntVal_Attributes As FileAttributes, ByVal IntVal_NotAttributes As FileAttributes, ByVal EventVal_GetFileListOneAdd As FileListEventHandler, ByVal EventVal_GetFileListOneFolderEnd As FileListEventHandler, ByVal EventVal_GetFileListEnd As FileListEventHandler, Optional ByVal BlnVal_Synchronization As Boolean = False) As Boolean
        Dim BlnVal_Return As Boolean = False
        Try
            ' The caller's required and forbidden attributes are passed along; System is still the
            ' folder attribute not checked.
            BlnVal_Return = GetFileList(StrVal_Path, StrVal_SearchPattern, BlnVal_SubFolder, IntVal_Attributes, IntVal_NotAttributes, System.IO.FileAttributes.System, EventVal_GetFileListOneAdd, EventVal_GetFileListOneFolderEnd, Nothing, EventVal_GetFileListEnd, BlnVal_Synchronization)
        Catch ex As Exception
        End Try
        Return BlnVal_Return
    End Function
    ''' <summary>
    ''' 取得指定資料夾及子資料夾內的所有檔案列表
    ''' </summary>
    ''' <param name="StrVal_Path">指定資料夾</param>
    ''' <param name="StrVal_SearchPattern">用來篩選檔案的規則，符合元件搜尋機制，另增加 "Folder"，由此區分檔案和資料夾</param>
    ''' <param name="BlnVal_SubFolder">是否要取子資料夾內所有檔案的列表</param>
    ''' <param name="IntVal_Attributes">檔案必須要有的屬性</param>
    ''' <param name="IntVal_NotAttributes">檔案不能具有的屬性</param>
    ''' <param name="IntVal_NotCheckFolderAttributes">資料夾不檢查的屬性</param>
    ''' <param name="EventVal_GetFileListOneAdd">當發生新增一個檔案要處理的事件</param>
    ''' <param name="EventVal_GetFileListOneFolderEnd">當一個資料夾內的檔案都處理完後，要處理的事件</param>
    ''' <param name="EventVal_GetFileListEnd">所有資料夾內的所有檔案都被處理完後，要處理的事件</param>
    ''' <param name="BlnVal_Synchronization">是同步模式</param>
    ''' <returns></returns>
    Public Function GetFileList(ByVal StrVal_Path As String, ByVal StrVal_SearchPattern As String, ByVal BlnVal_SubFolder As Boolean, ByVal IntVal_Attributes As FileAttributes, ByVal IntVal_NotAttributes As FileAttributes, ByVal IntVal_NotCheckFolderAttributes As FileAttributes, ByVal EventVal_GetFileListOneAdd As FileListEventHandler, ByVal EventVal_GetFileListOneFolderEnd As FileListEventHandler, ByVal EventVal_GetFileListEnd As FileListEventHandler, Optional ByVal BlnVal_Synchronization As Boolean = False) As Boolean
        Dim BlnVal_Return As Boolean = False
        Try
            ' The caller also chooses the folder attributes not checked. Only the extra handler
            ' slot is still filled with Nothing.
            BlnVal_Return = GetFileList(StrVal_Path, StrVal_SearchPattern, BlnVal_SubFolder, IntVal_Attributes, IntVal_NotAttributes, IntVal_NotCheckFolderAttributes, EventVal_GetFileListOneAdd, EventVal_GetFileListOneFolderEnd, Nothing, EventVal_GetFileListEnd, BlnVal_Synchronization)
        Catch ex As Exception
        End Try
        Return BlnVal_Return
    End Function
    ''' <summary>
    ''' 取得指定資料夾及子資料夾內的所有檔案列表
    ''' </summary>
    ''' <param name="StrVal_Path">指定資料夾</param>
    ''' <param name="StrVal_SearchPattern">用來篩選檔案的規則，符合元件搜尋機制，另增加 "Folder"，由此區分檔案和資料夾</param>
    ''' <param name="BlnVal_SubFolder">是否要取子資料夾內所有檔案的列表</param>
    ''' <param name="IntVal_Attributes">檔案必須要有的屬性</param>
    ''' <param name="IntVal_NotAttributes">檔案不能具有的屬性</param>
    ''' <param name="IntVal_NotCheckFolderAttributes">資料夾不檢查的屬性</param>
    ''' <param name="EventVal_GetFileListOneAdd">當發生新增一個檔案要處理的事件</param>
    ''' <param name="EventVal_GetFileListOneFolderEnd">當一個資料夾內的檔案都處理完後，要處理的事件</param>
    ''' <param name="EventVal_GetFileListEnd">所有資料夾內的所有檔案都被處理完後，要處理的事件</param>
    ''' <param name="BlnVal_Synchronization">是同步模式</param>
    ''' <returns></returns>
    Public Function GetFileList(ByVal StrVal_Path As String, ByVal StrVal_SearchPattern As String, ByVal BlnVal_SubFolder As Boolean, ByVal IntVal_Attributes As FileAttributes, ByVal IntVal_NotAttributes As FileAttributes, ByVal IntVal_NotCheckFolderAttributes As FileAttributes, ByVal EventVal_GetFileListOneAdd As FileListEventHandler, ByVal EventVal_GetFileListOneFolderEnd As FileListEventHandler, ByVal EventVal_GetFileListOneAllFolderEnd As FileListEventHandler, ByVal EventVal_GetFileListEnd As FileListEventHandler, Optional ByVal BlnVal_Synchronization As Boolean = False) As Boolean
        Dim BlnVal_Return As Boolean = False
        Try
            ' The caller supplies every argument here. This overload adds Nothing in the slot
            ' before BlnVal_Synchronization and forwards to the twelve-argument GetFileList. A
            ' failure there shows up only as a False result up the whole chain of overloads.
            BlnVal_Return = GetFileList(StrVal_Path, StrVal_SearchPattern, BlnVal_SubFolder, IntVal_Attributes, IntVal_NotAttributes, IntVal_NotCheckFolderAttributes, EventVal_GetFileListOneAdd, EventVal_GetFileListOneFolderEnd, EventVal_GetFileListOneAllFolderEnd, EventVal_GetFileListEnd, Nothing, BlnVal_Synchronization)
        Catch ex As Exception
        End Try
        Return BlnVal_Return
    End Function
#End Region


End Class
