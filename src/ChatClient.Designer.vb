<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChatClient
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChatClient))
        Me.複製用_tb = New System.Windows.Forms.TextBox()
        Me.USER_tb = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ipAddressText = New System.Windows.Forms.TextBox()
        Me.portText = New System.Windows.Forms.TextBox()
        Me.ConnectServerButton = New System.Windows.Forms.Button()
        Me.DisconnectButton = New System.Windows.Forms.Button()
        Me.SendInfoButton = New System.Windows.Forms.Button()
        Me.文字框_tb = New System.Windows.Forms.TextBox()
        Me.clear = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.CMS1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Copy_tsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.系統語言_cb = New System.Windows.Forms.ComboBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.清單_dgv = New System.Windows.Forms.DataGridView()
        Me.歷史對話_dgv = New System.Windows.Forms.DataGridView()
        Me.歷史訊息_tb = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CMS1.SuspendLayout()
        CType(Me.清單_dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.歷史對話_dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '複製用_tb
        '
        Me.複製用_tb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.複製用_tb.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.複製用_tb.Location = New System.Drawing.Point(251, 117)
        Me.複製用_tb.Name = "複製用_tb"
        Me.複製用_tb.Size = New System.Drawing.Size(261, 23)
        Me.複製用_tb.TabIndex = 1678
        Me.複製用_tb.Visible = False
        '
        'USER_tb
        '
        Me.USER_tb.Enabled = False
        Me.USER_tb.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.USER_tb.Location = New System.Drawing.Point(359, 3)
        Me.USER_tb.Name = "USER_tb"
        Me.USER_tb.Size = New System.Drawing.Size(230, 23)
        Me.USER_tb.TabIndex = 1677
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(196, 149)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 1666
        Me.Label1.Text = "IP地址："
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(367, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 1667
        Me.Label2.Text = "端口："
        Me.Label2.Visible = False
        '
        'ipAddressText
        '
        Me.ipAddressText.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ipAddressText.Location = New System.Drawing.Point(251, 145)
        Me.ipAddressText.Name = "ipAddressText"
        Me.ipAddressText.Size = New System.Drawing.Size(100, 23)
        Me.ipAddressText.TabIndex = 1668
        Me.ipAddressText.Visible = False
        '
        'portText
        '
        Me.portText.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.portText.Location = New System.Drawing.Point(412, 145)
        Me.portText.Name = "portText"
        Me.portText.Size = New System.Drawing.Size(100, 23)
        Me.portText.TabIndex = 1669
        Me.portText.Visible = False
        '
        'ConnectServerButton
        '
        Me.ConnectServerButton.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ConnectServerButton.Location = New System.Drawing.Point(768, 69)
        Me.ConnectServerButton.Name = "ConnectServerButton"
        Me.ConnectServerButton.Size = New System.Drawing.Size(95, 25)
        Me.ConnectServerButton.TabIndex = 1670
        Me.ConnectServerButton.Text = "連接服務器"
        Me.ConnectServerButton.UseVisualStyleBackColor = True
        '
        'DisconnectButton
        '
        Me.DisconnectButton.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DisconnectButton.Location = New System.Drawing.Point(864, 69)
        Me.DisconnectButton.Name = "DisconnectButton"
        Me.DisconnectButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DisconnectButton.Size = New System.Drawing.Size(88, 25)
        Me.DisconnectButton.TabIndex = 1671
        Me.DisconnectButton.Text = "斷開連接"
        Me.DisconnectButton.UseVisualStyleBackColor = True
        '
        'SendInfoButton
        '
        Me.SendInfoButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SendInfoButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SendInfoButton.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.SendInfoButton.Location = New System.Drawing.Point(605, 445)
        Me.SendInfoButton.Name = "SendInfoButton"
        Me.SendInfoButton.Size = New System.Drawing.Size(75, 25)
        Me.SendInfoButton.TabIndex = 1672
        Me.SendInfoButton.Text = "發送"
        Me.SendInfoButton.UseVisualStyleBackColor = True
        '
        '文字框_tb
        '
        Me.文字框_tb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.文字框_tb.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.文字框_tb.Location = New System.Drawing.Point(227, 446)
        Me.文字框_tb.Name = "文字框_tb"
        Me.文字框_tb.Size = New System.Drawing.Size(373, 23)
        Me.文字框_tb.TabIndex = 1673
        '
        'clear
        '
        Me.clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.clear.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.clear.Location = New System.Drawing.Point(136, 445)
        Me.clear.Name = "clear"
        Me.clear.Size = New System.Drawing.Size(88, 25)
        Me.clear.TabIndex = 1674
        Me.clear.Text = "清除對話"
        Me.clear.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.ContextMenuStrip = Me.CMS1
        Me.ListBox1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(251, 174)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(261, 148)
        Me.ListBox1.TabIndex = 1675
        Me.ListBox1.Visible = False
        '
        'CMS1
        '
        Me.CMS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Copy_tsm})
        Me.CMS1.Name = "Copy_CMS"
        Me.CMS1.Size = New System.Drawing.Size(105, 26)
        Me.CMS1.Text = "Copy"
        '
        'Copy_tsm
        '
        Me.Copy_tsm.Name = "Copy_tsm"
        Me.Copy_tsm.Size = New System.Drawing.Size(104, 22)
        Me.Copy_tsm.Text = "Copy"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(320, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 16)
        Me.Label3.TabIndex = 1676
        Me.Label3.Text = "User : "
        '
        'Timer2
        '
        Me.Timer2.Interval = 15000
        '
        '系統語言_cb
        '
        Me.系統語言_cb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.系統語言_cb.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.系統語言_cb.ForeColor = System.Drawing.Color.Blue
        Me.系統語言_cb.FormattingEnabled = True
        Me.系統語言_cb.Items.AddRange(New Object() {"繁體中文", "English", "Indonesian"})
        Me.系統語言_cb.Location = New System.Drawing.Point(592, 2)
        Me.系統語言_cb.Name = "系統語言_cb"
        Me.系統語言_cb.Size = New System.Drawing.Size(88, 24)
        Me.系統語言_cb.TabIndex = 1680
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(684, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(439, 466)
        Me.WebBrowser1.TabIndex = 1681
        Me.WebBrowser1.Url = New System.Uri("https://translate.google.com.tw/?hl=zh-TW&tab=rT&sl=auto&tl=id&op=translate", System.UriKind.Absolute)
        '
        '清單_dgv
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.清單_dgv.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.清單_dgv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.清單_dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.清單_dgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.清單_dgv.BackgroundColor = System.Drawing.Color.White
        Me.清單_dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.清單_dgv.Location = New System.Drawing.Point(2, 2)
        Me.清單_dgv.Name = "清單_dgv"
        Me.清單_dgv.RowHeadersWidth = 5
        DataGridViewCellStyle2.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.清單_dgv.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.清單_dgv.RowTemplate.Height = 24
        Me.清單_dgv.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.清單_dgv.Size = New System.Drawing.Size(133, 468)
        Me.清單_dgv.TabIndex = 1682
        '
        '歷史對話_dgv
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.歷史對話_dgv.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.歷史對話_dgv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.歷史對話_dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.歷史對話_dgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.歷史對話_dgv.BackgroundColor = System.Drawing.Color.White
        Me.歷史對話_dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.歷史對話_dgv.Location = New System.Drawing.Point(136, 28)
        Me.歷史對話_dgv.Name = "歷史對話_dgv"
        Me.歷史對話_dgv.RowHeadersWidth = 5
        DataGridViewCellStyle4.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.歷史對話_dgv.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.歷史對話_dgv.RowTemplate.Height = 24
        Me.歷史對話_dgv.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.歷史對話_dgv.Size = New System.Drawing.Size(545, 415)
        Me.歷史對話_dgv.TabIndex = 1683
        '
        '歷史訊息_tb
        '
        Me.歷史訊息_tb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.歷史訊息_tb.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.歷史訊息_tb.Location = New System.Drawing.Point(136, 2)
        Me.歷史訊息_tb.Name = "歷史訊息_tb"
        Me.歷史訊息_tb.Size = New System.Drawing.Size(178, 25)
        Me.歷史訊息_tb.TabIndex = 1684
        Me.歷史訊息_tb.Text = "歷史訊息"
        Me.歷史訊息_tb.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(136, 28)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(545, 415)
        Me.RichTextBox1.TabIndex = 1685
        Me.RichTextBox1.Text = ""
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipText = "MIVETRO-VALMELOR-Message"
        Me.NotifyIcon1.BalloonTipTitle = "MIVETRO-VALMELOR-Message"
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "MIVETRO-VALMELOR-Message"
        Me.NotifyIcon1.Visible = True
        '
        'ChatClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1125, 473)
        Me.Controls.Add(Me.歷史訊息_tb)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.清單_dgv)
        Me.Controls.Add(Me.系統語言_cb)
        Me.Controls.Add(Me.USER_tb)
        Me.Controls.Add(Me.ConnectServerButton)
        Me.Controls.Add(Me.DisconnectButton)
        Me.Controls.Add(Me.SendInfoButton)
        Me.Controls.Add(Me.文字框_tb)
        Me.Controls.Add(Me.clear)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.複製用_tb)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ipAddressText)
        Me.Controls.Add(Me.portText)
        Me.Controls.Add(Me.歷史對話_dgv)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "ChatClient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MIVETRO-VALMELOR-Message  VN : 2021121701"
        Me.CMS1.ResumeLayout(False)
        CType(Me.清單_dgv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.歷史對話_dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents 複製用_tb As System.Windows.Forms.TextBox

    Friend WithEvents USER_tb As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ipAddressText As System.Windows.Forms.TextBox
    Friend WithEvents portText As System.Windows.Forms.TextBox
    Friend WithEvents ConnectServerButton As System.Windows.Forms.Button
    Friend WithEvents DisconnectButton As System.Windows.Forms.Button
    Friend WithEvents SendInfoButton As System.Windows.Forms.Button
    Friend WithEvents 文字框_tb As System.Windows.Forms.TextBox
    Friend WithEvents clear As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CMS1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Copy_tsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents 系統語言_cb As System.Windows.Forms.ComboBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents 清單_dgv As System.Windows.Forms.DataGridView
    Friend WithEvents 歷史對話_dgv As System.Windows.Forms.DataGridView
    Friend WithEvents 歷史訊息_tb As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon

End Class
