<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Dialer = New DotRas.RasDialer(Me.components)
        Me.AllUsersPhoneBook = New DotRas.RasPhoneBook(Me.components)
        Me.DialButton = New System.Windows.Forms.Button()
        Me.DisconnectButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ConnLong = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StartTime = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ico1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.退出XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Dialer
        '
        Me.Dialer.Credentials = Nothing
        Me.Dialer.EapOptions = New DotRas.RasEapOptions(False, False, False)
        Me.Dialer.HangUpPollingInterval = 0
        Me.Dialer.Options = New DotRas.RasDialOptions(False, False, False, False, False, False, False, False, False, False, False)
        Me.Dialer.SynchronizingObject = Me
        '
        'DialButton
        '
        Me.DialButton.Location = New System.Drawing.Point(12, 12)
        Me.DialButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DialButton.Name = "DialButton"
        Me.DialButton.Size = New System.Drawing.Size(87, 43)
        Me.DialButton.TabIndex = 5
        Me.DialButton.Text = "连接(&C)"
        Me.DialButton.UseVisualStyleBackColor = True
        '
        'DisconnectButton
        '
        Me.DisconnectButton.Enabled = False
        Me.DisconnectButton.Location = New System.Drawing.Point(12, 63)
        Me.DisconnectButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DisconnectButton.Name = "DisconnectButton"
        Me.DisconnectButton.Size = New System.Drawing.Size(87, 43)
        Me.DisconnectButton.TabIndex = 6
        Me.DisconnectButton.Text = "断开(&D)"
        Me.DisconnectButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ConnLong)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.StartTime)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Status)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(105, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(211, 94)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "连接信息"
        '
        'ConnLong
        '
        Me.ConnLong.AutoSize = True
        Me.ConnLong.Location = New System.Drawing.Point(71, 67)
        Me.ConnLong.Name = "ConnLong"
        Me.ConnLong.Size = New System.Drawing.Size(62, 16)
        Me.ConnLong.TabIndex = 11
        Me.ConnLong.Text = "0 天 0:0:0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "连接时长:"
        '
        'StartTime
        '
        Me.StartTime.AutoSize = True
        Me.StartTime.Location = New System.Drawing.Point(71, 51)
        Me.StartTime.Name = "StartTime"
        Me.StartTime.Size = New System.Drawing.Size(44, 16)
        Me.StartTime.TabIndex = 9
        Me.StartTime.Text = "未连接"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "连接时间:"
        '
        'Status
        '
        Me.Status.AutoSize = True
        Me.Status.Location = New System.Drawing.Point(71, 35)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(32, 16)
        Me.Status.TabIndex = 10
        Me.Status.Text = "就绪"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "连接状态:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "提供者: Galrinix"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 113)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(304, 100)
        Me.TextBox1.TabIndex = 9
        Me.TextBox1.Text = "本工具由张三制作, 请合法使用VPN!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如要访问Facebook, 请先点击""Facebook访问设置""即可正" & _
    "常访问, 如果不能修改, 请检查杀毒软件设置。"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 219)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(304, 30)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Facebook访问设置"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ico1
        '
        Me.ico1.BalloonTipTitle = "SylaRex"
        Me.ico1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ico1.Icon = CType(resources.GetObject("ico1.Icon"), System.Drawing.Icon)
        Me.ico1.Text = "SylaRex"
        Me.ico1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.退出XToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(117, 26)
        '
        '退出XToolStripMenuItem
        '
        Me.退出XToolStripMenuItem.Name = "退出XToolStripMenuItem"
        Me.退出XToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.退出XToolStripMenuItem.Text = "退出(&X)"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 262)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DisconnectButton)
        Me.Controls.Add(Me.DialButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SylaRex"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Dialer As DotRas.RasDialer
    Friend WithEvents AllUsersPhoneBook As DotRas.RasPhoneBook
    Private WithEvents DialButton As System.Windows.Forms.Button
    Friend WithEvents DisconnectButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartTime As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ConnLong As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ico1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 退出XToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
