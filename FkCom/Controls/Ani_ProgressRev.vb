''' <summary>
''' 処理中表示：円周上の点が回る小さなアニメーション。StartDsp で表示して回し始め、EndDsp で止めて隠す。
''' 先頭の点は TopDotColor、後に続く点ほど薄くなる。StepInterval（ミリ秒）ごとに 1 つ進む。
''' </summary>
Public Class Ani_ProgressRev
    Inherits Control

    ''' <summary>
    ''' The number of dots, which is also the number of steps in one turn.
    ''' </summary>
    Private Const DOT_COUNT As Integer = 8
    ''' <summary>
    ''' This is a Windows Forms timer, so Tick runs on the UI thread and can invalidate the control
    ''' directly.
    ''' </summary>
    Private WithEvents m_Timer As New Timer()
    ''' <summary>
    ''' The slot of the leading dot, from 0 to DOT_COUNT - 1.
    ''' </summary>
    Private m_Step As Integer = 0

    Public Sub New()
        MyBase.New()
        ' Double buffering with AllPaintingInWmPaint stops the per-tick redraw from flickering,
        ' and ResizeRedraw repaints after a resize.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        Me.Size = New Size(24, 24)
        m_Timer.Interval = 100
        ' The control stays hidden until StartDsp.
        Me.Visible = False
    End Sub

    ''' <summary>先頭の点の色</summary>
    Public Property TopDotColor As Color = Color.OrangeRed

    ''' <summary>1 コマの時間（ミリ秒）</summary>
    Public Property StepInterval As Integer
        Get
            Return m_Timer.Interval
        End Get
        Set(ByVal value As Integer)
            ' The value is clamped to at least 1, because the timer rejects intervals below 1.
            m_Timer.Interval = Math.Max(1, value)
        End Set
    End Property

    ''' <summary>表示して回し始める</summary>
    Public Sub StartDsp()
        ' Each start begins with the head at the top.
        m_Step = 0
        Me.Visible = True
        Me.BringToFront()
        m_Timer.Start()
        ' Paints at once instead of waiting for the first tick.
        Me.Refresh()
    End Sub

    ''' <summary>止めて隠す（開始していなくてもよい）</summary>
    Public Sub EndDsp()
        m_Timer.Stop()
        Me.Visible = False
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        ' After 7 the step wraps back to 0.
        m_Step = (m_Step + 1) Mod DOT_COUNT
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The dots are laid out in the largest square that fits the client area, centred in it.
        Dim side As Single = Math.Min(Me.ClientSize.Width, Me.ClientSize.Height)
        ' Too small to draw anything.
        If side <= 2 Then Exit Sub
        ' For a 24×24 control, dot = 4.8 and r = (24 - 4.8) / 2 = 9.6, so the outer dot edges just
        ' reach the square.
        Dim dot As Single = side / 5.0F
        Dim r As Single = (side - dot) / 2.0F
        Dim cx As Single = Me.ClientSize.Width / 2.0F
        Dim cy As Single = Me.ClientSize.Height / 2.0F
        For i As Integer = 0 To DOT_COUNT - 1
            ' i = 0 が先頭の点、後の点ほど薄い
            Dim angle As Double = 2 * Math.PI * ((m_Step - i + DOT_COUNT) Mod DOT_COUNT) / DOT_COUNT - Math.PI / 2
            ' 200 \ 8 = 25, so alpha runs 255, 230 and so on down to 80 at i = 7.
            Dim alpha As Integer = 255 - i * (200 \ DOT_COUNT)
            ' FromArgb keeps the RGB of the base color and replaces only its alpha.
            Using b As New SolidBrush(Color.FromArgb(alpha, If(i = 0, TopDotColor, Color.Gray)))
                g.FillEllipse(b, CSng(cx + r * Math.Cos(angle) - dot / 2), CSng(cy + r * Math.Sin(angle) - dot / 2), dot, dot)
            End Using
        Next
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The timer belongs to this control and is disposed with it.
        If disposing Then m_Timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
