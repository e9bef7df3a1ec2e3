<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Timer1 As System.Windows.Forms.Timer
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.清除缓存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.声音提示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.点击关闭按钮时关闭系统ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.关闭系统ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.最小化系统ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.退出系统ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.money = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.paycode = New System.Windows.Forms.TextBox()
        Me.Now = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.min = New System.Windows.Forms.PictureBox()
        Me.shut = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Timer7 = New System.Windows.Forms.Timer(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.min, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Timer1.Enabled = True
        Timer1.Interval = 1000
        AddHandler Timer1.Tick, AddressOf Me.Timer1_Tick
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon1.BalloonTipText = "123"
        Me.NotifyIcon1.BalloonTipTitle = "123"
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "羽翼扫码收款系统"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.清除缓存ToolStripMenuItem, Me.声音提示ToolStripMenuItem, Me.点击关闭按钮时关闭系统ToolStripMenuItem, Me.退出系统ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(161, 92)
        '
        '清除缓存ToolStripMenuItem
        '
        Me.清除缓存ToolStripMenuItem.Name = "清除缓存ToolStripMenuItem"
        Me.清除缓存ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.清除缓存ToolStripMenuItem.Text = "清除缓存(0mb)"
        '
        '声音提示ToolStripMenuItem
        '
        Me.声音提示ToolStripMenuItem.Name = "声音提示ToolStripMenuItem"
        Me.声音提示ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.声音提示ToolStripMenuItem.Text = "关闭声音提示"
        '
        '点击关闭按钮时关闭系统ToolStripMenuItem
        '
        Me.点击关闭按钮时关闭系统ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.关闭系统ToolStripMenuItem, Me.最小化系统ToolStripMenuItem})
        Me.点击关闭按钮时关闭系统ToolStripMenuItem.Name = "点击关闭按钮时关闭系统ToolStripMenuItem"
        Me.点击关闭按钮时关闭系统ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.点击关闭按钮时关闭系统ToolStripMenuItem.Text = "点击关闭按钮时"
        '
        '关闭系统ToolStripMenuItem
        '
        Me.关闭系统ToolStripMenuItem.Checked = True
        Me.关闭系统ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.关闭系统ToolStripMenuItem.Name = "关闭系统ToolStripMenuItem"
        Me.关闭系统ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.关闭系统ToolStripMenuItem.Text = "关闭系统"
        '
        '最小化系统ToolStripMenuItem
        '
        Me.最小化系统ToolStripMenuItem.Name = "最小化系统ToolStripMenuItem"
        Me.最小化系统ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.最小化系统ToolStripMenuItem.Text = "最小化系统"
        '
        '退出系统ToolStripMenuItem
        '
        Me.退出系统ToolStripMenuItem.Name = "退出系统ToolStripMenuItem"
        Me.退出系统ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.退出系统ToolStripMenuItem.Text = "退出系统"
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button1.Location = New System.Drawing.Point(385, 287)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(331, 34)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "收款"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "羽翼扫码收款系统 V1.0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(382, 253)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "付款码"
        Me.Label3.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.money)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(403, 168)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(293, 77)
        Me.Panel1.TabIndex = 6
        Me.Panel1.Visible = False
        '
        'money
        '
        Me.money.BackColor = System.Drawing.Color.PaleTurquoise
        Me.money.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.money.Font = New System.Drawing.Font("宋体", 50.0!)
        Me.money.Location = New System.Drawing.Point(77, 0)
        Me.money.Margin = New System.Windows.Forms.Padding(0)
        Me.money.Name = "money"
        Me.money.Size = New System.Drawing.Size(216, 77)
        Me.money.TabIndex = 8
        Me.money.Text = "0.00"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("宋体", 50.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 67)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "￥"
        '
        'paycode
        '
        Me.paycode.Location = New System.Drawing.Point(437, 251)
        Me.paycode.Name = "paycode"
        Me.paycode.Size = New System.Drawing.Size(279, 21)
        Me.paycode.TabIndex = 7
        Me.paycode.Visible = False
        '
        'Now
        '
        Me.Now.AutoSize = True
        Me.Now.Location = New System.Drawing.Point(12, 360)
        Me.Now.Name = "Now"
        Me.Now.Size = New System.Drawing.Size(59, 12)
        Me.Now.TabIndex = 10
        Me.Now.Text = "当前时间:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(577, 360)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "检查更新"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(148, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(349, 19)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "请使用微信扫描以下小程序码登录系统"
        '
        'Timer2
        '
        Me.Timer2.Interval = 60000
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(222, 328)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 12)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "点击更新登录码"
        '
        'Timer4
        '
        Me.Timer4.Interval = 600000
        '
        'Timer5
        '
        Me.Timer5.Interval = 1000
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("宋体", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(165, 185)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(332, 48)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "正在收款中..."
        Me.Label7.Visible = False
        '
        'Timer6
        '
        Me.Timer6.Interval = 1000
        '
        'PictureBox2
        '
        Me.PictureBox2.ImageLocation = ""
        Me.PictureBox2.Location = New System.Drawing.Point(120, 81)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(240, 240)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'min
        '
        Me.min.Image = My.Resources.Resources.min
        Me.min.Location = New System.Drawing.Point(584, 12)
        Me.min.Name = "min"
        Me.min.Size = New System.Drawing.Size(20, 20)
        Me.min.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.min.TabIndex = 9
        Me.min.TabStop = False
        '
        'shut
        '
        Me.shut.Image = CType(resources.GetObject("shut.Image"), System.Drawing.Image)
        Me.shut.Location = New System.Drawing.Point(610, 12)
        Me.shut.Name = "shut"
        Me.shut.Size = New System.Drawing.Size(20, 20)
        Me.shut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.shut.TabIndex = 8
        Me.shut.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.success
        Me.PictureBox1.Location = New System.Drawing.Point(503, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(97, 98)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Timer7
        '
        Me.Timer7.Interval = 1000
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(518, 360)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "使用手册"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PaleTurquoise
        Me.ClientSize = New System.Drawing.Size(642, 381)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Now)
        Me.Controls.Add(Me.min)
        Me.Controls.Add(Me.shut)
        Me.Controls.Add(Me.paycode)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "羽翼扫码收款系统"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.min, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents money As TextBox
    Friend WithEvents paycode As TextBox
    Friend WithEvents shut As PictureBox
    Friend WithEvents min As PictureBox
    Friend WithEvents Now As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Timer2 As Timer
    Friend WithEvents Timer3 As Timer
    Friend WithEvents Label6 As Label
    Friend WithEvents Timer4 As Timer
    Friend WithEvents Timer5 As Timer
    Friend WithEvents Label7 As Label
    Friend WithEvents Timer6 As Timer
    Friend WithEvents Timer7 As Timer
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 清除缓存ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 声音提示ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 退出系统ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 点击关闭按钮时关闭系统ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 关闭系统ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 最小化系统ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label8 As Label
End Class
