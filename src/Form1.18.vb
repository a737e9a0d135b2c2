' Declares, inside the main form, the data-holder classes, enums and delegates used by the copy,
' mirror and difference runs, along with the form's small helpers for messages, errors, the
' command line and the menus. Copy progress reaches the screen through SetFormMsg, which writes
' into the shared Cls_FromMsg object according to the message kind, while IsStop pumps the message
' loop and then reads the shared stop flag. Errors are gathered line by line in StrCls_ErrMsg by
' SetErrMsg and later appended to the error log by CreateErrMsgLogFile, and IsErrMsgDisp decides
' whether they are shown. CheckCommadLine loads settings from a file argument and sets the
' auto-run flag, after which the command-run timer presses the copy button once. IsInvokeEnd polls
' an asynchronous delegate call and ends it once it has completed.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "CYRIBEX_File CYRIBEX_Folder 名前空間定義"
    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_FileFolder_Item_Info
    ' 機能        : デリゲートに渡されるパラメーターです
    '
    ' 作成        : 2011/09/20
    '---------------------------------------------------------------------------------------
    Public Class CYRIBEX_FileFolder_Item_Info

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ 元のフォルダパス、ファイルパス情報
        '''/ </summary>
        ''' <remarks></remarks>
        Public SourcePath As String = Nothing

        '''/ <summary>
        '''/ フォルダファイル情報スタイル
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_SourceStyle As CYRIBEX_PG_SOURCE_STYLE = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

        '''/ <summary>
        '''/ 保存するときの名前を変更するリスト番号
        '''/ </summary>
        '''/ <remarks>・コピーステータスを変える場合はCopyStatusListCountと一致している必要がある</remarks>
        Public Int_No As Integer = 0

        '/*=========================================================================================*/

    End Class

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_FileFolder_Item
    ' 機能        : TreeNodeに設定されるパラメーターです
    '
    ' 作成        : 2011/07/14
    '---------------------------------------------------------------------------------------
    Public Class CYRIBEX_FileFolder_Item
        Implements IComparer

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ 元のフォルダパス、ファイルパス情報
        '''/ </summary>
        ''' <remarks></remarks>
        Public SourcePath As String = Nothing


        '''/ <summary>
        '''/ 完全パス
        '''/ </summary>
        '''/ <remarks></remarks>
        Public FullPath As String = Nothing

        '''/ <summary>
        '''/ ソートに使用する名前
        '''/ </summary>
        Public SortName As String = Nothing
        Public SortName2 As String = Nothing

        '''/ <summary>
        '''/ フォルダファイル情報スタイル
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_SourceStyle As CYRIBEX_PG_SOURCE_STYLE = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

        '''/ <summary>
        '''/ 出力先情報
        '''/ </summary>
        Public DestinationPath As String = Nothing

        '''/ <summary>
        '''/ CYRIBEX_FileFolder_FileInfo
        '''/ </summary>
        '''/ <remarks></remarks>
        Public cyribexFileInfo As CYRIBEXFile.CYRIBEXFileInfo = Nothing

        '''/ <summary>
        '''/ Objectクラス
        '''/ </summary>
        ''' <remarks></remarks>
        Public Obj_Object As Object = Nothing

        '''/ <summary>
        '''/ 比較
        '''/ </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' The arguments are Object, so they are converted to strings by late binding before
            ' the culture-aware String.Compare runs; the result is negative, zero or positive, and
            ' a Nothing value sorts before any non-empty string.
            Return String.Compare(x, y)
        End Function
        '/*=========================================================================================*/


    End Class

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_FileListOneCallBackInfo
    ' 機能        : デリゲートに渡されるパラメーターです情報取得の情報です
    '
    ' 作成        : 2009/03/19
    '---------------------------------------------------------------------------------------
    Public Class CYRIBEX_FileListOneCallBackInfo

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ パラメータ情報
        '''/ </summary>
        Public Cls_FolderItemInfo As CYRIBEX_FileFolder_Item_Info = Nothing
        Public Cls_ExName As Cls_Main.CYRIBEXPgInfo_ExName = Nothing
        Public Cls_Condition As Cls_Main.CYRIBEXPgInfo_Condition = Nothing


        '''/ <summary>
        '''/ 特定の拡張子を取得する場合のリスト
        '''/ </summary>
        ''' <remarks></remarks>
        Public Cls_GetFileList As System.Collections.ArrayList = Nothing

        '''/ <summary>
        '''/  ファイルパスの取得情報取得方法
        '''/ </summary>
        ''' <remarks>・全ファイル取得、特定の拡張子のみ等</remarks>
        Public Int_GetFileListTargetStyle As Cls_Main.CYRIBEX_COPY_TARGET_STYLE = Cls_Main.CYRIBEX_COPY_TARGET_STYLE.STYLE_LIST_COPY

        '/*=========================================================================================*/

    End Class

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_COPY_FILE_LOG_INFO
    ' 機能        : コピーするファイルの情報です。
    '
    ' 作成        : 2010/09/30
    '---------------------------------------------------------------------------------------
    Public Class CYRIBEX_COPY_FILE_LOG_INFO

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ フォルダファイル情報スタイル
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_SourceStyle As CYRIBEX_PG_SOURCE_STYLE = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

        '''/ <summary>
        '''/ フォルダファイルスタイル2
        '''/ </summary>
        ''' <remarks>２つ選択の場合の２つ目のタイプ</remarks>
        Public Int_SourceStyle2 As CYRIBEX_PG_SOURCE_STYLE = CYRIBEX_PG_SOURCE_STYLE.STYLE_SOURCE

        '''/ <summary>
        '''/ 元のフォルダパス、ファイルパス情報のマーク
        '''/ </summary>
        ''' <remarks></remarks>
        Public Mark_SourcePath As String = Nothing


        '''/ <summary>
        '''/ 元のフォルダパス、ファイルパス情報
        '''/ </summary>
        ''' <remarks></remarks>
        Public SourcePath As String = Nothing


        '''/ <summary>
        '''/ 出力先情報のマーク
        '''/ </summary>
        Public Mark_DestinationPath As String = Nothing

        '''/ <summary>
        '''/ 出力先情報
        '''/ </summary>
        Public DestinationPath As String = Nothing


        '''/ <summary>
        '''/ マーク付き、指定フォルダー（保存先フォルダーではない）
        '''/ </summary>
        ''' <remarks></remarks>
        Public Mark_Copy_Destinations As String() = Nothing

        '''/ <summary>
        '''/ 出力先情報
        '''/ </summary>
        ''' <remarks></remarks>
        Public Copy_Destinations As String() = Nothing


        '''/ <summary>
        '''/ コピー元ファイル
        '''/ </summary>
        Public Str_SourceCopyFile As String() = Nothing

        '''/ <summary>
        '''/ コピー件数情報
        '''/ </summary>
        '''/ <remarks></remarks>
        Public Cls_CopyCountInfo As CYRIBEX_COPY_FILE_COUNT_INFO = Nothing

        '''/ <summary>
        '''/ コピーされた番号
        '''/ </summary>
        '''/ <remarks></remarks>
        Public Int_CopyNo As Integer = 0

        '/*=========================================================================================*/

    End Class

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_COPY_FILE_COPY_INFO
    ' 機能        : ファイルコピー時に使用するパラメーター情報です。
    '
    ' 作成        : 2010/09/24
    '---------------------------------------------------------------------------------------
    Public Class CYRIBEX_COPY_FILE_COPY_INFO

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ コピー時のカウント数
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_CopyNo As Integer = 0

        '/*=========================================================================================*/

    End Class

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_MIRROR_FILE_COPY_INFO
    ' 機能        : ミラーコピー時に使用するパラメーター情報です。
    '---------------------------------------------------------------------------------------
    Public Class CYRIBEX_MIRROR_FILE_COPY_INFO

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ コピー時のカウント数
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_CopyNo As Integer = 0

        '''/ <summary>
        '''/ ミラー情報アイテム
        '''/ </summary>
        ''' <remarks></remarks>
        Public Cls_ItemInfo As CYRIBEXMirror.CYRIBEX_MIRROR_INFO_ITEM = Nothing

        '/*=========================================================================================*/

    End Class

#End Region

#Region "=== CYRIBEX_File_Class ==="
    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_PG_CTRL_NO
    ' 機能        : コントロール番号
    '
    ' 作成        :  2009/02/24
    '             :  2011/06/20
    '---------------------------------------------------------------------------------------
    Private Enum CYRIBEX_PG_CTRL_NO
        ''' <summary>
        ''' Numbers the path-control rows of the form from 0 with no gaps. MaxIndex repeats the last
        ''' value, 13, so an array declared with MaxIndex as its upper bound has 14 slots, one for
        ''' each member.
        ''' </summary>
        MODE01_01 = 0
        MODE01_02 = 1
        MODE01_03 = 2
        MODE01_04_1 = 3
        MODE01_04_2 = 4
        MODE01_05 = 5
        MODE02_01 = 6
        MODE02_02 = 7
        MODE02_03 = 8
        MODE02_04 = 9
        MODE02_05 = 10
        MODE02_06 = 11
        MODE03_01 = 12
        MODE03_02 = 13
        MaxIndex = 13
    End Enum

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_PG_LOG_FOLDER_INFO_STYLE
    ' 機能        : フォルダ情報ファイル
    '
    ' 作成        :  2010/03/07
    '---------------------------------------------------------------------------------------
    Private Enum CYRIBEX_PG_LOG_FOLDER_INFO_STYLE
        STYLE_SOURCE_ONE = 0
        STYLE_SOURCE_ANY = 1
        STYLE_SOURCE_RESULT = 2
    End Enum

    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_PG_LOG_WRITE_STYLE
    ' 機能        : フォルダ情報ファイルの書き込み内容区分
    '
    ' 作成        :  2010/03/07
    '---------------------------------------------------------------------------------------
    Private Enum CYRIBEX_PG_LOG_WRITE_STYLE
        ''' <summary>
        ''' Fixes the four kinds of content written to a folder information file at 0 to 3, so
        ''' stored or compared values keep their meaning if members are reordered in the source.
        ''' </summary>
        STYLE_START_INFO = 0
        STYLE_ITEM_EXPLANATION_INFO = 1
        STYLE_DATA = 2
        STYLE_RESULT_COUNT = 3
    End Enum

    '---------------------------------------------------------------------------------------
    ' コントロール情報クラス
    '---------------------------------------------------------------------------------------
    Private Class CYRIBEX_PG_CTRL
        Implements IDisposable

        '''/ <summary>
        '''/ コントロール番号
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Int_ControlNo As CYRIBEX_PG_CTRL_NO

        '''/ <summary>
        '''/ 開くボタン
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Cls_Open_Btn As Button = Nothing

        '''/ <summary>
        '''/ 参照ボタン
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Cls_Reference_Btn As Button = Nothing

        '''/ <summary>
        '''/ 追加ボタン
        '''/ </summary>
        Friend Cls_Add_Btn As Button = Nothing

        '''/ <summary>
        '''/ 削除ボタン
        '''/ </summary>
        Friend Cls_Delete_Btn As Button = Nothing

        '''/ <summary>
        '''/ 入力ボックス
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Cls_TextBox As CYRIBEXTextBox = Nothing

        '''/ <summary>
        '''/ コンボボックス
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Cls_ComboBox As ComboBox = Nothing

        '''/ <summary>
        '''/ チェックボックス
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Cls_CheckedListBox As CheckedListBox = Nothing

        '''/ <summary>
        '''/ フォルダースタイル
        '''/ </summary>
        ''' <remarks></remarks>
        Friend Int_FolderStyle As CYRIBEX_PG_FOLDER_STYLE = CYRIBEX_PG_FOLDER_STYLE.FOLDER_ONE

        '''/ <summary>
        '''/ １つラジオボタン
        '''/ </summary>
        Friend Cls_OneFolder_RadioButton As RadioButton = Nothing

        '''/ <summary>
        '''/ 複数ラジオボタン
        '''/ </summary>
        Friend Cls_PluralityFolder_RadioButton As RadioButton = Nothing

        '''/ <summary>
        '''/ フォルダーパネル
        '''/ </summary>
        Friend Cls_FolderPanel As Panel = Nothing

        '''/ <summary>
        '''/ 名称
        '''/ </summary>
        Friend Str_Name As String = Nothing

        '''/ <summary>
        '''/ フォルダリスト
        '''/ </summary>
        Friend Cls_FolderList As Cls_Main.CYRIBEXPgInfo_FolderInfo = Nothing

        '/*=========================================================================================*/
        '/* Class 物理変数（オブジェクト）解放処理

        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            ' Errors while releasing are swallowed, so Dispose never throws to the caller.
            Try
                If (Me.Cls_Open_Btn IsNot Nothing) Then
                    Me.Cls_Open_Btn = Nothing
                End If
                If (Me.Cls_Reference_Btn IsNot Nothing) Then
                    Me.Cls_Reference_Btn = Nothing
                End If
                If (Me.Cls_TextBox IsNot Nothing) Then
                    ' The text box is the only member that gets Dispose called. The buttons, combo
                    ' box, radio buttons and panel only have their references dropped here, and
                    ' the add and delete buttons, the checked list box and the folder list are
                    ' left as they are.
                    Me.Cls_TextBox.Dispose()
                    Me.Cls_TextBox = Nothing
                End If
                If (Me.Cls_ComboBox IsNot Nothing) Then
                    Me.Cls_ComboBox = Nothing
                End If
                If (Me.Cls_OneFolder_RadioButton IsNot Nothing) Then
                    Me.Cls_OneFolder_RadioButton = Nothing
                End If
                If (Me.Cls_PluralityFolder_RadioButton IsNot Nothing) Then
                    Me.Cls_PluralityFolder_RadioButton = Nothing
                End If
                If (Me.Cls_FolderPanel IsNot Nothing) Then
                    Me.Cls_FolderPanel = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        '/*=========================================================================================*/

    End Class

    Private Class CYRIBEX_PG_LIST_ITEM
        Friend Str_FullPath As String = Nothing
        ''' <summary>
        ''' Defaults to True, so a new list item starts out checked unless the caller clears it.
        ''' </summary>
        Friend Bln_Checked As Boolean = True
        Friend Str_UserName As String = Nothing
        Friend Str_PassWord As String = Nothing
        ''' <summary>
        ''' List controls display an item by calling ToString, so each entry is shown by its full
        ''' path, and a Nothing path shows as an empty row.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Str_FullPath
        End Function
    End Class

#End Region


#Region "フォルダースタイル定数"
    '---------------------------------------------------------------------------------------
    ' クラス名    : CYRIBEX_PG_FOLDER_STYLE
    ' 機能        : フォルダースタイル定数
    '
    ' 作成        :  2010/02/18
    '---------------------------------------------------------------------------------------
    Private Enum CYRIBEX_PG_FOLDER_STYLE
        ''' <summary>
        ''' Only the first member has an explicit value, so the others count on from it:
        ''' FOLDER_Plurality is 1, FOLDER_ONE_ONLY 2, FILE_ONE 3 and FOLDER_PluralityList 4.
        ''' FOLDER_ONE is also the default for a control row's folder style.
        ''' </summary>
        FOLDER_ONE = 0      ' １フォルダー
        FOLDER_Plurality        ' 複数フォルダー
        FOLDER_ONE_ONLY         ' １フォルダー固定
        FILE_ONE                ' １ファイル
        FOLDER_PluralityList
    End Enum
#End Region

#Region "CYRIBEX_PG_SOURCE_STYLE"
    '---------------------------------------------------------------------------------------
    ' 列挙体      : CYRIBEX_PG_SOURCE_STYLE
    ' 機能        : 元の情報になっているフォルダー、ファイル種類
    '
    ' 作成        : 2011/09/24
    '---------------------------------------------------------------------------------------
    Public Enum CYRIBEX_PG_SOURCE_STYLE
        ''' <summary>
        ''' STYLE_UNKNOWN is -1, outside the 0-based range of the real styles, so it cannot be
        ''' mistaken for one of them. The values run STYLE_SOURCE 0, STYLE_DESTINATION 1 and
        ''' STYLE_BOTH 2, and STYLE_SOURCE is the default in the holder classes.
        ''' </summary>
        STYLE_UNKNOWN = -1
        STYLE_SOURCE = 0    ' 元情報
        STYLE_DESTINATION   ' 出力先
        STYLE_BOTH          ' 両方
    End Enum
#End Region

#Region "コピー時のコントロールを操作するイベント定義"

    ''' <summary>
    ''' フォームにメッセージ設定用デリゲート
    ''' </summary>
    ''' <param name="ObjVal_Data">設定情報</param>
    Public Delegate Sub SetFormMsg_Invoke(ByVal ObjVal_Data As Object())
    ''' <summary>
    ''' ネット接続用デリゲート
    ''' </summary>
    ''' <param name="ObjVal_Data">設定情報</param>
    Public Delegate Sub NetConnect_Invoke(ByVal ObjVal_Data As Object())

    ''' <summary>
    ''' ネット接続用デリゲート
    ''' </summary>
    Public Delegate Sub NetConnect_Delegate()

    ''' <summary>
    ''' フォームに表示するメッセージの種類
    ''' </summary>
    ''' <remarks>
    ''' ・ <see cref="SetFormMsg" />
    ''' </remarks>
    Public Enum CYRIBEX_PG_FromMsg_Style
        ''' <summary>
        ''' The kinds run 0 to 10 in declaration order, and MaxIndex is an alias of the last one
        ''' (10) rather than a separate kind, so it can serve as an upper bound for loops or arrays
        ''' over all kinds.
        ''' </summary>
        FileCount = 0
        FolderCount
        FFMsg
        Lbl_Folder_01
        Lbl_File_01
        Lbl_FileCount_01
        CopyFileName
        CopyFileCount
        TotalFileCount
        Lbl_OneFileCopy1
        Lbl_OneFileCopy2
        MaxIndex = Lbl_OneFileCopy2
    End Enum

#End Region

#Region "Copy時に呼ばれるデリゲート"

    ''' <summary>
    ''' コピー元ファイルを取得するデリゲート
    ''' </summary>
    ''' <param name="StrVal_Folders">フォルダー</param>
    Public Delegate Sub CopyStart_GetSourceFile_Delegate(ByVal StrVal_Folders As String())

    ''' <summary>
    ''' コピー終了時に呼ばれるデリゲート
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub Copyr_Delegate()

    ''' <summary>
    ''' ミラーコピーのデリゲート
    ''' </summary>
    Public Delegate Sub Mirror_Copy_Delegate()
    Public Delegate Sub Mirror_GetDestinationAndSocureInfo_Sub_Delegate()
    ''' <summary>
    ''' Because the parameter is ByRef, EndInvoke for this delegate takes the argument back before
    ''' the IAsyncResult; this is the case IsInvokeEnd handles when it is given data.
    ''' </summary>
    Public Delegate Sub Mirror_GetDestinationInfo_GetFile_Delegate(ByRef Cls_OneMirror As CYRIBEXMirror)
    Public Delegate Sub Mirror_GetDestinationInfo_ReadFile_Delegate(ByVal StrVal_FileName As String)
    Public Delegate Sub Mirror_GetSourceInfo_Delegate()

#End Region

#Region "操作-テスト"
    Private Sub Button1_Click(sender As Object, e As EventArgs)

        Using clsRef_File As New CYRIBEXFile
            ' The outer loop runs 10001 passes, each building, sorting and checking a fresh list.
            For i As Int32 = 0 To 10000

                Using clsRef_CYRIBEXCryptCode As New CYRIBEXCryptCode
                    Dim intVal_EndLoop As Integer = 100

                    ' The remainder after Mod 20 chooses a last index of 100 plus that remainder.
                    ' For example, a remainder of 7 gives 107, so the array below holds 108
                    ' numbers.
                    Select Case (clsRef_CYRIBEXCryptCode.GetRandNo()) Mod 20
                        Case Is = 0
                            intVal_EndLoop = 100
                        Case Is = 1
                            intVal_EndLoop = 101
                        Case Is = 2
                            intVal_EndLoop = 102
                        Case Is = 3
                            intVal_EndLoop = 103
                        Case Is = 4
                            intVal_EndLoop = 104
                        Case Is = 5
                            intVal_EndLoop = 105
                        Case Is = 6
                            intVal_EndLoop = 106
                        Case Is = 7
                            intVal_EndLoop = 107
                        Case Is = 8
                            intVal_EndLoop = 108
                        Case Is = 9
                            intVal_EndLoop = 109
                        Case Is = 10
                            intVal_EndLoop = 110
                        Case Is = 11
                            intVal_EndLoop = 111
                        Case Is = 12
                            intVal_EndLoop = 112
                        Case Is = 13
                            intVal_EndLoop = 113
                        Case Is = 14
                            intVal_EndLoop = 114
                        Case Is = 15
                            intVal_EndLoop = 115
                        Case Is = 16
                            intVal_EndLoop = 116
                        Case Is = 17
                            intVal_EndLoop = 117
                        Case Is = 18
                            intVal_EndLoop = 118
                        Case Is = 19
                            intVal_EndLoop = 119
                        Case Is = 20
                            intVal_EndLoop = 120
                        Case Is = 21
                            intVal_EndLoop = 121
                    End Select

                    ' VB array bounds are upper indexes, so the array has intVal_EndLoop + 1
                    ' elements; this matches the 0 To intVal_EndLoop check loop further down.
                    Dim intArr_No(intVal_EndLoop) As Integer
                    Dim clslist As New System.Collections.ArrayList

                    ' リストアイテムにセットします。
                    If (i = 0) Then
                        ' The first pass fills the list in descending order, so the sort has to
                        ' reverse the whole list. For a last index of 103 the items arrive as
                        ' "103", "102" and so on down to "000".
                        For n As Integer = intArr_No.Length - 1 To 0 Step -1
                            intArr_No(n) = n
                            ' Padding to three digits makes string order agree with numeric order.
                            ' Without it, "7" would sort after "10"; with it, "007" < "010" <
                            ' "100".
                            Dim clsSort As New CYRIBEXSort.Item_StringSort(intArr_No(n).ToString().PadLeft(3, "0"c), Nothing)

                            clslist.Add(clsSort)
                        Next
                    Else
                        ' リストアイテムにセットします。
                        For n As Integer = 0 To intArr_No.Length - 1
                            ' Later passes use random values reduced Mod 256, so each still fits
                            ' in three digits and repeated values are likely. The check below
                            ' therefore accepts equal neighbours.
                            intArr_No(n) = clsRef_CYRIBEXCryptCode.GetRandNo() Mod 256
                            Dim clsSort As New CYRIBEXSort.Item_StringSort(intArr_No(n).ToString().PadLeft(3, "0"c), Nothing)

                            clslist.Add(clsSort)
                        Next
                    End If


                    ' リストをソートします。
                    Using clsSort As New CYRIBEXSort.CYRIBEXArrayListDataSort
                        ' The check loop reads clslist after the sort, so it relies on the sort
                        ' rearranging this same list object.
                        clsSort.List = clslist
                        clsSort.ShellSort_ItemStringSort()
                    End Using

                    ' In VB string comparison Nothing counts as an empty string, so the first item
                    ' always passes the comparison below.
                    Dim StrVal_OldNo As String = Nothing

                    For n As Integer = 0 To intVal_EndLoop

                        ' インデックスが1つ上は小さくなっていなければなりません。
                        Dim Cls_Item As CYRIBEXSort.Item_StringSort = CType(clslist(n), CYRIBEXSort.Item_StringSort)

                        ' Each item must be greater than or equal to the one before it. For
                        ' example, "012" after "012" passes, but "009" after "012" fails.
                        If (StrVal_OldNo <= Cls_Item.No) Then
                            StrVal_OldNo = Cls_Item.No.Clone
                        Else
                            ' A message box appears for every out-of-order pair, so one badly
                            ' sorted list can raise several boxes before the next pass.
                            Mdl_Msg.CYRIBEXMsgBox("ソートされていません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Nothing)
                        End If
                    Next

                End Using

            Next
            Mdl_Msg.CYRIBEXMsgBox("チェック終了。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Nothing)
        End Using

    End Sub
#End Region

#Region "コントロールのセット"
    ''' <summary>
    ''' コントロールのセット
    ''' </summary>
    ''' <param name="StrVal_Text">設定するメッセージ</param>
    ''' <param name="IntVal_Style">設定種類</param>
    ''' <remarks>
    ''' ・<see cref="SetFormMsg_Invoke" />
    ''' </remarks>
    Private Sub SetFormMsg(ByVal StrVal_Text As String, ByVal IntVal_Style As CYRIBEX_PG_FromMsg_Style)
        Try
            ' Each message kind writes a single property of the shared message object. A kind with
            ' no matching Case leaves that object unchanged.
            Select Case IntVal_Style
                Case CYRIBEX_PG_FromMsg_Style.FileCount
                    ' Count kinds arrive as text and are converted here. A Nothing text becomes 0,
                    ' while non-numeric text throws, the exception is swallowed and the count
                    ' keeps its old value.
                    Cls_FromMsg.FileCount = Convert.ToInt32(StrVal_Text)
                Case CYRIBEX_PG_FromMsg_Style.FolderCount
                    Cls_FromMsg.FolderCount = Convert.ToInt32(StrVal_Text)
                Case CYRIBEX_PG_FromMsg_Style.FFMsg
                    Cls_FromMsg.FFMsg = StrVal_Text
                Case CYRIBEX_PG_FromMsg_Style.Lbl_Folder_01
                    Cls_FromMsg.Folder_01 = StrVal_Text
                Case CYRIBEX_PG_FromMsg_Style.Lbl_File_01
                    Cls_FromMsg.File_01 = StrVal_Text
                Case CYRIBEX_PG_FromMsg_Style.Lbl_FileCount_01
                    Cls_FromMsg.FileCount_01 = StrVal_Text
                Case CYRIBEX_PG_FromMsg_Style.CopyFileName
                    Cls_FromMsg.CopyFileName = StrVal_Text
                Case CYRIBEX_PG_FromMsg_Style.CopyFileCount
                    Cls_FromMsg.CopyFileCount = Convert.ToInt32(StrVal_Text)
                Case CYRIBEX_PG_FromMsg_Style.TotalFileCount
                    Cls_FromMsg.TotalFileCount = Convert.ToInt32(StrVal_Text)
                Case CYRIBEX_PG_FromMsg_Style.Lbl_OneFileCopy1
                    Cls_FromMsg.OneFileCopy1 = StrVal_Text
                Case CYRIBEX_PG_FromMsg_Style.Lbl_OneFileCopy2
                    Cls_FromMsg.OneFileCopy2 = StrVal_Text
            End Select
        Catch ex As Exception
        End Try
    End Sub


#Region "コントロールの参照、操作"
    ''' <summary>
    ''' 停止しますか？
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsStop() As Boolean
        ' Pending window messages are processed before the flag is read, so any handler they
        ' trigger runs first and its effect on the stop flag can be seen by this call.
        Application.DoEvents()
        Return BlnPub_CopyStopFlag
    End Function
#End Region

#End Region

#Region "コマンドライン実行"

    ''' <summary>
    ''' コマンドラインのチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckCommadLine() As Boolean
        ' The result stays False if anything throws; it becomes True only after every argument has
        ' been processed.
        CheckCommadLine = False
        Try
            ' A count above 1 means there is at least one argument besides entry 0, and the loop
            ' starts at 1, so entry 0 is never treated as an option or a settings file.
            If (IntPub_PgCommandLineValueCount > 1) Then
                For IntVal_Loop As Integer = 1 To StrPub_PgCommandLineValue.Length - 1
                    Dim StrVal_Value As String = StrPub_PgCommandLineValue(IntVal_Loop).ToUpper()
                    ' The option is upper-cased before the comparison, so both "/l" and "/L"
                    ' select a minimized window.
                    If (StrVal_Value = "/L") Then
                        ' 最小化で実行
                        IntCls_Command_Run_WindowState = FormWindowState.Minimized
                    Else
                        Dim StrVal_FileName As String = StrPub_PgCommandLineValue(IntVal_Loop)
                        If (Not String.IsNullOrEmpty(StrVal_FileName)) Then
                            ' Quotes are stripped so a quoted path such as "set.ini", written with
                            ' its double quotes, is checked as set.ini.
                            StrVal_FileName = StrVal_FileName.Replace("""", "")
                        End If
                        Using clsRef_File As New CYRIBEXFile
                            ' Arguments that are neither /L nor an existing file are silently
                            ' skipped. If several existing files are given, each is read into the
                            ' same settings object in argument order.
                            If (clsRef_File.IsFile(StrVal_FileName)) Then
                                ReadProgramIni(StrVal_FileName, ClsPub_PgInfo)
                                ' Setting the auto-run flag also makes IsErrMsgDisp return False,
                                ' so errors from a command-line run are not shown on screen.
                                BlnCls_AutoRun = True
                            End If
                        End Using
                    End If
                Next
            End If
            CheckCommadLine = True
        Catch ex As Exception
        End Try
    End Function

#End Region

#Region "終了しているか？"
    Private Function IsInvokeEnd(ByRef ClsRef_IAsyncResult As IAsyncResult,
                                 ByRef ObjRef_Delegate As Object,
                                 Optional ByRef ObjRef_Data As Object = Nothing) As Boolean
        ' The result starts as True, so a call with no pending IAsyncResult reports that nothing
        ' is still running.
        IsInvokeEnd = True
        Try
            ' 終了しているか？
            If (ClsRef_IAsyncResult IsNot Nothing) Then
                ' If the call has not completed, the result is False and both references are left
                ' in place so the caller can poll again later.
                If (ClsRef_IAsyncResult.IsCompleted) Then
                    If (ObjRef_Data Is Nothing) Then
                        ' EndInvoke is reached through late binding on Object, so the delegate's
                        ' concrete type decides at run time which EndInvoke signature is called.
                        ObjRef_Delegate.EndInvoke(ClsRef_IAsyncResult)
                    Else
                        ' Delegates with ByRef parameters, such as the one taking a mirror object,
                        ' need those arguments passed to EndInvoke ahead of the IAsyncResult;
                        ' ObjRef_Data fills that slot.
                        ObjRef_Delegate.EndInvoke(ObjRef_Data, ClsRef_IAsyncResult)
                    End If
                    ' Both arguments are ByRef, so clearing them clears the caller's variables.
                    ' The next poll then returns True at once, and EndInvoke is not called a
                    ' second time on the same result.
                    ClsRef_IAsyncResult = Nothing
                    ObjRef_Delegate = Nothing
                Else
                    IsInvokeEnd = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

#End Region

#Region "エラーメッセージの設定"

    '------------------------------------------------------------------------------
    ' 機能    : エラーメッセージの設定
    ' 返り値  : なし
    ' 作成日  : 2016/08/25
    ' 修正履歴: 2020/09/15 プロジェクトの整理
    '------------------------------------------------------------------------------
    Private Sub SetErrMsg(ByVal StrVal_Msg As String, ByVal BlnVal_AddFirst As Boolean)
        Try
            ' A message added with BlnVal_AddFirst True starts with this bullet, marking the start
            ' of a new entry.
            Dim StrVal_Dot As String = "○"
            If (BlnVal_AddFirst = False) Then
                ' Concatenating Nothing adds no text. So SetErrMsg("X", True) appends "○X", while
                ' SetErrMsg("X", False) appends just "X", each followed by a line break.
                StrVal_Dot = Nothing
            End If
            ' Messages pile up in the form-level buffer, one per line, until CreateErrMsgLogFile
            ' writes them out.
            StrCls_ErrMsg += StrVal_Dot & StrVal_Msg & vbNewLine
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "エラーメッセージの表示"
    ''' <summary>
    ''' エラーメッセージの表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsErrMsgDisp() As Boolean
        IsErrMsgDisp = False
        Try
            ' Errors are shown only when the option does not suppress them and the run was not
            ' started from the command line. If reading the option throws, the result stays False.
            If (ClsPub_PgInfo.Cls_Option.Bln_NotDispErrorMsg = False AndAlso (BlnCls_AutoRun = False)) Then
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "エラーメッセージファイルの作成"
    ''' <summary>
    ''' エラーメッセージファイルの作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateErrMsgLogFile()
        Try
            Dim clsRef_Date As New CYRIBEXDate
            ' The True argument opens the log for appending and creates it if missing, using the
            ' encoding from the options, so each run adds a block after the earlier ones.
            Using clsRef_SW As New System.IO.StreamWriter(ClsPub_PgInfo.Cls_Option.Str_ErrorMsgFileName, True, ClsPub_PgInfo.Cls_Option.Enc_ErrLogEncodeing)
                ' Each block begins with a line of 50 dashes, separating it from the previous run.
                Dim strVal_LogMsg As String = StrDup(50, "-"c) & vbNewLine
                ' モード
                Select Case ClsPub_PgInfo.Int_CopyMode
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                        strVal_LogMsg &= "差分モード"
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                        strVal_LogMsg &= "コピーモード"
                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                        strVal_LogMsg &= "ミラーモード"
                End Select
                ' The time stamped here is the start time of the run, not the time the log is
                ' written.
                strVal_LogMsg &= "：" & clsRef_Date.DateFormat(DateCls_StartDateTime, "yyyy/MM/dd HH:mm:ss") & vbNewLine

                clsRef_SW.Write(strVal_LogMsg)
                ' The accumulated messages are written exactly as SetErrMsg built them and are not
                ' cleared here, so a second call would write them again.
                clsRef_SW.Write(StrCls_ErrMsg)
            End Using

        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "メニューのイベント"

#Region "[バッチ作成ウィザード]"
    Private Sub BAT_File_TSMI_Click(sender As Object, e As EventArgs) Handles BAT_File_TSMI.Click
        Try
            ' 「現在の設定内容で変換」で保存する設定に画面の内容を入れる
            SetControl(False)
            ' The selected tab index is cast straight to the copy mode, so the tab order must
            ' match the enum values of CYRIBEX_DIFFERENCE_COPY_MODE. The mode is stored before
            ' the wizard is shown.
            ClsPub_PgInfo.Int_CopyMode = CType(TabControl1.SelectedIndex, Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE)
            ' The Using block disposes the wizard dialog once its modal session ends.
            Using clsRef_Form As New Dialog_Bat_Wizard
                clsRef_Form.ShowDialog()
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "[コピーの実行...]"
    Private Sub File_TSMI_Run_Click(sender As Object, e As EventArgs) Handles File_TSMI_Run.Click
        Try
            With Me
                ' The menu item goes through the same copy button, so both entry points run one
                ' handler, and it does nothing while the button is disabled.
                If (.Btn_Copy.Enabled) Then
                    .Btn_Copy.PerformClick()
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "終了"
    Private Sub End_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles End_ToolStripMenuItem.Click
        Try
            ' Close goes through the form's normal closing sequence, so any closing handlers still
            ' run. Failures are swallowed.
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ヘルプの起動"
    Private Sub HELP_ContentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HELP_ContentsToolStripMenuItem.Click
        Try
            Dim StrVal_FileName As String =
            Mdl_FileFolder.CheckAndSetLastMark(Mdl_FileFolder.GetAppPath, "\") & "HELP\HELP.HTM"

            ' If the help file is missing, the menu item does nothing and shows no message.
            If (IO.File.Exists(StrVal_FileName)) Then
                Diagnostics.Process.Start(StrVal_FileName)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ホームページ"
    Private Sub HPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HPToolStripMenuItem.Click
        Try
            ' The address is handed to the shell, which opens it with the default associated
            ' program. Any failure is swallowed silently.
            Diagnostics.Process.Start(StrPub_CYRIBEX_WebAddress)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "バージョン情報"
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Try
            ' The About dialog is shown modally and disposed when it closes.
            Using clsRef_Form As New SFrm_About()
                clsRef_Form.ShowDialog()
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region


#End Region

#Region "コマンドライン実行"
    ''' <summary>
    ''' コマンドライン実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer_CommandRun_Tick(sender As Object, e As EventArgs) Handles Timer_CommandRun.Tick
        Try
            ' The timer is disabled before the click, so the copy runs only once. The run can pump
            ' messages through IsStop, and an enabled timer could fire again during it.
            Timer_CommandRun.Enabled = False
            Btn_Copy.PerformClick()
        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "配列の数を増やす"
    ''' <summary>
    ''' 配列の数を増やす
    ''' </summary>
    ''' <param name="ObjRef_DimObject">オブジェクト</param>
    ''' <returns>元の配列数</returns>
    ''' <remarks></remarks>
    Friend Function PreserveAddIndex(ByRef ObjRef_DimObject As String()) As Integer
        ' The return value is the old length, which is also the index of the new last slot the
        ' caller can fill.
        PreserveAddIndex = 0
        Try
            If (ObjRef_DimObject IsNot Nothing) Then
                PreserveAddIndex = ObjRef_DimObject.Length
            End If
            ' ReDim Preserve keeps the existing elements and adds one Nothing slot. A Nothing
            ' array becomes one element and returns 0; a three-element array becomes four and
            ' returns 3.
            ReDim Preserve ObjRef_DimObject(PreserveAddIndex)
        Catch ex As Exception

        End Try
    End Function
#End Region


#Region "ミラーチェック情報"
    ''' <summary>
    ''' ミラーチェック情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CYRIBEX_MIRROR_CHECK_INFO
        Public Int_Index As Integer
        Public Str_FileName As String = Nothing
    End Class


    ''' <summary>
    ''' Mirrorチェック＆ファイルインフォーメーション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CYRIBEX_MIRROR_CHECKANDSETFILEINFO
        Public Int_Loop1 As Integer = 0
        Public Int_Loop1Max As Integer = 0
        Public Int_Loop2 As Integer = 0
        Public Int_Loop2Max As Integer = 0
    End Class

    ''' <summary>
    ''' コピー対象ファイル数、コピー成功ファイル数、失敗ファイル数等のカウント数のクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CYRIBEX_COPY_FILE_COUNT_INFO

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ コピーするファイル
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_Copy_SourceFileCount As Integer = 0

        '''/ <summary>
        '''/ コピーしたファイル
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_Copy_SuccessFileCount As Integer = 0

        '''/ <summary>
        '''/ コピーに失敗したファイル
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_Copy_FailureFileCount As Integer = 0

        '''/ <summary>
        '''/ 既にコピーされているファイル数
        '''/ </summary>
        ''' <remarks></remarks>
        Public Int_EqualFileCount As Integer = 0
        '/*=========================================================================================*/

    End Class

#End Region

#Region "PG内部用"

    ''' <summary>
    ''' ミラーコピー用クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CYRIBEX_PG_MIRROR_INFO

        '/*=========================================================================================*/
        '/* Class

        '''/ <summary>
        '''/ ミラーコピー参考用ファイルリスト
        '''/ </summary>
        ''' <remarks></remarks>
        Public Cls_MirrorInfoFolderList As System.Collections.ArrayList = Nothing

        '''/ <summary>
        '''/ ミラー情報クラス
        '''/ </summary>
        ''' <remarks></remarks>
        Public Cls_MirrorInfo As CYRIBEXMirror.CYRIBEX_MIRROR_INFO = Nothing

        '/*=========================================================================================*/

    End Class

    ''' <summary>
    ''' コピーファイル情報
    ''' </summary>
    ''' <remarks></remarks>
    Private Class CYRIBEX_COPY_FILE_INFO
        ''' <summary>
        ''' Pairs one source file with an array of destination paths, so a single source can be
        ''' copied to several places.
        ''' </summary>
        Friend Str_SourceFile As String = Nothing
        Friend Str_DestinationFiles As String() = Nothing
    End Class

#End Region

End Class
