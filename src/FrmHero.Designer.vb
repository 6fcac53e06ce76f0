<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHero
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblEngine = New System.Windows.Forms.Label()
        Me.TxtEngine = New System.Windows.Forms.TextBox()
        Me.BtnLoad = New System.Windows.Forms.Button()
        Me.LblSPoint = New System.Windows.Forms.Label()
        Me.TxtSPoint = New System.Windows.Forms.TextBox()
        Me.LblBSize = New System.Windows.Forms.Label()
        Me.TxtBSize = New System.Windows.Forms.TextBox()
        Me.LblTSize = New System.Windows.Forms.Label()
        Me.TxtTSize = New System.Windows.Forms.TextBox()
        Me.BtnLearn = New System.Windows.Forms.Button()
        Me.LblDepth = New System.Windows.Forms.Label()
        Me.NumDepth = New System.Windows.Forms.NumericUpDown()
        Me.ChkTime = New System.Windows.Forms.CheckBox()
        Me.BtnGo = New System.Windows.Forms.Button()
        Me.BtnStop = New System.Windows.Forms.Button()
        Me.PicBoard = New System.Windows.Forms.PictureBox()
        Me.TxtInfo = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'LblEngine
        '
        Me.LblEngine.AutoSize = True
        Me.LblEngine.Location = New System.Drawing.Point(12, 15)
        Me.LblEngine.Text = "引擎程序:"
        '
        'TxtEngine
        '
        Me.TxtEngine.Location = New System.Drawing.Point(100, 12)
        Me.TxtEngine.Size = New System.Drawing.Size(420, 23)
        '
        'BtnLoad
        '
        Me.BtnLoad.Location = New System.Drawing.Point(530, 11)
        Me.BtnLoad.Size = New System.Drawing.Size(98, 25)
        Me.BtnLoad.Text = "加载引擎"
        '
        'LblSPoint
        '
        Me.LblSPoint.AutoSize = True
        Me.LblSPoint.Location = New System.Drawing.Point(12, 47)
        Me.LblSPoint.Text = "左上角 X,Y:"
        '
        'TxtSPoint
        '
        Me.TxtSPoint.Location = New System.Drawing.Point(100, 44)
        Me.TxtSPoint.Size = New System.Drawing.Size(60, 23)
        Me.TxtSPoint.Text = "30,30"
        '
        'LblBSize
        '
        Me.LblBSize.AutoSize = True
        Me.LblBSize.Location = New System.Drawing.Point(170, 47)
        Me.LblBSize.Text = "格距 宽,高:"
        '
        'TxtBSize
        '
        Me.TxtBSize.Location = New System.Drawing.Point(250, 44)
        Me.TxtBSize.Size = New System.Drawing.Size(60, 23)
        Me.TxtBSize.Text = "50,50"
        '
        'LblTSize
        '
        Me.LblTSize.AutoSize = True
        Me.LblTSize.Location = New System.Drawing.Point(320, 47)
        Me.LblTSize.Text = "采样半边 宽,高:"
        '
        'TxtTSize
        '
        Me.TxtTSize.Location = New System.Drawing.Point(440, 44)
        Me.TxtTSize.Size = New System.Drawing.Size(60, 23)
        Me.TxtTSize.Text = "10,10"
        '
        'BtnLearn
        '
        Me.BtnLearn.Location = New System.Drawing.Point(530, 43)
        Me.BtnLearn.Size = New System.Drawing.Size(98, 25)
        Me.BtnLearn.Text = "学习棋子"
        '
        'LblDepth
        '
        Me.LblDepth.AutoSize = True
        Me.LblDepth.Location = New System.Drawing.Point(12, 79)
        Me.LblDepth.Text = "搜索深度:"
        '
        'NumDepth
        '
        Me.NumDepth.Location = New System.Drawing.Point(100, 76)
        Me.NumDepth.Size = New System.Drawing.Size(60, 23)
        Me.NumDepth.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'ChkTime
        '
        Me.ChkTime.AutoSize = True
        Me.ChkTime.Location = New System.Drawing.Point(170, 78)
        Me.ChkTime.Text = "按时间思考"
        '
        'BtnGo
        '
        Me.BtnGo.Location = New System.Drawing.Point(320, 75)
        Me.BtnGo.Size = New System.Drawing.Size(200, 25)
        Me.BtnGo.Text = "识别棋盘并思考"
        '
        'BtnStop
        '
        Me.BtnStop.Location = New System.Drawing.Point(530, 75)
        Me.BtnStop.Size = New System.Drawing.Size(98, 25)
        Me.BtnStop.Text = "停止思考"
        '
        'PicBoard
        '
        Me.PicBoard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicBoard.Location = New System.Drawing.Point(12, 108)
        Me.PicBoard.Size = New System.Drawing.Size(400, 440)
        '
        'TxtInfo
        '
        Me.TxtInfo.Multiline = True
        Me.TxtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtInfo.Location = New System.Drawing.Point(420, 108)
        Me.TxtInfo.Size = New System.Drawing.Size(208, 440)
        '
        'FrmHero
        '
        Me.ClientSize = New System.Drawing.Size(640, 560)
        Me.Controls.Add(Me.LblEngine)
        Me.Controls.Add(Me.TxtEngine)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.LblSPoint)
        Me.Controls.Add(Me.TxtSPoint)
        Me.Controls.Add(Me.LblBSize)
        Me.Controls.Add(Me.TxtBSize)
        Me.Controls.Add(Me.LblTSize)
        Me.Controls.Add(Me.TxtTSize)
        Me.Controls.Add(Me.BtnLearn)
        Me.Controls.Add(Me.LblDepth)
        Me.Controls.Add(Me.NumDepth)
        Me.Controls.Add(Me.ChkTime)
        Me.Controls.Add(Me.BtnGo)
        Me.Controls.Add(Me.BtnStop)
        Me.Controls.Add(Me.PicBoard)
        Me.Controls.Add(Me.TxtInfo)
        Me.Text = "象棋魔法学校"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LblEngine As System.Windows.Forms.Label
    Friend WithEvents TxtEngine As System.Windows.Forms.TextBox
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Friend WithEvents LblSPoint As System.Windows.Forms.Label
    Friend WithEvents TxtSPoint As System.Windows.Forms.TextBox
    Friend WithEvents LblBSize As System.Windows.Forms.Label
    Friend WithEvents TxtBSize As System.Windows.Forms.TextBox
    Friend WithEvents LblTSize As System.Windows.Forms.Label
    Friend WithEvents TxtTSize As System.Windows.Forms.TextBox
    Friend WithEvents BtnLearn As System.Windows.Forms.Button
    Friend WithEvents LblDepth As System.Windows.Forms.Label
    Friend WithEvents NumDepth As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkTime As System.Windows.Forms.CheckBox
    Friend WithEvents BtnGo As System.Windows.Forms.Button
    Friend WithEvents BtnStop As System.Windows.Forms.Button
    Friend WithEvents PicBoard As System.Windows.Forms.PictureBox
    Friend WithEvents TxtInfo As System.Windows.Forms.TextBox
End Class
