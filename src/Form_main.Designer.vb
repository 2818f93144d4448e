<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_main))
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox_hflb = New System.Windows.Forms.GroupBox
        Me.RadioButton_wscjour = New System.Windows.Forms.RadioButton
        Me.RadioButton_sj = New System.Windows.Forms.RadioButton
        Me.RadioButton_wscdb = New System.Windows.Forms.RadioButton
        Me.GroupBox_sjklb = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.RadioButton_dx = New System.Windows.Forms.RadioButton
        Me.RadioButton_yd = New System.Windows.Forms.RadioButton
        Me.Label_yuanwj = New System.Windows.Forms.Label
        Me.TextBox_yuanwj = New System.Windows.Forms.TextBox
        Me.Button_openwj = New System.Windows.Forms.Button
        Me.Button_bcml = New System.Windows.Forms.Button
        Me.TextBox_bcml = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button_zdhm = New System.Windows.Forms.Button
        Me.Button_blall = New System.Windows.Forms.Button
        Me.Button_hfall = New System.Windows.Forms.Button
        Me.Button_ckjg = New System.Windows.Forms.Button
        Me.Button_shuoming = New System.Windows.Forms.Button
        Me.Button_tuichu = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label_zt = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox_ts = New System.Windows.Forms.TextBox
        Me.Button_sdhm = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox_hflb.SuspendLayout()
        Me.GroupBox_sjklb.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft YaHei", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(110, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(222, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "大唐短信恢复1.0共享版"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GroupBox_hflb
        '
        Me.GroupBox_hflb.Controls.Add(Me.RadioButton_wscjour)
        Me.GroupBox_hflb.Controls.Add(Me.RadioButton_sj)
        Me.GroupBox_hflb.Controls.Add(Me.RadioButton_wscdb)
        Me.GroupBox_hflb.Location = New System.Drawing.Point(37, 67)
        Me.GroupBox_hflb.Name = "GroupBox_hflb"
        Me.GroupBox_hflb.Size = New System.Drawing.Size(205, 82)
        Me.GroupBox_hflb.TabIndex = 1
        Me.GroupBox_hflb.TabStop = False
        Me.GroupBox_hflb.Text = "恢复类别"
        '
        'RadioButton_wscjour
        '
        Me.RadioButton_wscjour.AutoSize = True
        Me.RadioButton_wscjour.Location = New System.Drawing.Point(22, 40)
        Me.RadioButton_wscjour.Name = "RadioButton_wscjour"
        Me.RadioButton_wscjour.Size = New System.Drawing.Size(161, 16)
        Me.RadioButton_wscjour.TabIndex = 4
        Me.RadioButton_wscjour.TabStop = True
        Me.RadioButton_wscjour.Text = "误删除短信恢复_jour文件"
        Me.RadioButton_wscjour.UseVisualStyleBackColor = True
        '
        'RadioButton_sj
        '
        Me.RadioButton_sj.AutoSize = True
        Me.RadioButton_sj.Location = New System.Drawing.Point(22, 62)
        Me.RadioButton_sj.Name = "RadioButton_sj"
        Me.RadioButton_sj.Size = New System.Drawing.Size(119, 16)
        Me.RadioButton_sj.TabIndex = 3
        Me.RadioButton_sj.TabStop = True
        Me.RadioButton_sj.Text = "手机刷机短信恢复"
        Me.RadioButton_sj.UseVisualStyleBackColor = True
        '
        'RadioButton_wscdb
        '
        Me.RadioButton_wscdb.AutoSize = True
        Me.RadioButton_wscdb.Location = New System.Drawing.Point(22, 18)
        Me.RadioButton_wscdb.Name = "RadioButton_wscdb"
        Me.RadioButton_wscdb.Size = New System.Drawing.Size(149, 16)
        Me.RadioButton_wscdb.TabIndex = 2
        Me.RadioButton_wscdb.TabStop = True
        Me.RadioButton_wscdb.Text = "误删除短信恢复_db文件"
        Me.RadioButton_wscdb.UseVisualStyleBackColor = True
        '
        'GroupBox_sjklb
        '
        Me.GroupBox_sjklb.Controls.Add(Me.Label5)
        Me.GroupBox_sjklb.Controls.Add(Me.RadioButton_dx)
        Me.GroupBox_sjklb.Controls.Add(Me.RadioButton_yd)
        Me.GroupBox_sjklb.Location = New System.Drawing.Point(263, 67)
        Me.GroupBox_sjklb.Name = "GroupBox_sjklb"
        Me.GroupBox_sjklb.Size = New System.Drawing.Size(134, 82)
        Me.GroupBox_sjklb.TabIndex = 2
        Me.GroupBox_sjklb.TabStop = False
        Me.GroupBox_sjklb.Text = "本机手机卡类别"
        Me.ToolTip1.SetToolTip(Me.GroupBox_sjklb, "选择本机手机卡类别")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(38, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "或中国联通"
        '
        'RadioButton_dx
        '
        Me.RadioButton_dx.AutoSize = True
        Me.RadioButton_dx.Location = New System.Drawing.Point(32, 61)
        Me.RadioButton_dx.Name = "RadioButton_dx"
        Me.RadioButton_dx.Size = New System.Drawing.Size(71, 16)
        Me.RadioButton_dx.TabIndex = 6
        Me.RadioButton_dx.TabStop = True
        Me.RadioButton_dx.Text = "中国电信"
        Me.RadioButton_dx.UseVisualStyleBackColor = True
        '
        'RadioButton_yd
        '
        Me.RadioButton_yd.AutoSize = True
        Me.RadioButton_yd.Location = New System.Drawing.Point(32, 18)
        Me.RadioButton_yd.Name = "RadioButton_yd"
        Me.RadioButton_yd.Size = New System.Drawing.Size(71, 16)
        Me.RadioButton_yd.TabIndex = 4
        Me.RadioButton_yd.TabStop = True
        Me.RadioButton_yd.Text = "中国移动"
        Me.RadioButton_yd.UseVisualStyleBackColor = True
        '
        'Label_yuanwj
        '
        Me.Label_yuanwj.AutoSize = True
        Me.Label_yuanwj.Location = New System.Drawing.Point(35, 163)
        Me.Label_yuanwj.Name = "Label_yuanwj"
        Me.Label_yuanwj.Size = New System.Drawing.Size(65, 12)
        Me.Label_yuanwj.TabIndex = 3
        Me.Label_yuanwj.Text = "选择源文件"
        '
        'TextBox_yuanwj
        '
        Me.TextBox_yuanwj.Location = New System.Drawing.Point(118, 160)
        Me.TextBox_yuanwj.Name = "TextBox_yuanwj"
        Me.TextBox_yuanwj.Size = New System.Drawing.Size(231, 21)
        Me.TextBox_yuanwj.TabIndex = 4
        '
        'Button_openwj
        '
        Me.Button_openwj.Location = New System.Drawing.Point(355, 158)
        Me.Button_openwj.Name = "Button_openwj"
        Me.Button_openwj.Size = New System.Drawing.Size(42, 23)
        Me.Button_openwj.TabIndex = 5
        Me.Button_openwj.Text = "..."
        Me.Button_openwj.UseVisualStyleBackColor = True
        '
        'Button_bcml
        '
        Me.Button_bcml.Location = New System.Drawing.Point(355, 194)
        Me.Button_bcml.Name = "Button_bcml"
        Me.Button_bcml.Size = New System.Drawing.Size(42, 23)
        Me.Button_bcml.TabIndex = 8
        Me.Button_bcml.Text = "..."
        Me.Button_bcml.UseVisualStyleBackColor = True
        '
        'TextBox_bcml
        '
        Me.TextBox_bcml.Location = New System.Drawing.Point(118, 196)
        Me.TextBox_bcml.Name = "TextBox_bcml"
        Me.TextBox_bcml.Size = New System.Drawing.Size(231, 21)
        Me.TextBox_bcml.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 199)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "选择保存目录"
        '
        'Button_zdhm
        '
        Me.Button_zdhm.Location = New System.Drawing.Point(37, 238)
        Me.Button_zdhm.Name = "Button_zdhm"
        Me.Button_zdhm.Size = New System.Drawing.Size(172, 29)
        Me.Button_zdhm.TabIndex = 9
        Me.Button_zdhm.Text = "指定号码精确恢复"
        Me.Button_zdhm.UseVisualStyleBackColor = True
        '
        'Button_blall
        '
        Me.Button_blall.Location = New System.Drawing.Point(36, 343)
        Me.Button_blall.Name = "Button_blall"
        Me.Button_blall.Size = New System.Drawing.Size(172, 29)
        Me.Button_blall.TabIndex = 10
        Me.Button_blall.Text = "深度恢复所有短信"
        Me.Button_blall.UseVisualStyleBackColor = True
        '
        'Button_hfall
        '
        Me.Button_hfall.Location = New System.Drawing.Point(36, 308)
        Me.Button_hfall.Name = "Button_hfall"
        Me.Button_hfall.Size = New System.Drawing.Size(172, 29)
        Me.Button_hfall.TabIndex = 11
        Me.Button_hfall.Text = "恢复所有短信"
        Me.Button_hfall.UseVisualStyleBackColor = True
        '
        'Button_ckjg
        '
        Me.Button_ckjg.Location = New System.Drawing.Point(37, 387)
        Me.Button_ckjg.Name = "Button_ckjg"
        Me.Button_ckjg.Size = New System.Drawing.Size(75, 23)
        Me.Button_ckjg.TabIndex = 15
        Me.Button_ckjg.Text = "查看结果"
        Me.Button_ckjg.UseVisualStyleBackColor = True
        '
        'Button_shuoming
        '
        Me.Button_shuoming.Location = New System.Drawing.Point(179, 387)
        Me.Button_shuoming.Name = "Button_shuoming"
        Me.Button_shuoming.Size = New System.Drawing.Size(75, 23)
        Me.Button_shuoming.TabIndex = 16
        Me.Button_shuoming.Text = "使用说明"
        Me.Button_shuoming.UseVisualStyleBackColor = True
        '
        'Button_tuichu
        '
        Me.Button_tuichu.Location = New System.Drawing.Point(320, 387)
        Me.Button_tuichu.Name = "Button_tuichu"
        Me.Button_tuichu.Size = New System.Drawing.Size(75, 23)
        Me.Button_tuichu.TabIndex = 17
        Me.Button_tuichu.Text = "退出"
        Me.Button_tuichu.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(35, 429)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "当前状态："
        '
        'Label_zt
        '
        Me.Label_zt.AutoSize = True
        Me.Label_zt.Location = New System.Drawing.Point(106, 429)
        Me.Label_zt.Name = "Label_zt"
        Me.Label_zt.Size = New System.Drawing.Size(29, 12)
        Me.Label_zt.TabIndex = 19
        Me.Label_zt.Text = "准备"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(278, 429)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 12)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "∝ 大唐数据恢复出品"
        '
        'TextBox_ts
        '
        Me.TextBox_ts.Location = New System.Drawing.Point(215, 238)
        Me.TextBox_ts.Multiline = True
        Me.TextBox_ts.Name = "TextBox_ts"
        Me.TextBox_ts.ReadOnly = True
        Me.TextBox_ts.Size = New System.Drawing.Size(180, 134)
        Me.TextBox_ts.TabIndex = 21
        '
        'Button_sdhm
        '
        Me.Button_sdhm.Location = New System.Drawing.Point(37, 273)
        Me.Button_sdhm.Name = "Button_sdhm"
        Me.Button_sdhm.Size = New System.Drawing.Size(172, 29)
        Me.Button_sdhm.TabIndex = 22
        Me.Button_sdhm.Text = "指定号码深度恢复"
        Me.Button_sdhm.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(254, 426)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(37, 19)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'Form_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 476)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button_sdhm)
        Me.Controls.Add(Me.TextBox_ts)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label_zt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button_tuichu)
        Me.Controls.Add(Me.Button_shuoming)
        Me.Controls.Add(Me.Button_ckjg)
        Me.Controls.Add(Me.Button_hfall)
        Me.Controls.Add(Me.Button_blall)
        Me.Controls.Add(Me.Button_zdhm)
        Me.Controls.Add(Me.Button_bcml)
        Me.Controls.Add(Me.TextBox_bcml)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button_openwj)
        Me.Controls.Add(Me.TextBox_yuanwj)
        Me.Controls.Add(Me.Label_yuanwj)
        Me.Controls.Add(Me.GroupBox_sjklb)
        Me.Controls.Add(Me.GroupBox_hflb)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "大唐短信恢复1.0共享版"
        Me.GroupBox_hflb.ResumeLayout(False)
        Me.GroupBox_hflb.PerformLayout()
        Me.GroupBox_sjklb.ResumeLayout(False)
        Me.GroupBox_sjklb.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_hflb As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_sj As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_wscdb As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox_sjklb As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_yd As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_dx As System.Windows.Forms.RadioButton
    Friend WithEvents Label_yuanwj As System.Windows.Forms.Label
    Friend WithEvents TextBox_yuanwj As System.Windows.Forms.TextBox
    Friend WithEvents Button_openwj As System.Windows.Forms.Button
    Friend WithEvents Button_bcml As System.Windows.Forms.Button
    Friend WithEvents TextBox_bcml As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button_zdhm As System.Windows.Forms.Button
    Friend WithEvents Button_blall As System.Windows.Forms.Button
    Friend WithEvents Button_hfall As System.Windows.Forms.Button
    Friend WithEvents Button_ckjg As System.Windows.Forms.Button
    Friend WithEvents Button_shuoming As System.Windows.Forms.Button
    Friend WithEvents Button_tuichu As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label_zt As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox_ts As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton_wscjour As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button_sdhm As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
