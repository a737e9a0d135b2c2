' Collects path-string helpers and file lookups built on native find, attribute and time calls
' such as FindFirstFileW, GetAPIFilePath, IsFile and IsFolder. The lookup methods open a find
' handle for one path, copy the first entry into a FindDataW object and close the handle before
' returning. GetFileDataInfo and CopyFileTime build on GetFindDataInfo, and ChangeOriginalName
' repeats such lookups one component at a time to rebuild a path from the names stored on disk.
' The string helpers split a path at its last separator or last dot; they differ in whether they
' consult the file system, how they treat a trailing separator and whether a dot before a
' separator counts as an extension. Most methods preset a default result and swallow every
' exception, so a failure shows up as that default (Nothing, False, the input or
' FileAttribute.Normal) rather than as an error. No fields are shared, and only
' AddFolder_yMdHHMMSS changes thread state, which it restores.
Imports System.Management
Imports System.IO

Partial Public Class CYRIBEXFile
    Implements System.IDisposable


    ''' <summary>
    ''' 今回スコープ用のルート名を作成します
    ''' </summary>
    ''' <param name="StrVal_Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRootName(ByVal StrVal_Path As String) As String
        ' The result stays Nothing for a null or empty path, for a path that is only the
        ' extended-length prefix, and for any exception.
        GetRootName = Nothing
        Try
            ' Builds the extended-length prefix "\\?\". It is four characters long, which is why
            ' the prefix is later removed with Substring(4).
            Dim StrLocal_JP As String = Path.DirectorySeparatorChar & Path.DirectorySeparatorChar _
                            & "?" & Path.DirectorySeparatorChar
            If Not String.IsNullOrEmpty(StrVal_Path) Then
                Dim StrLocal_RV As String = StrVal_Path
                If StrLocal_RV.StartsWith(StrLocal_JP) Then
                    ' A path made only of the prefix has no root to return, so Exit Try leaves the
                    ' result as Nothing.
                    If StrLocal_RV.Length = StrLocal_JP.Length Then
                        Exit Try
                    End If
                    StrLocal_RV = StrLocal_RV.Substring(4)
                End If
                ' The first volume separator (the colon) decides between the drive form and the
                ' server/share form.
                Dim intLocal_IdxN As Integer = StrLocal_RV.IndexOf(Path.VolumeSeparatorChar)
                If intLocal_IdxN = -1 Then
                    ' With a leading "\\", the search starts at index 2 so that the doubled
                    ' separator is not taken as the first boundary.
                    Dim intLocal_SI As Integer = 0
                    If StrLocal_RV.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) Then
                        intLocal_SI = 2
                    End If
                    ' The first separator ends the server part and the second ends the share part,
                    ' and the text is cut just before the second. For example, "\\srv\share\dir\f"
                    ' finds separators at 5 and 11 and gives "\\srv\share". If there is no second
                    ' separator, the whole string is kept. A relative "a\b\c" gives "a\b".
                    intLocal_IdxN = StrLocal_RV.IndexOf(Path.DirectorySeparatorChar, intLocal_SI)
                    If intLocal_IdxN <> -1 Then
                        intLocal_IdxN = StrLocal_RV.IndexOf(Path.DirectorySeparatorChar, intLocal_IdxN + 1)
                        If intLocal_IdxN <> -1 Then
                            StrLocal_RV = StrLocal_RV.Substring(0, intLocal_IdxN)
                        End If
                    End If
                Else
                    ' In the drive form, a separator of either kind right after the colon is kept,
                    ' so "C:\dir\f" becomes "C:\". A trailing colon keeps "C:". Any other
                    ' character after the colon, as in "C:dir", leaves the string unchanged.
                    If intLocal_IdxN + 1 < StrLocal_RV.Length Then
                        Dim strLocal_Char As String = StrLocal_RV.Substring(intLocal_IdxN + 1, 1)
                        If strLocal_Char = Path.DirectorySeparatorChar _
                                OrElse strLocal_Char = Path.AltDirectorySeparatorChar Then
                            StrLocal_RV = StrLocal_RV.Substring(0, intLocal_IdxN + 2)
                        End If
                    Else
                        StrLocal_RV = StrLocal_RV.Substring(0, intLocal_IdxN + 1)
                    End If
                End If
                GetRootName = StrLocal_RV
            End If
Exit_Try:
        Catch ex As Exception
            ' 例外をキャッチ
        End Try
    End Function
    Public Function GetFindDataInfo(ByVal StrVal_Path As String,
                                    Optional ByVal BlnVal_RetNotNothing As Boolean = True) _
                                    As FindDataW
        ' The result object is created first and handed to the find call to be filled. When
        ' nothing matches and BlnVal_RetNotNothing is True, the caller receives this object with
        ' its default fields.
        GetFindDataInfo = New FindDataW
        ' -1 is the Win32 invalid-handle value. It serves as the not-opened marker, so the Finally
        ' block closes only a handle that the find call really returned.
        Dim hFind As IntPtr = New IntPtr(-1)
        Try
            ' The path passes through GetAPIFilePath with True before the native call.
            ' GetAttributes uses False for the same helper.
            Dim strLocal_Path As String = GetAPIFilePath(StrVal_Path, True)
            ' Only the first matching entry is read. The handle is closed in Finally without any
            ' further search, so a wildcard pattern yields just one entry.
            hFind = FindDataLib.FindFirstFileW(strLocal_Path, GetFindDataInfo)
            If hFind = New IntPtr(-1) Then
                ' With BlnVal_RetNotNothing False, a failed search or an exception gives Nothing,
                ' and callers such as CopyFileTime test for that.
                If Not BlnVal_RetNotNothing Then
                    GetFindDataInfo = Nothing
                End If
            End If
            Exit Try
        Catch ex As Exception
            If Not BlnVal_RetNotNothing Then
                GetFindDataInfo = Nothing
            End If
        Finally
            If hFind <> New IntPtr(-1) Then
                FindClose(hFind)
            End If
        End Try

    End Function
    ''' <summary>
    ''' Fills a CYRIBEXFileInfo from the find data. Str_FullPath keeps the path as passed, while
    ''' Str_Name is the name as stored on disk. The default True for GetFindDataInfo means a missing
    ''' file still yields an object with empty data rather than Nothing. An exception returns
    ''' whatever fields were set so far.
    ''' </summary>
    Public Function GetFileDataInfo(ByVal StrVal_Path As String,
                                    Optional ByVal BlnVal_RetNotNothing As Boolean = True) _
                                    As CYRIBEXFileInfo
        GetFileDataInfo = New CYRIBEXFileInfo
        Try
            With GetFileDataInfo
                .Cls_FindData = GetFindDataInfo(StrVal_Path, BlnVal_RetNotNothing)
                ' This branch is reached only when the caller passes False, because with True
                ' GetFindDataInfo always returns an object.
                If .Cls_FindData Is Nothing Then
                    GetFileDataInfo = Nothing
                    Exit Try
                End If
                .Str_FullPath = StrVal_Path
                .Str_Name = .Cls_FindData.fileName
                ' The 64-bit size is assembled from the low and high 32-bit halves of the find
                ' data.
                .Length = GetFileSize(.Cls_FindData.nFileSizeLow,
                                      .Cls_FindData.nFileSizeHigh)
                ' All three times are converted with the local style, whereas CopyFileTime
                ' converts the same fields with the UTC style.
                .Date_CreationTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL,
                                                 .Cls_FindData.creationTime_lowDateTime,
                                                 .Cls_FindData.creationTime_highDateTime)
                .Date_LastWriteTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL,
                                                  .Cls_FindData.lastWriteTime_lowDateTime,
                                                  .Cls_FindData.lastWriteTime_highDateTime)
                .Date_LastAccessTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_LOCAL,
                                                   .Cls_FindData.lastAccessTime_lowDateTime,
                                                   .Cls_FindData.lastAccessTime_highDateTime)
                ' The And test is nonzero only when the directory bit is set. A directory is its
                ' own folder path, and a file gets its parent, so "C:\a\b.txt" gives "C:\a".
                If (.Cls_FindData.fileAttributes And FileAttribute.Directory) Then
                    .Str_FolderPath = .Str_FullPath
                Else
                    .Str_FolderPath = CutLastPath(.Str_FullPath)
                End If

            End With
Exit_Try:
        Catch ex As Exception
        End Try
    End Function
    Public Function GetFileFullPath(ByVal ClsVal_FI As System.IO.FileInfo) _
                            As String
        GetFileFullPath = Nothing
        Try
            ' Reads the non-public instance field "FullPath" by reflection. If the lookup finds no
            ' such field, GetValue is called on Nothing, the exception is caught and the result
            ' stays Nothing.
            GetFileFullPath = CType(ClsVal_FI.GetType().GetField("FullPath",
                                        System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(ClsVal_FI), String)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 画像ファイル読込/発見処理
    ''' </summary>
    ''' <param name="StrVal_FileName">ファイル名</param>
    ''' <returns>True=発見</returns>
    Public Function ReadImageFile(ByVal StrVal_FileName As String,
                                  ByRef ClsRef_Img As Image) _
                        As Boolean
        ' The result is True only when IsFile accepts the name and the image decodes. A missing
        ' file leaves ClsRef_Img untouched.
        ReadImageFile = False
        Try
            If IsFile(StrVal_FileName) Then
                Using FS As New System.IO.FileStream(StrVal_FileName,
                                                     System.IO.FileMode.Open,
                                                     System.IO.FileAccess.Read)
                    ' An image made by Image.FromStream needs its stream for its whole life.
                    ' Cloning it before both Using blocks end gives the caller an image that no
                    ' longer depends on the file, so the file handle can be released.
                    Using ClsLocal_Src As System.Drawing.Image = System.Drawing.Image.FromStream(FS)
                        ClsRef_Img = CType(ClsLocal_Src.Clone, System.Drawing.Image)
                    End Using
                    FS.Close()
                End Using
                ReadImageFile = True
            End If
Exit_Try:
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 短いファイル名を長いファイル名に変換する
    ''' </summary>
    ''' <param name="StrVal_FullPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeOriginalName(ByVal StrVal_FullPath As String) As String
        ' Rebuilds the path component by component from the names that the find calls report, so
        ' each component that is found is replaced by the name stored on disk. Components that are
        ' not found are kept as written.
        ChangeOriginalName = Nothing
        Try
            ' This flag marks UNC input. Such paths are searched as written, while local paths get
            ' the "\\?\" prefix before each search.
            Dim blnLocal_LngVal As Boolean = False
            Dim StrLocal_RootName As String = ""
            Dim StrLocal_FullPath As String = ""
            If Not String.IsNullOrEmpty(StrVal_FullPath) Then
                If StrVal_FullPath.StartsWith(Path.DirectorySeparatorChar & Path.DirectorySeparatorChar) Then
                    ' UNC表記の場合
                    blnLocal_LngVal = True
                    ' The search starts at index 3, past the leading "\\" and the first server
                    ' character. With "\\srv\share\dir\f.txt" the separators are at 5 and 11, so
                    ' the root is "\\srv\share" and the remainder is "dir\f.txt".
                    Dim intLocal_IdxN As Integer = StrVal_FullPath.IndexOf(Path.DirectorySeparatorChar, 3)
                    If intLocal_IdxN = -1 Then
                        ' When a server or share boundary is missing, the whole input becomes the
                        ' root and the remainder stays empty. The loop then resolves nothing and
                        ' the input is returned as is.
                        StrLocal_RootName = StrVal_FullPath
                    Else
                        intLocal_IdxN = StrVal_FullPath.IndexOf(Path.DirectorySeparatorChar, intLocal_IdxN + 1)
                        If intLocal_IdxN = -1 Then
                            StrLocal_RootName = StrVal_FullPath
                        Else
                            StrLocal_RootName = StrVal_FullPath.Substring(0, intLocal_IdxN)
                            StrLocal_FullPath = StrVal_FullPath.Substring(intLocal_IdxN + 1)
                        End If
                    End If
                Else
                    ' ローカルディスク表記の場合
                    Dim intLocal_IdxN As Integer = StrVal_FullPath.IndexOf(Path.VolumeSeparatorChar)
                    If intLocal_IdxN <> -1 Then
                        ' The drive letter is uppercased: "c:\x\y" gives the root "C:" and the
                        ' remainder "\x\y".
                        StrLocal_RootName = StrVal_FullPath.Substring(0, intLocal_IdxN + 1).ToUpper
                        StrLocal_FullPath = StrVal_FullPath.Substring(intLocal_IdxN + 1)
                    Else
                        ' Without a colon or a leading "\\", nothing is split off, so the path is
                        ' returned unchanged.
                        StrLocal_RootName = StrVal_FullPath
                    End If
                End If
                ' Splitting "\x\y" yields "", "x" and "y". Empty pieces, which come from the
                ' leading separator or from doubled separators, are skipped below.
                Dim strLocal_PathNames() As String = StrLocal_FullPath.Split(Path.DirectorySeparatorChar)
                Dim strLocal_FilePathName As String = StrLocal_RootName
                For intLocal_CNT As Integer = 0 To strLocal_PathNames.Length - 1
                    If strLocal_PathNames(intLocal_CNT) = "" Then
                        Continue For
                    End If
                    ' Each candidate is the already resolved prefix plus one raw component, so
                    ' every search is made under the corrected parent path.
                    Dim strLocal_FindPath As String = strLocal_FilePathName

                    If Not strLocal_FindPath.EndsWith(Path.DirectorySeparatorChar) Then
                        strLocal_FindPath = strLocal_FindPath & Path.DirectorySeparatorChar
                    End If
                    strLocal_FindPath = strLocal_FindPath & strLocal_PathNames(intLocal_CNT)
                    Dim clsLocal_FDW As New FindDataW
                    Dim hFind As IntPtr = New IntPtr(-1L)
                    Try
                        If blnLocal_LngVal Then
                            hFind = FindDataLib.FindFirstFileW(strLocal_FindPath, clsLocal_FDW)
                        Else
                            Dim strLocal_FindPathX As String = Path.DirectorySeparatorChar _
                                        & Path.DirectorySeparatorChar _
                                        & "?" _
                                        & Path.DirectorySeparatorChar _
                                        & strLocal_FindPath                      ' "\\?\C:\あ"
                            hFind = FindDataLib.FindFirstFileW(strLocal_FindPathX, clsLocal_FDW)
                        End If
                        ' The handle is closed at once and reset to -1 so that the Finally block
                        ' does not close it a second time.
                        If hFind <> New IntPtr(-1L) Then
                            FindClose(hFind)
                            hFind = New IntPtr(-1L)

                            If Not strLocal_FilePathName.EndsWith(Path.DirectorySeparatorChar) Then _
                                        strLocal_FilePathName = strLocal_FilePathName & Path.DirectorySeparatorChar
                            ' The component appended is the fileName from the find data, not the
                            ' text the caller passed in.
                            strLocal_FilePathName = strLocal_FilePathName & clsLocal_FDW.fileName
                        Else
                            ' When no entry is found, the raw component is kept and the loop goes
                            ' on to the next component beneath it.
                            strLocal_FilePathName = strLocal_FindPath
                        End If

                    Catch ex As Exception
                    Finally
                        clsLocal_FDW = Nothing
                        ' This closes a handle left open only when an exception occurs between the
                        ' find call and the normal close. Its own Try keeps a failing close from
                        ' stopping the loop.
                        If hFind <> New IntPtr(-1L) Then
                            Try
                                FindClose(hFind)
                                hFind = New IntPtr(-1L)
                            Catch ex As Exception
                            End Try
                        End If
                    End Try
                Next
                ' Split drops the trailing separator of the remainder, so the lines below put it
                ' back when the input had one.
                ChangeOriginalName = strLocal_FilePathName
                If Not String.IsNullOrEmpty(StrLocal_FullPath) Then
                    If StrLocal_FullPath.EndsWith(Path.DirectorySeparatorChar) Then
                        ' 原パスの末尾がパス区切りの場合は付与する
                        If Not ChangeOriginalName.EndsWith(Path.DirectorySeparatorChar) Then
                            ChangeOriginalName = ChangeOriginalName & Path.DirectorySeparatorChar
                        End If
                    End If
                End If
            End If
Exit_Try:
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' ファイル名分解処理
    ''' </summary>
    ''' <param name="StrVal_FullPath"></param>
    ''' <param name="StrRef_Path">パス名の取得</param>
    ''' <param name="StrRef_FileName">ファイル名の取得</param>
    ''' <param name="StrRef_ExeName">拡張子の取得</param>
    ''' <returns>True=分解成功</returns>
    ''' <remarks></remarks>
    Public Function DecompositionFileName(ByVal StrVal_FullPath As String,
                                          ByRef StrRef_Path As String,
                                          ByRef StrRef_FileName As String,
                                          ByRef StrRef_ExeName As String) _
                                As Boolean
        DecompositionFileName = False
        Try
            ' Null or empty input sets all three outputs to Nothing and still returns True.
            If String.IsNullOrEmpty(StrVal_FullPath) Then
                StrRef_Path = Nothing
                StrRef_FileName = Nothing
                StrRef_ExeName = Nothing
            Else
                ' FileInfo does the parsing and can throw on a malformed path. The catch then
                ' returns False, and any output already assigned keeps its value.
                Dim ClsLocal_FI As New System.IO.FileInfo(StrVal_FullPath)
                StrRef_Path = ClsLocal_FI.DirectoryName
                StrRef_FileName = ClsLocal_FI.Name
                If Not String.IsNullOrEmpty(StrRef_FileName) Then
                    ' Everything after the last dot of the name is cut off, so "a.tar.gz" gives
                    ' "a.tar", while the extension below gives "gz".
                    Dim intLocal_IdxN As Integer = StrRef_FileName.LastIndexOf("."c)
                    If intLocal_IdxN <> -1 Then
                        StrRef_FileName = StrRef_FileName.Substring(0, intLocal_IdxN)
                    End If
                End If
                StrRef_ExeName = ClsLocal_FI.Extension
                If Not String.IsNullOrEmpty(StrRef_ExeName) Then
                    ' Extension includes its leading dot, so it is removed here: ".txt" becomes
                    ' "txt".
                    If StrRef_ExeName.Substring(0, 1) = "." Then
                        StrRef_ExeName = StrRef_ExeName.Substring(1)
                    End If
                End If
                ClsLocal_FI = Nothing
            End If
            DecompositionFileName = True
Exit_Function:
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' ファイル/パス名に使用可能な文字か検証する
    ''' </summary>
    ''' <param name="StrVal_FileName">ファイル名</param>
    ''' <param name="BlnVal_SearchString">True=ワイルドカードを検索する/False=検索しない</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsUseOkFileName(ByVal StrVal_FileName As String,
                                    ByVal BlnVal_SearchString As Boolean) _
                        As Boolean
        ' Null or empty names are rejected. Exit Try on the first invalid character skips the
        ' assignment of True.
        IsUseOkFileName = False
        Try
            If Not String.IsNullOrEmpty(StrVal_FileName) Then
                If BlnVal_SearchString Then
                    For Each CharLocal_N As Char In Path.GetInvalidFileNameChars
                        ' The empty Case arms for '*' and '?' let wildcards through when
                        ' searching. So "a*.txt" passes with True and fails with False.
                        Select Case CharLocal_N
                            Case "*"c
                            Case "?"c
                            Case Else
                                If StrVal_FileName.IndexOf(CharLocal_N) <> -1 Then
                                    Exit Try
                                End If
                        End Select
                    Next
                Else
                    For Each CharLocal_N As Char In Path.GetInvalidFileNameChars
                        If StrVal_FileName.IndexOf(CharLocal_N) <> -1 Then
                            Exit Try
                        End If
                    Next
                End If
                IsUseOkFileName = True
            End If
Exit_Try:
        Catch ex As Exception
        End Try
    End Function
    Public Function IsUseOkPathName(ByVal StrVal_Path As String,
                                    ByVal BlnVal_SearchString As Boolean) _
                        As Boolean
        ' The same rules apply as in IsUseOkFileName, but against GetInvalidPathChars. The two
        ' empty Case arms exempt '*' and '?' only when that list contains them.
        IsUseOkPathName = False
        Try
            If Not String.IsNullOrEmpty(StrVal_Path) Then
                If BlnVal_SearchString Then
                    For Each CharLocal_N As Char In Path.GetInvalidPathChars
                        Select Case CharLocal_N
                            Case "*"c
                            Case "?"c
                            Case Else
                                If StrVal_Path.IndexOf(CharLocal_N) <> -1 Then
                                    Exit Try
                                End If
                        End Select
                    Next
                Else
                    For Each CharLocal_N As Char In Path.GetInvalidPathChars
                        If StrVal_Path.IndexOf(CharLocal_N) <> -1 Then
                            Exit Try
                        End If
                    Next
                End If
                IsUseOkPathName = True
            End If
Exit_Try:
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' 自身（EXE自己）のパス/ファイル名部を拡張子を変更する
    ''' </summary>
    ''' <param name="StrVal_ExtensionName">拡張子の指定</param>
    ''' <returns>""=失敗/上記以外パス/ファイル名部</returns>
    Public Function GetMyFullPathAndChengeExtension(ByVal StrVal_ExtensionName As String) _
                        As String
        GetMyFullPathAndChengeExtension = Nothing
        Try
            ' GetExecutingAssembly is the assembly that holds this code, so the path is that of
            ' the assembly file, whether an EXE or a DLL.
            Dim ClsLocal_FI As New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            ' Left removes as many characters as the extension has, so "C:\app\tool.exe" with
            ' "ini" becomes "C:\app\tool.ini". An empty StrVal_ExtensionName gives "C:\app\tool"
            ' with no dot. An exception leaves Nothing.
            GetMyFullPathAndChengeExtension = ClsLocal_FI.DirectoryName _
                    & Path.DirectorySeparatorChar _
                    & Left(ClsLocal_FI.Name,
                           ClsLocal_FI.Name.Length - ClsLocal_FI.Extension.Length)
            If Not String.IsNullOrEmpty(StrVal_ExtensionName) Then
                GetMyFullPathAndChengeExtension = GetMyFullPathAndChengeExtension _
                        & "." & StrVal_ExtensionName
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' 自身（EXE自己）のファイル名部(拡張子無し)
    ''' </summary>
    ''' <returns>""=失敗/上記以外パス/拡張子無しファイル名</returns>
    Public Function GetMyExeName() As String
        GetMyExeName = Nothing
        Try
            Dim ClsLocal_FI As New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            ' "tool.exe" gives "tool". An assembly with an empty Location makes FileInfo throw,
            ' and the result stays Nothing.
            GetMyExeName = Left(ClsLocal_FI.Name,
                                ClsLocal_FI.Name.Length - ClsLocal_FI.Extension.Length)
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' 自身（EXE自己）のパス部
    ''' </summary>
    ''' <returns>""=失敗/上記以外パス</returns>
    Public Function GetMyPath() As String
        GetMyPath = Nothing
        Try
            With New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
                ' DirectoryName has no trailing separator except at a drive root, so the result
                ' looks like "C:\app".
                GetMyPath = .DirectoryName
            End With
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function

    ''' <summary>
    ''' パス名に年月/時分秒を追記する
    ''' </summary>
    ''' <param name="StrVal_Path">追加したいパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddFolder_yMdHHMMSS(ByVal StrVal_Path As String) As String
        ' The result starts as the input, so an exception returns the path unchanged. A null input
        ' throws at EndsWith and comes back as Nothing.
        AddFolder_yMdHHMMSS = StrVal_Path

        ' The current culture is saved before the switch, and the Finally block restores it even
        ' when formatting fails. The change affects only the current thread.
        Dim clsLocal_CI As System.Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
        Try
            ' Format with a custom date pattern follows the thread culture, so the invariant
            ' culture fixes the Gregorian calendar and the digits. The appended folder name is
            ' always 14 digits of year, month, day, 24-hour hour, minute and second.
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            If Not AddFolder_yMdHHMMSS.EndsWith(Path.DirectorySeparatorChar) Then
                AddFolder_yMdHHMMSS = AddFolder_yMdHHMMSS & Path.DirectorySeparatorChar
            End If
            AddFolder_yMdHHMMSS = AddFolder_yMdHHMMSS _
                & Format(Now, "yyyyMMddHHmmss")
Exit_Try:
        Catch ex As Exception
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = clsLocal_CI
        End Try
    End Function
    ''' <summary>
    ''' フルパス名からパス名部を取得する
    ''' </summary>
    ''' <param name="StrVal_FullPathName"></param>
    ''' <param name="BlnVal_LastSeparatorChar">True=パス名末尾が区切りでなければ付与</param>
    ''' <returns>Nothing:失敗</returns>
    ''' <remarks></remarks>
    Public Function GetFolderPathName(ByVal StrVal_FullPathName As String,
                                      ByVal BlnVal_LastSeparatorChar As Boolean) _
                        As String
        ' An existing file gives the text before its last separator, and an existing folder gives
        ' itself. Any other path gives its parent, but only when that parent is an existing
        ' folder; otherwise the result is Nothing.
        GetFolderPathName = Nothing
        Try
            Dim strLocal_FullPathName As String = StrVal_FullPathName
            If IsFile(strLocal_FullPathName) Then
                Dim intLocal_EndN As Integer = strLocal_FullPathName.LastIndexOf(Path.DirectorySeparatorChar)
                GetFolderPathName = strLocal_FullPathName.Substring(0, intLocal_EndN)
            ElseIf IsFolder(strLocal_FullPathName) Then
                GetFolderPathName = strLocal_FullPathName
            Else
                ' A path with no separator makes Substring(0, -1) throw, and the catch leaves
                ' Nothing.
                Dim intLocal_EndN As Integer = strLocal_FullPathName.LastIndexOf(Path.DirectorySeparatorChar)
                Dim strLocal_FolderName As String = strLocal_FullPathName.Substring(0, intLocal_EndN)
                If IsFolder(strLocal_FolderName) Then
                    GetFolderPathName = strLocal_FolderName
                End If
            End If
            ' If the result is still Nothing, EndsWith throws and the catch keeps Nothing.
            ' Otherwise one trailing separator is added or removed, so the existing "C:\a\b.txt"
            ' gives "C:\a\" with True and "C:\a" with False.
            If BlnVal_LastSeparatorChar Then
                If Not GetFolderPathName.EndsWith(Path.DirectorySeparatorChar) Then
                    GetFolderPathName = GetFolderPathName & Path.DirectorySeparatorChar
                End If
            Else
                If GetFolderPathName.EndsWith(Path.DirectorySeparatorChar) Then
                    GetFolderPathName = GetFolderPathName.Substring(0, GetFolderPathName.Length - 1)
                End If
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' フルパス名からパス/拡張子無しファイル名を取得する
    ''' </summary>
    ''' <param name="StrVal_FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetFileNameOnly(ByVal StrVal_FileName As String) As String
        GetFileNameOnly = Nothing
        Try
            ' The name is first passed through GetRunFileName, and only the name part of that
            ' result is kept.
            Dim strLocal_FullPath As String = GetRunFileName(StrVal_FileName)

            Dim ClsLocal_FI As New System.IO.FileInfo(strLocal_FullPath)
            ' The name loses its last extension only, so "C:\a\b.tar.gz" gives "b.tar".
            GetFileNameOnly = ClsLocal_FI.Name.Substring(0, ClsLocal_FI.Name.Length - ClsLocal_FI.Extension.Length)
            ClsLocal_FI = Nothing
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' フルパス名からファイル名を取得する
    ''' </summary>
    ''' <param name="StrVal_FileName">ファイル名（パス名を含んだ）</param>
    ''' <returns>ファイル名（パス名を含まない）</returns>
    ''' <remarks></remarks>
    Friend Function GetFileName(ByVal StrVal_FileName As String) As String
        ' The input is the default, so null, empty or separator-free names come back unchanged.
        ' "C:\a\b.txt" gives "b.txt", and "C:\a\" gives "".
        GetFileName = StrVal_FileName
        Try
            If Not String.IsNullOrEmpty(StrVal_FileName) Then
                Dim intLocal_IdxN As Integer = StrVal_FileName.LastIndexOf(Path.DirectorySeparatorChar)
                If intLocal_IdxN <> -1 Then
                    If StrVal_FileName.Length > intLocal_IdxN Then
                        GetFileName = StrVal_FileName.Substring(intLocal_IdxN + 1)
                    End If
                End If
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' フルパス名から拡張子を取得する
    ''' </summary>
    ''' <param name="StrVal_FileName">拡張子</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetExtension(ByVal StrVal_FileName As String) As String
        GetExtension = Nothing
        Try
            If Not String.IsNullOrEmpty(StrVal_FileName) Then
                ' Text after the last dot is returned without the dot: "b.tar.gz" gives "gz" and
                ' "b." gives "". A name with no dot gives Nothing.
                Dim intLocal_IdxN As Integer = StrVal_FileName.LastIndexOf("."c)
                If intLocal_IdxN <> -1 Then
                    If StrVal_FileName.Length > intLocal_IdxN Then
                        GetExtension = StrVal_FileName.Substring(intLocal_IdxN + 1)
                    End If
                End If
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' 拡張子を変更する
    ''' </summary>
    ''' <param name="StrVal_FileName">フルパス名</param>
    ''' <param name="StrVal_ExName">変更する拡張子</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ChangeExName(ByVal StrVal_FileName As String,
                                 ByVal StrVal_ExName As String) _
            As String
        ' An exception returns the original name unchanged.
        ChangeExName = StrVal_FileName
        Try
            ' The dot search below runs on the output of GetRunFileName, not on the raw argument.
            Dim StrLocal_Path As String = GetRunFileName(StrVal_FileName)
            ' If the last dot lies before a separator, it belongs to a folder, so the extension is
            ' appended: C:\a.d\b with log gives C:\a.d\b.log. Otherwise the extension is replaced:
            ' C:\a\b.txt gives C:\a\b.log, or C:\a\b when StrVal_ExName is empty. With no dot
            ' anywhere, the extension is appended: C:\a\b with log gives C:\a\b.log.
            Dim intLocal_IdxN As Integer = StrLocal_Path.LastIndexOf("."c)
            If intLocal_IdxN <> -1 Then
                If StrLocal_Path.IndexOf(Path.DirectorySeparatorChar, intLocal_IdxN) <> -1 Then
                    ChangeExName = StrLocal_Path & "." & StrVal_ExName
                Else
                    ChangeExName = StrLocal_Path.Substring(0, intLocal_IdxN)
                    If Not String.IsNullOrEmpty(StrVal_ExName) Then
                        ChangeExName = ChangeExName & "." & StrVal_ExName
                    End If
                End If
            Else
                ChangeExName = StrLocal_Path & "." & StrVal_ExName
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' Unlike GetFolderPathName, only IsFolder is consulted, so "C:\a\b.txt" gives "C:\a" whether
    ''' or not the file exists. Text with no separator is returned whole, and the trailing separator
    ''' is then normalized as in GetFolderPathName.
    ''' </summary>
    Public Function GetFolderPath(ByVal StrVal_FullPathName As String,
                                  ByVal BlnVal_LastSeparatorChar As Boolean) _
                        As String
        GetFolderPath = Nothing
        Try
            Dim strLocal_FullPathName As String = StrVal_FullPathName
            If IsFolder(strLocal_FullPathName) Then
                GetFolderPath = strLocal_FullPathName
            Else
                Dim intLocal_EndN As Integer = strLocal_FullPathName.LastIndexOf(Path.DirectorySeparatorChar)
                If intLocal_EndN <> -1 Then
                    GetFolderPath = strLocal_FullPathName.Substring(0, intLocal_EndN)
                Else
                    GetFolderPath = strLocal_FullPathName
                End If
            End If
            If BlnVal_LastSeparatorChar Then
                If Not GetFolderPath.EndsWith(Path.DirectorySeparatorChar) Then
                    GetFolderPath = GetFolderPath & Path.DirectorySeparatorChar
                End If
            Else
                If GetFolderPath.EndsWith(Path.DirectorySeparatorChar) Then
                    GetFolderPath = GetFolderPath.Substring(0, GetFolderPath.Length - 1)
                End If
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' フルパスから最終のファイル名/ディレクトリ名を取得する
    ''' </summary>
    '''  <param name="StrVal_FullPathName">絶対パス</param>
    ''' <returns>最終のファイル名/ディレクトリ名</returns>
    ''' <remarks></remarks>
    Public Function GetLastName(ByVal StrVal_FullPathName As String) As String
        GetLastName = Nothing
        Try
            Dim StrLocal_Path As String = StrVal_FullPathName
            ' One trailing separator is removed first, so "C:\a\b\" gives "b" rather than "". Text
            ' with no separator is returned whole, and a null input ends in the catch with
            ' Nothing.
            If StrLocal_Path.EndsWith(Path.DirectorySeparatorChar) Then
                StrLocal_Path = StrLocal_Path.Substring(0, StrLocal_Path.Length - 1)
            End If
            Dim intLocal_IdxN As Integer = StrLocal_Path.LastIndexOf(Path.DirectorySeparatorChar)
            If intLocal_IdxN <> -1 Then
                GetLastName = StrLocal_Path.Substring(intLocal_IdxN + 1)
            Else
                GetLastName = StrLocal_Path
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' フルパス名から最終のディレクトリ名/ファイル名を取り除く
    ''' </summary>
    ''' <param name="StrVal_FullPathName">絶対パス</param>
    ''' <returns>最終のディレクトリ名/ファイル名を取り除いたパス名</returns>
    ''' <remarks></remarks>
    Public Function CutLastPath(ByVal StrVal_FullPathName As String) _
                        As String
        CutLastPath = Nothing
        Try
            If Not String.IsNullOrEmpty(StrVal_FullPathName) Then
                Dim StrLocal_Path As String = StrVal_FullPathName
                ' Removing one trailing separator first makes "C:\a\b\" give "C:\a". "C:\" becomes
                ' "C:", and since no separator is left, "C:" is returned.
                If StrLocal_Path.EndsWith(Path.DirectorySeparatorChar) Then
                    StrLocal_Path = StrLocal_Path.Substring(0, StrLocal_Path.Length - 1)
                End If
                Dim intLocal_IdxN As Integer = StrLocal_Path.LastIndexOf(Path.DirectorySeparatorChar)
                If intLocal_IdxN <> -1 Then
                    CutLastPath = StrLocal_Path.Substring(0, intLocal_IdxN)
                Else
                    CutLastPath = StrLocal_Path
                End If
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    ''' <summary>
    ''' フルパス名から拡張子を除いたパスを取得する
    ''' </summary>
    ''' <param name="StrVal_FullPathName">フルパス名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CutExName(ByVal StrVal_FullPathName As String) _
                                    As String
        CutExName = Nothing
        Try
            Dim StrLocal_Path As String = StrVal_FullPathName
            Dim intLocal_EndN As Integer = StrLocal_Path.LastIndexOf("."c)
            ' A dot counts only if no separator follows it, so "C:\a\b.txt" gives "C:\a\b" while
            ' "C:\a.d\b" is returned unchanged.
            If intLocal_EndN <> -1 _
                    AndAlso StrLocal_Path.IndexOf(Path.DirectorySeparatorChar, intLocal_EndN) = -1 Then
                CutExName = StrLocal_Path.Substring(0, intLocal_EndN)
            Else
                CutExName = StrLocal_Path
            End If
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    Public Function GetAttributes(ByVal StrVal_FileName As String) _
                        As FileAttribute
        ' FileAttribute.Normal is returned only when an exception occurs.
        GetAttributes = FileAttribute.Normal
        Try
            Dim StrLocal_Path As String = GetAPIFilePath(StrVal_FileName, False)
            ' The raw return value of GetFileAttributesW is cast to FileAttribute as it is, so a
            ' failure value from the API reaches the caller unchecked.
            GetAttributes = CType(GetFileAttributesW(StrLocal_Path), FileAttribute)
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    Public Function SetAttributes(ByVal StrVal_FileName As String,
                       ByVal IntVal_FileAttribute As FileAttribute) _
                        As Boolean
        SetAttributes = False
        Try
            ' The attribute enum is passed to SetFileAttributesW as its Integer value, and the
            ' API's result becomes the return value.
            SetAttributes = SetFileAttributesW(GetAPIFilePath(StrVal_FileName, False), CInt(IntVal_FileAttribute))
        Catch ex As Exception
            ' Pass
        End Try
    End Function

    ''' <summary>
    ''' ファイル/パスの更新日時(創造/参照/更新)を揃える
    ''' </summary>
    ''' <param name="StrVal_SourceFile">元ファイル</param>
    ''' <param name="StrVal_CopyFile">コピー先</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyFileTime(ByVal StrVal_SourceFile As String,
                                 ByVal StrVal_CopyFile As String) _
                        As Boolean
        CopyFileTime = False
        Try
            ' The single target is wrapped in a one-element array and passed to the array
            ' overload, so both overloads follow the same rules.
            Dim strLocal_CopyFiles(0) As String
            strLocal_CopyFiles(0) = StrVal_CopyFile
            CopyFileTime = CopyFileTime(StrVal_SourceFile, strLocal_CopyFiles)
Exit_Try:
        Catch ex As Exception
            ' Pass
        End Try
    End Function
    Public Function CopyFileTime(ByVal StrVal_SourceFile As String,
                                 ByVal StrVal_CopyFiles() As String) _
                        As Boolean
        CopyFileTime = False
        Try
            ' A Nothing array returns False without touching the source.
            If StrVal_CopyFiles Is Nothing Then
                Exit Try
            End If
            ' False is passed so that a missing source gives Nothing and stops here, instead of
            ' copying the default times of an empty FindDataW.
            Dim FDW As FindDataW = GetFindDataInfo(StrVal_SourceFile, False)
            If FDW Is Nothing Then
                Exit Try
            End If
            With FDW
                ' The times are read in the UTC style, the same kind of value that SetDirectryTime
                ' receives for every target.
                Dim CreationTimeFile As DateTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_UTC,
                                   .creationTime_lowDateTime,
                                   .creationTime_highDateTime)
                Dim LastAccessTimeFile As DateTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_UTC,
                                   .lastAccessTime_lowDateTime,
                                   .lastAccessTime_highDateTime)
                Dim LastWriteTimeFile As DateTime = GetFileTime(CYRIBEX_FILE_TIME_STYLE.STYLE_UTC,
                                   .lastWriteTime_lowDateTime,
                                   .lastWriteTime_highDateTime)
                Dim blnLocal_ERR As Boolean = False
                ' Empty entries are skipped and do not count. The result is True only if at least
                ' one target was set and none failed: {"", "x"} with x set gives True, {"a", "b"}
                ' with b failing gives False, and all-empty gives False. Targets already set stay
                ' changed when a later one fails.
                For intLocal_CNT As Integer = 0 To StrVal_CopyFiles.Length - 1
                    If Not String.IsNullOrEmpty(StrVal_CopyFiles(intLocal_CNT)) Then
                        If SetDirectryTime(StrVal_CopyFiles(intLocal_CNT),
                                           CreationTimeFile,
                                           LastAccessTimeFile,
                                           LastWriteTimeFile) Then
                            CopyFileTime = True
                        Else
                            blnLocal_ERR = True
                        End If
                    End If
                Next

                If blnLocal_ERR Then
                    CopyFileTime = False
                End If
            End With
Exit_Try:
        Catch ex As Exception
            ' pass
        End Try
    End Function

    Public Function SetFileTime(ByVal StrVal_Path As String,
                                ByVal DateVal_CreateTime As DateTime,
                                ByVal DateVal_LastAccessTime As DateTime,
                                ByVal DateVal_LastWriteTime As DateTime) _
                                    As Boolean
        ' This is a direct pass-through to SetDirectryTime with the same argument order. It has no
        ' Try block of its own.
        Return SetDirectryTime(StrVal_Path, DateVal_CreateTime, DateVal_LastAccessTime, DateVal_LastWriteTime)
    End Function

End Class
