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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.FileOpen = New System.Windows.Forms.OpenFileDialog()
        Me.PathOpen = New System.Windows.Forms.FolderBrowserDialog()
        Me.CmdAddPdfFiles = New System.Windows.Forms.Button()
        Me.CmdSaveDir = New System.Windows.Forms.Button()
        Me.CmdExtract = New System.Windows.Forms.Button()
        Me.CmdMerge = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LSaveDir = New System.Windows.Forms.Label()
        Me.OptAudio = New System.Windows.Forms.RadioButton()
        Me.OptVedio = New System.Windows.Forms.RadioButton()
        Me.OptPics = New System.Windows.Forms.RadioButton()
        Me.ChMerge = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OptMerge = New System.Windows.Forms.RadioButton()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ChDel = New System.Windows.Forms.CheckBox()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.ChManmal = New System.Windows.Forms.CheckBox()
        Me.SSTab = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Stb = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Prg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CmdReg = New System.Windows.Forms.Button()
        Me.CmdPlay = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.ChMute = New System.Windows.Forms.CheckBox()
        Me.CmbMute = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbPdf = New System.Windows.Forms.ComboBox()
        Me.SSTab.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FileOpen
        '
        Me.FileOpen.Filter = "Pdf|*.pdf"
        Me.FileOpen.Multiselect = True
        Me.FileOpen.Title = "添加Pdf文件"
        '
        'PathOpen
        '
        Me.PathOpen.Description = "指定提取的内容保存的路径"
        '
        'CmdAddPdfFiles
        '
        Me.CmdAddPdfFiles.Location = New System.Drawing.Point(-2, 0)
        Me.CmdAddPdfFiles.Name = "CmdAddPdfFiles"
        Me.CmdAddPdfFiles.Size = New System.Drawing.Size(133, 41)
        Me.CmdAddPdfFiles.TabIndex = 2
        Me.CmdAddPdfFiles.Text = "添加Pdf文件(&A)..."
        Me.CmdAddPdfFiles.UseVisualStyleBackColor = True
        '
        'CmdSaveDir
        '
        Me.CmdSaveDir.Location = New System.Drawing.Point(137, 0)
        Me.CmdSaveDir.Name = "CmdSaveDir"
        Me.CmdSaveDir.Size = New System.Drawing.Size(103, 41)
        Me.CmdSaveDir.TabIndex = 3
        Me.CmdSaveDir.Text = "保存目录(&S)..."
        Me.CmdSaveDir.UseVisualStyleBackColor = True
        '
        'CmdExtract
        '
        Me.CmdExtract.Location = New System.Drawing.Point(332, 0)
        Me.CmdExtract.Name = "CmdExtract"
        Me.CmdExtract.Size = New System.Drawing.Size(79, 41)
        Me.CmdExtract.TabIndex = 4
        Me.CmdExtract.Text = "提取(&R)"
        Me.CmdExtract.UseVisualStyleBackColor = True
        '
        'CmdMerge
        '
        Me.CmdMerge.Enabled = False
        Me.CmdMerge.Location = New System.Drawing.Point(417, 0)
        Me.CmdMerge.Name = "CmdMerge"
        Me.CmdMerge.Size = New System.Drawing.Size(124, 41)
        Me.CmdMerge.TabIndex = 5
        Me.CmdMerge.Text = "音频/视频合并(&M)"
        Me.CmdMerge.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "保存到："
        '
        'LSaveDir
        '
        Me.LSaveDir.AutoSize = True
        Me.LSaveDir.Location = New System.Drawing.Point(65, 42)
        Me.LSaveDir.Name = "LSaveDir"
        Me.LSaveDir.Size = New System.Drawing.Size(49, 13)
        Me.LSaveDir.TabIndex = 7
        Me.LSaveDir.Text = "C:\Temp"
        '
        'OptAudio
        '
        Me.OptAudio.AutoSize = True
        Me.OptAudio.Checked = True
        Me.OptAudio.Location = New System.Drawing.Point(7, 59)
        Me.OptAudio.Name = "OptAudio"
        Me.OptAudio.Size = New System.Drawing.Size(73, 17)
        Me.OptAudio.TabIndex = 8
        Me.OptAudio.TabStop = True
        Me.OptAudio.Text = "提取音频"
        Me.OptAudio.UseVisualStyleBackColor = True
        '
        'OptVedio
        '
        Me.OptVedio.AutoSize = True
        Me.OptVedio.Location = New System.Drawing.Point(86, 59)
        Me.OptVedio.Name = "OptVedio"
        Me.OptVedio.Size = New System.Drawing.Size(73, 17)
        Me.OptVedio.TabIndex = 8
        Me.OptVedio.Text = "提取视频"
        Me.OptVedio.UseVisualStyleBackColor = True
        '
        'OptPics
        '
        Me.OptPics.AutoSize = True
        Me.OptPics.Location = New System.Drawing.Point(309, 59)
        Me.OptPics.Name = "OptPics"
        Me.OptPics.Size = New System.Drawing.Size(73, 17)
        Me.OptPics.TabIndex = 8
        Me.OptPics.Text = "提取图片"
        Me.OptPics.UseVisualStyleBackColor = True
        '
        'ChMerge
        '
        Me.ChMerge.AutoSize = True
        Me.ChMerge.Location = New System.Drawing.Point(7, 82)
        Me.ChMerge.Name = "ChMerge"
        Me.ChMerge.Size = New System.Drawing.Size(163, 17)
        Me.ChMerge.TabIndex = 9
        Me.ChMerge.Text = "提取后自动合并音频/视频"
        Me.ToolTip1.SetToolTip(Me.ChMerge, "先按顺序提取Pdf文档中的音频/视频保存在以Pdf文档名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "新建的文件夹中，然后再按顺序合并成一个" & _
        "完全的音频/视频")
        Me.ChMerge.UseVisualStyleBackColor = True
        '
        'OptMerge
        '
        Me.OptMerge.AutoSize = True
        Me.OptMerge.Enabled = False
        Me.OptMerge.Location = New System.Drawing.Point(165, 59)
        Me.OptMerge.Name = "OptMerge"
        Me.OptMerge.Size = New System.Drawing.Size(138, 17)
        Me.OptMerge.TabIndex = 8
        Me.OptMerge.Text = "自定义合并音频/视频"
        Me.ToolTip1.SetToolTip(Me.OptMerge, "先把Pdf中的音频/视频提取出来，再人工筛选待合并的音频/视频，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "最后将选中的按顺序合并成一个大的音频/视" & _
        "频")
        Me.OptMerge.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(690, 368)
        Me.ListBox1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ListBox1, "提取完音频/视频后，双击对应的记录，则自动加载提取的" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "音频/视频入待合并列表中，供人工筛选用")
        '
        'ChDel
        '
        Me.ChDel.AutoSize = True
        Me.ChDel.Enabled = False
        Me.ChDel.Location = New System.Drawing.Point(309, 84)
        Me.ChDel.Name = "ChDel"
        Me.ChDel.Size = New System.Drawing.Size(86, 17)
        Me.ChDel.TabIndex = 14
        Me.ChDel.Text = "合并后删除"
        Me.ToolTip1.SetToolTip(Me.ChDel, "删除合并后的独立的提取出来的音频/视频")
        Me.ChDel.UseVisualStyleBackColor = True
        '
        'CmdDel
        '
        Me.CmdDel.Enabled = False
        Me.CmdDel.Location = New System.Drawing.Point(240, 2)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(92, 38)
        Me.CmdDel.TabIndex = 17
        Me.CmdDel.Text = "删除(&D)"
        Me.ToolTip1.SetToolTip(Me.CmdDel, "删除选中的记录")
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(2, 6)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox2.Sorted = True
        Me.ListBox2.Size = New System.Drawing.Size(688, 355)
        Me.ListBox2.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ListBox2, "双击播放当前选中")
        '
        'ChManmal
        '
        Me.ChManmal.AutoSize = True
        Me.ChManmal.Location = New System.Drawing.Point(401, 86)
        Me.ChManmal.Name = "ChManmal"
        Me.ChManmal.Size = New System.Drawing.Size(74, 17)
        Me.ChManmal.TabIndex = 20
        Me.ChManmal.Text = "手动提取"
        Me.ToolTip1.SetToolTip(Me.ChManmal, "人工单击Pdf文档上的小喇叭，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "等待发声完毕，再单击下一个小喇叭，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如此按顺序循环依次单击完毕。")
        Me.ChManmal.UseVisualStyleBackColor = True
        '
        'SSTab
        '
        Me.SSTab.Controls.Add(Me.TabPage1)
        Me.SSTab.Controls.Add(Me.TabPage2)
        Me.SSTab.Location = New System.Drawing.Point(6, 114)
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.Size = New System.Drawing.Size(698, 374)
        Me.SSTab.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(690, 348)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Pdf文件列表"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ListBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(690, 348)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "待合并音频/视频列表"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.Stb, Me.Prg})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 497)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(704, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(272, 17)
        Me.ToolStripStatusLabel1.Text = "QQ：10000001/10000002，微信：10000000000."
        '
        'Stb
        '
        Me.Stb.Name = "Stb"
        Me.Stb.Size = New System.Drawing.Size(65, 17)
        Me.Stb.Text = "文件数：0"
        '
        'Prg
        '
        Me.Prg.Name = "Prg"
        Me.Prg.Size = New System.Drawing.Size(46, 17)
        Me.Prg.Text = "状态："
        '
        'CmdReg
        '
        Me.CmdReg.Location = New System.Drawing.Point(627, 0)
        Me.CmdReg.Name = "CmdReg"
        Me.CmdReg.Size = New System.Drawing.Size(73, 41)
        Me.CmdReg.TabIndex = 12
        Me.CmdReg.Text = "赞助(&P)..."
        Me.CmdReg.UseVisualStyleBackColor = True
        '
        'CmdPlay
        '
        Me.CmdPlay.Enabled = False
        Me.CmdPlay.Location = New System.Drawing.Point(547, 0)
        Me.CmdPlay.Name = "CmdPlay"
        Me.CmdPlay.Size = New System.Drawing.Size(74, 41)
        Me.CmdPlay.TabIndex = 13
        Me.CmdPlay.Text = "播放(&P)"
        Me.CmdPlay.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(387, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "保存为："
        '
        'CmbType
        '
        Me.CmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbType.Enabled = False
        Me.CmbType.FormattingEnabled = True
        Me.CmbType.Items.AddRange(New Object() {"png", "jpg", "bmp", "gif", "tif"})
        Me.CmbType.Location = New System.Drawing.Point(448, 57)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(57, 21)
        Me.CmbType.TabIndex = 16
        '
        'ChMute
        '
        Me.ChMute.AutoSize = True
        Me.ChMute.Location = New System.Drawing.Point(181, 82)
        Me.ChMute.Name = "ChMute"
        Me.ChMute.Size = New System.Drawing.Size(74, 17)
        Me.ChMute.TabIndex = 18
        Me.ChMute.Text = "插入静音"
        Me.ChMute.UseVisualStyleBackColor = True
        '
        'CmbMute
        '
        Me.CmbMute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMute.Enabled = False
        Me.CmbMute.FormattingEnabled = True
        Me.CmbMute.Location = New System.Drawing.Point(260, 82)
        Me.CmbMute.Name = "CmbMute"
        Me.CmbMute.Size = New System.Drawing.Size(42, 21)
        Me.CmbMute.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(483, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "平台："
        '
        'CmbPdf
        '
        Me.CmbPdf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPdf.FormattingEnabled = True
        Me.CmbPdf.Items.AddRange(New Object() {"Adobe Acrobat Professional"})
        Me.CmbPdf.Location = New System.Drawing.Point(522, 87)
        Me.CmbPdf.Name = "CmbPdf"
        Me.CmbPdf.Size = New System.Drawing.Size(170, 21)
        Me.CmbPdf.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.CmbPdf, "不同的Pdf阅读器，生成的音频临时文件夹路径不同。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "暂时仅支持Adobe Acrobat 专业版，其他版本和品牌的，" & _
        Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如有需要，需定制！")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 519)
        Me.Controls.Add(Me.CmbPdf)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ChManmal)
        Me.Controls.Add(Me.CmbMute)
        Me.Controls.Add(Me.ChMute)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.CmbType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ChDel)
        Me.Controls.Add(Me.CmdPlay)
        Me.Controls.Add(Me.CmdReg)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.SSTab)
        Me.Controls.Add(Me.ChMerge)
        Me.Controls.Add(Me.OptMerge)
        Me.Controls.Add(Me.OptPics)
        Me.Controls.Add(Me.OptVedio)
        Me.Controls.Add(Me.OptAudio)
        Me.Controls.Add(Me.LSaveDir)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdMerge)
        Me.Controls.Add(Me.CmdExtract)
        Me.Controls.Add(Me.CmdSaveDir)
        Me.Controls.Add(Me.CmdAddPdfFiles)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(720, 558)
        Me.MinimumSize = New System.Drawing.Size(720, 558)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "度彩Pdf音频视频图片提取器"
        Me.SSTab.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FileOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PathOpen As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CmdAddPdfFiles As System.Windows.Forms.Button
    Friend WithEvents CmdSaveDir As System.Windows.Forms.Button
    Friend WithEvents CmdExtract As System.Windows.Forms.Button
    Friend WithEvents CmdMerge As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LSaveDir As System.Windows.Forms.Label
    Friend WithEvents OptAudio As System.Windows.Forms.RadioButton
    Friend WithEvents OptVedio As System.Windows.Forms.RadioButton
    Friend WithEvents OptPics As System.Windows.Forms.RadioButton
    Friend WithEvents ChMerge As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OptMerge As System.Windows.Forms.RadioButton
    Friend WithEvents SSTab As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Stb As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Prg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CmdReg As System.Windows.Forms.Button
    Friend WithEvents CmdPlay As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ChDel As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbType As System.Windows.Forms.ComboBox
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents ChMute As System.Windows.Forms.CheckBox
    Friend WithEvents CmbMute As System.Windows.Forms.ComboBox
    Friend WithEvents ChManmal As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbPdf As System.Windows.Forms.ComboBox

End Class
