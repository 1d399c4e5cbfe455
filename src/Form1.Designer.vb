<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CompStart_Button = New System.Windows.Forms.Button
        Me.Tab = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CompCancel_Button = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Directory2AllDelete_Button = New System.Windows.Forms.Button
        Me.Directory2Delete_Button = New System.Windows.Forms.Button
        Me.Directory2_ListView = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Directory2Add_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Directory1AllDelete_Button = New System.Windows.Forms.Button
        Me.Directory1Delete_Button = New System.Windows.Forms.Button
        Me.Directory1Add_Button = New System.Windows.Forms.Button
        Me.Directory1_ListView = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.CopyCancel_Button = New System.Windows.Forms.Button
        Me.AfterCopyFreeSpaceSize_Label = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.AfterCopyFreeSpacePercent_Label = New System.Windows.Forms.Label
        Me.FreeSpaceProgressBar = New System.Windows.Forms.ProgressBar
        Me.CopyStart_Button = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.SourceSize_Label = New System.Windows.Forms.Label
        Me.SourceAllDelete_Button = New System.Windows.Forms.Button
        Me.SourceDelete_Button = New System.Windows.Forms.Button
        Me.SourceAdd_Button = New System.Windows.Forms.Button
        Me.SourcePath_ListView = New System.Windows.Forms.ListView
        Me.ListName = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ListSize = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ListFileType = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ListLastWriteTime = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ListPath = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.SetDestDirectory_Button = New System.Windows.Forms.Button
        Me.FreeSpaceSize_Label = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.DestDirectory_TextBox = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.MailAddress_Label = New System.Windows.Forms.Label
        Me.MailAddress_TextBox = New System.Windows.Forms.TextBox
        Me.SendMail_CheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.DoCopyAndComp_CheckBox = New System.Windows.Forms.CheckBox
        Me.DoOverWrite_CheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.CheckDateTime_CheckBox = New System.Windows.Forms.CheckBox
        Me.CheckSize_CheckBox = New System.Windows.Forms.CheckBox
        Me.SetResultFilePath_Button = New System.Windows.Forms.Button
        Me.ResultFilePath_CheckBox = New System.Windows.Forms.CheckBox
        Me.TimeDelay_NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.BinaryCompSize_NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.ResultFilePath_TextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckAllBin_RadioButton = New System.Windows.Forms.RadioButton
        Me.CheckBinComp_CheckBox = New System.Windows.Forms.CheckBox
        Me.CheckAllHash_RadioButton = New System.Windows.Forms.RadioButton
        Me.CheckBinAndHash_RadioButton = New System.Windows.Forms.RadioButton
        Me.bgWorker1 = New System.ComponentModel.BackgroundWorker
        Me.bgWorker2 = New System.ComponentModel.BackgroundWorker
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FILEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HELPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VERSIONToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabelMainMsg = New System.Windows.Forms.ToolStripStatusLabel
        Me.Tab.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.TimeDelay_NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BinaryCompSize_NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CompStart_Button
        '
        Me.CompStart_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CompStart_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CompStart_Button.Location = New System.Drawing.Point(8, 298)
        Me.CompStart_Button.Name = "CompStart_Button"
        Me.CompStart_Button.Size = New System.Drawing.Size(543, 104)
        Me.CompStart_Button.TabIndex = 0
        Me.CompStart_Button.Text = "START"
        Me.CompStart_Button.UseVisualStyleBackColor = True
        '
        'Tab
        '
        Me.Tab.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.Tab.Controls.Add(Me.TabPage1)
        Me.Tab.Controls.Add(Me.TabPage3)
        Me.Tab.Controls.Add(Me.TabPage2)
        Me.Tab.ItemSize = New System.Drawing.Size(185, 20)
        Me.Tab.Location = New System.Drawing.Point(0, 27)
        Me.Tab.Multiline = True
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.Size = New System.Drawing.Size(565, 436)
        Me.Tab.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.Tab.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabPage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.TabPage1.Controls.Add(Me.CompCancel_Button)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.CompStart_Button)
        Me.TabPage1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(557, 408)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "COMPARE"
        '
        'CompCancel_Button
        '
        Me.CompCancel_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CompCancel_Button.Enabled = False
        Me.CompCancel_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CompCancel_Button.Location = New System.Drawing.Point(8, 298)
        Me.CompCancel_Button.Name = "CompCancel_Button"
        Me.CompCancel_Button.Size = New System.Drawing.Size(543, 104)
        Me.CompCancel_Button.TabIndex = 4
        Me.CompCancel_Button.Text = "CANCEL"
        Me.CompCancel_Button.UseVisualStyleBackColor = True
        Me.CompCancel_Button.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.GroupBox2.Controls.Add(Me.Directory2AllDelete_Button)
        Me.GroupBox2.Controls.Add(Me.Directory2Delete_Button)
        Me.GroupBox2.Controls.Add(Me.Directory2_ListView)
        Me.GroupBox2.Controls.Add(Me.Directory2Add_Button)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(8, 151)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(543, 141)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Directory/FilePath2"
        '
        'Directory2AllDelete_Button
        '
        Me.Directory2AllDelete_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Directory2AllDelete_Button.Location = New System.Drawing.Point(145, 114)
        Me.Directory2AllDelete_Button.Name = "Directory2AllDelete_Button"
        Me.Directory2AllDelete_Button.Size = New System.Drawing.Size(80, 21)
        Me.Directory2AllDelete_Button.TabIndex = 7
        Me.Directory2AllDelete_Button.Text = "ALLCLEAR"
        Me.Directory2AllDelete_Button.UseVisualStyleBackColor = True
        '
        'Directory2Delete_Button
        '
        Me.Directory2Delete_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Directory2Delete_Button.Location = New System.Drawing.Point(80, 114)
        Me.Directory2Delete_Button.Name = "Directory2Delete_Button"
        Me.Directory2Delete_Button.Size = New System.Drawing.Size(59, 21)
        Me.Directory2Delete_Button.TabIndex = 6
        Me.Directory2Delete_Button.Text = "削除"
        Me.Directory2Delete_Button.UseVisualStyleBackColor = True
        '
        'Directory2_ListView
        '
        Me.Directory2_ListView.AllowDrop = True
        Me.Directory2_ListView.BackColor = System.Drawing.Color.White
        Me.Directory2_ListView.BackgroundImage = CType(resources.GetObject("Directory2_ListView.BackgroundImage"), System.Drawing.Image)
        Me.Directory2_ListView.BackgroundImageTiled = True
        Me.Directory2_ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.Directory2_ListView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Directory2_ListView.Location = New System.Drawing.Point(6, 18)
        Me.Directory2_ListView.Name = "Directory2_ListView"
        Me.Directory2_ListView.Size = New System.Drawing.Size(531, 90)
        Me.Directory2_ListView.TabIndex = 5
        Me.Directory2_ListView.UseCompatibleStateImageBehavior = False
        Me.Directory2_ListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "パス"
        Me.ColumnHeader1.Width = 524
        '
        'Directory2Add_Button
        '
        Me.Directory2Add_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Directory2Add_Button.Location = New System.Drawing.Point(15, 114)
        Me.Directory2Add_Button.Name = "Directory2Add_Button"
        Me.Directory2Add_Button.Size = New System.Drawing.Size(59, 21)
        Me.Directory2Add_Button.TabIndex = 4
        Me.Directory2Add_Button.Text = "追加"
        Me.Directory2Add_Button.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.GroupBox1.Controls.Add(Me.Directory1AllDelete_Button)
        Me.GroupBox1.Controls.Add(Me.Directory1Delete_Button)
        Me.GroupBox1.Controls.Add(Me.Directory1Add_Button)
        Me.GroupBox1.Controls.Add(Me.Directory1_ListView)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(543, 139)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Directory/FilePath1"
        '
        'Directory1AllDelete_Button
        '
        Me.Directory1AllDelete_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Directory1AllDelete_Button.Location = New System.Drawing.Point(145, 114)
        Me.Directory1AllDelete_Button.Name = "Directory1AllDelete_Button"
        Me.Directory1AllDelete_Button.Size = New System.Drawing.Size(80, 20)
        Me.Directory1AllDelete_Button.TabIndex = 5
        Me.Directory1AllDelete_Button.Text = "ALLCLEAR"
        Me.Directory1AllDelete_Button.UseVisualStyleBackColor = True
        '
        'Directory1Delete_Button
        '
        Me.Directory1Delete_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Directory1Delete_Button.Location = New System.Drawing.Point(80, 113)
        Me.Directory1Delete_Button.Name = "Directory1Delete_Button"
        Me.Directory1Delete_Button.Size = New System.Drawing.Size(59, 20)
        Me.Directory1Delete_Button.TabIndex = 4
        Me.Directory1Delete_Button.Text = "削除"
        Me.Directory1Delete_Button.UseVisualStyleBackColor = True
        '
        'Directory1Add_Button
        '
        Me.Directory1Add_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Directory1Add_Button.Location = New System.Drawing.Point(15, 114)
        Me.Directory1Add_Button.Name = "Directory1Add_Button"
        Me.Directory1Add_Button.Size = New System.Drawing.Size(59, 20)
        Me.Directory1Add_Button.TabIndex = 3
        Me.Directory1Add_Button.Text = "追加"
        Me.Directory1Add_Button.UseVisualStyleBackColor = True
        '
        'Directory1_ListView
        '
        Me.Directory1_ListView.AllowDrop = True
        Me.Directory1_ListView.BackColor = System.Drawing.Color.White
        Me.Directory1_ListView.BackgroundImage = CType(resources.GetObject("Directory1_ListView.BackgroundImage"), System.Drawing.Image)
        Me.Directory1_ListView.BackgroundImageTiled = True
        Me.Directory1_ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.Directory1_ListView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Directory1_ListView.Location = New System.Drawing.Point(6, 18)
        Me.Directory1_ListView.Name = "Directory1_ListView"
        Me.Directory1_ListView.Size = New System.Drawing.Size(531, 90)
        Me.Directory1_ListView.TabIndex = 2
        Me.Directory1_ListView.UseCompatibleStateImageBehavior = False
        Me.Directory1_ListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "パス"
        Me.ColumnHeader5.Width = 522
        '
        'TabPage3
        '
        Me.TabPage3.AllowDrop = True
        Me.TabPage3.AutoScroll = True
        Me.TabPage3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabPage3.Controls.Add(Me.CopyCancel_Button)
        Me.TabPage3.Controls.Add(Me.AfterCopyFreeSpaceSize_Label)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.AfterCopyFreeSpacePercent_Label)
        Me.TabPage3.Controls.Add(Me.FreeSpaceProgressBar)
        Me.TabPage3.Controls.Add(Me.CopyStart_Button)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(557, 408)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "COPY"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CopyCancel_Button
        '
        Me.CopyCancel_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CopyCancel_Button.Enabled = False
        Me.CopyCancel_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CopyCancel_Button.Location = New System.Drawing.Point(426, 355)
        Me.CopyCancel_Button.Name = "CopyCancel_Button"
        Me.CopyCancel_Button.Size = New System.Drawing.Size(121, 47)
        Me.CopyCancel_Button.TabIndex = 9
        Me.CopyCancel_Button.Text = "CANCEL"
        Me.CopyCancel_Button.UseVisualStyleBackColor = True
        Me.CopyCancel_Button.Visible = False
        '
        'AfterCopyFreeSpaceSize_Label
        '
        Me.AfterCopyFreeSpaceSize_Label.AutoSize = True
        Me.AfterCopyFreeSpaceSize_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AfterCopyFreeSpaceSize_Label.Location = New System.Drawing.Point(160, 358)
        Me.AfterCopyFreeSpaceSize_Label.Name = "AfterCopyFreeSpaceSize_Label"
        Me.AfterCopyFreeSpaceSize_Label.Size = New System.Drawing.Size(0, 12)
        Me.AfterCopyFreeSpaceSize_Label.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(23, 358)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(131, 12)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "コピー後の空き容量[byte]:"
        '
        'AfterCopyFreeSpacePercent_Label
        '
        Me.AfterCopyFreeSpacePercent_Label.AutoSize = True
        Me.AfterCopyFreeSpacePercent_Label.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AfterCopyFreeSpacePercent_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AfterCopyFreeSpacePercent_Label.Location = New System.Drawing.Point(346, 373)
        Me.AfterCopyFreeSpacePercent_Label.Name = "AfterCopyFreeSpacePercent_Label"
        Me.AfterCopyFreeSpacePercent_Label.Size = New System.Drawing.Size(0, 16)
        Me.AfterCopyFreeSpacePercent_Label.TabIndex = 6
        '
        'FreeSpaceProgressBar
        '
        Me.FreeSpaceProgressBar.BackColor = System.Drawing.SystemColors.ControlLight
        Me.FreeSpaceProgressBar.Location = New System.Drawing.Point(25, 373)
        Me.FreeSpaceProgressBar.Name = "FreeSpaceProgressBar"
        Me.FreeSpaceProgressBar.Size = New System.Drawing.Size(315, 23)
        Me.FreeSpaceProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.FreeSpaceProgressBar.TabIndex = 3
        '
        'CopyStart_Button
        '
        Me.CopyStart_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CopyStart_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CopyStart_Button.Location = New System.Drawing.Point(426, 355)
        Me.CopyStart_Button.Name = "CopyStart_Button"
        Me.CopyStart_Button.Size = New System.Drawing.Size(121, 47)
        Me.CopyStart_Button.TabIndex = 2
        Me.CopyStart_Button.Text = "COPY"
        Me.CopyStart_Button.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.SourceSize_Label)
        Me.GroupBox4.Controls.Add(Me.SourceAllDelete_Button)
        Me.GroupBox4.Controls.Add(Me.SourceDelete_Button)
        Me.GroupBox4.Controls.Add(Me.SourceAdd_Button)
        Me.GroupBox4.Controls.Add(Me.SourcePath_ListView)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(7, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(544, 276)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "コピー"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(317, 252)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 12)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "合計サイズ[byte]:"
        '
        'SourceSize_Label
        '
        Me.SourceSize_Label.AutoSize = True
        Me.SourceSize_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SourceSize_Label.Location = New System.Drawing.Point(413, 252)
        Me.SourceSize_Label.Name = "SourceSize_Label"
        Me.SourceSize_Label.Size = New System.Drawing.Size(0, 12)
        Me.SourceSize_Label.TabIndex = 6
        '
        'SourceAllDelete_Button
        '
        Me.SourceAllDelete_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SourceAllDelete_Button.Location = New System.Drawing.Point(140, 245)
        Me.SourceAllDelete_Button.Name = "SourceAllDelete_Button"
        Me.SourceAllDelete_Button.Size = New System.Drawing.Size(75, 19)
        Me.SourceAllDelete_Button.TabIndex = 5
        Me.SourceAllDelete_Button.Text = "ALLCLEAR"
        Me.SourceAllDelete_Button.UseVisualStyleBackColor = True
        '
        'SourceDelete_Button
        '
        Me.SourceDelete_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SourceDelete_Button.Location = New System.Drawing.Point(79, 245)
        Me.SourceDelete_Button.Name = "SourceDelete_Button"
        Me.SourceDelete_Button.Size = New System.Drawing.Size(55, 19)
        Me.SourceDelete_Button.TabIndex = 4
        Me.SourceDelete_Button.Text = "削除"
        Me.SourceDelete_Button.UseVisualStyleBackColor = True
        '
        'SourceAdd_Button
        '
        Me.SourceAdd_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SourceAdd_Button.Location = New System.Drawing.Point(18, 245)
        Me.SourceAdd_Button.Name = "SourceAdd_Button"
        Me.SourceAdd_Button.Size = New System.Drawing.Size(55, 19)
        Me.SourceAdd_Button.TabIndex = 3
        Me.SourceAdd_Button.Text = "追加"
        Me.SourceAdd_Button.UseVisualStyleBackColor = True
        '
        'SourcePath_ListView
        '
        Me.SourcePath_ListView.AllowDrop = True
        Me.SourcePath_ListView.BackgroundImage = CType(resources.GetObject("SourcePath_ListView.BackgroundImage"), System.Drawing.Image)
        Me.SourcePath_ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ListName, Me.ListSize, Me.ListFileType, Me.ListLastWriteTime, Me.ListPath})
        Me.SourcePath_ListView.FullRowSelect = True
        Me.SourcePath_ListView.Location = New System.Drawing.Point(6, 18)
        Me.SourcePath_ListView.Name = "SourcePath_ListView"
        Me.SourcePath_ListView.Size = New System.Drawing.Size(532, 221)
        Me.SourcePath_ListView.TabIndex = 0
        Me.SourcePath_ListView.UseCompatibleStateImageBehavior = False
        Me.SourcePath_ListView.View = System.Windows.Forms.View.Details
        '
        'ListName
        '
        Me.ListName.Text = "名前"
        Me.ListName.Width = 111
        '
        'ListSize
        '
        Me.ListSize.Text = "サイズ"
        Me.ListSize.Width = 66
        '
        'ListFileType
        '
        Me.ListFileType.Text = "ファイルタイプ"
        Me.ListFileType.Width = 103
        '
        'ListLastWriteTime
        '
        Me.ListLastWriteTime.Text = "更新日時"
        Me.ListLastWriteTime.Width = 125
        '
        'ListPath
        '
        Me.ListPath.Text = "パス"
        Me.ListPath.Width = 328
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.SetDestDirectory_Button)
        Me.GroupBox3.Controls.Add(Me.FreeSpaceSize_Label)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.DestDirectory_TextBox)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(6, 288)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(545, 61)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "コピー先ディレクトリ"
        '
        'SetDestDirectory_Button
        '
        Me.SetDestDirectory_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SetDestDirectory_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SetDestDirectory_Button.Location = New System.Drawing.Point(470, 18)
        Me.SetDestDirectory_Button.Name = "SetDestDirectory_Button"
        Me.SetDestDirectory_Button.Size = New System.Drawing.Size(55, 19)
        Me.SetDestDirectory_Button.TabIndex = 2
        Me.SetDestDirectory_Button.Text = "参照"
        Me.SetDestDirectory_Button.UseVisualStyleBackColor = True
        '
        'FreeSpaceSize_Label
        '
        Me.FreeSpaceSize_Label.AutoSize = True
        Me.FreeSpaceSize_Label.Location = New System.Drawing.Point(405, 40)
        Me.FreeSpaceSize_Label.Name = "FreeSpaceSize_Label"
        Me.FreeSpaceSize_Label.Size = New System.Drawing.Size(0, 12)
        Me.FreeSpaceSize_Label.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(317, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 12)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "空き容量[byte]:"
        '
        'DestDirectory_TextBox
        '
        Me.DestDirectory_TextBox.AcceptsTab = True
        Me.DestDirectory_TextBox.AllowDrop = True
        Me.DestDirectory_TextBox.Location = New System.Drawing.Point(19, 18)
        Me.DestDirectory_TextBox.Name = "DestDirectory_TextBox"
        Me.DestDirectory_TextBox.ReadOnly = True
        Me.DestDirectory_TextBox.Size = New System.Drawing.Size(445, 19)
        Me.DestDirectory_TextBox.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(557, 408)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "OPTION"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.MailAddress_Label)
        Me.GroupBox7.Controls.Add(Me.MailAddress_TextBox)
        Me.GroupBox7.Controls.Add(Me.SendMail_CheckBox)
        Me.GroupBox7.Enabled = False
        Me.GroupBox7.Location = New System.Drawing.Point(8, 327)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(543, 61)
        Me.GroupBox7.TabIndex = 21
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "メール"
        Me.GroupBox7.Visible = False
        '
        'MailAddress_Label
        '
        Me.MailAddress_Label.AutoSize = True
        Me.MailAddress_Label.Location = New System.Drawing.Point(23, 39)
        Me.MailAddress_Label.Name = "MailAddress_Label"
        Me.MailAddress_Label.Size = New System.Drawing.Size(70, 12)
        Me.MailAddress_Label.TabIndex = 21
        Me.MailAddress_Label.Text = "MailAddress:"
        '
        'MailAddress_TextBox
        '
        Me.MailAddress_TextBox.AllowDrop = True
        Me.MailAddress_TextBox.Enabled = False
        Me.MailAddress_TextBox.Location = New System.Drawing.Point(105, 36)
        Me.MailAddress_TextBox.Name = "MailAddress_TextBox"
        Me.MailAddress_TextBox.Size = New System.Drawing.Size(385, 19)
        Me.MailAddress_TextBox.TabIndex = 15
        '
        'SendMail_CheckBox
        '
        Me.SendMail_CheckBox.AutoSize = True
        Me.SendMail_CheckBox.Location = New System.Drawing.Point(14, 13)
        Me.SendMail_CheckBox.Name = "SendMail_CheckBox"
        Me.SendMail_CheckBox.Size = New System.Drawing.Size(134, 16)
        Me.SendMail_CheckBox.TabIndex = 20
        Me.SendMail_CheckBox.Text = "結果をメールで知らせる"
        Me.SendMail_CheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.DoCopyAndComp_CheckBox)
        Me.GroupBox6.Controls.Add(Me.DoOverWrite_CheckBox)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 292)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(543, 73)
        Me.GroupBox6.TabIndex = 19
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "コピー条件"
        '
        'DoCopyAndComp_CheckBox
        '
        Me.DoCopyAndComp_CheckBox.AutoSize = True
        Me.DoCopyAndComp_CheckBox.Location = New System.Drawing.Point(14, 18)
        Me.DoCopyAndComp_CheckBox.Name = "DoCopyAndComp_CheckBox"
        Me.DoCopyAndComp_CheckBox.Size = New System.Drawing.Size(145, 16)
        Me.DoCopyAndComp_CheckBox.TabIndex = 17
        Me.DoCopyAndComp_CheckBox.Text = "コピーした後にコンペアする"
        Me.DoCopyAndComp_CheckBox.UseVisualStyleBackColor = True
        '
        'DoOverWrite_CheckBox
        '
        Me.DoOverWrite_CheckBox.AutoSize = True
        Me.DoOverWrite_CheckBox.Location = New System.Drawing.Point(14, 41)
        Me.DoOverWrite_CheckBox.Name = "DoOverWrite_CheckBox"
        Me.DoOverWrite_CheckBox.Size = New System.Drawing.Size(263, 16)
        Me.DoOverWrite_CheckBox.TabIndex = 18
        Me.DoOverWrite_CheckBox.Text = "コピー先のファイルが存在していた場合に上書きする"
        Me.DoOverWrite_CheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CheckDateTime_CheckBox)
        Me.GroupBox5.Controls.Add(Me.CheckSize_CheckBox)
        Me.GroupBox5.Controls.Add(Me.SetResultFilePath_Button)
        Me.GroupBox5.Controls.Add(Me.ResultFilePath_CheckBox)
        Me.GroupBox5.Controls.Add(Me.TimeDelay_NumericUpDown)
        Me.GroupBox5.Controls.Add(Me.BinaryCompSize_NumericUpDown)
        Me.GroupBox5.Controls.Add(Me.ResultFilePath_TextBox)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.CheckAllBin_RadioButton)
        Me.GroupBox5.Controls.Add(Me.CheckBinComp_CheckBox)
        Me.GroupBox5.Controls.Add(Me.CheckAllHash_RadioButton)
        Me.GroupBox5.Controls.Add(Me.CheckBinAndHash_RadioButton)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(543, 280)
        Me.GroupBox5.TabIndex = 16
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "コンペア条件"
        '
        'CheckDateTime_CheckBox
        '
        Me.CheckDateTime_CheckBox.AutoSize = True
        Me.CheckDateTime_CheckBox.Location = New System.Drawing.Point(14, 18)
        Me.CheckDateTime_CheckBox.Name = "CheckDateTime_CheckBox"
        Me.CheckDateTime_CheckBox.Size = New System.Drawing.Size(124, 16)
        Me.CheckDateTime_CheckBox.TabIndex = 0
        Me.CheckDateTime_CheckBox.Text = "更新日時を比較する"
        Me.CheckDateTime_CheckBox.UseVisualStyleBackColor = True
        '
        'CheckSize_CheckBox
        '
        Me.CheckSize_CheckBox.AutoSize = True
        Me.CheckSize_CheckBox.Location = New System.Drawing.Point(14, 70)
        Me.CheckSize_CheckBox.Name = "CheckSize_CheckBox"
        Me.CheckSize_CheckBox.Size = New System.Drawing.Size(139, 16)
        Me.CheckSize_CheckBox.TabIndex = 1
        Me.CheckSize_CheckBox.Text = "ファイルサイズを比較する"
        Me.CheckSize_CheckBox.UseVisualStyleBackColor = True
        '
        'SetResultFilePath_Button
        '
        Me.SetResultFilePath_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SetResultFilePath_Button.Location = New System.Drawing.Point(431, 241)
        Me.SetResultFilePath_Button.Name = "SetResultFilePath_Button"
        Me.SetResultFilePath_Button.Size = New System.Drawing.Size(55, 19)
        Me.SetResultFilePath_Button.TabIndex = 13
        Me.SetResultFilePath_Button.Text = "参照"
        Me.SetResultFilePath_Button.UseVisualStyleBackColor = True
        '
        'ResultFilePath_CheckBox
        '
        Me.ResultFilePath_CheckBox.AutoSize = True
        Me.ResultFilePath_CheckBox.Location = New System.Drawing.Point(14, 219)
        Me.ResultFilePath_CheckBox.Name = "ResultFilePath_CheckBox"
        Me.ResultFilePath_CheckBox.Size = New System.Drawing.Size(167, 16)
        Me.ResultFilePath_CheckBox.TabIndex = 14
        Me.ResultFilePath_CheckBox.Text = "チェック結果出力先を指定する"
        Me.ResultFilePath_CheckBox.UseVisualStyleBackColor = True
        '
        'TimeDelay_NumericUpDown
        '
        Me.TimeDelay_NumericUpDown.Enabled = False
        Me.TimeDelay_NumericUpDown.Location = New System.Drawing.Point(40, 40)
        Me.TimeDelay_NumericUpDown.Name = "TimeDelay_NumericUpDown"
        Me.TimeDelay_NumericUpDown.Size = New System.Drawing.Size(46, 19)
        Me.TimeDelay_NumericUpDown.TabIndex = 3
        '
        'BinaryCompSize_NumericUpDown
        '
        Me.BinaryCompSize_NumericUpDown.Enabled = False
        Me.BinaryCompSize_NumericUpDown.Location = New System.Drawing.Point(51, 188)
        Me.BinaryCompSize_NumericUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.BinaryCompSize_NumericUpDown.Name = "BinaryCompSize_NumericUpDown"
        Me.BinaryCompSize_NumericUpDown.Size = New System.Drawing.Size(54, 19)
        Me.BinaryCompSize_NumericUpDown.TabIndex = 5
        Me.BinaryCompSize_NumericUpDown.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'ResultFilePath_TextBox
        '
        Me.ResultFilePath_TextBox.AllowDrop = True
        Me.ResultFilePath_TextBox.Enabled = False
        Me.ResultFilePath_TextBox.Location = New System.Drawing.Point(40, 241)
        Me.ResultFilePath_TextBox.Name = "ResultFilePath_TextBox"
        Me.ResultFilePath_TextBox.Size = New System.Drawing.Size(385, 19)
        Me.ResultFilePath_TextBox.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(92, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "秒以内の差は同じ更新日時とみなす"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(111, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "M(byte)以上のファイルはハッシュコードで比較する"
        '
        'CheckAllBin_RadioButton
        '
        Me.CheckAllBin_RadioButton.AutoSize = True
        Me.CheckAllBin_RadioButton.Checked = True
        Me.CheckAllBin_RadioButton.Enabled = False
        Me.CheckAllBin_RadioButton.Location = New System.Drawing.Point(21, 122)
        Me.CheckAllBin_RadioButton.Name = "CheckAllBin_RadioButton"
        Me.CheckAllBin_RadioButton.Size = New System.Drawing.Size(116, 16)
        Me.CheckAllBin_RadioButton.TabIndex = 7
        Me.CheckAllBin_RadioButton.TabStop = True
        Me.CheckAllBin_RadioButton.Text = "バイナリコンペアのみ"
        Me.CheckAllBin_RadioButton.UseVisualStyleBackColor = True
        '
        'CheckBinComp_CheckBox
        '
        Me.CheckBinComp_CheckBox.AutoSize = True
        Me.CheckBinComp_CheckBox.Location = New System.Drawing.Point(14, 100)
        Me.CheckBinComp_CheckBox.Name = "CheckBinComp_CheckBox"
        Me.CheckBinComp_CheckBox.Size = New System.Drawing.Size(180, 16)
        Me.CheckBinComp_CheckBox.TabIndex = 10
        Me.CheckBinComp_CheckBox.Text = "バイナリ/ハッシュコードを比較する"
        Me.CheckBinComp_CheckBox.UseVisualStyleBackColor = True
        '
        'CheckAllHash_RadioButton
        '
        Me.CheckAllHash_RadioButton.AutoSize = True
        Me.CheckAllHash_RadioButton.Enabled = False
        Me.CheckAllHash_RadioButton.Location = New System.Drawing.Point(21, 144)
        Me.CheckAllHash_RadioButton.Name = "CheckAllHash_RadioButton"
        Me.CheckAllHash_RadioButton.Size = New System.Drawing.Size(142, 16)
        Me.CheckAllHash_RadioButton.TabIndex = 8
        Me.CheckAllHash_RadioButton.TabStop = True
        Me.CheckAllHash_RadioButton.Text = "ハッシュコードコンペアのみ"
        Me.CheckAllHash_RadioButton.UseVisualStyleBackColor = True
        '
        'CheckBinAndHash_RadioButton
        '
        Me.CheckBinAndHash_RadioButton.AutoSize = True
        Me.CheckBinAndHash_RadioButton.Enabled = False
        Me.CheckBinAndHash_RadioButton.Location = New System.Drawing.Point(21, 166)
        Me.CheckBinAndHash_RadioButton.Name = "CheckBinAndHash_RadioButton"
        Me.CheckBinAndHash_RadioButton.Size = New System.Drawing.Size(78, 16)
        Me.CheckBinAndHash_RadioButton.TabIndex = 9
        Me.CheckBinAndHash_RadioButton.TabStop = True
        Me.CheckBinAndHash_RadioButton.Text = "組み合わせ"
        Me.CheckBinAndHash_RadioButton.UseVisualStyleBackColor = True
        '
        'bgWorker1
        '
        Me.bgWorker1.WorkerReportsProgress = True
        Me.bgWorker1.WorkerSupportsCancellation = True
        '
        'bgWorker2
        '
        Me.bgWorker2.WorkerReportsProgress = True
        Me.bgWorker2.WorkerSupportsCancellation = True
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FILEToolStripMenuItem, Me.HELPToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(564, 24)
        Me.MenuStrip.TabIndex = 3
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FILEToolStripMenuItem
        '
        Me.FILEToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.終了ToolStripMenuItem})
        Me.FILEToolStripMenuItem.Name = "FILEToolStripMenuItem"
        Me.FILEToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.FILEToolStripMenuItem.Text = "FILE"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(90, 22)
        Me.終了ToolStripMenuItem.Text = "Exit"
        '
        'HELPToolStripMenuItem
        '
        Me.HELPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VERSIONToolStripMenuItem})
        Me.HELPToolStripMenuItem.Name = "HELPToolStripMenuItem"
        Me.HELPToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.HELPToolStripMenuItem.Text = "HELP"
        '
        'VERSIONToolStripMenuItem
        '
        Me.VERSIONToolStripMenuItem.Name = "VERSIONToolStripMenuItem"
        Me.VERSIONToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.VERSIONToolStripMenuItem.Text = "About"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabelMainMsg})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 461)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(564, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(300, 16)
        '
        'ToolStripStatusLabelMainMsg
        '
        Me.ToolStripStatusLabelMainMsg.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStripStatusLabelMainMsg.Name = "ToolStripStatusLabelMainMsg"
        Me.ToolStripStatusLabelMainMsg.Size = New System.Drawing.Size(0, 17)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(564, 483)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.Tab)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "CTU"
        Me.Tab.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.TimeDelay_NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BinaryCompSize_NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CompStart_Button As System.Windows.Forms.Button
    Friend WithEvents Tab As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckDateTime_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSize_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TimeDelay_NumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BinaryCompSize_NumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBinAndHash_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CheckAllHash_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CheckAllBin_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBinComp_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ResultFilePath_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents SetResultFilePath_Button As System.Windows.Forms.Button
    Friend WithEvents ResultFilePath_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CopyStart_Button As System.Windows.Forms.Button
    Friend WithEvents SetDestDirectory_Button As System.Windows.Forms.Button
    Friend WithEvents DestDirectory_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents SourcePath_ListView As System.Windows.Forms.ListView
    Friend WithEvents ListName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListFileType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListLastWriteTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents SourceAdd_Button As System.Windows.Forms.Button
    Friend WithEvents SourceDelete_Button As System.Windows.Forms.Button
    Friend WithEvents SourceAllDelete_Button As System.Windows.Forms.Button
    Friend WithEvents FreeSpaceProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents SourceSize_Label As System.Windows.Forms.Label
    Friend WithEvents FreeSpaceSize_Label As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AfterCopyFreeSpacePercent_Label As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DoCopyAndComp_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoOverWrite_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents AfterCopyFreeSpaceSize_Label As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents MailAddress_Label As System.Windows.Forms.Label
    Friend WithEvents MailAddress_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents SendMail_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents bgWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents CompCancel_Button As System.Windows.Forms.Button
    Friend WithEvents CopyCancel_Button As System.Windows.Forms.Button
    Friend WithEvents bgWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FILEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HELPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VERSIONToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Directory1_ListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Directory1Add_Button As System.Windows.Forms.Button
    Friend WithEvents Directory2Add_Button As System.Windows.Forms.Button
    Friend WithEvents Directory2_ListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Directory1Delete_Button As System.Windows.Forms.Button
    Friend WithEvents Directory2Delete_Button As System.Windows.Forms.Button
    Friend WithEvents Directory2AllDelete_Button As System.Windows.Forms.Button
    Friend WithEvents Directory1AllDelete_Button As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelMainMsg As System.Windows.Forms.ToolStripStatusLabel

End Class
