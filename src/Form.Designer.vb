<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form))
        Me.SH_ListView = New System.Windows.Forms.ListView()
        Me.Showhtml = New System.Windows.Forms.WebBrowser()
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.NICMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Search = New System.Windows.Forms.Button()
        Me.keyword = New System.Windows.Forms.TextBox()
        Me.Chk_Thread = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.log = New System.Windows.Forms.TextBox()
        Me.Cls = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.NoticeBox = New System.Windows.Forms.TextBox()
        Me.baidu = New System.Windows.Forms.WebBrowser()
        Me.tj = New System.Windows.Forms.WebBrowser()
        Me.KS_ListView = New System.Windows.Forms.ListView()
        Me.NICMS.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SH_ListView
        '
        Me.SH_ListView.BackColor = System.Drawing.Color.White
        Me.SH_ListView.Location = New System.Drawing.Point(5, 45)
        Me.SH_ListView.Name = "SH_ListView"
        Me.SH_ListView.Size = New System.Drawing.Size(420, 203)
        Me.SH_ListView.TabIndex = 10
        Me.SH_ListView.UseCompatibleStateImageBehavior = False
        Me.SH_ListView.View = System.Windows.Forms.View.List
        '
        'Showhtml
        '
        Me.Showhtml.Location = New System.Drawing.Point(6, 46)
        Me.Showhtml.Name = "Showhtml"
        Me.Showhtml.Size = New System.Drawing.Size(417, 200)
        Me.Showhtml.TabIndex = 9
        '
        'NotifyIcon
        '
        Me.NotifyIcon.BalloonTipText = "隐藏到系统托盘"
        Me.NotifyIcon.ContextMenuStrip = Me.NICMS
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Text = "读书搜"
        Me.NotifyIcon.Visible = True
        '
        'NICMS
        '
        Me.NICMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.NICMS.Name = "NICMS"
        Me.NICMS.Size = New System.Drawing.Size(123, 48)
        Me.NICMS.Text = "系统托盘"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(122, 22)
        Me.ToolStripMenuItem1.Text = "隐藏界面"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(122, 22)
        Me.ToolStripMenuItem2.Text = "退出程序"
        '
        'Search
        '
        Me.Search.BackColor = System.Drawing.SystemColors.Window
        Me.Search.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Search.Image = CType(resources.GetObject("Search.Image"), System.Drawing.Image)
        Me.Search.Location = New System.Drawing.Point(354, 2)
        Me.Search.Name = "Search"
        Me.Search.Size = New System.Drawing.Size(70, 40)
        Me.Search.TabIndex = 6
        Me.Search.UseVisualStyleBackColor = False
        '
        'keyword
        '
        Me.keyword.BackColor = System.Drawing.Color.White
        Me.keyword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.keyword.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.keyword.Location = New System.Drawing.Point(12, 8)
        Me.keyword.Name = "keyword"
        Me.keyword.Size = New System.Drawing.Size(336, 32)
        Me.keyword.TabIndex = 1
        '
        'Chk_Thread
        '
        Me.Chk_Thread.Location = New System.Drawing.Point(0, 0)
        Me.Chk_Thread.Name = "Chk_Thread"
        Me.Chk_Thread.Size = New System.Drawing.Size(0, 26)
        Me.Chk_Thread.TabIndex = 5
        Me.Chk_Thread.Text = "1"
        Me.Chk_Thread.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.BackColor = System.Drawing.Color.White
        Me.StatusStrip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.StatusStrip.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 491)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(432, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 4
        Me.StatusStrip.Text = "页面加载中"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.BackColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(88, 17)
        Me.ToolStripStatusLabel.Text = "页面加载中"
        Me.ToolStripStatusLabel.VisitedLinkColor = System.Drawing.Color.DarkRed
        '
        'log
        '
        Me.log.BackColor = System.Drawing.SystemColors.Window
        Me.log.Enabled = False
        Me.log.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.log.ForeColor = System.Drawing.SystemColors.WindowText
        Me.log.Location = New System.Drawing.Point(5, 253)
        Me.log.Multiline = True
        Me.log.Name = "log"
        Me.log.ReadOnly = True
        Me.log.Size = New System.Drawing.Size(420, 195)
        Me.log.TabIndex = 1
        '
        'Cls
        '
        Me.Cls.Enabled = True
        Me.Cls.Interval = 300000
        '
        'PictureBox
        '
        Me.PictureBox.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox.Image = CType(resources.GetObject("PictureBox.Image"), System.Drawing.Image)
        Me.PictureBox.Location = New System.Drawing.Point(181, 94)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox.TabIndex = 2
        Me.PictureBox.TabStop = False
        '
        'NoticeBox
        '
        Me.NoticeBox.BackColor = System.Drawing.Color.White
        Me.NoticeBox.Enabled = False
        Me.NoticeBox.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NoticeBox.ForeColor = System.Drawing.Color.Red
        Me.NoticeBox.Location = New System.Drawing.Point(6, 454)
        Me.NoticeBox.Name = "NoticeBox"
        Me.NoticeBox.Size = New System.Drawing.Size(420, 26)
        Me.NoticeBox.TabIndex = 3
        '
        'baidu
        '
        Me.baidu.Location = New System.Drawing.Point(31, 494)
        Me.baidu.MinimumSize = New System.Drawing.Size(20, 20)
        Me.baidu.Name = "baidu"
        Me.baidu.Size = New System.Drawing.Size(20, 20)
        Me.baidu.TabIndex = 8
        '
        'tj
        '
        Me.tj.Location = New System.Drawing.Point(5, 494)
        Me.tj.MinimumSize = New System.Drawing.Size(20, 20)
        Me.tj.Name = "tj"
        Me.tj.Size = New System.Drawing.Size(20, 20)
        Me.tj.TabIndex = 7
        '
        'KS_ListView
        '
        Me.KS_ListView.Location = New System.Drawing.Point(5, 1)
        Me.KS_ListView.Name = "KS_ListView"
        Me.KS_ListView.Size = New System.Drawing.Size(420, 42)
        Me.KS_ListView.TabIndex = 11
        Me.KS_ListView.UseCompatibleStateImageBehavior = False
        '
        'Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(432, 513)
        Me.Controls.Add(Me.log)
        Me.Controls.Add(Me.PictureBox)
        Me.Controls.Add(Me.keyword)
        Me.Controls.Add(Me.NoticeBox)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.Chk_Thread)
        Me.Controls.Add(Me.Search)
        Me.Controls.Add(Me.tj)
        Me.Controls.Add(Me.baidu)
        Me.Controls.Add(Me.Showhtml)
        Me.Controls.Add(Me.SH_ListView)
        Me.Controls.Add(Me.KS_ListView)
        Me.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "读书搜-TXT小说下载器"
        Me.NICMS.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents SH_ListView As System.Windows.Forms.ListView
    Public WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Public WithEvents NICMS As System.Windows.Forms.ContextMenuStrip
    Public WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Chk_Thread As System.Windows.Forms.TextBox
    Public WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Public WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Public WithEvents Cls As System.Windows.Forms.Timer
    Public WithEvents baidu As System.Windows.Forms.WebBrowser
    Public WithEvents tj As System.Windows.Forms.WebBrowser
    Public WithEvents PictureBox As System.Windows.Forms.PictureBox
    Public WithEvents keyword As System.Windows.Forms.TextBox
    Public WithEvents Showhtml As System.Windows.Forms.WebBrowser
    Public WithEvents Search As System.Windows.Forms.Button
    Public WithEvents log As System.Windows.Forms.TextBox
    Public WithEvents NoticeBox As System.Windows.Forms.TextBox
    Friend WithEvents KS_ListView As System.Windows.Forms.ListView
End Class
