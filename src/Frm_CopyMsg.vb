''' <summary>
''' Shows a small progress window for a copy run, with one panel for counting folders and files and
''' another for per-file copy progress, switched through MsgStyle. Most property setters only cache
''' a number or text and raise a per-label flag; a 500 ms System.Timers.Timer started in Load
''' collects the flagged labels and writes them through Invoke on the UI thread. While
''' SWatch_Progress is running, those setters also write at once, and ProgressCount updates are
''' limited to one per 200 ms of stopwatch time. Label writes happen only after SetMe holds a live
''' instance of this form, and FormClosed stops the timer, clears that reference and unhooks the
''' drag handlers that let most labels and both bars move the window. A stop button opens a modeless
''' confirmation dialog.
''' </summary>
Public Class Frm_CopyMsg

#Region " public constant and structure and enumuration... "
    ''' <summary>
    ''' Values 0 and 1 are used directly as indexes into Cls_Panel, so each real style must stay a
    ''' consecutive number starting at 0.
    ''' </summary>
    Public Enum CYRIBEX_COPY_MSG_STYLE As Integer
        STYLE_UNKNOWN = -1
        STYLE_FOLDER_FILE_COUNT = 0
        STYLE_FILE_COPY
        ''' <summary>
        ''' Sets the upper bound of Cls_Panel in SetControlInit; a new style added after
        ''' STYLE_FILE_COPY must also become MaxIndex and get a panel assigned there.
        ''' </summary>
        MaxIndex = STYLE_FILE_COPY
    End Enum

    ''' <summary>
    ''' Chooses which PB_02 property SetProgressBar_Invoke_Sub changes: Maximum resets the bar to
    ''' empty, Value moves it within range.
    ''' </summary>
    Public Enum CYRIBEX_COPY_MSG_ProgressBar_Style As Integer
        PB_02_Maximum = 0
        PB_02_Value = 1
        ''' <summary>
        ''' SetProgressBar_Invoke_Sub has no case for this value, so passing it leaves the bar
        ''' unchanged.
        ''' </summary>
        PB_02_01 = 2
    End Enum

#End Region

#Region " private constant... "
    ''' <summary>
    ''' Used only by Form_MouseMove to post a caption click to this window; the result is ignored.
    ''' </summary>
    Private Declare Function SendMessage Lib "User32.dll" Alias "SendMessageA" ( _
     ByVal hWnd As IntPtr, _
     ByVal wMsg As Integer, _
     ByVal wParam As Integer, _
     ByVal lParam As Integer) As Long

    Private Declare Sub ReleaseCapture Lib "User32.dll" ()

    ''' <summary>
    ''' Hit-test code for the title bar, sent with the non-client button-down message so Windows
    ''' treats a press anywhere on the listed controls as a drag of the caption.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HTCAPTION As Integer = 2

#End Region

#Region " private variable... "
    ''' <summary>
    ''' Created once in Load and disposed in FormClosed; its Elapsed handler runs off the UI thread,
    ''' which is why every label and bar write below checks InvokeRequired.
    ''' </summary>
    Private Cls_ServerTimer As System.Timers.Timer = Nothing
    ''' <summary>
    ''' Indexed by CYRIBEX_COPY_MSG_STYLE; stays Nothing until Load, so MsgStyle set before showing
    ''' the form is only stored and applied later by Load.
    ''' </summary>
    Private Cls_Panel() As System.Windows.Forms.Panel = Nothing
    ''' <summary>
    ''' Holds the style currently shown; ChangePanel compares the requested style with this before
    ''' it is overwritten.
    ''' </summary>
    Private IntCls_MsgStyle As CYRIBEX_COPY_MSG_STYLE = CYRIBEX_COPY_MSG_STYLE.STYLE_UNKNOWN

    Private IntCls_FolderCount As Integer = 0
    Private IntCls_FileCount As Integer = 0

    Private IntCls_TotalFileCount As Integer = 0
    Private IntCls_CopyFileCount As Integer = 0
    Private StrCls_CopyFileName As String = Nothing

    ''' <summary>
    ''' False until Load has placed the first panel; while it is False ChangePanel always shows the
    ''' requested panel and hides none of the others.
    ''' </summary>
    Private BlnCls_Start As Boolean = False

    ''' <summary>
    ''' At most one confirmation dialog is kept; a new click disposes the previous one first.
    ''' </summary>
    Private Cls_CopyStopMsg As Dialog_MsgBox = Nothing
    ''' <summary>
    ''' SetLabel writes nothing unless this refers to a form that is not disposed, so a caller must
    ''' assign SetMe before label updates appear; FormClosed clears it so late calls from other
    ''' threads become no-ops.
    ''' </summary>
    Private Cls_Me As Frm_CopyMsg = Nothing

    ''' <summary>
    ''' Last value passed to ProgressCount; shown in Lbl_Progress only when the 200 ms throttle in
    ''' SetProgressCount lets it through.
    ''' </summary>
    Private IntCls_ProgressCount As Long = 0
    Private BlnCls_ProgressVisible As Boolean = False

    ''' <summary>
    ''' Its running state gates immediate label writes in the setters, and its elapsed time drives
    ''' the ProgressCount throttle.
    ''' </summary>
    Private SWatch_Progress As New Stopwatch()
    ''' <summary>
    ''' Stopwatch time of the last Lbl_Progress update; starts at 0, so the first update needs more
    ''' than 200 ms on the stopwatch.
    ''' </summary>
    Private Lng_BeforeTime_Progress As Long
    Private Lng_BeforeTime_Label As Long

#Region " Label "
    ''' <summary>
    ''' Implicit values run 0 to 9 in declaration order, and SetLabel_Invoke_Sub maps each value to
    ''' one label control.
    ''' </summary>
    Public Enum CYRIBEX_COPY_MSG_Lable_Style As Integer
        Lbl_FolderCount_01 = 0
        Lbl_FileCount_01
        Lbl_FFMsg

        'Frame 2
        Lbl_CopyFileName_02
        Lbl_CopyPaersent_02
        Lbl_CopyCount_02

        'Frame 1
        Lbl_Folder_01
        Lbl_File_01
        Lbl_OneFileCopy1
        Lbl_OneFileCopy2

        'Label No(Start, End)
        Lbl_No_Start = Lbl_FolderCount_01
        ''' <summary>
        ''' Lbl_No_End equals Lbl_CopyCount_02 (5), so the first array in SetControlInit gets an
        ''' upper bound of 5 - 0 + 2 = 7, which is eight slots.
        ''' </summary>
        Lbl_No_End = Lbl_CopyCount_02
    End Enum
    ''' <summary>
    ''' CtrlTimer_Tick sends a label only for Set_OnNo (the cached number) or Set_OnString (the
    ''' cached text); Set_UNKNOWN and Set_Off both mean nothing to send.
    ''' </summary>
    Public Enum CYRIBEX_COPY_MSG_Lable_SetStyle As Integer
        'なにもしない
        Set_UNKNOWN
        'Noの内容のまま表示する
        Set_OnNo
        'Messageの内容のまま表示する
        Set_OnString
        'なにもしない
        Set_Off
    End Enum
    'Label
    Private IntCls_Lbl_FolderCount_01 As Integer = 0                                                        'フォルダーカウント数１
    ''' <summary>
    ''' From here each label has a cached number, a cached text and a flag; setters fill one of the
    ''' caches and set the flag, and CtrlTimer_Tick reads the flag, sets it to Set_Off and sends the
    ''' matching cache.
    ''' </summary>
    Private StrCls_Lbl_FolderCount_01 As String = Nothing
    Private IntCls_Lbl_FolderCount_01_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_Folder_01 As Integer = 0                                                             'フォルダー数１
    Private StrCls_Lbl_Folder_01 As String = Nothing
    Private IntCls_Lbl_Folder_01_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_File_01 As Integer = 0                                                               'ファイル数１
    Private StrCls_Lbl_File_01 As String = Nothing
    Private IntCls_Lbl_File_01_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_FileCount_01 As Integer = 0                                                          'ファイルカウント数１
    Private StrCls_Lbl_FileCount_01 As String = Nothing
    Private IntCls_Lbl_FileCount_01_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_FFMsg As Integer = 0                                                                 'フォルダー、ファイル探索メッセージ
    Private StrCls_Lbl_FFMsg As String = Nothing
    Private IntCls_Lbl_FFMsg_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_CopyFileName_02 As Integer = 0                                                       'コピー中のファイル２
    Private StrCls_Lbl_CopyFileName_02 As String = Nothing
    Private IntCls_Lbl_CopyFileName_02_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_CopyPaersent_02 As Integer = 0                                                       'パーセント２
    Private StrCls_Lbl_CopyPaersent_02 As String = Nothing
    Private IntCls_Lbl_CopyPaersent_02_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_CopyCount_02 As Integer = 0                                                          'コピーカウント数２
    Private StrCls_Lbl_CopyCount_02 As String = Nothing
    Private IntCls_Lbl_CopyCount_02_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_OneFileCopy1 As Integer = 0
    Private StrCls_Lbl_OneFileCopy1 As String = Nothing
    Private IntCls_Lbl_OneFileCopy1_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    Private IntCls_Lbl_OneFileCopy2 As Integer = 0
    Private StrCls_Lbl_OneFileCopy2 As String = Nothing
    Private IntCls_Lbl_OneFileCopy2_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
    ''' <summary>
    ''' Flag only, with no cached text, because SetCopyFileState builds the count and percentage
    ''' labels from IntCls_CopyFileCount and IntCls_TotalFileCount.
    ''' </summary>
    Private IntCls_CopyFileCount_Style As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
#End Region

#End Region

#Region " property... "

    ''' <summary>
    ''' Selects which panel fills SC_1.Panel1.
    ''' </summary>
    Public Property MsgStyle() As CYRIBEX_COPY_MSG_STYLE
        Get
            Return Me.IntCls_MsgStyle
        End Get
        Set(ByVal value As CYRIBEX_COPY_MSG_STYLE)
            ' ChangePanel runs before the field is updated so that it can compare the old style
            ' with the new one; assigning the same style again reparents nothing but still hides
            ' the other panels.
            If Not Me.Cls_Panel Is Nothing Then
                Me.ChangePanel(value)
            End If
            Me.IntCls_MsgStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the count and flags the label for its number; with the stopwatch stopped, the label
    ''' changes on the next timer tick, up to 500 ms later.
    ''' </summary>
    Public Property FolderCount() As Integer
        Get
            Return Me.IntCls_FolderCount
        End Get
        Set(ByVal value As Integer)
            Me.IntCls_FolderCount = value
            Me.IntCls_Lbl_FolderCount_01 = value
            Me.IntCls_Lbl_FolderCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnNo
            ' Immediate write as well as the flag, so the next tick sends the same value once
            ' more.
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(Me.IntCls_FolderCount.ToString(), CYRIBEX_COPY_MSG_Lable_Style.Lbl_FolderCount_01)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the label control, so it returns what is shown, which can lag behind the
    ''' value just set until the timer tick writes it.
    ''' </summary>
    Public Property Folder_01() As String
        Get
            Return Me.Lbl_Folder_01.Text
        End Get
        Set(ByVal value As String)
            Me.StrCls_Lbl_Folder_01 = value
            Me.IntCls_Lbl_Folder_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(value, CYRIBEX_COPY_MSG_Lable_Style.Lbl_Folder_01)
            End If
        End Set
    End Property

    Public Property File_01() As String
        Get
            Return Me.Lbl_File_01.Text
        End Get
        Set(ByVal value As String)
            Me.StrCls_Lbl_File_01 = value
            Me.IntCls_Lbl_File_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(value, CYRIBEX_COPY_MSG_Lable_Style.Lbl_File_01)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FileCount and FileCount_01 share one label and one flag; whichever setter ran last before a
    ''' tick decides whether the number or the text is shown.
    ''' </summary>
    Public Property FileCount() As Integer
        Get
            Return Me.IntCls_FileCount
        End Get
        Set(ByVal value As Integer)
            Me.IntCls_FileCount = value
            Me.IntCls_Lbl_FileCount_01 = value
            Me.IntCls_Lbl_FileCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnNo
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(Me.IntCls_FileCount.ToString(), CYRIBEX_COPY_MSG_Lable_Style.Lbl_FileCount_01)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text variant of the file-count label; setting it after FileCount makes the next tick show
    ''' this text instead of the number.
    ''' </summary>
    Public Property FileCount_01() As String
        Get
            Return Me.Lbl_FileCount_01.Text
        End Get
        Set(ByVal value As String)
            Me.StrCls_Lbl_FileCount_01 = value
            Me.IntCls_Lbl_FileCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(value, CYRIBEX_COPY_MSG_Lable_Style.Lbl_FileCount_01)
            End If
        End Set
    End Property

    Public Property FFMsg() As String
        Get
            Return Me.Lbl_FFMsg.Text
        End Get
        Set(ByVal value As String)
            Me.StrCls_Lbl_FFMsg = value
            Me.IntCls_Lbl_FFMsg_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(value, CYRIBEX_COPY_MSG_Lable_Style.Lbl_FFMsg)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the bar maximum first and then refreshes the count and percentage labels at once,
    ''' without waiting for the timer.
    ''' </summary>
    Public Property TotalFileCount() As Integer
        Get
            Return Me.IntCls_TotalFileCount
        End Get
        Set(ByVal value As Integer)
            Me.IntCls_TotalFileCount = value
            Me.SetProgressBar(Me.IntCls_TotalFileCount, CYRIBEX_COPY_MSG_ProgressBar_Style.PB_02_Maximum)
            ' Uses the current CopyFileCount, so setting the total after a count shows e.g. "3/10"
            ' immediately.
            Me.SetCopyFileState()
        End Set
    End Property

    ''' <summary>
    ''' Only stores and flags; the next timer tick calls SetCopyFileState, so counts set faster than
    ''' every 500 ms are shown only as the latest one.
    ''' </summary>
    Public Property CopyFileCount() As Integer
        Get
            Return Me.IntCls_CopyFileCount
        End Get
        Set(ByVal value As Integer)
            Me.IntCls_CopyFileCount = value
            Me.IntCls_CopyFileCount_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnNo
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored name rather than the label text, unlike the other text
    ''' properties.
    ''' </summary>
    Public Property CopyFileName() As String
        Get
            Return Me.StrCls_CopyFileName
        End Get
        Set(ByVal value As String)
            Me.StrCls_CopyFileName = value
            Me.StrCls_Lbl_CopyFileName_02 = value
            Me.IntCls_Lbl_CopyFileName_02_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(Me.StrCls_CopyFileName, CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyFileName_02)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same caching and flag pattern as the other text labels; the label changes on the next tick
    ''' or at once while the stopwatch runs.
    ''' </summary>
    Public Property OneFileCopy1() As String
        Get
            Return Me.Lbl_OneFileCopy1.Text
        End Get
        Set(ByVal value As String)
            Me.StrCls_Lbl_OneFileCopy1 = value
            Me.IntCls_Lbl_OneFileCopy1_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(value, CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy1)
            End If
        End Set
    End Property

    Public Property OneFileCopy2() As String
        Get
            Return Me.Lbl_OneFileCopy2.Text
        End Get
        Set(ByVal value As String)
            Me.StrCls_Lbl_OneFileCopy2 = value
            Me.IntCls_Lbl_OneFileCopy2_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
            If Me.SWatch_Progress.IsRunning Then
                Me.SetLabel(value, CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy2)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reference checked by both SetLabel overloads; setting it to this form enables label writes.
    ''' </summary>
    Public Property SetMe() As Frm_CopyMsg
        Get
            Return Me.Cls_Me
        End Get
        Set(ByVal value As Frm_CopyMsg)
            Me.Cls_Me = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides Lbl_Progress at once from the stored flag.
    ''' </summary>
    Public Property ProgressVisible() As Boolean
        Get
            Return Me.BlnCls_ProgressVisible
        End Get
        Set(ByVal value As Boolean)
            Me.BlnCls_ProgressVisible = value
            Me.Lbl_Progress.Visible = Me.ProgressVisible
        End Set
    End Property

    ''' <summary>
    ''' Each assignment is stored, but Lbl_Progress changes only when SetProgressCount's 200 ms
    ''' throttle passes.
    ''' </summary>
    Public Property ProgressCount() As Long
        Get
            Return Me.IntCls_ProgressCount
        End Get
        Set(ByVal value As Long)
            Me.IntCls_ProgressCount = value
            Me.SetProgressCount(Me.IntCls_ProgressCount)
        End Set
    End Property

    ''' <summary>
    ''' Returns the same Stopwatch instance used inside the form, so starting or stopping it from
    ''' outside changes how setters and ProgressCount behave.
    ''' </summary>
    Public ReadOnly Property Progress_SWatch() As Stopwatch
        Get
            Return Me.SWatch_Progress
        End Get
    End Property

#End Region

#Region " event... "

    ''' <summary>
    ''' Each activation sets WaitAnime1.TimerEnabled back to True through SetWaiteAnimeStop.
    ''' </summary>
    Private Sub Frm_CopyMsg_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            SetWaiteAnimeStop(True)

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here: panels and labels are set up, the first panel is placed while
    ''' BlnCls_Start is still False, then the start flag, position, drag handlers, animation and
    ''' timer follow.
    ''' </summary>
    Private Sub Frm_CopyMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.SetControlInit(True)
            ' Runs before BlnCls_Start is set, so the stored style's panel is always parented and
            ' shown even if it equals IntCls_MsgStyle, and the other panel is left as it was.
            Me.ChangePanel(IntCls_MsgStyle)

            Me.BlnCls_Start = True

            ' Without an owner but inside a parent form, only the parent's width and height are
            ' used, with no added offset.
            If Me.Owner Is Nothing AndAlso Not Me.ParentForm Is Nothing Then
                Me.Location = New Point((Me.ParentForm.Width - Me.Width) \ 2, (Me.ParentForm.Height - Me.Height) \ 2)
            ElseIf Not Me.Owner Is Nothing Then
                ' Centers over the owner in screen terms, e.g. owner at (100, 50) sized 800x600
                ' and this form 400x200 gives (100 + 200, 50 + 200) = (300, 250).
                Me.Location = New Point(Me.Owner.Location.X + (Me.Owner.Width - Me.Width) \ 2, Me.Owner.Location.Y + (Me.Owner.Height - Me.Height) \ 2)
            End If

            ' Hooks the drag handler on the labels, bars and SC_1.Panel2 so the window can be
            ' moved by pressing on them.
            Me.SetMouseMove_Form(True)

            'Wait Anime Start
            Me.WaitAnime1.SetInitNo(CstPrv_WaitAnime_SerialNumber)
            Me.SetWaiteAnime(True)

            'timer
            If Me.Cls_ServerTimer Is Nothing Then
                ' The handler is added only when the timer is created, so a repeated Load does not
                ' attach CtrlTimer_Tick twice.
                Me.Cls_ServerTimer = New System.Timers.Timer() With {.Interval = 500, .Enabled = False}
                AddHandler Me.Cls_ServerTimer.Elapsed, AddressOf Me.CtrlTimer_Tick
            End If
            ' Started only after the panels, labels and Cls_Panel exist, because the tick reads
            ' the cached fields and writes labels.
            Me.Cls_ServerTimer.Enabled = True

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Tears down in reverse of Load; every step sits in one Try, so an exception skips the
    ''' remaining steps silently.
    ''' </summary>
    Private Sub Frm_CopyMsg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If Not Me.Cls_ServerTimer Is Nothing Then
                Me.Cls_ServerTimer.Enabled = False
                ' The handler is removed before Dispose so a tick already queued cannot reach this
                ' form through the timer.
                RemoveHandler Me.Cls_ServerTimer.Elapsed, AddressOf Me.CtrlTimer_Tick
                Me.Cls_ServerTimer.Dispose()
                Me.Cls_ServerTimer = Nothing
            End If

            ' Clearing this turns every later SetLabel call into a no-op.
            Me.Cls_Me = Nothing
            Me.SetMouseMove_Form(False)
            Me.SetControlInit(False)

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

#End Region

#Region " control method... "

    ''' <summary>
    ''' True builds the panel table once and blanks the labels and flags; False only drops the panel
    ''' references, leaving the panels themselves on the form.
    ''' </summary>
    Private Sub SetControlInit(ByVal BlnVal_Set As Boolean)
        Const Cst_True As Boolean = True
        Try
            Select Case BlnVal_Set
                Case Cst_True
                    ' Guarded so a second call keeps the existing table.
                    If Me.Cls_Panel Is Nothing Then
                        Me.Cls_Panel = New System.Windows.Forms.Panel(CYRIBEX_COPY_MSG_STYLE.MaxIndex) {}
                        Me.Cls_Panel(CYRIBEX_COPY_MSG_STYLE.STYLE_FOLDER_FILE_COUNT) = Me.P_01
                        Me.Cls_Panel(CYRIBEX_COPY_MSG_STYLE.STYLE_FILE_COPY) = Me.P_02
                    End If

                    ' Eight slots, indexes 0 to 7, matching the eight cases below; Lbl_Folder_01
                    ' and Lbl_File_01 are in neither list, so they keep whatever text they had.
                    Dim Str_Text((CYRIBEX_COPY_MSG_Lable_Style.Lbl_No_End - CYRIBEX_COPY_MSG_Lable_Style.Lbl_No_Start) + 2) As String
                    Dim Lbl_Style((CYRIBEX_COPY_MSG_Lable_Style.Lbl_No_End - CYRIBEX_COPY_MSG_Lable_Style.Lbl_No_Start) + 2) As CYRIBEX_COPY_MSG_Lable_Style

                    For Lp_Idx As Integer = 0 To Str_Text.Length - 1
                        Str_Text(Lp_Idx) = Nothing

                        '表示順に設定
                        Select Case Lp_Idx
                            Case 0
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FolderCount_01
                            Case 1
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FileCount_01

                            Case 2
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FFMsg

                            Case 3
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyFileName_02

                            Case 4
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyPaersent_02
                            Case 5
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyCount_02

                            Case 6
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy1

                            Case 7
                                Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy2
                        End Select
                    Next
                    ' Every text is Nothing, so this blanks each listed label; it only has an
                    ' effect when SetMe already points at a live form.
                    Me.SetLabel(Str_Text, Lbl_Style)

                    ' The six-slot pass blanks the first six labels of the list above a second
                    ' time.
                    Dim IntCls_Lbl_Str() As String = New String(6 - 1) {}
                    Dim IntCls_Lbl_Style() As CYRIBEX_COPY_MSG_Lable_Style = New CYRIBEX_COPY_MSG_Lable_Style(6 - 1) {}
                    For Lp_Idx As Integer = 0 To IntCls_Lbl_Str.Length - 1
                        IntCls_Lbl_Str(Lp_Idx) = Nothing

                        '表示順に設定
                        Select Case Lp_Idx
                            Case 0
                                IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FolderCount_01
                            Case 1
                                IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FileCount_01

                            Case 2
                                IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FFMsg

                            Case 3
                                IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyFileName_02

                            Case 4
                                IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyPaersent_02

                            Case 5
                                IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyCount_02
                        End Select
                    Next
                    Me.SetLabel(IntCls_Lbl_Str, IntCls_Lbl_Style)

                    ' Resets the flags so the first timer tick does not resend any value cached
                    ' before Load.
                    Me.IntCls_Lbl_FolderCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_Folder_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_File_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_FileCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_FFMsg_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_CopyFileName_02_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_OneFileCopy1_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_Lbl_OneFileCopy2_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN
                    Me.IntCls_CopyFileCount_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN

                ' Any False value drops the panel references; the controls themselves stay on the
                ' form.
                Case Else
                    If Not Me.Cls_Panel Is Nothing Then
                        For Lp_Idx As Integer = 0 To Me.Cls_Panel.Length - 1
                            Me.Cls_Panel(Lp_Idx) = Nothing
                        Next
                        Me.Cls_Panel = Nothing
                    End If
            End Select
        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' The argument is used as an index into Cls_Panel, so a value outside 0 to MaxIndex, such as
    ''' STYLE_UNKNOWN, raises inside the Try and is discarded with no panel changed.
    ''' </summary>
    Private Sub ChangePanel(ByVal IntVal_Value As Integer)
        Try
            If Not Me.Cls_Panel Is Nothing Then
                ' Reparents and shows the target panel only when the style really changes or
                ' before Load has finished placing the first one.
                If IntCls_MsgStyle <> IntVal_Value OrElse Me.BlnCls_Start = False Then
                    Me.Cls_Panel(IntVal_Value).Parent = Me.SC_1.Panel1
                    Me.Cls_Panel(IntVal_Value).Dock = Windows.Forms.DockStyle.Fill

                    Me.SetPanelEnabledVisible(IntVal_Value, True)
                End If

                ' Hides every other panel, but only after start, so during Load the non-selected
                ' panel is left untouched.
                For Lp_I As Integer = 0 To Cls_Panel.Length - 1
                    If Lp_I <> IntVal_Value AndAlso Me.BlnCls_Start Then
                        Me.SetPanelEnabledVisible(Lp_I, False)
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Derives the bar position and both text labels from the two counters; called at once by
    ''' TotalFileCount and on ticks after CopyFileCount changed.
    ''' </summary>
    Private Sub SetCopyFileState()
        Try
            Dim IntData As Integer = IntCls_CopyFileCount - 1
            ' Uses count minus one, e.g. 3 of 10 puts the bar at 2; a count of 0 gives -1, which
            ' SetProgressBar_Invoke_Sub ignores, so the bar keeps its previous value.
            SetProgressBar(IntCls_CopyFileCount - 1, CYRIBEX_COPY_MSG_ProgressBar_Style.PB_02_Value)

            Dim IntCls_Lbl_Data() As String = New String(2 - 1) {}
            Dim IntCls_Lbl_Style() As CYRIBEX_COPY_MSG_Lable_Style = New CYRIBEX_COPY_MSG_Lable_Style(2 - 1) {}

            For Lp_Idx As Integer = 0 To IntCls_Lbl_Data.Length - 1
                IntCls_Lbl_Data(Lp_Idx) = Nothing
                Select Case Lp_Idx
                    Case 0
                        ' Shows copied over total, e.g. "3/10".
                        IntCls_Lbl_Data(Lp_Idx) = IntCls_CopyFileCount.ToString() & "/" & IntCls_TotalFileCount.ToString()
                        IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyCount_02

                    Case 1
                        ' Truncates rather than rounds, e.g. 2 of 3 gives 66.66 and shows "66%", 3
                        ' of 10 shows "30%".
                        IntCls_Lbl_Data(Lp_Idx) = Fix(CDbl(IntCls_CopyFileCount) / CDbl(IntCls_TotalFileCount) * 100).ToString() & "%"
                        IntCls_Lbl_Style(Lp_Idx) = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyPaersent_02
                End Select
            Next

            Me.SetLabel(IntCls_Lbl_Data, IntCls_Lbl_Style)

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Wraps one text and label pair into the same two-slot layout that SetLabel_Invoke_Sub reads
    ''' for many labels.
    ''' </summary>
    Private Sub SetLabel(ByVal StrVal_Text As String, ByVal IntVal_Style As CYRIBEX_COPY_MSG_Lable_Style)
        Try
            ' Needs both this form and Cls_Me alive; if either check fails the call does nothing.
            If Me.IsDisposed = False AndAlso Not Me.Cls_Me Is Nothing AndAlso Me.Cls_Me.IsDisposed = False Then

                Dim ObjData() As Object = New Object(1) {}
                ObjData(0) = StrVal_Text
                ObjData(1) = IntVal_Style

                If Me.InvokeRequired Then
                    ' The pair array is wrapped in a one-element Object array so Invoke passes it
                    ' as the delegate's single parameter rather than spreading its items as
                    ' separate arguments; Invoke waits until the UI thread has applied it.
                    Me.Invoke(New SetLabel_Invoke(AddressOf Me.SetLabel_Invoke_Sub), New Object() {ObjData})
                Else
                    Me.SetLabel_Invoke_Sub(ObjData)
                End If
            End If
        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Both arrays must line up index by index, and IntVal_Style must be at least as long as
    ''' StrVal_Text, otherwise the exception is swallowed and nothing is written.
    ''' </summary>
    Private Sub SetLabel(ByVal StrVal_Text() As String, ByVal IntVal_Style As CYRIBEX_COPY_MSG_Lable_Style())
        Try
            If Me.IsDisposed = False AndAlso Not Me.Cls_Me Is Nothing AndAlso Me.Cls_Me.IsDisposed = False Then

                ' Upper bound (n - 1) * 2 + 1 gives 2n slots, e.g. three labels need six: text at
                ' even indexes, style at odd ones; an empty array gives an empty pair list.
                Dim ObjData(((StrVal_Text.Length - 1) * 2) + 1) As Object
                For Lp_I As Integer = 0 To StrVal_Text.Length - 1
                    ObjData((Lp_I * 2)) = StrVal_Text(Lp_I)
                    ObjData((Lp_I * 2) + 1) = IntVal_Style(Lp_I)
                Next

                If Me.InvokeRequired Then
                    Me.Invoke(New SetLabel_Invoke(AddressOf Me.SetLabel_Invoke_Sub), New Object() {ObjData})
                Else
                    Me.SetLabel_Invoke_Sub(ObjData)
                End If
            End If
        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    Public Delegate Sub SetLabel_Invoke(ByVal ObjVal_Data() As Object)
    ''' <summary>
    ''' Runs on the UI thread and walks the pairs, assigning each text to the label named by its
    ''' style.
    ''' </summary>
    Private Sub SetLabel_Invoke_Sub(ByVal ObjVal_Data() As Object)
        Try
            ' Steps by two because each text is followed by its style.
            For IIdx As Integer = 0 To ObjVal_Data.Length - 1 Step 2
                Dim StrVal_Text As String = Nothing
                If Not ObjVal_Data(IIdx) Is Nothing Then
                    StrVal_Text = CStr(ObjVal_Data(IIdx))
                End If

                ' A style with no case below is skipped without error.
                Select Case CType(ObjVal_Data(IIdx + 1), CYRIBEX_COPY_MSG_Lable_Style)
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_FolderCount_01
                        Me.Lbl_FolderCount_01.Text = StrVal_Text
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_FileCount_01
                        Me.Lbl_FileCount_01.Text = StrVal_Text
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_FFMsg
                        Me.Lbl_FFMsg.Text = StrVal_Text

                        'Frame 2
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyFileName_02
                        Me.Lbl_CopyFileName_02.Text = StrVal_Text
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyPaersent_02
                        Me.Lbl_CopyPaersent_02.Text = StrVal_Text
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyCount_02
                        Me.Lbl_CopyCount_02.Text = StrVal_Text

                        'Frame 1
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_Folder_01
                        Me.Lbl_Folder_01.Text = StrVal_Text
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_File_01
                        Me.Lbl_File_01.Text = StrVal_Text

                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy1
                        Me.Lbl_OneFileCopy1.Text = StrVal_Text
                    Case CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy2
                        Me.Lbl_OneFileCopy2.Text = StrVal_Text
                End Select
            Next

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Blanks Lbl_Progress at once, without the 200 ms throttle and without needing Cls_Me; the
    ''' prepared data array is not read by the target.
    ''' </summary>
    Public Sub SetProgressCountClear()
        Try
            If Me.IsDisposed = False Then
                Dim ObjData(2 - 1) As Object
                ObjData(0) = ""
                If Me.InvokeRequired Then
                    ' Reuses the SetProgressCount_Invoke delegate type because the clear target
                    ' has the same signature.
                    Me.Invoke(New SetProgressCount_Invoke(AddressOf Me.SetProgressCountClear_Invoke_Sub), New Object() {ObjData})
                Else
                    Me.SetProgressCountClear_Invoke_Sub(ObjData)
                End If
            End If

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    Private Sub SetProgressCountClear_Invoke_Sub(ByVal ObjVal_Data() As Object)
        Try
            Me.Lbl_Progress.Text = ""

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Passes the value to the UI only when more than 200 ms of stopwatch time have passed since
    ''' the last update, so rapid updates are dropped rather than queued.
    ''' </summary>
    Private Sub SetProgressCount(ByVal IntVal_Value As Long)
        Try
            If Me.IsDisposed = False Then
                Dim ObjData(2 - 1) As Object
                ObjData(0) = IntVal_Value

                ' Example: last update at 1000 ms, elapsed 1150 gives 150 and is skipped, elapsed
                ' 1201 gives 201 and updates; Abs keeps this working after the stopwatch is reset
                ' to a smaller time.
                If Math.Abs(Lng_BeforeTime_Progress - SWatch_Progress.ElapsedMilliseconds) > 200 Then
                    Lng_BeforeTime_Progress = SWatch_Progress.ElapsedMilliseconds
                    If Me.InvokeRequired Then
                        Me.Invoke(New SetProgressCount_Invoke(AddressOf Me.SetProgressCount_Invoke_Sub), New Object() {ObjData})
                    Else
                        Me.SetProgressCount_Invoke_Sub(ObjData)
                    End If
                End If
            End If

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    Public Delegate Sub SetProgressCount_Invoke(ByVal ObjVal_Data() As Object)
    Private Sub SetProgressCount_Invoke_Sub(ByVal ObjVal_Data() As Object)
        Try
            Dim Lng_Data As Long = CLng(ObjVal_Data(0))
            Me.Lbl_Progress.Text = Lng_Data.ToString()

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Marshals a bar change to the UI thread; unlike SetLabel it does not require Cls_Me.
    ''' </summary>
    Private Sub SetProgressBar(ByVal IntVal_Value As Integer, ByVal IntVal_Style As CYRIBEX_COPY_MSG_ProgressBar_Style)
        Try
            If Me.IsDisposed = False Then
                Dim ObjData(2 - 1) As Object
                ObjData(0) = IntVal_Value
                ObjData(1) = IntVal_Style
                If Me.InvokeRequired Then
                    Me.Invoke(New SetProgressBar_Invoke(AddressOf Me.SetProgressBar_Invoke_Sub), New Object() {ObjData})
                Else
                    Me.SetProgressBar_Invoke_Sub(ObjData)
                End If
            End If

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    Public Delegate Sub SetProgressBar_Invoke(ByVal ObjVal_Data() As Object)
    ''' <summary>
    ''' Unpacks the value and the action; any action other than the two handled ones is ignored.
    ''' </summary>
    Private Sub SetProgressBar_Invoke_Sub(ByVal ObjVal_Data() As Object)
        Try
            Dim IntVal_Value As Integer = CInt(ObjVal_Data(0))
            Dim IntVal_Style As CYRIBEX_COPY_MSG_ProgressBar_Style = CType(ObjVal_Data(1), CYRIBEX_COPY_MSG_ProgressBar_Style)

            Select Case IntVal_Style
                Case CYRIBEX_COPY_MSG_ProgressBar_Style.PB_02_Maximum
                    ' Emptying the bar before a new maximum makes each new total start from zero.
                    Me.PB_02.Value = 0
                    Me.PB_02.Maximum = IntVal_Value
                Case CYRIBEX_COPY_MSG_ProgressBar_Style.PB_02_Value
                    With Me.PB_02
                        ' ProgressBar.Value throws for values outside Minimum to Maximum, so
                        ' out-of-range values are skipped here and the bar keeps its last
                        ' position.
                        If .Minimum <= IntVal_Value AndAlso IntVal_Value <= .Maximum Then
                            Me.PB_02.Value = IntVal_Value
                        End If
                    End With
            End Select

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Checks InvokeRequired on the panel itself, so the change runs on the thread that owns that
    ''' panel.
    ''' </summary>
    Private Sub SetPanelEnabledVisible(ByVal IntVal_Value As Integer, ByVal BlnVal_Visible As Boolean)
        Try
            Dim ObjData(2 - 1) As Object
            ObjData(0) = IntVal_Value
            ObjData(1) = BlnVal_Visible
            If Cls_Panel(IntVal_Value).InvokeRequired Then
                Cls_Panel(IntVal_Value).Invoke(New SetPanelVisible_Invoke(AddressOf SetPanelVisible_Sub), New Object() {ObjData})
            Else
                SetPanelVisible_Sub(ObjData)
            End If

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    Public Delegate Sub SetPanelVisible_Invoke(ByVal ObjVal_Data() As Object)
    ''' <summary>
    ''' Enabled and Visible always move together, so a hidden panel also takes no input.
    ''' </summary>
    Private Sub SetPanelVisible_Sub(ByVal ObjVal_Data() As Object)
        Try
            Dim IntVal_Value As Integer = CInt(ObjVal_Data(0))
            Dim VisibleEnabled As Boolean = CBool(ObjVal_Data(1))
            With Cls_Panel(IntVal_Value)
                .Enabled = VisibleEnabled
                .Visible = VisibleEnabled
            End With

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Builds a confirmation text for the current copy mode and shows it in a new Dialog_MsgBox
    ''' owned by this form.
    ''' </summary>
    Private Sub Btn_Stop_01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Stop_01.Click
        Try
            Dim StrData_CopyMode As String = Nothing
            ' An unmatched mode leaves the prefix as Nothing, which the concatenation below treats
            ' as empty, giving only the generic question.
            Select Case ClsPub_PgInfo.Int_CopyMode
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_DIFFERENCE
                    StrData_CopyMode = "差分モードの"
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
                    StrData_CopyMode = "コピーモードの"
                Case Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
                    StrData_CopyMode = "ミラーモードの"
            End Select
            ' Appends "the copy will be stopped, is that OK?" on two lines after the mode prefix.
            StrData_CopyMode &= "コピーを中止します。" & vbNewLine & "よろしいですか？"

            ' Disposes any dialog left from an earlier click so only one is kept.
            Me.CopyStopMsg_Dispose()
            Me.Cls_CopyStopMsg = New Dialog_MsgBox
            With Me.Cls_CopyStopMsg
                .MsgText = StrData_CopyMode
                .OwnerF = Me
            End With
            ' Shown modeless, so this handler returns at once and the form keeps updating while
            ' the dialog is open.
            Me.Cls_CopyStopMsg.Show()

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Calls CancelClose before Dispose and then drops the reference, so a second call does
    ''' nothing.
    ''' </summary>
    Private Sub CopyStopMsg_Dispose()
        Try
            If Not Me.Cls_CopyStopMsg Is Nothing Then
                Me.Cls_CopyStopMsg.CancelClose()
                Me.Cls_CopyStopMsg.Dispose()
                Me.Cls_CopyStopMsg = Nothing
            End If

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' True attaches and False detaches the same handler on thirteen controls; removal matches
    ''' because the method and instance are the same.
    ''' </summary>
    Private Sub SetMouseMove_Form(ByVal BlnVal_Set As Boolean)
        Const Cst_True As Boolean = True
        Try
            ' Lbl_Progress and the form itself are not in the list, so pressing on them does not
            ' start a drag.
            For Lp_I As Integer = 0 To 13 - 1
                Dim Ctrl As Control = Nothing
                Select Case Lp_I
                    Case 0
                        Ctrl = Me.Lbl_CopyCount_02
                    Case 1
                        Ctrl = Me.Lbl_CopyFileName_02
                    Case 2
                        Ctrl = Me.Lbl_CopyPaersent_02
                    Case 3
                        Ctrl = Me.Lbl_FFMsg
                    Case 4
                        Ctrl = Me.Lbl_File_01
                    Case 5
                        Ctrl = Me.Lbl_FileCount_01
                    Case 6
                        Ctrl = Me.Lbl_Folder_01
                    Case 7
                        Ctrl = Me.Lbl_FolderCount_01
                    Case 8
                        Ctrl = Me.Lbl_OneFileCopy1
                    Case 9
                        Ctrl = Me.Lbl_OneFileCopy2
                    Case 10
                        Ctrl = Me.PB_02
                    Case 11
                        Ctrl = Me.PB_02_01
                    Case 12
                        Ctrl = Me.SC_1.Panel2
                    Case Else
                        Exit For
                End Select

                ' Runs once per control, so calling with True twice attaches the handler twice to
                ' each.
                Select Case BlnVal_Set
                    Case Cst_True
                        AddHandler Ctrl.MouseMove, AddressOf Me.Form_MouseMove

                    Case Else
                        RemoveHandler Ctrl.MouseMove, AddressOf Me.Form_MouseMove
                End Select
            Next

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Acts only while the left button is held during a move, so plain hovering does nothing.
    ''' </summary>
    Private Sub Form_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                'フォームのどこをクリックしても移動するようにする
                ReleaseCapture()
                ' The control pressed holds mouse capture, so it is released first; the fake
                ' caption press then hands the drag to the normal window-move loop.
                SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " wait anime method... "

    ''' <summary>
    ''' Passed to WaitAnime1.SetInitNo in Load before the animation is switched on.
    ''' </summary>
    Private Const CstPrv_WaitAnime_SerialNumber As String = "<WAIT_ANIME_SERIAL_NUMBER>"

    ''' <summary>
    ''' Switches WaitAnime1 fully on or off: input, its timer and its visibility together.
    ''' </summary>
    Private Sub SetWaiteAnime(ByVal BlnVal_OnOff As Boolean)
        Try
            With Me.WaitAnime1
                .Enabled = BlnVal_OnOff
                .TimerEnabled = BlnVal_OnOff
                .Visible = BlnVal_OnOff
                .PaintEllipseStyle = .PaintEllipseStyle
            End With

        Catch ex As Exception
            '何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Changes only the animation timer, leaving visibility and input as they are.
    ''' </summary>
    Private Sub SetWaiteAnimeStop(ByVal BlnVal_OnOff As Boolean)
        Try
            With Me.WaitAnime1
                .TimerEnabled = BlnVal_OnOff
            End With

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Each tick sends every flagged label in one SetLabel call, then refreshes copy progress if
    ''' CopyFileCount changed.
    ''' </summary>
    Private Sub CtrlTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The timer is stopped while the tick runs, so a slow tick cannot overlap the next
            ' one; sender is used late-bound as the timer.
            sender.Enabled = False

            Dim StrArr_LblData() As String = Nothing
            Dim CYRIBEX_ArrStyle() As CYRIBEX_COPY_MSG_Lable_Style = Nothing
            Dim Int_ArrIdx As Integer = 0

            ' Eight labels are handled here; the percentage and count labels go through
            ' SetCopyFileState instead. Each flag is marked Set_Off as soon as it is read, so the
            ' next tick resends only labels whose setter ran since then. The cached values remain
            ' but are not shown again.
            For Lp_Style As Integer = 0 To 7
                Dim StrVal_No As String = Nothing
                Dim StrVal_Msg As String = Nothing
                Dim StrVal_LblStyle As CYRIBEX_COPY_MSG_Lable_Style = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FolderCount_01
                Dim StrVal_LblSetStyle As CYRIBEX_COPY_MSG_Lable_SetStyle = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_UNKNOWN

                ' For the text labels the number cache is never set by a setter, so only the
                ' Set_OnString branch matters for them.
                Select Case Lp_Style
                    Case 0
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FolderCount_01
                        StrVal_LblSetStyle = Me.IntCls_Lbl_FolderCount_01_Style
                        Me.IntCls_Lbl_FolderCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = Me.IntCls_Lbl_FolderCount_01.ToString()
                        StrVal_Msg = Me.StrCls_Lbl_FolderCount_01
                    Case 1
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FileCount_01
                        StrVal_LblSetStyle = Me.IntCls_Lbl_FileCount_01_Style
                        Me.IntCls_Lbl_FileCount_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = Me.IntCls_Lbl_FileCount_01.ToString()
                        StrVal_Msg = Me.StrCls_Lbl_FileCount_01

                    Case 2
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_File_01
                        StrVal_LblSetStyle = Me.IntCls_Lbl_File_01_Style
                        Me.IntCls_Lbl_File_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = Me.IntCls_Lbl_File_01.ToString()
                        StrVal_Msg = Me.StrCls_Lbl_File_01
                    Case 3
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_Folder_01
                        StrVal_LblSetStyle = Me.IntCls_Lbl_Folder_01_Style
                        Me.IntCls_Lbl_Folder_01_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = Me.IntCls_Lbl_Folder_01.ToString()
                        StrVal_Msg = Me.StrCls_Lbl_Folder_01

                    Case 4
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_FFMsg
                        StrVal_LblSetStyle = Me.IntCls_Lbl_FFMsg_Style
                        Me.IntCls_Lbl_FFMsg_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = CStr(Me.IntCls_Lbl_FFMsg)
                        StrVal_Msg = Me.StrCls_Lbl_FFMsg

                    Case 5
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_CopyFileName_02
                        StrVal_LblSetStyle = Me.IntCls_Lbl_CopyFileName_02_Style
                        Me.IntCls_Lbl_CopyFileName_02_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = CStr(Me.IntCls_Lbl_CopyFileName_02)
                        StrVal_Msg = Me.StrCls_Lbl_CopyFileName_02

                    Case 6
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy1
                        StrVal_LblSetStyle = Me.IntCls_Lbl_OneFileCopy1_Style
                        Me.IntCls_Lbl_OneFileCopy1_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = CStr(Me.IntCls_Lbl_OneFileCopy1)
                        StrVal_Msg = Me.StrCls_Lbl_OneFileCopy1

                    Case 7
                        StrVal_LblStyle = CYRIBEX_COPY_MSG_Lable_Style.Lbl_OneFileCopy2
                        StrVal_LblSetStyle = Me.IntCls_Lbl_OneFileCopy2_Style
                        Me.IntCls_Lbl_OneFileCopy2_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                        StrVal_No = CStr(Me.IntCls_Lbl_OneFileCopy2)
                        StrVal_Msg = Me.StrCls_Lbl_OneFileCopy2
                End Select

                ' Grows both arrays by one per label to send, e.g. FolderCount 12 and FFMsg "x"
                ' set since the last tick give two pairs: "12" for Lbl_FolderCount_01 and "x" for
                ' Lbl_FFMsg.
                Select Case StrVal_LblSetStyle
                    Case CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnNo
                        ReDim Preserve StrArr_LblData(Int_ArrIdx)
                        ReDim Preserve CYRIBEX_ArrStyle(Int_ArrIdx)
                        CYRIBEX_ArrStyle(Int_ArrIdx) = StrVal_LblStyle
                        StrArr_LblData(Int_ArrIdx) = StrVal_No
                        Int_ArrIdx += 1

                    Case CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnString
                        ReDim Preserve StrArr_LblData(Int_ArrIdx)
                        ReDim Preserve CYRIBEX_ArrStyle(Int_ArrIdx)
                        CYRIBEX_ArrStyle(Int_ArrIdx) = StrVal_LblStyle
                        StrArr_LblData(Int_ArrIdx) = StrVal_Msg
                        Int_ArrIdx += 1
                End Select
            Next
            ' The arrays stay Nothing when no flag was set, and then SetLabel is not called.
            If Not StrArr_LblData Is Nothing Then
                Me.SetLabel(StrArr_LblData, CYRIBEX_ArrStyle)
            End If

            ' The flag is cleared before SetCopyFileState runs, so a CopyFileCount set during that
            ' call is picked up on the next tick.
            Select Case Me.IntCls_CopyFileCount_Style
                Case CYRIBEX_COPY_MSG_Lable_SetStyle.Set_OnNo
                    Me.IntCls_CopyFileCount_Style = CYRIBEX_COPY_MSG_Lable_SetStyle.Set_Off
                    Me.SetCopyFileState()
            End Select

            ' Restarts only while the form is alive; an exception anywhere above skips this, and
            ' the timer then stays stopped.
            If Me.IsDisposed = False Then
                sender.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
