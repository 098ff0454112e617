''' <summary>
''' 帳票のプレビュー画面。New(表題, 出力先のパス, プリンタ名) で作り、帳票の文書を受けて表示・印刷・Excel出力する
''' (文書と印刷・出力の処理は帳票側の部分クラスが持つ)。
''' </summary>
Partial Public Class FRM_COM01_Preview
    Inherits System.Windows.Forms.Form

    ''' <summary>表題(帳票名)。</summary>
    Protected m_Title As String
    ''' <summary>出力先ファイルのパス(拡張子なしのこともある)。</summary>
    Protected m_FilePath As String
    ''' <summary>印刷するプリンタ名。空なら既定のプリンタ。</summary>
    Protected m_PrinterName As String

    ''' <summary>帳票の表示域。</summary>
    Protected WithEvents pnlView As Panel

    ''' <summary>
    ''' The three values are only stored here. The panel fills the client area and scrolls when the
    ''' page is larger than the 900x640 client area.
    ''' </summary>
    Public Sub New(ByVal PI_Title As String, ByVal PI_FilePath As String, ByVal PI_PrinterName As String)
        MyBase.New()
        m_Title = PI_Title
        m_FilePath = PI_FilePath
        m_PrinterName = PI_PrinterName
        pnlView = New Panel() With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = SystemColors.AppWorkspace}
        Me.Controls.Add(pnlView)
        Me.Text = PI_Title
        Me.ClientSize = New Size(900, 640)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
    End Sub

    ' Windows は CenterParent のフォームを持ち主の画面の作業領域に収める (Mono は収めないので、ここで寄せる)
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        ' Keeps the form inside the working area of the owner's screen, or of its own screen if
        ' there is no owner. For example, with area.Right 1920, Width 900 and Left 1500, Left
        ' becomes Min(1500, 1020) = 1020. If the form is larger than the area, the outer Max keeps
        ' the left and top edges visible.
        Dim area As Rectangle = Screen.FromControl(If(Me.Owner, Me)).WorkingArea
        Me.Location = New Point(Math.Max(area.Left, Math.Min(Me.Left, area.Right - Me.Width)), Math.Max(area.Top, Math.Min(Me.Top, area.Bottom - Me.Height)))
        ' The base call comes after the move, so Shown handlers see the final location.
        MyBase.OnShown(e)
    End Sub

End Class
