' Tracks the running size of a folder scan and shows it on Windows Forms controls. A
' file-and-folder lister held in Cls_FileAndFolder_GetList calls three private callbacks. The
' per-file callback adds the file's length to the total and counts the file, the per-folder
' callback takes the folder count from the list length, and the end callback reports the outcome.
' Each callback refreshes the registered display controls and raises a matching event carrying a
' CYRIBEXFolderSizeEventArgs, whose SearchStop flag lets a handler halt the scan; that stop is
' passed back to the lister and recorded as UserStop. The end callback then detaches the three
' stored handlers and releases the lister's collections, while GetDisp_Text turns each total into
' text according to digits packed into a display style.
Imports System.IO

Partial Public Class CYRIBEXFile
    Implements IDisposable

    Partial Public Class CYRIBEXFolderSize
        Implements IDisposable
        ''' <summary>
        ''' Snapshot passed to folder-size handlers: the running totals at the moment of the event,
        ''' an end style, and a writable SearchStop that the raising callback reads back after the
        ''' handlers return.
        ''' </summary>
        Public Class CYRIBEXFolderSizeEventArgs
            Inherits System.EventArgs
            ''' <summary>
            ''' Backs SearchStop; it stays False unless a handler sets it.
            ''' </summary>
            Private Bln_Stop As Boolean = False
            ''' <summary>
            ''' Copies the totals as given; FileSize carries the size of the one file just counted,
            ''' or 0 for folder and end events.
            ''' </summary>
            Public Sub New(ByVal LngVal_FileCount As Long, ByVal LngVal_FileSize As Long, _
                           ByVal LngVal_FolderCount As Long, ByVal LngVal_FolderSize As Long, _
                           ByVal IntVal_EndStyle As CYRIBEXFolderSize_EndStyle)
                Try
                    Lng_FileCount = LngVal_FileCount
                    Lng_FileSize = LngVal_FileSize
                    Lng_FolderCount = LngVal_FolderCount
                    Lng_FolderSize = LngVal_FolderSize
                    ' The enum value is kept in an Integer field, and EndStyle converts it back on
                    ' read.
                    IntCls_EndStyle = IntVal_EndStyle
                Catch ex As Exception
                End Try
            End Sub
            Public ReadOnly Property FileCount As Long
                Get
                    Return Lng_FileCount
                End Get
            End Property
            Private Lng_FileCount As Long = 0
            Public ReadOnly Property FileSize As Long
                Get
                    Return Lng_FileSize
                End Get
            End Property
            Private Lng_FileSize As Long = 0
            Public ReadOnly Property FolderCount As Long
                Get
                    Return Lng_FolderCount
                End Get
            End Property
            Private Lng_FolderCount As Long = 0
            Public ReadOnly Property FolderSize As Long
                Get
                    Return Lng_FolderSize
                End Get
            End Property
            Private Lng_FolderSize As Long = 0
            Public ReadOnly Property EndStyle As CYRIBEXFolderSize_EndStyle
                Get
                    Return IntCls_EndStyle
                End Get
            End Property
            Private IntCls_EndStyle As Integer = 0
            ''' <summary>
            ''' A handler sets this True to end the scan; the file and folder callbacks check it
            ''' right after raising their events.
            ''' </summary>
            Public Property SearchStop As Boolean
                Get
                    Return Bln_Stop
                End Get
                Set(ByVal value As Boolean)
                    Bln_Stop = value
                End Set
            End Property
        End Class
        Public Delegate Sub FolderSizeEventHandler(ByVal sender As Object, ByVal e As CYRIBEXFolderSizeEventArgs)
        ''' <summary>
        ''' Outcome codes carried in EndStyle; Running is sent on every progress event, while the
        ''' end event carries whatever IntCls_EndStyle holds when the scan finishes.
        ''' </summary>
        Public Enum CYRIBEXFolderSize_EndStyle As Integer
            NoErr = 0
            Running = 1
            ErrStop = 2
            UserStop = 3
            NotSourceFolder = 6
        End Enum
        ''' <summary>
        ''' Keeps the delegate in a field before attaching it, so
        ''' RemoveHandler_Event_GetFolderSizeOneAdd can later detach exactly that instance; a
        ''' Nothing argument attaches nothing.
        ''' </summary>
        Private Sub AddHandler_Event_GetFolderSizeOneAdd(ByVal Ev As FolderSizeEventHandler)
            Try
                If Ev IsNot Nothing Then
                    IntCls_Instance_Event_GetFolderSizeOneAdd = Ev
                    AddHandler Event_GetFolderSizeOneAdd, IntCls_Instance_Event_GetFolderSizeOneAdd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern as for the one-file event, applied to the per-folder event.
        ''' </summary>
        Private Sub AddHandler_Event_GetFolderSizeOneFolderAdd(ByVal Ev As FolderSizeEventHandler)
            Try
                If Ev IsNot Nothing Then
                    IntCls_Instance_Event_GetFolderSizeOneFolderAdd = Ev
                    AddHandler Event_GetFolderSizeOneFolderAdd, IntCls_Instance_Event_GetFolderSizeOneFolderAdd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern for the end event; the end callback detaches it in its Finally block.
        ''' </summary>
        Private Sub AddHandler_Event_GetFolderSizeEnd(ByVal Ev As FolderSizeEventHandler)
            Try
                If Ev IsNot Nothing Then
                    IntCls_Instance_Event_GetFolderSizeEnd = Ev
                    AddHandler Event_GetFolderSizeEnd, IntCls_Instance_Event_GetFolderSizeEnd
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Detaches the stored delegate and clears the field, so a second call does nothing.
        ''' </summary>
        Private Sub RemoveHandler_Event_GetFolderSizeOneAdd()
            Try
                If IntCls_Instance_Event_GetFolderSizeOneAdd IsNot Nothing Then
                    RemoveHandler Event_GetFolderSizeOneAdd, IntCls_Instance_Event_GetFolderSizeOneAdd
                    IntCls_Instance_Event_GetFolderSizeOneAdd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        Private Sub RemoveHandler_Event_GetFolderSizeOneFolderAdd()
            Try
                If IntCls_Instance_Event_GetFolderSizeOneFolderAdd IsNot Nothing Then
                    RemoveHandler Event_GetFolderSizeOneFolderAdd, IntCls_Instance_Event_GetFolderSizeOneFolderAdd
                    IntCls_Instance_Event_GetFolderSizeOneFolderAdd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        Private Sub RemoveHandler_Event_GetFolderSizeEnd()
            Try
                If IntCls_Instance_Event_GetFolderSizeEnd IsNot Nothing Then
                    RemoveHandler Event_GetFolderSizeEnd, IntCls_Instance_Event_GetFolderSizeEnd
                    IntCls_Instance_Event_GetFolderSizeEnd = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Runs once for each file the lister adds. Once a stop has been requested, it tells the
        ''' lister to stop, records UserStop and returns without counting the file.
        ''' </summary>
        Private Sub GetFolderSize_OneFileCallBack(ByVal sender As Object, _
                                                  ByVal e As CYRIBEXFileFolderListEventArgs)
            Try
                If BlnCls_StopGetFolderSize Then
                    If Cls_FileAndFolder_GetList IsNot Nothing Then
                        Cls_FileAndFolder_GetList.StopGetFileList = True
                    End If
                    IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.UserStop
                    Exit Sub
                End If
                Dim LngVal_FileSize As Long = -1
                ' The newest entry is the file just added, so only its length is counted; e.g. a
                ' running size of 5000 plus a 1200-byte file gives 6200, and the file count rises
                ' by one.
                With e.List
                    Dim IntVal_FileInfo As System.IO.FileInfo = .Item(.Count - 1)
                    LngVal_FileSize = IntVal_FileInfo.Length
                End With
                Me.LngCls_FolderSize += LngVal_FileSize
                Me.LngCls_FileCount += 1
                ' Refreshes the display before raising the event, so handlers and controls see the
                ' same totals.
                SetControl_FolderSize()
                Dim IntVal_Arg As New CYRIBEXFolderSizeEventArgs(Me.LngCls_FileCount, LngVal_FileSize, _
                                                             Me.LngCls_FolderCount, Me.LngCls_FolderSize, _
                                                             CYRIBEXFolderSize_EndStyle.Running)
                RaiseEvent Event_GetFolderSizeOneAdd(Me, IntVal_Arg)
                ' A stop asked for by a handler is recorded three ways: the local flag makes later
                ' callbacks stop the lister, e.SearchStop tells the current lister call, and the
                ' end style becomes UserStop for the end event.
                If IntVal_Arg.SearchStop Then
                    Me.BlnCls_StopGetFolderSize = True
                    e.SearchStop = True
                    IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.UserStop
                End If
                IntVal_Arg = Nothing
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Runs for each folder found; it mirrors the file callback but counts folders instead of
        ''' bytes.
        ''' </summary>
        Private Sub GetFolderSize_OneFolderCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderListEventArgs)
            Try
                If BlnCls_StopGetFolderSize Then
                    If Cls_FileAndFolder_GetList IsNot Nothing Then
                        Cls_FileAndFolder_GetList.StopGetFileList = True
                    End If
                    IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.UserStop
                    Exit Sub
                End If
                ' The folder count is the length of the folder list less one, so a list holding 4
                ' entries gives 3; the value is replaced, not incremented.
                Me.LngCls_FolderCount = e.List.Count - 1
                SetControl_FolderSize()
                ' FileSize is 0 because no file was counted in this callback.
                Dim IntVal_Arg As New CYRIBEXFolderSizeEventArgs(Me.LngCls_FileCount, 0, _
                                                             Me.LngCls_FolderCount, Me.LngCls_FolderSize, _
                                                             CYRIBEXFolderSize_EndStyle.Running)
                RaiseEvent Event_GetFolderSizeOneFolderAdd(Me, IntVal_Arg)
                If IntVal_Arg.SearchStop Then
                    Me.BlnCls_StopGetFolderSize = True
                    e.SearchStop = True
                    IntCls_EndStyle = CYRIBEXFolderSize_EndStyle.UserStop
                End If
                IntVal_Arg = Nothing
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Reports the final totals with the end style set during the scan, whether the scan
        ''' finished or was stopped.
        ''' </summary>
        Private Sub GetFolderSize_EndCallBack(ByVal sender As Object, ByVal e As CYRIBEXFileFolderListEventArgs)
            Try
                SetControl_FolderSize()
                Dim IntVal_Arg As New CYRIBEXFolderSizeEventArgs(Me.LngCls_FileCount, 0, _
                                                             Me.LngCls_FolderCount, Me.LngCls_FolderSize, _
                                                             IntCls_EndStyle)
                RaiseEvent Event_GetFolderSizeEnd(Me, IntVal_Arg)
                IntVal_Arg = Nothing
            Catch ex As Exception
            Finally
                RemoveHandler_Event_GetFolderSizeOneAdd()
                RemoveHandler_Event_GetFolderSizeOneFolderAdd()
                RemoveHandler_Event_GetFolderSizeEnd()
                If Cls_FileAndFolder_GetList IsNot Nothing Then
                    Cls_FileAndFolder_GetList.Dispose_GetFileList_Collections()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Finds the first ChangeText display control that holds a control and uses Invoke on its
        ''' form, so SetControl_FolderSize_Sub runs on that form's thread; Invoke waits until the
        ''' update has run. If no such control is registered, nothing is updated.
        ''' </summary>
        Public Sub SetControl_FolderSize()
            Try
                With FolderSize_Control.Control
                    For IntVal_Cnt As Integer = 0 To .Count - 1
                        With CType(.Item(IntVal_Cnt), CYRIBEX_DispControl)
                            If .Obj_Control IsNot Nothing Then
                                Select Case .Int_ControlStyle
                                    Case CYRIBEX_DispControl_Style.ChangeText
                                        DirectCast(.Obj_Control, System.Windows.Forms.Control).Parent.FindForm.Invoke( _
                                            New SetControlGetFolderSizeHandler(AddressOf SetControl_FolderSize_Sub))
                                        ' One Invoke is enough because SetControl_FolderSize_Sub
                                        ' itself walks every registered control.
                                        Exit For
                                End Select
                            End If
                        End With
                    Next
                End With
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Writes the current totals into every ChangeText control. It sets control Text, which
        ''' Windows Forms requires on the control's own thread, and SetControl_FolderSize delivers
        ''' it there through Invoke.
        ''' </summary>
        Public Sub SetControl_FolderSize_Sub()
            Try
                With FolderSize_Control.Control
                    For IntVal_Cnt As Integer = 0 To .Count - 1
                        With CType(.Item(IntVal_Cnt), CYRIBEX_DispControl)
                            If .Obj_Control IsNot Nothing Then
                                Select Case .Int_ControlStyle
                                    Case CYRIBEX_DispControl_Style.ChangeText
                                        ' GetDisp_Text overwrites this through ByRef with the last
                                        ' three digits of the control's display style, which then
                                        ' picks which total to show.
                                        Dim IntVal_DispStyle01 As CYRIBEX_DispControl_TextStyle = CYRIBEX_DispControl_TextStyle.CopyFile_NotText ' dummy
                                        Dim StrVal_FileCount As String = .GetDisp_Text(Me.LngCls_FileCount, _
                                                                                       IntVal_DispStyle01)
                                        Dim StrVal_FolderCount As String = .GetDisp_Text(Me.LngCls_FolderCount, _
                                                                                         IntVal_DispStyle01)
                                        Dim StrVal_FolderSize As String = .GetDisp_Text(Me.LngCls_FolderSize, _
                                                                                        IntVal_DispStyle01)
                                        Select Case IntVal_DispStyle01
                                            Case CYRIBEX_DispControl_TextStyle.FolderSize_FileCount
                                                ' The text is rebuilt from the captured source text
                                                ' each time, so repeated updates replace the number
                                                ' rather than append to it.
                                                DirectCast(.Obj_Control, System.Windows.Forms.Control).Text = .Str_SourceText + .Str_AddBeforeText + StrVal_FileCount + .Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.FolderSize_FolderCount
                                                DirectCast(.Obj_Control, System.Windows.Forms.Control).Text = .Str_SourceText + .Str_AddBeforeText + StrVal_FolderCount + .Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.FolderSize_FolderSize
                                                DirectCast(.Obj_Control, System.Windows.Forms.Control).Text = .Str_SourceText + .Str_AddBeforeText + StrVal_FolderSize + .Str_AddAfterText
                                            Case CYRIBEX_DispControl_TextStyle.FolderSize_FileCountAndFolderCount
                                                ' For the combined style, the file count sits
                                                ' between the before and after texts, and the folder
                                                ' count follows the after text with no separator.
                                                DirectCast(.Obj_Control, System.Windows.Forms.Control).Text = .Str_SourceText + .Str_AddBeforeText + StrVal_FileCount + .Str_AddAfterText + StrVal_FolderCount
                                        End Select
                                        Exit Select
                                End Select
                            End If
                        End With
                    Next
                End With
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Plain data holder pairing a count-info style with an array of items.
    ''' </summary>
    Public Class CYRIBEX_DispControl_CountInfo
        Public Int_Style As CYRIBEX_DISPCONTROL_COUNT_INFO_STYLE
        Public Item() As Object
    End Class
    ''' <summary>
    ''' Pairs a file-count style, defaulting to CopyFileCount, with a display name that is Nothing
    ''' until set.
    ''' </summary>
    Public Class CYRIBEX_DispControl_FileCount
        Public FileCountStyle As CYRIBEX_DISPCONTROL_FILECOUNT_STYLE = CYRIBEX_DISPCONTROL_FILECOUNT_STYLE.CopyFileCount
        Public DispName As String = Nothing
    End Class
    ''' <summary>
    ''' One registered display target: the control, how it is updated, the packed display style read
    ''' by GetDisp_Text, and the fixed texts placed around the number.
    ''' </summary>
    Public Class CYRIBEX_DispControl
        Public Obj_Control As Object = Nothing
        Public Int_ControlStyle As CYRIBEX_DispControl_Style
        Public Int_DispStyle As CYRIBEX_DispControl_TextStyle
        Public Int_ControlKind As CYRIBEX_DispControl_ControlKind
        ''' <summary>
        ''' Base text that the number is appended to; AddControl fills it with the control's own
        ''' Text when none is given for a ChangeText control.
        ''' </summary>
        Public Str_SourceText As String = Nothing
        Public Str_AddBeforeText As String = Nothing
        Public Str_AddAfterText As String = Nothing
        Public Obj_OtherInfo() As Object = Nothing
        ''' <summary>
        ''' Formats a number according to digits packed into Int_DispStyle and returns the last
        ''' three digits of that style through IntVal_DispStyle.
        ''' </summary>
        Public Function GetDisp_Text(ByVal LngVal_Data As Long, _
                                     ByRef IntVal_DispStyle As CYRIBEX_DispControl_TextStyle) As String
            ' Preset to the plain number, so any failure below still returns usable text.
            GetDisp_Text = LngVal_Data.ToString
            Try
                Dim LngVal_DispData As Long = LngVal_Data
                ' The digits below 1000 select the text style; e.g. a style of 11003 gives 3.
                Dim IntVal_Left01 As Integer = CInt(Me.Int_DispStyle) Mod 1000
                IntVal_DispStyle = IntVal_Left01
                Dim IntVal_Left02 As Integer = CInt(Me.Int_DispStyle) Mod (10 * 1000)
                Dim BlnVal_Change As Boolean = False
                ' A thousands digit of 1 turns on digit grouping: 11003 mod 10000 is 1003, and
                ' 1003 - 3 = 1000.
                If IntVal_Left02 - IntVal_Left01 = 1000 Then BlnVal_Change = True
                Dim IntVal_Left03 As Integer = CInt(Me.Int_DispStyle) Mod (10 * 10 * 1000)
                ' Unit scaling needs both the ten-thousands and thousands digits to be 1: 11003
                ' mod 100000 is 11003, and 11003 - 3 - 1000 = 10000. A style of 10003 gives 9000
                ' and is shown unscaled.
                If IntVal_Left03 - IntVal_Left01 - 1000 = 10 * 1000 Then
                    Select Case LngVal_DispData
                        Case Is > 1048576
                            ' Keeps two decimals of megabytes: 5000000 / 1048576 * 100 is about
                            ' 476.8, CLng rounds this to 477, and the text becomes "4.77 MB".
                            LngVal_DispData = Fix(CLng(LngVal_DispData / 1048576 * 100))
                            If BlnVal_Change Then
                                GetDisp_Text = Format(LngVal_DispData / 100, "###,##0.##")
                            Else
                                GetDisp_Text = Format(LngVal_DispData / 100, "##0.##")
                            End If
                            GetDisp_Text += " MB"
                        ' Values of exactly 1024 and below fall through to the plain byte count
                        ' with no unit.
                        Case Is > 1024
                            ' CLng rounds half to even, so 1536 bytes (1.5) shows as "2 KB" and
                            ' 2560 bytes (2.5) also shows as "2 KB".
                            LngVal_DispData = Fix(CLng(LngVal_DispData / 1024))
                            If BlnVal_Change Then
                                ' "###,##0" groups thousands, e.g. 1234567 as "1,234,567" with the
                                ' current culture's separator, while "##0" prints 1234567.
                                GetDisp_Text = Format(LngVal_DispData, "###,##0")
                            Else
                                GetDisp_Text = Format(LngVal_DispData, "##0")
                            End If
                            GetDisp_Text += " KB"
                        Case Else
                            If BlnVal_Change Then
                                GetDisp_Text = Format(LngVal_DispData, "###,##0")
                            Else
                                GetDisp_Text = Format(LngVal_DispData, "##0")
                            End If
                    End Select
                Else
                    If BlnVal_Change Then
                        GetDisp_Text = Format(LngVal_DispData, "###,##0")
                    Else
                        GetDisp_Text = Format(LngVal_DispData, "##0")
                    End If
                End If
            Catch ex As Exception
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Holds the list of display targets that the folder-size code refreshes; the list is created
    ''' on the first successful AddControl, so Control returns Nothing before then.
    ''' </summary>
    Public Class CYRIBEX_Asynchronization_DispControl
        Implements IDisposable
        Private ObjCls_Control As System.Collections.ArrayList = Nothing
        ''' <summary>
        ''' Empties the list but keeps the list object, so controls can be added again after
        ''' Dispose.
        ''' </summary>
        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            Try
                If Me.ObjCls_Control IsNot Nothing Then
                    Me.ObjCls_Control.Clear()
                End If
            Catch ex As Exception
            End Try
        End Sub
        Public ReadOnly Property Control As System.Collections.ArrayList
            Get
                Return Me.ObjCls_Control
            End Get
        End Property
        ''' <summary>
        ''' Registers a progress bar with no text style or texts; the control kind becomes NotSelect
        ''' through the AddControl chain.
        ''' </summary>
        Public Function AddProgressBar(ByVal ObjVal_Control As Object) As Boolean
            AddProgressBar = False
            Try
                AddProgressBar = AddControl(ObjVal_Control, _
                                            CYRIBEX_DispControl_Style.ProgressBar, _
                                            CYRIBEX_DispControl_TextStyle.CopyFile_NotText, _
                                            Nothing, Nothing, Nothing)
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Same as the single-argument form, but with a caller-chosen control kind.
        ''' </summary>
        Public Function AddProgressBar(ByVal ObjVal_Control As Object, _
                                       ByVal IntVal_ControlKind As CYRIBEX_DispControl_ControlKind) As Boolean
            AddProgressBar = False
            Try
                AddProgressBar = AddControl(ObjVal_Control, _
                                            CYRIBEX_DispControl_Style.ProgressBar, _
                                            CYRIBEX_DispControl_TextStyle.CopyFile_NotText, _
                                            Nothing, Nothing, Nothing, IntVal_ControlKind)
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Each shorter AddControl overload fills in a default and forwards: this one supplies
        ''' NotSelect as the control kind, and the next supplies Nothing as the extra info.
        ''' </summary>
        Public Function AddControl(ByVal ObjVal_Control As Object, _
                                   ByVal IntVal_ControlStyle As CYRIBEX_DispControl_Style, _
                                   ByVal IntVal_DispStyle As CYRIBEX_DispControl_TextStyle, _
                                   ByVal StrVal_SourceText As String, _
                                   ByVal StrVal_AddBeforeText As String, _
                                   ByVal StrVal_AddAfterText As String) As Boolean
            AddControl = False
            Try
                AddControl = AddControl(ObjVal_Control, IntVal_ControlStyle, IntVal_DispStyle, _
                                        StrVal_SourceText, StrVal_AddBeforeText, StrVal_AddAfterText, _
                                        CYRIBEX_DispControl_ControlKind.NotSelect)
            Catch ex As Exception
            End Try
        End Function
        Public Function AddControl(ByVal ObjVal_Control As Object, _
                                   ByVal IntVal_ControlStyle As CYRIBEX_DispControl_Style, _
                                   ByVal IntVal_DispStyle As CYRIBEX_DispControl_TextStyle, _
                                   ByVal StrVal_SourceText As String, _
                                   ByVal StrVal_AddBeforeText As String, _
                                   ByVal StrVal_AddAfterText As String, _
                                   ByVal IntVal_ControlKind As CYRIBEX_DispControl_ControlKind) As Boolean
            AddControl = False
            Try
                AddControl = AddControl(ObjVal_Control, IntVal_ControlStyle, IntVal_DispStyle, _
                                        StrVal_SourceText, StrVal_AddBeforeText, StrVal_AddAfterText, _
                                        IntVal_ControlKind, Nothing)
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Builds the CYRIBEX_DispControl record and appends it; returns True only once the record
        ''' is in the list, and False if anything threw.
        ''' </summary>
        Public Function AddControl(ByVal ObjVal_Control As Object, _
                                   ByVal IntVal_ControlStyle As CYRIBEX_DispControl_Style, _
                                   ByVal IntVal_DispStyle As CYRIBEX_DispControl_TextStyle, _
                                   ByVal StrVal_SourceText As String, _
                                   ByVal StrVal_AddBeforeText As String, _
                                   ByVal StrVal_AddAfterText As String, _
                                   ByVal IntVal_ControlKind As CYRIBEX_DispControl_ControlKind, _
                                   ByVal ObjVal_OtherInfo As Object) As Boolean
            AddControl = False
            Try
                Dim IntVal_CYRIBEX_DispControl As New CYRIBEX_DispControl
                With IntVal_CYRIBEX_DispControl
                    .Obj_Control = ObjVal_Control
                    .Int_ControlStyle = IntVal_ControlStyle
                    .Int_DispStyle = IntVal_DispStyle
                    .Int_ControlKind = IntVal_ControlKind
                    .Str_SourceText = StrVal_SourceText
                    ' When no source text is given, a ChangeText control keeps its current Text as
                    ' the base that later updates append to; other styles use an empty string.
                    If .Str_SourceText Is Nothing Then
                        .Str_SourceText = ""
                        If .Int_ControlStyle = CYRIBEX_DispControl_Style.ChangeText Then
                            ' If the object is not a Windows Forms control, the cast fails here
                            ' and the base text stays empty, without stopping the registration.
                            Try
                                If .Obj_Control IsNot Nothing Then
                                    .Str_SourceText = DirectCast(.Obj_Control, System.Windows.Forms.Control).Text
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    .Str_AddBeforeText = StrVal_AddBeforeText
                    ' Before and after texts become empty strings, so the concatenations in
                    ' SetControl_FolderSize_Sub never see Nothing.
                    If .Str_AddBeforeText Is Nothing Then
                        .Str_AddBeforeText = ""
                    End If
                    .Str_AddAfterText = StrVal_AddAfterText
                    If .Str_AddAfterText Is Nothing Then
                        .Str_AddAfterText = ""
                    End If
                    .Obj_OtherInfo = ObjVal_OtherInfo
                End With
                If Me.ObjCls_Control Is Nothing Then
                    Me.ObjCls_Control = New System.Collections.ArrayList
                End If
                Me.ObjCls_Control.Add(IntVal_CYRIBEX_DispControl)
                AddControl = True
            Catch ex As Exception
            End Try
        End Function
    End Class
End Class
