''' <summary>
''' Shows message boxes whose caption is either the given title or, by default, the application
''' title, and pads short prompts out to the caption's width. GetMyAppTitle returns the stored title
''' name or falls back to the assembly's title attribute. The first CYRIBEXMsgBox pads the prompt
''' and calls MessageBox.Show. The Control overload moves that call onto the control's UI thread
''' through the SetMsgBox_Invoke delegate when needed. Every exception is swallowed and returned as
''' DialogResult.None.
''' </summary>
Module Mdl_Msg

    ''' <summary>
    ''' アプリケーションのタイトル名称を返す
    ''' </summary>
    Public Function GetMyAppTitle() As String

        ' Stays Nothing when the assembly has no AssemblyTitleAttribute, because reading .Title
        ' from Nothing throws and the Catch swallows it.
        Dim StrLoc_MyTitile As String = Nothing

        Try

            If (Mdl_String.IsNullOrEmpty_Trim(StrPub_MsgAppTitleName) = False) Then
                StrLoc_MyTitile = StrPub_MsgAppTitleName
            Else
                '初期アプリケーションタイトル
                StrLoc_MyTitile = CType(System.Attribute.GetCustomAttribute( _
                        System.Reflection.Assembly.GetExecutingAssembly(), _
                        GetType(System.Reflection.AssemblyTitleAttribute)), _
                                     System.Reflection.AssemblyTitleAttribute).Title

            End If

        Catch ex As Exception

        End Try

        Return StrLoc_MyTitile

    End Function

    ''' <summary>
    ''' 独自NSDMsgBox
    ''' </summary>
    ''' <param name="Prompt">内容</param>
    ''' <param name="Buttons">表示するボタン</param>
    ''' <param name="Title">タイトル</param>
    ''' <param name="IconNo">アイコン</param>
    ''' <param name="DefaultButton">初期表示ボタン</param>
    ''' <param name="W_onwer"></param>
    Public Function CYRIBEXMsgBox(ByVal Prompt As Object, _
                               Optional ByVal Buttons As System.Windows.Forms.MessageBoxButtons = MessageBoxButtons.OK, _
                               Optional ByVal Title As Object = Nothing, _
                               Optional ByVal IconNo As System.Windows.Forms.MessageBoxIcon = MessageBoxIcon.None, _
                               Optional ByVal DefaultButton As System.Windows.Forms.MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                               Optional ByVal W_onwer As IWin32Window = Nothing) As DialogResult

        ' Any exception, including a Prompt or Title that cannot be converted to String, leaves
        ' this at DialogResult.None.
        Dim ResultValue As DialogResult = DialogResult.None

        Try

            'タイトルの指定があるか
            Dim StrLoc_Title As String = Nothing
            If (Title IsNot Nothing) Then
                StrLoc_Title = CType(Title, String)
            End If

            ' The two branches differ only in which string becomes the caption and sets the
            ' padding width: the application title here, and the supplied Title in the Else
            ' branch.
            If (StrLoc_Title Is Nothing) Then

                'タイトルは、アプリケーションのタイトル設定文字列
                '必要があれば内容の文字列を整える
                '内容(Prompt)の行単位の分割する長さが、アプリケーションタイトルに合わない場合、
                '全て行単位の長さがアプリケーションタイトルに合わない長さの場合、全行を最長長さへ延長する
                '但し、アイコン指定がある場合には、行の最長長さより狭くなるよう考慮する(5文字程度の短縮)
                Dim StrLoc_PromptValue As String = CType(Prompt, String)
                ' Line endings are normalised so that CRLF, CR and LF all split the prompt the
                ' same way; a prompt with no line break gives a single element.
                Dim StrPrompt_Split() As String = StrLoc_PromptValue.Replace(vbCrLf, vbLf).Replace(ControlChars.Cr, ControlChars.Lf).Split(ControlChars.Lf)

                Dim BlnHitFg As Boolean = False
                For Each StrWork As String In StrPrompt_Split
                    ' GetMyAppTitle is called again for each line. A single line at least as long
                    ' as the title is enough to leave the prompt unpadded.
                    If (StrWork.Length >= GetMyAppTitle.Length) Then
                        'どれか一つでも閾値行があればそのまま
                        BlnHitFg = True
                        Exit For
                    End If
                Next

                ' Padding is measured from the last line only. With a 20-character title and lines
                ' of 8 and 12 characters, 20 - 12 = 8 full-width spaces are appended, or 8 - 5 = 3
                ' with an icon. A result of zero or less adds nothing.
                If (BlnHitFg = False) Then
                    '適正長よりも短い行しかない場合は、
                    '最後の行に合わせて延長する
                    Dim IntLocLineLenEx As Integer = _
                        GetMyAppTitle.Length - StrPrompt_Split(StrPrompt_Split.Length - 1).Length
                    If (IconNo) <> (MessageBoxIcon.None) Then
                        IntLocLineLenEx = IntLocLineLenEx - 5
                    End If
                    If (IntLocLineLenEx > 0) Then
                        For ForI As Integer = 0 To (IntLocLineLenEx - 1)
                            StrLoc_PromptValue &= "　"
                        Next
                    End If
                End If

                ' Passing W_onwer makes the box modal to that window; otherwise MessageBox.Show
                ' chooses its owner itself.
                If (W_onwer Is Nothing) Then
                    ResultValue = MessageBox.Show(StrLoc_PromptValue, _
                            GetMyAppTitle, Buttons, IconNo, DefaultButton)
                Else

                    ResultValue = MessageBox.Show(W_onwer, StrLoc_PromptValue, _
                            GetMyAppTitle, Buttons, IconNo, DefaultButton)
                End If
            Else

                '内容の文字列を整える
                '内容(Prompt)の行単位の分割する長さが、タイトルに合わない場合、
                '全て行単位の長さがタイトルに合わない長さの場合、全行を最長長さへ延長する
                '   但し、アイコン指定がある場合には、行の最長長さより狭くなるよう考慮する(5文字程度の短縮)
                Dim StrLoc_PromptValue As String = CType(Prompt, String)
                Dim StrPrompt_Split() As String = CType(Prompt, String).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)

                Dim BlnHitFg As Boolean = False
                For Each StrWork As String In StrPrompt_Split
                    ' A supplied Title is used as given. An empty Title makes every line qualify
                    ' here, so no padding is added.
                    If (StrWork.Length >= StrLoc_Title.Length) Then
                        'どれか一つでも閾値行があればそのまま
                        BlnHitFg = True
                        Exit For
                    End If
                Next

                If (BlnHitFg = False) Then
                    '適正長よりも短い行しかない場合は、
                    '最後の行に合わせて延長する
                    Dim IntLocLineLenEx As Integer = _
                        StrLoc_Title.Length - StrPrompt_Split(StrPrompt_Split.Length - 1).Length
                    If (IconNo) <> (MessageBoxIcon.None) Then
                        IntLocLineLenEx = IntLocLineLenEx - 5
                    End If
                    If (IntLocLineLenEx > 0) Then
                        For ForI As Integer = 0 To (IntLocLineLenEx - 1)
                            StrLoc_PromptValue &= "　"
                        Next
                    End If
                End If

                If (W_onwer Is Nothing) Then
                    ResultValue = MessageBox.Show(StrLoc_PromptValue, _
                                                  StrLoc_Title, Buttons, IconNo, DefaultButton)
                Else
                    ResultValue = MessageBox.Show(W_onwer, StrLoc_PromptValue, _
                                                  StrLoc_Title, Buttons, IconNo, DefaultButton)
                End If
            End If

        Catch ex As Exception
        End Try

        Return ResultValue

    End Function

    ''' <summary>
    ''' Entry point for callers that may run off the UI thread: Val_Ctrl only selects the thread
    ''' that shows the box, while the owner window still comes from W_onwer.
    ''' </summary>
    Public Function CYRIBEXMsgBox(ByVal Val_Ctrl As Control, _
                               ByVal Prompt As Object, _
                               Optional ByVal Buttons As System.Windows.Forms.MessageBoxButtons = MessageBoxButtons.OK, _
                               Optional ByVal Title As Object = Nothing, _
                               Optional ByVal IconNo As System.Windows.Forms.MessageBoxIcon = MessageBoxIcon.None, _
                               Optional ByVal DefaultButton As System.Windows.Forms.MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                               Optional ByVal W_onwer As IWin32Window = Nothing) As DialogResult

        Dim ResultValue As DialogResult = DialogResult.None

        Try
            ' A Nothing Val_Ctrl throws here, and the call returns DialogResult.None without
            ' showing anything.
            If (Val_Ctrl.InvokeRequired) Then

                ' Prompt and Title are converted to String on the calling thread, so a value that
                ' cannot be converted fails here rather than inside the UI-thread call.
                Dim StrLt_Prompt As String = Nothing
                If (Prompt IsNot Nothing) Then _
                    StrLt_Prompt = CType(Prompt, String)

                Dim StrLt_Title As String = Nothing
                If (Title IsNot Nothing) Then
                    StrLt_Title = CType(Title, String)
                End If
                ' Control.Invoke runs the six-parameter overload on the control's thread and
                ' blocks until the box closes. Its boxed DialogResult is then unboxed with CType.
                Dim HikouDelg_SetMsgBox As New SetMsgBox_Invoke(AddressOf CYRIBEXMsgBox)
                ResultValue = CType(Val_Ctrl.Invoke(HikouDelg_SetMsgBox, _
                                                    StrLt_Prompt, Buttons, StrLt_Title, IconNo, DefaultButton, W_onwer), DialogResult)
            Else
                ' Already on the control's thread, so the first overload is called directly with
                ' the original arguments.
                ResultValue = CYRIBEXMsgBox(Prompt, _
                               Buttons, _
                               Title, _
                               IconNo, _
                               DefaultButton, _
                               W_onwer)
            End If
        Catch ex As Exception
        End Try

        Return ResultValue

    End Function

    ''' <summary>
    ''' This parameter list must stay in step with the first CYRIBEXMsgBox overload for AddressOf
    ''' to bind.
    ''' </summary>
    Public Delegate Function SetMsgBox_Invoke(ByVal Prompt As Object, ByVal Buttons As System.Windows.Forms.MessageBoxButtons, ByVal Title As Object, ByVal IconNo As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As System.Windows.Forms.MessageBoxDefaultButton, ByVal W_onwer As IWin32Window) As DialogResult

End Module
