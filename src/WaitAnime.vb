Option Explicit On

''' <summary>
''' 処理中アニメーション（円の中を扇形が回りながら塗られていく小さな表示）
''' TimerEnabled が True の間、System.Windows.Forms.Timer で TimerInterval ミリ秒ごとに
''' SweepAngle 度ずつ扇形を伸ばし、一周したら最初からやり直す。
''' </summary>
Public Class WaitAnime
    Inherits System.Windows.Forms.UserControl

    ''' <summary>円の塗り方</summary>
    Public Enum PAINT_ELLIPSE_STYLE As Integer
        ''' <summary>外枠を描き、内側を PieBackColor で塗る</summary>
        OutInFill = 0
    End Enum

    ''' <summary>扇形の描き方</summary>
    Public Enum PAINT_STYLE As Integer
        ''' <summary>真上から時計回りに扇形を伸ばしていく</summary>
        PaintSweep = 0
    End Enum

    ''' <summary>アニメーションに使うタイマーの種類</summary>
    Public Enum CYRIBEX_TIMER_STYLE As Integer
        ''' <summary>System.Windows.Forms.Timer（UI スレッドで描画）</summary>
        STYLE_Windows = 0
    End Enum

    ''' <summary>アニメーション用タイマー</summary>
    Private WithEvents TimerCls_Anime As New System.Windows.Forms.Timer
    ''' <summary>現在のコマ番号（0 = 扇形なし）</summary>
    Private IntCls_Step As Integer = 0

    ''' <summary>
    ''' The same color fills the growing pie and draws the circle's outline in OnPaint, while
    ''' ColorCls_PieBack fills the circle beneath them.
    ''' </summary>
    Private ColorCls_Brush As Color = Color.Black
    Private ColorCls_PieBack As Color = Color.White
    Private IntCls_EllipseStyle As PAINT_ELLIPSE_STYLE = PAINT_ELLIPSE_STYLE.OutInFill
    Private IntCls_PaintStyle As PAINT_STYLE = PAINT_STYLE.PaintSweep
    ''' <summary>
    ''' Degrees added per frame: with 36 the tick handler counts frames 0 to 10, so one round is 11
    ''' frames, about 1.1 seconds at the 100 ms interval set in the constructor.
    ''' </summary>
    Private IntCls_SweepAngle As Integer = 36
    Private IntCls_TimerStyle As CYRIBEX_TIMER_STYLE = CYRIBEX_TIMER_STYLE.STYLE_Windows

    Public Sub New()
        MyBase.New()
        ' UserPaint with AllPaintingInWmPaint leaves every pixel to OnPaint, double buffering
        ' keeps the repaint on each tick from flickering, and ResizeRedraw repaints on resize
        ' because the circle is sized from ClientSize.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                    ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        ' A Windows Forms timer starts disabled, so nothing moves until TimerEnabled is set to
        ' True.
        Me.TimerCls_Anime.Interval = 100
        ' At 34 by 34, OnPaint draws a 31 by 31 circle at (1, 1).
        Me.Size = New Size(34, 34)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                ' The timer is disposed only on an explicit Dispose, and the Finally still runs
                ' the base Dispose if that throws.
                Me.TimerCls_Anime.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region " property... "

    ''' <summary>扇形と外枠の色</summary>
    Public Property BrushColor() As Color
        Get
            Return ColorCls_Brush
        End Get
        Set(ByVal Value As Color)
            ColorCls_Brush = Value
            ' Invalidate repaints at once, so the new color shows even while the timer is stopped.
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>円の内側の色</summary>
    Public Property PieBackColor() As Color
        Get
            Return ColorCls_PieBack
        End Get
        Set(ByVal Value As Color)
            ColorCls_PieBack = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>円の塗り方。設定するとアニメーションを最初のコマから描き直す。</summary>
    Public Property PaintEllipseStyle() As PAINT_ELLIPSE_STYLE
        Get
            Return IntCls_EllipseStyle
        End Get
        Set(ByVal Value As PAINT_ELLIPSE_STYLE)
            IntCls_EllipseStyle = Value
            IntCls_Step = 0
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>扇形の描き方</summary>
    Public Property PaintStyle() As PAINT_STYLE
        Get
            Return IntCls_PaintStyle
        End Get
        Set(ByVal Value As PAINT_STYLE)
            IntCls_PaintStyle = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>1コマで伸ばす角度（度）</summary>
    Public Property SweepAngle() As Integer
        Get
            Return IntCls_SweepAngle
        End Get
        Set(ByVal Value As Integer)
            IntCls_SweepAngle = Value
            ' Restarting at frame 0 matters because the frame range depends on the angle: after a
            ' change from 36 to 90 the last frame is 4, not 10.
            IntCls_Step = 0
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>アニメーションの実行・停止</summary>
    Public Property TimerEnabled() As Boolean
        Get
            Return TimerCls_Anime.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' A Windows Forms timer raises Tick on the UI thread, so the handler can call
            ' Invalidate directly.
            TimerCls_Anime.Enabled = Value
        End Set
    End Property

    ''' <summary>1コマの間隔（ミリ秒）</summary>
    Public Property TimerInterval() As Integer
        Get
            Return TimerCls_Anime.Interval
        End Get
        Set(ByVal Value As Integer)
            TimerCls_Anime.Interval = Value
        End Set
    End Property

    ''' <summary>タイマーの種類（STYLE_Windows のみ）</summary>
    Public Property TimerStyle() As CYRIBEX_TIMER_STYLE
        Get
            Return IntCls_TimerStyle
        End Get
        Set(ByVal Value As CYRIBEX_TIMER_STYLE)
            IntCls_TimerStyle = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' シリアル番号の受け取り口。渡された文字列は使わない（何も解読しない）。
    ''' </summary>
    Public Sub SetInitNo(ByVal StrVal_No As String)
    End Sub

    Private Sub TimerCls_Anime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCls_Anime.Tick
        Try
            ' 一周分のコマを描いたら扇形なしに戻る
            Dim Int_StepMax As Integer = 360
            ' A zero or negative angle keeps the 360 fallback, and OnPaint then never draws a pie
            ' because the sweep is not above 0.
            If IntCls_SweepAngle > 0 Then
                ' Frames needed to reach 360 degrees, rounded up: 359 \ 36 + 1 = 10, and 359 \ 100
                ' + 1 = 4, whose last frame of 400 degrees OnPaint caps at 360.
                Int_StepMax = (359 \ IntCls_SweepAngle) + 1
            End If
            ' Mod (max + 1) keeps the last frame, the full circle, on screen for one tick before
            ' wrapping to the empty frame 0.
            IntCls_Step = (IntCls_Step + 1) Mod (Int_StepMax + 1)
            Me.Invalidate()
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            ' The rectangle is inset by one pixel and shrunk by three so the anti-aliased outline
            ' stays inside the client area.
            Dim Rect As New Rectangle(1, 1, Me.ClientSize.Width - 3, Me.ClientSize.Height - 3)
            If Rect.Width <= 0 OrElse Rect.Height <= 0 Then
                Exit Sub
            End If
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            Using BrushBack As New SolidBrush(ColorCls_PieBack)
                e.Graphics.FillEllipse(BrushBack, Rect)
            End Using

            ' 真上(-90度)から時計回りに、コマ数分の角度の扇形を塗る
            Dim Int_Sweep As Integer = Math.Min(360, IntCls_Step * IntCls_SweepAngle)
            If Int_Sweep > 0 Then
                Using BrushPie As New SolidBrush(ColorCls_Brush)
                    ' GDI+ measures angles from 3 o'clock, clockwise, so -90 starts the pie at 12
                    ' o'clock.
                    e.Graphics.FillPie(BrushPie, Rect, -90, Int_Sweep)
                End Using
            End If

            ' The outline is drawn last so the pie's edge does not cover it.
            Using PenOut As New Pen(ColorCls_Brush)
                e.Graphics.DrawEllipse(PenOut, Rect)
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class
