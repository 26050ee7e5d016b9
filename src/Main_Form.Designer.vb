Partial Class Main_Form
	Inherits System.Windows.Forms.Form
#Region "Windows 窗体设计器生成的代码"
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ADU_Text = New System.Windows.Forms.TextBox
        Me.Dir_Command = New System.Windows.Forms.Button
        Me.Target_Text = New System.Windows.Forms.TextBox
        Me.Max_Exp_Time_Text = New System.Windows.Forms.TextBox
        Me.Min_Exp_Time_Text = New System.Windows.Forms.TextBox
        Me.FlatNum_Text = New System.Windows.Forms.TextBox
        Me.Path_Text = New System.Windows.Forms.TextBox
        Me.FilterNum_Text = New System.Windows.Forms.TextBox
        Me.List1 = New System.Windows.Forms.ListBox
        Me.Stop_Command = New System.Windows.Forms.Button
        Me.Start_Command = New System.Windows.Forms.Button
        Me.Get_CCD_Infor_Command = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.FW_Label = New System.Windows.Forms.Label
        Me.CCD_Label = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Cap_SW_ComboBox = New System.Windows.Forms.ComboBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label_Progress = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Test_RadioButton = New System.Windows.Forms.RadioButton
        Me.Flat_RadioButton = New System.Windows.Forms.RadioButton
        Me.Bin_Combo = New System.Windows.Forms.ComboBox
        Me.CheckBox_Dark = New System.Windows.Forms.CheckBox
        Me.Bias_Check = New System.Windows.Forms.CheckBox
        Me.Filter_Combo = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Text_Alt_1st = New System.Windows.Forms.TextBox
        Me.Text_AZ_1st = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Button_Goto = New System.Windows.Forms.Button
        Me.Button_Trackon = New System.Windows.Forms.Button
        Me.Button_Trackoff = New System.Windows.Forms.Button
        Me.TextBox_Exp2 = New System.Windows.Forms.TextBox
        Me.TextBox_Exp1 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ADU_Text
        '
        Me.ADU_Text.AcceptsReturn = True
        Me.ADU_Text.BackColor = System.Drawing.SystemColors.Window
        Me.ADU_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ADU_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ADU_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ADU_Text.Location = New System.Drawing.Point(98, 195)
        Me.ADU_Text.MaxLength = 0
        Me.ADU_Text.Name = "ADU_Text"
        Me.ADU_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ADU_Text.Size = New System.Drawing.Size(79, 21)
        Me.ADU_Text.TabIndex = 21
        Me.ADU_Text.Text = "22000"
        Me.ADU_Text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Dir_Command
        '
        Me.Dir_Command.BackColor = System.Drawing.SystemColors.Control
        Me.Dir_Command.Cursor = System.Windows.Forms.Cursors.Default
        Me.Dir_Command.Font = New System.Drawing.Font("宋体", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Dir_Command.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Dir_Command.Location = New System.Drawing.Point(177, 92)
        Me.Dir_Command.Name = "Dir_Command"
        Me.Dir_Command.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Dir_Command.Size = New System.Drawing.Size(18, 20)
        Me.Dir_Command.TabIndex = 20
        Me.Dir_Command.Text = ">"
        Me.Dir_Command.UseVisualStyleBackColor = False
        '
        'Target_Text
        '
        Me.Target_Text.AcceptsReturn = True
        Me.Target_Text.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Target_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Target_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Target_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Target_Text.Location = New System.Drawing.Point(98, 36)
        Me.Target_Text.MaxLength = 0
        Me.Target_Text.Name = "Target_Text"
        Me.Target_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Target_Text.Size = New System.Drawing.Size(79, 21)
        Me.Target_Text.TabIndex = 1
        Me.Target_Text.Text = "M31"
        Me.Target_Text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Max_Exp_Time_Text
        '
        Me.Max_Exp_Time_Text.AcceptsReturn = True
        Me.Max_Exp_Time_Text.BackColor = System.Drawing.SystemColors.Window
        Me.Max_Exp_Time_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Max_Exp_Time_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Max_Exp_Time_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Max_Exp_Time_Text.Location = New System.Drawing.Point(98, 170)
        Me.Max_Exp_Time_Text.MaxLength = 0
        Me.Max_Exp_Time_Text.Name = "Max_Exp_Time_Text"
        Me.Max_Exp_Time_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Max_Exp_Time_Text.Size = New System.Drawing.Size(79, 21)
        Me.Max_Exp_Time_Text.TabIndex = 6
        Me.Max_Exp_Time_Text.Text = "20"
        Me.Max_Exp_Time_Text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Min_Exp_Time_Text
        '
        Me.Min_Exp_Time_Text.AcceptsReturn = True
        Me.Min_Exp_Time_Text.BackColor = System.Drawing.SystemColors.Window
        Me.Min_Exp_Time_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Min_Exp_Time_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Min_Exp_Time_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Min_Exp_Time_Text.Location = New System.Drawing.Point(98, 145)
        Me.Min_Exp_Time_Text.MaxLength = 0
        Me.Min_Exp_Time_Text.Name = "Min_Exp_Time_Text"
        Me.Min_Exp_Time_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Min_Exp_Time_Text.Size = New System.Drawing.Size(79, 21)
        Me.Min_Exp_Time_Text.TabIndex = 5
        Me.Min_Exp_Time_Text.Text = "5"
        Me.Min_Exp_Time_Text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FlatNum_Text
        '
        Me.FlatNum_Text.AcceptsReturn = True
        Me.FlatNum_Text.BackColor = System.Drawing.SystemColors.Window
        Me.FlatNum_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FlatNum_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FlatNum_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FlatNum_Text.Location = New System.Drawing.Point(98, 120)
        Me.FlatNum_Text.MaxLength = 0
        Me.FlatNum_Text.Name = "FlatNum_Text"
        Me.FlatNum_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FlatNum_Text.Size = New System.Drawing.Size(79, 21)
        Me.FlatNum_Text.TabIndex = 4
        Me.FlatNum_Text.Text = "10"
        Me.FlatNum_Text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Path_Text
        '
        Me.Path_Text.AcceptsReturn = True
        Me.Path_Text.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Path_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Path_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Path_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Path_Text.Location = New System.Drawing.Point(98, 92)
        Me.Path_Text.MaxLength = 0
        Me.Path_Text.Name = "Path_Text"
        Me.Path_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Path_Text.Size = New System.Drawing.Size(79, 21)
        Me.Path_Text.TabIndex = 3
        Me.Path_Text.Text = "F:\ASPhoto\"
        '
        'FilterNum_Text
        '
        Me.FilterNum_Text.AcceptsReturn = True
        Me.FilterNum_Text.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FilterNum_Text.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FilterNum_Text.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FilterNum_Text.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FilterNum_Text.Location = New System.Drawing.Point(98, 64)
        Me.FilterNum_Text.MaxLength = 0
        Me.FilterNum_Text.Name = "FilterNum_Text"
        Me.FilterNum_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FilterNum_Text.Size = New System.Drawing.Size(79, 21)
        Me.FilterNum_Text.TabIndex = 2
        Me.FilterNum_Text.Text = "8"
        Me.FilterNum_Text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'List1
        '
        Me.List1.BackColor = System.Drawing.SystemColors.Window
        Me.List1.Cursor = System.Windows.Forms.Cursors.Default
        Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.List1.ItemHeight = 12
        Me.List1.Location = New System.Drawing.Point(200, 69)
        Me.List1.Name = "List1"
        Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List1.Size = New System.Drawing.Size(572, 400)
        Me.List1.TabIndex = 15
        '
        'Stop_Command
        '
        Me.Stop_Command.BackColor = System.Drawing.SystemColors.Control
        Me.Stop_Command.Cursor = System.Windows.Forms.Cursors.Default
        Me.Stop_Command.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Stop_Command.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Stop_Command.Location = New System.Drawing.Point(105, 436)
        Me.Stop_Command.Name = "Stop_Command"
        Me.Stop_Command.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Stop_Command.Size = New System.Drawing.Size(76, 33)
        Me.Stop_Command.TabIndex = 10
        Me.Stop_Command.Text = "停止"
        Me.Stop_Command.UseVisualStyleBackColor = False
        '
        'Start_Command
        '
        Me.Start_Command.BackColor = System.Drawing.SystemColors.Control
        Me.Start_Command.Cursor = System.Windows.Forms.Cursors.Default
        Me.Start_Command.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Start_Command.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Start_Command.Location = New System.Drawing.Point(9, 436)
        Me.Start_Command.Name = "Start_Command"
        Me.Start_Command.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Start_Command.Size = New System.Drawing.Size(81, 33)
        Me.Start_Command.TabIndex = 8
        Me.Start_Command.Text = "开始拍摄"
        Me.Start_Command.UseVisualStyleBackColor = False
        '
        'Get_CCD_Infor_Command
        '
        Me.Get_CCD_Infor_Command.BackColor = System.Drawing.SystemColors.Control
        Me.Get_CCD_Infor_Command.Cursor = System.Windows.Forms.Cursors.Default
        Me.Get_CCD_Infor_Command.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Get_CCD_Infor_Command.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Get_CCD_Infor_Command.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Get_CCD_Infor_Command.Location = New System.Drawing.Point(9, 222)
        Me.Get_CCD_Infor_Command.Name = "Get_CCD_Infor_Command"
        Me.Get_CCD_Infor_Command.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Get_CCD_Infor_Command.Size = New System.Drawing.Size(168, 25)
        Me.Get_CCD_Infor_Command.TabIndex = 7
        Me.Get_CCD_Infor_Command.Text = "-> 获取CCD/滤镜轮信息"
        Me.Get_CCD_Infor_Command.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(10, 198)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(77, 18)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "目标平均值"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(10, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(89, 17)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "拍摄目标"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 174)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(77, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "最长曝光(秒)"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(89, 17)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "滤镜个数"
        '
        'FW_Label
        '
        Me.FW_Label.BackColor = System.Drawing.SystemColors.Control
        Me.FW_Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.FW_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FW_Label.Location = New System.Drawing.Point(9, 272)
        Me.FW_Label.Name = "FW_Label"
        Me.FW_Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FW_Label.Size = New System.Drawing.Size(166, 17)
        Me.FW_Label.TabIndex = 14
        Me.FW_Label.Text = "无滤镜轮信息"
        '
        'CCD_Label
        '
        Me.CCD_Label.BackColor = System.Drawing.SystemColors.Control
        Me.CCD_Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.CCD_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CCD_Label.Location = New System.Drawing.Point(9, 255)
        Me.CCD_Label.Name = "CCD_Label"
        Me.CCD_Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CCD_Label.Size = New System.Drawing.Size(166, 17)
        Me.CCD_Label.TabIndex = 13
        Me.CCD_Label.Text = "无CCD信息"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(77, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "最短曝光(秒)"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(89, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "平场张数"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(77, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "文件路径"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(10, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(89, 17)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "拍摄软件"
        '
        'Cap_SW_ComboBox
        '
        Me.Cap_SW_ComboBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cap_SW_ComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cap_SW_ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cap_SW_ComboBox.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Cap_SW_ComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cap_SW_ComboBox.Location = New System.Drawing.Point(98, 11)
        Me.Cap_SW_ComboBox.Name = "Cap_SW_ComboBox"
        Me.Cap_SW_ComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cap_SW_ComboBox.Size = New System.Drawing.Size(79, 20)
        Me.Cap_SW_ComboBox.TabIndex = 30
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(65, 413)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(115, 14)
        Me.ProgressBar1.TabIndex = 31
        '
        'Label_Progress
        '
        Me.Label_Progress.BackColor = System.Drawing.SystemColors.Control
        Me.Label_Progress.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Progress.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label_Progress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Progress.Location = New System.Drawing.Point(6, 412)
        Me.Label_Progress.Name = "Label_Progress"
        Me.Label_Progress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Progress.Size = New System.Drawing.Size(43, 19)
        Me.Label_Progress.TabIndex = 29
        Me.Label_Progress.Text = "100.0%"
        Me.Label_Progress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.GroupBox1.Controls.Add(Me.Test_RadioButton)
        Me.GroupBox1.Controls.Add(Me.Flat_RadioButton)
        Me.GroupBox1.Controls.Add(Me.Bin_Combo)
        Me.GroupBox1.Controls.Add(Me.CheckBox_Dark)
        Me.GroupBox1.Controls.Add(Me.Bias_Check)
        Me.GroupBox1.Controls.Add(Me.Filter_Combo)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 285)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(177, 116)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'Test_RadioButton
        '
        Me.Test_RadioButton.AutoSize = True
        Me.Test_RadioButton.Location = New System.Drawing.Point(90, 65)
        Me.Test_RadioButton.Name = "Test_RadioButton"
        Me.Test_RadioButton.Size = New System.Drawing.Size(83, 16)
        Me.Test_RadioButton.TabIndex = 35
        Me.Test_RadioButton.TabStop = True
        Me.Test_RadioButton.Text = "线性度测试"
        Me.Test_RadioButton.UseVisualStyleBackColor = True
        '
        'Flat_RadioButton
        '
        Me.Flat_RadioButton.AutoSize = True
        Me.Flat_RadioButton.Location = New System.Drawing.Point(4, 65)
        Me.Flat_RadioButton.Name = "Flat_RadioButton"
        Me.Flat_RadioButton.Size = New System.Drawing.Size(71, 16)
        Me.Flat_RadioButton.TabIndex = 34
        Me.Flat_RadioButton.TabStop = True
        Me.Flat_RadioButton.Text = "平场模式"
        Me.Flat_RadioButton.UseVisualStyleBackColor = True
        '
        'Bin_Combo
        '
        Me.Bin_Combo.BackColor = System.Drawing.SystemColors.Window
        Me.Bin_Combo.Cursor = System.Windows.Forms.Cursors.Default
        Me.Bin_Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Bin_Combo.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Bin_Combo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bin_Combo.Location = New System.Drawing.Point(93, 36)
        Me.Bin_Combo.Name = "Bin_Combo"
        Me.Bin_Combo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Bin_Combo.Size = New System.Drawing.Size(79, 20)
        Me.Bin_Combo.TabIndex = 31
        '
        'CheckBox_Dark
        '
        Me.CheckBox_Dark.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox_Dark.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox_Dark.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox_Dark.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox_Dark.Location = New System.Drawing.Point(3, 85)
        Me.CheckBox_Dark.Name = "CheckBox_Dark"
        Me.CheckBox_Dark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox_Dark.Size = New System.Drawing.Size(72, 25)
        Me.CheckBox_Dark.TabIndex = 30
        Me.CheckBox_Dark.Text = "含暗平场"
        Me.CheckBox_Dark.UseVisualStyleBackColor = False
        '
        'Bias_Check
        '
        Me.Bias_Check.BackColor = System.Drawing.SystemColors.Control
        Me.Bias_Check.Cursor = System.Windows.Forms.Cursors.Default
        Me.Bias_Check.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Bias_Check.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Bias_Check.Location = New System.Drawing.Point(90, 85)
        Me.Bias_Check.Name = "Bias_Check"
        Me.Bias_Check.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Bias_Check.Size = New System.Drawing.Size(79, 25)
        Me.Bias_Check.TabIndex = 30
        Me.Bias_Check.Text = "含偏置场"
        Me.Bias_Check.UseVisualStyleBackColor = False
        '
        'Filter_Combo
        '
        Me.Filter_Combo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Filter_Combo.Cursor = System.Windows.Forms.Cursors.Default
        Me.Filter_Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Filter_Combo.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Filter_Combo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Filter_Combo.Location = New System.Drawing.Point(93, 12)
        Me.Filter_Combo.Name = "Filter_Combo"
        Me.Filter_Combo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Filter_Combo.Size = New System.Drawing.Size(79, 20)
        Me.Filter_Combo.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(4, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(97, 17)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "滤镜"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(4, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(97, 17)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Bin方式"
        '
        'Text_Alt_1st
        '
        Me.Text_Alt_1st.AcceptsReturn = True
        Me.Text_Alt_1st.BackColor = System.Drawing.SystemColors.Window
        Me.Text_Alt_1st.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text_Alt_1st.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text_Alt_1st.Location = New System.Drawing.Point(442, 8)
        Me.Text_Alt_1st.MaxLength = 0
        Me.Text_Alt_1st.Name = "Text_Alt_1st"
        Me.Text_Alt_1st.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text_Alt_1st.Size = New System.Drawing.Size(49, 21)
        Me.Text_Alt_1st.TabIndex = 34
        Me.Text_Alt_1st.Text = "80"
        Me.Text_Alt_1st.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Text_AZ_1st
        '
        Me.Text_AZ_1st.AcceptsReturn = True
        Me.Text_AZ_1st.BackColor = System.Drawing.SystemColors.Window
        Me.Text_AZ_1st.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text_AZ_1st.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text_AZ_1st.Location = New System.Drawing.Point(442, 35)
        Me.Text_AZ_1st.MaxLength = 0
        Me.Text_AZ_1st.Name = "Text_AZ_1st"
        Me.Text_AZ_1st.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text_AZ_1st.Size = New System.Drawing.Size(49, 21)
        Me.Text_AZ_1st.TabIndex = 33
        Me.Text_AZ_1st.Text = "160"
        Me.Text_AZ_1st.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(381, 11)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(55, 16)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "仰角(度)"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(383, 39)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(64, 17)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "水平(度)"
        '
        'Button_Goto
        '
        Me.Button_Goto.Location = New System.Drawing.Point(540, 9)
        Me.Button_Goto.Name = "Button_Goto"
        Me.Button_Goto.Size = New System.Drawing.Size(98, 45)
        Me.Button_Goto.TabIndex = 37
        Me.Button_Goto.Text = "GOTO!"
        Me.Button_Goto.UseVisualStyleBackColor = True
        '
        'Button_Trackon
        '
        Me.Button_Trackon.Location = New System.Drawing.Point(693, 32)
        Me.Button_Trackon.Name = "Button_Trackon"
        Me.Button_Trackon.Size = New System.Drawing.Size(66, 23)
        Me.Button_Trackon.TabIndex = 38
        Me.Button_Trackon.Text = "打开跟踪"
        Me.Button_Trackon.UseVisualStyleBackColor = True
        '
        'Button_Trackoff
        '
        Me.Button_Trackoff.Location = New System.Drawing.Point(693, 6)
        Me.Button_Trackoff.Name = "Button_Trackoff"
        Me.Button_Trackoff.Size = New System.Drawing.Size(66, 23)
        Me.Button_Trackoff.TabIndex = 38
        Me.Button_Trackoff.Text = "关闭跟踪"
        Me.Button_Trackoff.UseVisualStyleBackColor = True
        '
        'TextBox_Exp2
        '
        Me.TextBox_Exp2.AcceptsReturn = True
        Me.TextBox_Exp2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Exp2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Exp2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Exp2.Location = New System.Drawing.Point(282, 35)
        Me.TextBox_Exp2.MaxLength = 0
        Me.TextBox_Exp2.Name = "TextBox_Exp2"
        Me.TextBox_Exp2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox_Exp2.Size = New System.Drawing.Size(49, 21)
        Me.TextBox_Exp2.TabIndex = 33
        Me.TextBox_Exp2.Text = "0.2"
        Me.TextBox_Exp2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_Exp1
        '
        Me.TextBox_Exp1.AcceptsReturn = True
        Me.TextBox_Exp1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Exp1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_Exp1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Exp1.Location = New System.Drawing.Point(282, 8)
        Me.TextBox_Exp1.MaxLength = 0
        Me.TextBox_Exp1.Name = "TextBox_Exp1"
        Me.TextBox_Exp1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox_Exp1.Size = New System.Drawing.Size(49, 21)
        Me.TextBox_Exp1.TabIndex = 34
        Me.TextBox_Exp1.Text = "0.1"
        Me.TextBox_Exp1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(207, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(64, 17)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "曝光2(秒)"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(207, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(69, 18)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "曝光1(秒)"
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CancelButton = Me.Get_CCD_Infor_Command
        Me.ClientSize = New System.Drawing.Size(780, 475)
        Me.Controls.Add(Me.Button_Trackoff)
        Me.Controls.Add(Me.Button_Trackon)
        Me.Controls.Add(Me.Button_Goto)
        Me.Controls.Add(Me.TextBox_Exp1)
        Me.Controls.Add(Me.TextBox_Exp2)
        Me.Controls.Add(Me.Text_Alt_1st)
        Me.Controls.Add(Me.Text_AZ_1st)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Cap_SW_ComboBox)
        Me.Controls.Add(Me.Label_Progress)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ADU_Text)
        Me.Controls.Add(Me.Dir_Command)
        Me.Controls.Add(Me.Target_Text)
        Me.Controls.Add(Me.Max_Exp_Time_Text)
        Me.Controls.Add(Me.Min_Exp_Time_Text)
        Me.Controls.Add(Me.FlatNum_Text)
        Me.Controls.Add(Me.Path_Text)
        Me.Controls.Add(Me.FilterNum_Text)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Stop_Command)
        Me.Controls.Add(Me.Start_Command)
        Me.Controls.Add(Me.Get_CCD_Infor_Command)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FW_Label)
        Me.Controls.Add(Me.CCD_Label)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.Name = "Main_Form"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "CCD自动拍摄平场工具 V9.1 by elsario"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
