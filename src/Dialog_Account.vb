''' <summary>
''' Dialog_Account lets the user review and edit the connection account of each folder for one copy
''' mode (difference, copy or mirror), which is chosen through the Mode property before the form is
''' shown. On load it shows the panel for that mode. SetControlInit pairs each folder list view with
''' its account button in Cls_CtrlInfo. SetControl(True) then fills the lists from ClsPub_PgInfo,
''' and GetAccountInfo parses each stored account string. A button click or a double-click opens
''' Dialog_SetAccount for the selected row and keeps the edits in that row's Tag. OK calls
''' SetControl(False), which rebuilds the account strings from the rows and writes them back into
''' ClsPub_PgInfo; Cancel leaves ClsPub_PgInfo as it was, and FormClosed detaches the shared
''' handlers through SetControlInit(False).
''' </summary>
Public Class Dialog_Account

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            OK_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub OK_Button_Click_Sub()
        Try

            ' The edited rows are written back into ClsPub_PgInfo before the form closes. This
            ' must happen while Cls_CtrlInfo still holds the list views, because FormClosed
            ' releases them afterwards.
            Call SetControl(False)

            ' Setting DialogResult lets the caller of ShowDialog tell OK apart from Cancel.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Cancel_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Cancel_Button_Click_Sub()
        ' Cancel does not call SetControl(False), so edits made in the lists are dropped and
        ' ClsPub_PgInfo keeps its previous account strings.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mode chosen by the caller. It must be set before the form loads, because Load, SetControl
    ''' and the window title all branch on it. It defaults to difference mode.
    ''' </summary>
    Private IntCls_Mode As Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
    Public Property Mode() As Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE
        Get
            Return (IntCls_Mode)
        End Get
        Set(ByVal value As Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE)
            IntCls_Mode = value
        End Set
    End Property

    ''' <summary>
    ''' Panels indexed by the integer value of each copy mode, so Load can show the one that matches
    ''' IntCls_Mode and hide the rest.
    ''' </summary>
    Private P_Mode() As Panel = Nothing
    ''' <summary>
    ''' Pairs one folder list view with the button that edits the account of that list's selected
    ''' row.
    ''' </summary>
    Friend Class CYRIBEX_PG_CTRL_INFO
        Friend Cls_AccountBtn As Button = Nothing
        Friend Cls_LV_Folder As ListView = Nothing
    End Class
    ''' <summary>
    ''' Holds one entry per CYRIBEX_CTRL_INDEX value. SetControlInit(True) builds it and
    ''' SetControlInit(False) releases it. SetLV_Account, GetLV_Account and the event handlers all
    ''' look up their controls here by index.
    ''' </summary>
    Private Cls_CtrlInfo() As CYRIBEX_PG_CTRL_INFO = Nothing
    ''' <summary>
    ''' These indexes point into Cls_CtrlInfo and are also the values stored in each control's Tag.
    ''' The real members take the values 0 through 8, so MaxIndex is 8 and Cls_CtrlInfo holds 9
    ''' entries.
    ''' </summary>
    Private Enum CYRIBEX_CTRL_INDEX As Integer
        Index_Difference_SourceFolder
        Index_Difference_DestinationFolder
        Index_Difference_CopyFolder1
        Index_Difference_CopyFolder_Source
        Index_Difference_CopyFolder_Destination
        Index_Copy_Source
        Index_Copy_Destination
        Index_Mirror_Source
        Index_Mirror_Destination
        ''' <summary>
        ''' Alias for the last real index, used as the upper bound when sizing Cls_CtrlInfo. A new
        ''' index must be added before this line, and MaxIndex must then point at the new last
        ''' member.
        ''' </summary>
        MaxIndex = Index_Mirror_Destination
    End Enum

    Private Sub Dialog_Account_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim StrTempVal_ModeStr As String = Nothing

            ' The upper bound is the mirror mode value, which gives one slot per mode up to and
            ' including mirror.
            ReDim P_Mode(CInt(Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR))
            P_Mode(CInt(Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE)) = P_Difference
            P_Mode(CInt(Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY)) = P_Copy
            P_Mode(CInt(Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR)) = P_Mirror
            ' The panel whose slot equals the current mode is moved to (3, 7), enabled and shown;
            ' every other mode panel is disabled and hidden.
            For I As Integer = 0 To P_Mode.Length - 1
                Dim Cls_Temp As Panel = P_Mode(I)
                If I = CInt(IntCls_Mode) Then
                    Cls_Temp.Left = 3
                    Cls_Temp.Top = 7
                    Cls_Temp.Enabled = True
                    Cls_Temp.Visible = True
                    Cls_Temp = Nothing
                Else
                    Cls_Temp.Enabled = False
                    Cls_Temp.Visible = False
                    Cls_Temp = Nothing
                End If
            Next

            ' Both copy-folder subpanels start hidden. In difference mode, the one that matches
            ' Int_CopyFolderAnyStyle is then moved into GB_Difference_02 and docked to fill it.
            P_Difference_02_01.Enabled = False
            P_Difference_02_01.Visible = False
            P_Difference_02_02.Enabled = False
            P_Difference_02_02.Visible = False

            Select Case IntCls_Mode
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                    StrTempVal_ModeStr = "差分モード"

                    ' One-folder style uses the single copy-folder list, and divide style uses the
                    ' separate copy source and copy destination lists. SetControl makes the same
                    ' choice when it fills and reads those lists.
                    Select Case ClsPub_PgInfo.Cls_DIFF.Int_CopyFolderAnyStyle
                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER

                            With P_Difference_02_01
                                .Parent = GB_Difference_02
                                .Dock = DockStyle.Fill
                                .Enabled = True
                                .Visible = True
                            End With

                        Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER

                            With P_Difference_02_02
                                .Parent = GB_Difference_02
                                .Dock = DockStyle.Fill
                                .Enabled = True
                                .Visible = True
                            End With

                    End Select
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                    StrTempVal_ModeStr = "コピーモード"
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                    StrTempVal_ModeStr = "ミラーモード"
            End Select
            ' The window title embeds the label of the current mode. If the mode matches none of
            ' the cases, the label stays Nothing and only the fixed text around it appears.
            Me.Text = "アカウント設定[" & StrTempVal_ModeStr & "]"

            ' Order matters here. SetControl looks up list views in Cls_CtrlInfo, so the pairs
            ' must exist first; otherwise the lookup throws, the Catch swallows it and the lists
            ' stay empty.
            Call SetControlInit(True)
            Call SetControl(True)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Dialog_Account_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Only the panel references are dropped here; the panels themselves stay owned by the
            ' form.
            If P_Mode IsNot Nothing Then
                For I As Integer = 0 To P_Mode.Length - 1
                    P_Mode(I) = Nothing
                Next
                P_Mode = Nothing
            End If

            ' Detaches the handlers that SetControlInit(True) added and clears the control Tags.
            Call SetControlInit(False)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' True builds the Cls_CtrlInfo table and wires the handlers; False tears the table down. It
    ''' returns True when the chosen branch finishes and False if an exception was caught. A second
    ''' call with True does nothing because the table already exists, so the handlers are never
    ''' attached twice.
    ''' </summary>
    Private Function SetControlInit(ByVal BlnVal_Set As Boolean) As Boolean
        Const Const_Set As Boolean = True
        Const Const_ReSet As Boolean = False

        Dim FncRtn_Value As Boolean = Const_ReSet
        Try
            Select Case BlnVal_Set
                Case Const_Set
                    If Cls_CtrlInfo Is Nothing Then
                        ReDim Cls_CtrlInfo(CInt(CYRIBEX_CTRL_INDEX.MaxIndex))
                        For I As Integer = 0 To Cls_CtrlInfo.Length - 1
                            Dim Cls_AccountBtn As Button = Nothing
                            Dim Cls_FolderList As ListView = Nothing

                            ' Each index from 0 to 8 maps to one button and list view pair on the
                            ' form. A new index needs a case here, or the Tag assignment below
                            ' fails on Nothing.
                            Select Case CType(CInt(I), CYRIBEX_CTRL_INDEX)
                                Case CYRIBEX_CTRL_INDEX.Index_Difference_SourceFolder
                                    Cls_AccountBtn = Btn_Difference_01_01
                                    Cls_FolderList = LV_Difference_01_01
                                Case CYRIBEX_CTRL_INDEX.Index_Difference_DestinationFolder
                                    Cls_AccountBtn = Btn_Difference_01_02
                                    Cls_FolderList = LV_Difference_01_02
                                Case CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder1
                                    Cls_AccountBtn = Btn_Difference_02_01
                                    Cls_FolderList = LV_Difference_02_01
                                Case CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder_Source
                                    Cls_AccountBtn = Btn_Difference_02_02
                                    Cls_FolderList = LV_Difference_02_02
                                Case CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder_Destination
                                    Cls_AccountBtn = Btn_Difference_02_03
                                    Cls_FolderList = LV_Difference_02_03
                                Case CYRIBEX_CTRL_INDEX.Index_Copy_Source
                                    Cls_AccountBtn = Btn_Copy_01
                                    Cls_FolderList = LV_Copy_01
                                Case CYRIBEX_CTRL_INDEX.Index_Copy_Destination
                                    Cls_AccountBtn = Btn_Copy_02
                                    Cls_FolderList = LV_Copy_02
                                Case CYRIBEX_CTRL_INDEX.Index_Mirror_Source
                                    Cls_AccountBtn = Btn_Mirror_01
                                    Cls_FolderList = LV_Mirror_01
                                Case CYRIBEX_CTRL_INDEX.Index_Mirror_Destination
                                    Cls_AccountBtn = Btn_Mirror_02
                                    Cls_FolderList = LV_Mirror_02
                            End Select
                            ' The index stored in both Tags is how the shared handlers find their
                            ' pair. LV_SelectedIndexChanged and LV_MouseDoubleClick read the list
                            ' view's Tag, and Btn_Account_Click reads the button's Tag.
                            Cls_AccountBtn.Tag = CInt(I)
                            Cls_FolderList.Tag = CInt(I)

                            Cls_CtrlInfo(I) = New CYRIBEX_PG_CTRL_INFO
                            With Cls_CtrlInfo(I)
                                .Cls_AccountBtn = Cls_AccountBtn
                                ' Buttons start disabled. LV_SelectedIndexChanged enables a button
                                ' only while its list has a selected row.
                                .Cls_AccountBtn.Enabled = False
                                .Cls_LV_Folder = Cls_FolderList
                            End With
                            ' All nine pairs share these three handlers, which tell the pairs
                            ' apart by Tag.
                            AddHandler Cls_CtrlInfo(I).Cls_AccountBtn.Click, AddressOf Btn_Account_Click
                            AddHandler Cls_CtrlInfo(I).Cls_LV_Folder.MouseDoubleClick, AddressOf LV_MouseDoubleClick
                            AddHandler Cls_CtrlInfo(I).Cls_LV_Folder.SelectedIndexChanged, AddressOf LV_SelectedIndexChanged
                        Next
                    Else
                        ' The table is already built, so this jumps to the success flag without
                        ' adding the handlers again.
                        Exit Select
                    End If
                Case Else
                    ' There is nothing to tear down when the table was never built.
                    If Cls_CtrlInfo Is Nothing Then
                    Else
                        For I As Integer = 0 To Cls_CtrlInfo.Length - 1
                            With Cls_CtrlInfo(I)
                                RemoveHandler Cls_CtrlInfo(I).Cls_AccountBtn.Click, AddressOf Btn_Account_Click
                                .Cls_AccountBtn.Tag = Nothing
                                .Cls_AccountBtn = Nothing

                                RemoveHandler Cls_CtrlInfo(I).Cls_LV_Folder.MouseDoubleClick, AddressOf LV_MouseDoubleClick
                                RemoveHandler Cls_CtrlInfo(I).Cls_LV_Folder.SelectedIndexChanged, AddressOf LV_SelectedIndexChanged
                                .Cls_LV_Folder.Tag = Nothing
                                .Cls_LV_Folder = Nothing
                            End With
                        Next
                        Cls_CtrlInfo = Nothing
                    End If
            End Select

            ' Reached only when the branch above ran without an exception.
            FncRtn_Value = Const_Set
        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function


    '---------------------------
    'GetControl
    '---------------------------
    Private Function SetControl(ByVal BlnVal_Set As Boolean) As Boolean
        Const Const_Set As Boolean = True
        Const Const_ReSet As Boolean = False
        Dim FncRtn_Value As Boolean = Const_ReSet
        Try
            ' SetControl(True) copies folders and account strings from ClsPub_PgInfo into the list
            ' views for the current mode. SetControl(False) rebuilds account strings from the rows
            ' and stores them back. These two temporary arrays are reused for every list, which
            ' works because each SetFolderAccount overload first sets both outputs to Nothing; no
            ' list can receive another list's data. Lists that do not belong to the mode or style
            ' stay unfilled.
            Dim StrTemp_Folders() As String = Nothing
            Dim StrTemp_Accounts() As String = Nothing

            Select Case IntCls_Mode
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                    With ClsPub_PgInfo.Cls_DIFF
                        Select Case BlnVal_Set
                            Case Const_Set
                                ' In one-folder style the source list comes from a single folder
                                ' and account string; in any-folder style it comes from the
                                ' folder-info block Cls_SourceFolders. For any other style value
                                ' the arrays are still Nothing, so SetLV_Account only empties the
                                ' list.
                                Select Case .Int_SourceStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Call SetFolderAccount(.Str_SourceFolder1, .Str_Account_SourceFolder1, StrTemp_Folders, StrTemp_Accounts)
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                        Call SetFolderAccount(.Cls_SourceFolders, StrTemp_Folders, StrTemp_Accounts)
                                End Select

                                ' The index tells SetLV_Account which list view in Cls_CtrlInfo to
                                ' fill.
                                Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Difference_SourceFolder)

                                ' The difference-mode destination has no style choice here and is
                                ' handled as a single folder with one account string.
                                Call SetFolderAccount(.Str_DestinationFolder, .Str_Account_DestinationFolder, StrTemp_Folders, StrTemp_Accounts)
                                Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Difference_DestinationFolder)

                                ' Int_EqualCopyStyle decides, within one-folder copy style,
                                ' whether the copy list is a single folder or a folder-info block.
                                Select Case .Int_CopyFolderAnyStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Select Case .Int_EqualCopyStyle
                                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                                Call SetFolderAccount(.Str_CopyFolder1, .Str_Account_CopyFolder1, StrTemp_Folders, StrTemp_Accounts)
                                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                                Call SetFolderAccount(.Cls_CopySourceFolders, StrTemp_Folders, StrTemp_Accounts)
                                        End Select
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder1)

                                    ' Divide style fills two lists, the copy source and the copy
                                    ' destination, each from its own folder and account pair.
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                                        Call SetFolderAccount(.Str_DevideCopyFolder1, .Str_Account_DevideCopyFolder1, StrTemp_Folders, StrTemp_Accounts)
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder_Source)

                                        Call SetFolderAccount(.Str_DevideCopyFolder2, .Str_Account_DevideCopyFolder2, StrTemp_Folders, StrTemp_Accounts)
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder_Destination)
                                End Select
                            Case Else
                                ' Write-back follows the load branches exactly. The string
                                ' overload of GetLV_Account updates one account string from the
                                ' first row; the folder-info overload rebuilds the whole account
                                ' array.
                                Select Case .Int_SourceStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_SourceFolder, .Str_Account_SourceFolder1)
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_SourceFolder, .Cls_SourceFolders)
                                End Select

                                Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_DestinationFolder, .Str_Account_DestinationFolder)

                                ' The same copy-folder style decides which list or lists are read
                                ' back, so a list that was never filled is never read.
                                Select Case .Int_CopyFolderAnyStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Select Case .Int_EqualCopyStyle
                                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                                Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder1, .Str_Account_CopyFolder1)
                                            Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                                Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder1, .Cls_CopySourceFolders)
                                        End Select
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_FOLDER_STYLE.STYLE_DIVIDE_FOLDER
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder_Source, .Str_Account_DevideCopyFolder1)
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Difference_CopyFolder_Destination, .Str_Account_DevideCopyFolder2)
                                End Select

                        End Select
                    End With

                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                    With ClsPub_PgInfo.Cls_Copy
                        Select Case BlnVal_Set
                            Case Const_Set
                                ' In copy mode the two sides swap shape. A single source folder
                                ' pairs with a destination folder-info block, while an any-folder
                                ' source pairs with a single destination folder.
                                Select Case .Int_CopySourceStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Call SetFolderAccount(.Str_CopySourceFolder1, .Str_Account_CopySourceFolder1, StrTemp_Folders, StrTemp_Accounts)
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Copy_Source)

                                        ' The destination for a single source is a folder-info
                                        ' block, so the three-argument overload packs it.
                                        Call SetFolderAccount(.Cls_CopySourceOne_DestinationFolders, StrTemp_Folders, StrTemp_Accounts)
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Copy_Destination)
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                        Call SetFolderAccount(.Cls_CopySourceFolders, StrTemp_Folders, StrTemp_Accounts)
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Copy_Source)

                                        Call SetFolderAccount(.Str_CopySourceAny_DestinationFolder, .Str_Account_CopySourceAny_DestinationFolder, StrTemp_Folders, StrTemp_Accounts)
                                        Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Copy_Destination)
                                End Select
                            Case Else
                                ' Reading back uses the same pairing of overloads as loading, so
                                ' each setting gets the type of value it was filled from.
                                Select Case .Int_CopySourceStyle
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ONE_FOLDER
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Copy_Source, .Str_Account_CopySourceFolder1)
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Copy_Destination, .Cls_CopySourceOne_DestinationFolders)
                                    Case Cls_Main.CYRIBEX_DIFFERENCE_FOLDER_STYLE.STYLE_ANY_FOLDER
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Copy_Source, .Cls_CopySourceFolders)
                                        Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Copy_Destination, .Str_Account_CopySourceAny_DestinationFolder)
                                End Select
                        End Select
                    End With

                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                    With ClsPub_PgInfo.Cls_Mirror
                        Select Case BlnVal_Set
                            Case Const_Set
                                ' Mirror mode has one source folder and one destination folder,
                                ' each with a single account string.
                                Call SetFolderAccount(.Str_SourceFolder, .Str_Account_SourceFolder, StrTemp_Folders, StrTemp_Accounts)
                                Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Mirror_Source)

                                Call SetFolderAccount(.Str_DestinationFolder, .Str_Account_DestinationFolder, StrTemp_Folders, StrTemp_Accounts)
                                Call SetLV_Account(StrTemp_Folders, StrTemp_Accounts, CYRIBEX_CTRL_INDEX.Index_Mirror_Destination)

                            Case Else
                                ' Only the first row of each mirror list is read, which matches
                                ' the single folder that was loaded into it.
                                Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Mirror_Source, .Str_Account_SourceFolder)
                                Call GetLV_Account(CYRIBEX_CTRL_INDEX.Index_Mirror_Destination, .Str_Account_DestinationFolder)

                        End Select
                    End With

            End Select


            FncRtn_Value = Const_Set
        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Packs one folder and its account string into parallel one-element arrays for SetLV_Account.
    ''' For example, folder "A" with an empty account gives folders {"A"} and accounts {Nothing}. An
    ''' empty folder with account "x" gives Nothing for both, because accounts without folders are
    ''' dropped. Afterwards, accounts is either Nothing or exactly as long as folders.
    ''' </summary>
    Private Function SetFolderAccount(ByVal StrVal_Folder As String, ByVal StrVal_Account As String, ByRef StrRef_Fodlers() As String, ByRef StrRef_Accounts() As String) As Boolean
        Dim FncRtn_Value As Boolean = False
        Try
            ' The outputs are reset first so arrays from a previous list never carry over into
            ' this one.
            StrRef_Fodlers = Nothing
            StrRef_Accounts = Nothing

            '------------------
            '引数をクリア
            '------------------
            If String.IsNullOrEmpty(StrVal_Folder) Then
            Else
                '-----------------------------------------
                'フォルダーをコピーして１件として格納
                '-----------------------------------------
                ReDim StrRef_Fodlers(0)
                StrRef_Fodlers(0) = StrVal_Folder
            End If
            If String.IsNullOrEmpty(StrVal_Account) Then
            Else
                '-----------------------------------------
                'アカウントをコピーして１件として格納
                '-----------------------------------------
                ReDim StrRef_Accounts(0)
                StrRef_Accounts(0) = StrVal_Account
            End If
            ' Accounts is resized to match folders so SetLV_Account can index both by the same
            ' position. ReDim Preserve on a Nothing array creates a new array with empty slots.
            If StrRef_Fodlers Is Nothing Then
            Else
                '------------------------------------
                'アカウント側をフォルダーサイズに調整
                '   枠は確保
                '------------------------------------
                ReDim Preserve StrRef_Accounts(StrRef_Fodlers.Length - 1)

            End If
            ' No folders means no rows, so any account string is discarded.
            If StrRef_Fodlers Is Nothing Then
                StrRef_Accounts = Nothing

            End If
        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Works like the single-value overload but takes whole arrays; the inputs are cloned, so later
    ''' changes to the outputs do not touch the callers' arrays. For example, folders {"A","B"} with
    ''' accounts {"x"} gives accounts {"x", Nothing}; with accounts {"x","y","z"} the third entry is
    ''' cut off.
    ''' </summary>
    Private Function SetFolderAccount(ByVal StrVal_Folder() As String, ByVal StrVal_Account() As String, ByRef StrRef_Fodlers() As String, ByRef StrRef_Accounts() As String) As Boolean
        Dim FncRtn_Value As Boolean = False
        Try
            StrRef_Fodlers = Nothing
            StrRef_Accounts = Nothing

            '------------------
            '引数をクリア
            '------------------
            If StrVal_Folder Is Nothing Then
            Else
                '-----------------------------------------
                'フォルダーをコピーして格納
                '-----------------------------------------
                StrRef_Fodlers = CType(StrVal_Folder.Clone, String())
            End If
            If StrVal_Account Is Nothing Then
            Else
                '-----------------------------------------
                'アカウントをコピーして格納
                '-----------------------------------------
                StrRef_Accounts = CType(StrVal_Account.Clone, String())
            End If
            ' Padding or truncating keeps each account at the same position as its folder.
            If StrRef_Fodlers Is Nothing Then
            Else
                '------------------------------------
                'アカウント側をフォルダーサイズに調整
                '   枠は確保
                '------------------------------------
                ReDim Preserve StrRef_Accounts(StrRef_Fodlers.Length - 1)

            End If
            If StrRef_Fodlers Is Nothing Then
                StrRef_Accounts = Nothing

            End If
        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Does the same packing for a folder-info block. Str_Folders and Str_Account_Folders are
    ''' cloned, and the account array is padded or truncated to the folder count.
    ''' </summary>
    Private Function SetFolderAccount(ByVal ClsVal_Info As Cls_Main.CYRIBEXPgInfo_FolderInfo, ByRef StrRef_Fodlers() As String, ByRef StrRef_Accounts() As String) As Boolean
        Dim FncRtn_Value As Boolean = False
        Try
            StrRef_Fodlers = Nothing
            StrRef_Accounts = Nothing

            '------------------
            '引数をクリア
            '------------------
            If ClsVal_Info.Str_Folders IsNot Nothing Then
                '-----------------------------------------
                'フォルダー情報をコピー
                '-----------------------------------------
                StrRef_Fodlers = CType(ClsVal_Info.Str_Folders.Clone, String())
            End If
            If ClsVal_Info.Str_Account_Folders IsNot Nothing Then
                '-----------------------------------------
                'アカウント情報をコピー
                '-----------------------------------------
                StrRef_Accounts = CType(ClsVal_Info.Str_Account_Folders.Clone, String())
            End If
            ' Without this resize, a missing or shorter account array would make SetLV_Account
            ' index past its end.
            If StrRef_Fodlers Is Nothing Then
            Else
                '------------------------------------
                'アカウント側をフォルダーサイズに調整
                '   枠は確保
                '------------------------------------
                ReDim Preserve StrRef_Accounts(StrRef_Fodlers.Length - 1)
            End If
            If StrRef_Fodlers Is Nothing Then
                StrRef_Accounts = Nothing
            End If
        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Reads the first row of the list view at IntVal_Index. It hands StrRef_AccountInfo, the row's
    ''' folder and, when the row is marked as having an account, the user name and password to
    ''' Cls_Main.UnionAccount. With an empty list the string is left as it was. It returns True
    ''' unless an exception was caught.
    ''' </summary>
    Private Function GetLV_Account(ByVal IntVal_Index As CYRIBEX_CTRL_INDEX, ByRef StrRef_AccountInfo As String) As Boolean
        Dim FncRtn_Value As Boolean = False
        Dim Cls_Temp As Cls_Main = Nothing
        Try
            Cls_Temp = New Cls_Main

            With Cls_CtrlInfo(IntVal_Index).Cls_LV_Folder
                If 0 < .Items.Count Then


                    '-----------------------------------
                    '現在の一覧の項目を取得
                    '-----------------------------------
                    Dim Cls_Data As Cls_Main.CYRIBEXPgInfo_AccountInfo = .Items(0).Tag
                    ' Each row's Tag holds the CYRIBEXPgInfo_AccountInfo that SetLV_Account stored
                    ' there and that Btn_Account_Click may have edited.
                    With Cls_Data
                        Dim StrTemp_UserName As String = Nothing
                        Dim StrTemp_Password As String = Nothing

                        ' Rows without an account pass Nothing for both the user name and the
                        ' password.
                        If .Bln_Account Then
                            StrTemp_UserName = .Str_UserName
                            StrTemp_Password = .Str_Password
                        End If

                        ' The string passed in is the settings field named in SetControl's With
                        ' block, so the result goes straight to ClsPub_PgInfo.
                        Call Cls_Temp.UnionAccount(StrRef_AccountInfo, StrTemp_UserName, StrTemp_Password, .Str_Folder)
                    End With
                Else
                End If
            End With


            FncRtn_Value = True

        Catch ex As Exception

        Finally
            Cls_Temp = Nothing
        End Try
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Rebuilds Str_Account_Folders with one entry per row, in row order, passing each row's folder
    ''' and credentials to UnionAccount. Str_Folders is not touched, so the rows must still be in
    ''' the order SetLV_Account added them. An empty list leaves the block unchanged. For example,
    ''' three rows produce an account array of three entries, with index 0 built from the first row.
    ''' </summary>
    Private Function GetLV_Account(ByVal IntVal_Index As CYRIBEX_CTRL_INDEX, ByRef ClsRef_AccountInfo As Cls_Main.CYRIBEXPgInfo_FolderInfo) As Boolean
        Dim FncRtn_Value As Boolean = False
        Dim Cls_Temp As Cls_Main = Nothing
        Try
            Cls_Temp = New Cls_Main

            With Cls_CtrlInfo(IntVal_Index).Cls_LV_Folder

                'フォルダーの数『分』、アカウントを取得する
                If 0 < .Items.Count Then

                    '---------------------------------
                    '枠を取得
                    '---------------------------------
                    ReDim ClsRef_AccountInfo.Str_Account_Folders(.Items.Count - 1)

                    'フォルダーの数だけループ
                    For I As Integer = 0 To .Items.Count - 1

                        '-----------------------------------
                        'フォルダーの数だけ項目を走査して取得
                        '-----------------------------------
                        Dim Cls_Data As Cls_Main.CYRIBEXPgInfo_AccountInfo = .Items(I).Tag
                        ' Rows without an account pass Nothing for user name and password, the
                        ' same as in the single-string overload.
                        With Cls_Data
                            Dim StrTemp_UserName As String = Nothing
                            Dim StrTemp_Password As String = Nothing

                            If .Bln_Account Then
                                StrTemp_UserName = .Str_UserName
                                StrTemp_Password = .Str_Password
                            End If

                            ' Each slot of the freshly sized array starts as Nothing and is filled
                            ' from the row at the same position.
                            Call Cls_Temp.UnionAccount(ClsRef_AccountInfo.Str_Account_Folders(I), StrTemp_UserName, StrTemp_Password, .Str_Folder)
                        End With

                    Next

                Else
                End If
            End With


            FncRtn_Value = True

        Catch ex As Exception

        Finally
            Cls_Temp = Nothing
        End Try
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Replaces the rows of the list view at IntVal_Index with one row per folder.
    ''' StrVal_AccountInfo must be at least as long as StrVal_Folder, which the SetFolderAccount
    ''' overloads ensure by padding it. With no folders the list is only emptied.
    ''' </summary>
    Private Function SetLV_Account(ByVal StrVal_Folder() As String, ByVal StrVal_AccountInfo() As String, ByVal IntVal_Index As CYRIBEX_CTRL_INDEX) As Boolean
        Dim FncRtn_Value As Boolean = False
        Try
            With Cls_CtrlInfo(IntVal_Index).Cls_LV_Folder
                '-------------------------
                'クリア
                '-------------------------
                .Items.Clear()

                '-------------------------
                'データ取得
                '-------------------------
                If StrVal_Folder Is Nothing Then
                Else
                    Dim BlnTemp_HasFolder As Boolean
                    Dim StrTemp_Folder As String
                    Dim StrTemp_UserName As String
                    Dim StrTemp_Password As String

                    Dim Cls_Hit As ListViewItem = Nothing

                    For I As Integer = 0 To StrVal_Folder.Length - 1
                        BlnTemp_HasFolder = False
                        StrTemp_Folder = Nothing
                        StrTemp_UserName = Nothing
                        StrTemp_Password = Nothing

                        ' Splits the stored account string and checks that it belongs to this
                        ' folder. BlnTemp_HasFolder comes back True only when it does and a user
                        ' name is present.
                        Call GetAccountInfo(StrVal_Folder(I), StrVal_AccountInfo(I), BlnTemp_HasFolder, StrTemp_Folder, StrTemp_UserName, StrTemp_Password)

                        Dim Cls_Data As New Cls_Main.CYRIBEXPgInfo_AccountInfo
                        With Cls_Data
                            .Bln_Account = BlnTemp_HasFolder
                            .Str_UserName = StrTemp_UserName
                            .Str_Password = StrTemp_Password
                            ' The row keeps the folder exactly as passed in, not the trimmed
                            ' StrTemp_Folder returned by GetAccountInfo.
                            .Str_Folder = StrVal_Folder(I)
                        End With

                        ' The first column is a mark: a filled circle for rows with an account and
                        ' a full-width space otherwise. Btn_Account_Click writes the same two
                        ' marks.
                        Dim StrTemp_IsAcount As String = "　"
                        If Cls_Data.Bln_Account Then
                            StrTemp_IsAcount = "●"
                        End If
                        Cls_Hit = .Items.Add(StrTemp_IsAcount)
                        Cls_Hit.SubItems.Add(Cls_Data.Str_Folder)
                        ' The data object in Tag is what GetLV_Account and Btn_Account_Click read
                        ' back; the visible text is for display only.
                        Cls_Hit.Tag = Cls_Data
                    Next
                End If
            End With

        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function


    '---------------------
    'LV
    '---------------
    Private Sub LV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Enables the list's account button while at least one row is selected and disables it
        ' when the selection is empty.
        Try
            Dim BlnTemp_Enabled As Boolean = False

            With CType(sender, ListView)
                If .SelectedItems Is Nothing Then
                    BlnTemp_Enabled = False
                ElseIf .SelectedItems.Count = 0 Then
                    BlnTemp_Enabled = False
                Else
                    BlnTemp_Enabled = True
                End If

                ' The Tag index set by SetControlInit finds the matching button.
                Dim IntTemp_Index As Integer = CInt(.Tag)
                Cls_CtrlInfo(IntTemp_Index).Cls_AccountBtn.Enabled = BlnTemp_Enabled

            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub LV_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' A left double-click on a selected row acts like clicking the paired account button,
            ' so both routes run through Btn_Account_Click.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                With CType(sender, ListView)
                    If .SelectedItems Is Nothing Then
                    ElseIf .SelectedItems.Count = 0 Then
                    Else

                        Dim IntTemp_Index As Integer = CInt(.Tag)
                        Cls_CtrlInfo(IntTemp_Index).Cls_AccountBtn.PerformClick()

                    End If
                End With
            End If

        Catch ex As Exception

        End Try
    End Sub

    '---------------------
    'ボタン
    '--------------
    Private Sub Btn_Account_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The button's Tag gives the index of its list view. Only the first selected row is
            ' edited.
            Dim IntTemp_Index As Integer = CInt(CType(sender, Button).Tag)

            If Cls_CtrlInfo(IntTemp_Index).Cls_LV_Folder.SelectedItems Is Nothing Then
            ElseIf Cls_CtrlInfo(IntTemp_Index).Cls_LV_Folder.SelectedItems.Count = 0 Then
            Else
                Dim Cls_Data As Cls_Main.CYRIBEXPgInfo_AccountInfo = Cls_CtrlInfo(IntTemp_Index).Cls_LV_Folder.SelectedItems(0).Tag
                ' Using disposes of the edit dialog on every path, including when an exception is
                ' thrown.
                Using Cls_Dialog As New Dialog_SetAccount
                    With Cls_Dialog
                        .ConnectFolder = Cls_Data.Str_Folder
                        .UserName = Cls_Data.Str_UserName
                        .PW = Cls_Data.Str_Password
                        .IsAccount = Cls_Data.Bln_Account

                        ' Any result other than Cancel is treated as accepted.
                        If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        Else
                            ' The mark column is updated to match the new account flag.
                            If .IsAccount Then
                                Cls_CtrlInfo(IntTemp_Index).Cls_LV_Folder.SelectedItems(0).SubItems(0).Text = "●"
                            Else
                                Cls_CtrlInfo(IntTemp_Index).Cls_LV_Folder.SelectedItems(0).SubItems(0).Text = "　"
                            End If
                            ' Changes go into the row's data object. ClsPub_PgInfo is updated only
                            ' when OK runs SetControl(False).
                            Cls_Data.Str_Folder = .ConnectFolder
                            Cls_Data.Str_UserName = .UserName
                            Cls_Data.Str_Password = .PW
                            Cls_Data.Bln_Account = .IsAccount
                        End If

                    End With
                End Using
            End If
        Catch ex As Exception

        End Try
    End Sub


    '----------------------
    'GetInfo
    '------------------
    Private Function GetAccountInfo(ByRef Cls_Info As Cls_Main.CYRIBEXPgInfo_FolderInfo) As Boolean
        Dim FncRtn_Value As Boolean = False
        Return (FncRtn_Value)
    End Function

    ''' <summary>
    ''' Parses one stored account string for a folder. All outputs start as False or Nothing and
    ''' stay that way when the folder is blank. Otherwise DivisionAccount splits the account string
    ''' into user name, password and folder, and the account counts only when its folder matches the
    ''' given folder ignoring case and the user name is not empty. For example, folder " Share1 "
    ''' with an account folder of "SHARE1" and user "u" gives True; with an account folder of
    ''' "Share2" it gives False, StrRef_AccountFolder "Share1" and no user or password.
    ''' </summary>
    Private Function GetAccountInfo(ByVal StrVal_SFodler As String, ByVal StrVal_AccountInfo As String, ByRef BlnRef_Account As Boolean, ByRef StrRef_AccountFolder As String, ByRef StrRef_UserName As String, ByRef StrRef_Password As String) As Boolean
        Dim FncRtn_Value As Boolean = False
        Try

            Dim Cls_Dialog As New Cls_Main
            '--------------
            '初期化
            '----------------
            BlnRef_Account = False
            ' The ByRef outputs are reset so a caller's leftover values never survive when the
            ' folder is blank.
            StrRef_AccountFolder = Nothing
            StrRef_UserName = Nothing
            StrRef_Password = Nothing
            Dim StrTemp_Folder As String = Nothing
            Dim StrTemp_AccoutInfo As String = Nothing

            '------------------------------
            '引数を検証して値を取得
            '------------------------------
            If IsNullOrEmpty_Trim(StrVal_SFodler) Then
            Else
                ' Inputs that pass IsNullOrEmpty_Trim are trimmed; the others stay Nothing.
                StrTemp_Folder = StrVal_SFodler.Trim
            End If
            If IsNullOrEmpty_Trim(StrVal_AccountInfo) Then
            Else
                StrTemp_AccoutInfo = StrVal_AccountInfo.Trim
            End If
            If String.IsNullOrEmpty(StrTemp_Folder) Then
            Else

                '-------------------------
                'アカウント情報を分割
                '-------------------------
                If String.IsNullOrEmpty(StrTemp_AccoutInfo) Then
                Else
                    Call Cls_Dialog.DivisionAccount(StrTemp_AccoutInfo, StrRef_UserName, StrRef_Password, StrRef_AccountFolder)
                End If

                '-------------------------
                'アカウントの情報があった場合
                '-------------------------
                If String.IsNullOrEmpty(StrRef_AccountFolder) Then
                Else
                    ' ToUpper on both sides makes the comparison ignore case. The parsed folder is
                    ' not trimmed, though, so surrounding spaces in it would still break the
                    ' match.
                    If StrRef_AccountFolder.ToUpper = StrTemp_Folder.ToUpper Then

                        If String.IsNullOrEmpty(StrRef_UserName) Then
                        Else
                            BlnRef_Account = True

                        End If
                    End If
                End If
                ' When no matching account is found, credentials from a mismatched or incomplete
                ' account string are dropped, and the folder output falls back to the trimmed
                ' input folder.
                If BlnRef_Account Then
                Else
                    StrRef_AccountFolder = StrTemp_Folder
                    StrRef_UserName = Nothing
                    StrRef_Password = Nothing
                End If


            End If

        Catch ex As Exception

        End Try
        Return (FncRtn_Value)
    End Function

End Class
