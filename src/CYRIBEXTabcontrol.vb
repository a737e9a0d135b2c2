''' <summary>
''' Owner-draws the tab headers of a TabControl and paints the header-strip areas outside the tabs
''' in the parent's back color. SetTabInitInfo attaches a CYRIBEX_TagItemSize to the control's Tag
''' and sizes its per-tab arrays to the page count. TabControl_DrawItem, used as the DrawItem
''' handler, records each tab's bounds in that object. Once every tab has been drawn, it derives a
''' border width and the empty span right of the last tab from those bounds, then reuses them on
''' later draws. Both methods swallow any exception.
''' </summary>
Public Class CYRIBEXTabcontrol
    ''' <summary>
    ''' Call before drawing and again after pages are added or removed, because DrawItem indexes the
    ''' arrays by e.Index. With zero pages the upper bound is -1, which gives empty arrays.
    ''' </summary>
    Public Sub SetTabInitInfo(ByRef CtrlRef_Tab As TabControl)
        Try
            If CtrlRef_Tab.Tag Is Nothing Then
                CtrlRef_Tab.Tag = New CYRIBEX_TagItemSize
            End If
            Dim CYRIBEX_TagItemSize As CYRIBEX_TagItemSize = CType(CtrlRef_Tab.Tag, CYRIBEX_TagItemSize)

            ' ReDim Preserve keeps the bounds and flags already stored for surviving indices.
            ' Clearing Bln_SetOk makes DrawItem measure again and overwrite the derived width and
            ' span.
            ReDim Preserve CYRIBEX_TagItemSize.Bounds(CtrlRef_Tab.TabPages.Count - 1)
            ReDim Preserve CYRIBEX_TagItemSize.SetBound(CtrlRef_Tab.TabPages.Count - 1)
            CYRIBEX_TagItemSize.Bln_SetOk = False

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the tab with its page's BackColor and centers the title in black. It then covers the
    ''' border gaps above and left of the tab, and the strip right of the last tab, with the
    ''' parent's BackColor.
    ''' </summary>
    Public Sub TabControl_DrawItem(sender As Object, e As DrawItemEventArgs)
        Try
            Dim objcls_senderTabControl As TabControl = CType(sender, TabControl)
            Dim StrCtrlClm_TabTitle As String = objcls_senderTabControl.TabPages(e.Index).Text


            '============================================================
            '=== TabControl.Tag に設定されている TabWaku設定を参照する ===
            Dim Int_WakuWidth As Integer = 2 '線の幅
            ' Without a Tag, measuring and the right-hand fill are skipped and the border width
            ' stays 2.
            If objcls_senderTabControl.Tag IsNot Nothing Then
                Dim CYRIBEX_TagItemSize As CYRIBEX_TagItemSize = CType(objcls_senderTabControl.Tag, CYRIBEX_TagItemSize)

                '=== Tag_TabWaku.StrClm_TabWakuWidth ザ 線の幅を決定付ける [ -1=参照しない ] ===
                If CYRIBEX_TagItemSize.Int_TabWakuWidth <> -1 Then
                    Int_WakuWidth = CYRIBEX_TagItemSize.Int_TabWakuWidth
                End If

                ' Measuring continues until every index has been drawn once. Each index stores its
                ' bounds only on its first draw, so later redraws do not replace them.
                If CYRIBEX_TagItemSize.Bln_SetOk = False Then

                    If CYRIBEX_TagItemSize.SetBound(e.Index) = False Then
                        '=== 各タブの Bounds を記憶 ===
                        CYRIBEX_TagItemSize.Bounds(e.Index) = e.Bounds
                        CYRIBEX_TagItemSize.SetBound(e.Index) = True
                    End If

                    Dim int_x As Integer
                    Dim Bln_SetOk As Boolean = True
                    ' 99999 starts above any tab height, so the first stored height replaces it.
                    Dim Int_MinHeight As Integer = 99999

                    ' The loop stops at the first index not yet drawn; the minimum is only used
                    ' when every tab has been seen.
                    For int_x = 0 To CYRIBEX_TagItemSize.SetBound.Length - 1
                        If CYRIBEX_TagItemSize.SetBound(int_x) = False Then
                            Bln_SetOk = False
                            Exit For
                        End If
                        If Int_MinHeight > CYRIBEX_TagItemSize.Bounds(int_x).Height Then
                            Int_MinHeight = CYRIBEX_TagItemSize.Bounds(int_x).Height
                        End If
                    Next

                    If Bln_SetOk = True Then
                        Dim Int_LastIndex As Integer = CYRIBEX_TagItemSize.Bounds.Length - 1
                        ' The border width is the configured item height minus the shortest drawn
                        ' tab: ItemSize.Height 22 and shortest 20 give 2. Later draws pick this up
                        ' at the Int_WakuWidth step above instead of the default.
                        CYRIBEX_TagItemSize.Int_TabWakuWidth = objcls_senderTabControl.ItemSize.Height - Int_MinHeight
                        ' This uses the width just computed on the line above.
                        ' Example: last tab X 150, Width 60 and width 2 give 212.
                        CYRIBEX_TagItemSize.Int_AfterSpaceX = CYRIBEX_TagItemSize.Bounds(Int_LastIndex).X + CYRIBEX_TagItemSize.Bounds(Int_LastIndex).Width + CYRIBEX_TagItemSize.Int_TabWakuWidth
                        ' The span runs from past the last tab's border to the control's right
                        ' edge: control width 300 and AfterSpaceX 212 give 88.
                        CYRIBEX_TagItemSize.Int_AfterSpaceWidth = objcls_senderTabControl.Width - CYRIBEX_TagItemSize.Int_AfterSpaceX

                        CYRIBEX_TagItemSize.Bln_SetOk = True

                    End If
                End If


                If CYRIBEX_TagItemSize.Bln_SetOk = True Then
                    '=== TabControlが占める範囲の右にある余分なサイズを埋める ===
                    Using FixBrush As New SolidBrush(objcls_senderTabControl.Parent.BackColor)
                        ' The fill starts at the top of the control and covers the item height
                        ' plus one pixel.
                        Dim FixRect As New Rectangle(CYRIBEX_TagItemSize.Int_AfterSpaceX, 0, CYRIBEX_TagItemSize.Int_AfterSpaceWidth, objcls_senderTabControl.ItemSize.Height + 1)
                        e.Graphics.FillRectangle(FixBrush, FixRect)
                    End Using
                End If
                CYRIBEX_TagItemSize = Nothing
            End If



            Dim objcls_ItemSize As System.Drawing.Size = objcls_senderTabControl.ItemSize


            Using NormalBrush As New SolidBrush(Color.Black)
                Using TabBrush As New SolidBrush(objcls_senderTabControl.TabPages(e.Index).BackColor)
                    Using ColumnTitleRectFormat As New StringFormat
                        ColumnTitleRectFormat.Alignment = StringAlignment.Center
                        ColumnTitleRectFormat.LineAlignment = StringAlignment.Center


                        '=== Page全体を、一度、背景色で消す ===
                        e.Graphics.FillRectangle(TabBrush, e.Bounds)
                        '=== TEXT REWRITE ===
                        e.Graphics.DrawString(StrCtrlClm_TabTitle, e.Font, NormalBrush, e.Bounds, ColumnTitleRectFormat)
                    End Using
                End Using
            End Using


            ' When a tab does not start at the top, the band above it is painted in the parent's
            ' color. That band is widened by the border width on each side and is deep enough to
            ' cover the border as well.
            If e.Bounds.Y <> 0 Then
                Dim x As Integer = e.Bounds.X - Int_WakuWidth
                Dim w As Integer = e.Bounds.Width + Int_WakuWidth * 2
                ' If widening pushes the left edge below 0, the overhang is cut from the width.
                ' For X 1 and width 2, x becomes -1, w loses 1 and x is set to 0.
                If x < 0 Then
                    w += x
                    x = 0
                End If

                Dim TabFixWakuRect As New Rectangle(x, 0, w, e.Bounds.Y + Int_WakuWidth)
                Using FixWakuBrush As New SolidBrush(objcls_senderTabControl.Parent.BackColor)
                    e.Graphics.FillRectangle(FixWakuBrush, TabFixWakuRect)
                End Using
            End If

            ' Only for the first tab, any gap between the control's left edge and the tab is
            ' painted over. It is tall enough for the tab, the border and one more pixel.
            If e.Index = 0 Then
                If e.Bounds.X <> 0 Then
                    Dim TabFixWakuRect As New Rectangle(0, 0, e.Bounds.X, e.Bounds.Height + Int_WakuWidth + 1)
                    Using FixWakuBrush As New SolidBrush(objcls_senderTabControl.Parent.BackColor)
                        e.Graphics.FillRectangle(FixWakuBrush, TabFixWakuRect)
                    End Using
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Per-control drawing state kept in TabControl.Tag. In the integer fields, -1 marks a value
    ''' not yet computed, and DrawItem treats Int_TabWakuWidth -1 as "use the default width".
    ''' </summary>
    Public Class CYRIBEX_TagItemSize
        Public Bln_SetOk As Boolean
        ''' <summary>
        ''' SetBound(i) tells whether Bounds(i) holds a recorded rectangle; the two arrays are
        ''' parallel and indexed by tab.
        ''' </summary>
        Public SetBound As Boolean()
        Public Bounds As Rectangle()
        Public Int_TabWakuWidth As Integer
        Public Int_AfterSpaceX As Integer
        Public Int_AfterSpaceWidth As Integer

        Public Sng_Height As Single
        Public Sub New()
            Bln_SetOk = False
            Int_TabWakuWidth = -1
            Int_AfterSpaceX = -1
            Int_AfterSpaceWidth = -1
            Sng_Height = -1
        End Sub
    End Class

End Class
