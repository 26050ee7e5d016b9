' Handles startup, shutdown, output-folder selection and camera discovery for the flat-frame
' capture form. On load it fills the capture-software and binning lists with defaults, then
' restores saved settings and the last window size; on close it releases resources, saves settings
' and records the window size. The camera button connects through Maxim DL or TheSkyX by
' late-bound COM, shows camera and filter-wheel names, fills the filter list and copies the output
' path and frame counts into shared fields. In this file Start_Command is enabled only when that
' button finishes without error, so capture cannot begin before a camera has been reached.
Partial Friend Class Main_Form
   Inherits System.Windows.Forms.Form

   Public WithEvents Label10 As System.Windows.Forms.Label
   Public WithEvents Cap_SW_ComboBox As System.Windows.Forms.ComboBox
   Public WithEvents Label_Progress As System.Windows.Forms.Label
   Public WithEvents Bin_Combo As System.Windows.Forms.ComboBox
   Public WithEvents Bias_Check As System.Windows.Forms.CheckBox
   Public WithEvents Filter_Combo As System.Windows.Forms.ComboBox
   Public WithEvents Label8 As System.Windows.Forms.Label
   Public WithEvents Label6 As System.Windows.Forms.Label
   Public WithEvents CheckBox_Dark As System.Windows.Forms.CheckBox
   Public WithEvents Text_Alt_1st As System.Windows.Forms.TextBox
   Public WithEvents Text_AZ_1st As System.Windows.Forms.TextBox
   Public WithEvents Label11 As System.Windows.Forms.Label
   Public WithEvents Label12 As System.Windows.Forms.Label
   Public WithEvents TextBox_Exp2 As System.Windows.Forms.TextBox
   Public WithEvents TextBox_Exp1 As System.Windows.Forms.TextBox
   Public WithEvents Label13 As System.Windows.Forms.Label
   Public WithEvents Label14 As System.Windows.Forms.Label

   Private Sub Command1_Click()

   End Sub
	
	Private Sub Dir_Command_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir_Command.Click
		
		Dim D_PATH As String

        SetWindowPos(Me.Handle.ToInt32, -2, 0, 0, 0, 0, 3)
		' The button stays disabled while the folder dialog is open so a second click cannot open
		' another dialog; it is re-enabled on every path out of the method.
		Dir_Command.Enabled = False
        Dim Sh, F
        Sh = CreateObject("Shell.Application") '产生Shell类的对象
		F = Sh.BrowseForFolder(0, "请选择平场文件的保存路径: ", 0, "")
        ' BrowseForFolder gives Nothing when the dialog is cancelled, which leaves Path_Text
        ' unchanged.
        If Not F Is Nothing Then
            ' On Error Resume Next makes a failure in resolving the chosen folder's path land in
            ' the Err check below instead of throwing; the appended backslash lets later code join
            ' a file name straight onto the path.
            On Error Resume Next
            D_PATH = F.ParentFolder.ParseName(F.Title).Path & "\"
            If Err.Number = 0 Then
                Path_Text.Text = D_PATH
            Else
                MsgBox("路径选择有误，请重新选择!")
            End If
        End If
        Dir_Command.Enabled = True
    End Sub
	
	Private Sub Main_Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		CCD_Label.Text = ""
		FW_Label.Text = ""
        Flat_RadioButton.Checked = True
        Test_RadioButton.Checked = False

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0
        Label_Progress.Text = "0.0%"

        Cap_SW_ComboBox.Items.Clear()
        Cap_SW_ComboBox.Items.Add(" Maxim DL")
        Cap_SW_ComboBox.Items.Add("   SkyX")
        ' This relies on Mode_Maxim equalling the index of the Maxim DL entry added first above.
        Cap_SW_ComboBox.SelectedIndex = Mode_Maxim

		List1.Items.Clear()
		Start_Command.Enabled = False
		Stop_Command.Enabled = False
		Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        ToolTip1.SetToolTip(ADU_Text, "一般建议22000; ICX694/814建议18000")
        ToolTip1.SetToolTip(Min_Exp_Time_Text, "机械快门建议>5秒;电子快门>0.2秒")

        Bin_Combo.Items.Clear()
        Bin_Combo.Items.Add("  1")
        Bin_Combo.Items.Add("  2")
        Bin_Combo.Items.Add("  3")
        Bin_Combo.Items.Add("  4")
        Bin_Combo.SelectedIndex = 0

        'Maxim DL中滤镜名需要设置为Red, Green, Blue, Lum, Ha, OIII, SI，这样颜色才会变化．
        ToolTip1.SetToolTip(Filter_Combo, "Maxim DL/SkyX中滤镜名需要设置为Red, Green, Blue, Lum, Clr, Ha, OIII, SI，这样颜色才会变化．")

        If _Debug_Mode = True Then
			Write_Log("现在是测试模式.")
			
		End If
        ' Load_cfg runs after the defaults above are set, so anything it assigns to these controls
        ' overrides them.
        Call Load_cfg()
        Call AdjustFormSizeAsLast2(Me, "Main_Form")
    End Sub
    ''' <summary>
    ''' With no declared return type the function returns Object; the If turns the late-bound COM
    ''' result into a plain True or False.
    ''' </summary>
    Function FileExists(ByRef filespec As String) 'Returns a True or False value 
        Dim fst 'The variable to do the actual testing 
        Dim result 'Holds the value of the function as it's being done 

        fst = CreateObject("Scripting.FileSystemObject") 'Instantiate the object to be used 


        result = fst.fileExists(filespec) 'Work out the value of the function 

        If result Then
            Return True
        Else
            Return False
        End If

    End Function
    Private Sub Main_Form_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resources are released before the configuration and window size are written.
        Call Release_Resource()

        Call Save_Config()

        Call WriteFormSize2(Me, "Main_Form", True)
    End Sub
	
	'This is a function of getting the CCD temperture the initial values of FW_label and CCD_label
	'this function is written on command button control, for some computers, this temp function will be
	'blocked when you connected the CCD. The system will run as usual.
	Private Sub Get_CCD_Infor_Command_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Get_CCD_Infor_Command.Click
        ' Both objects are late-bound, so member names below are resolved at run time and a wrong
        ' name or failed call throws into the Catch.
        Dim camera1 = Nothing
		Dim SelectedHardware = Nothing
        Dim filter_connected As Boolean
        Try
            ' Start and the software choice are locked while connecting; the software combo is
            ' unlocked again on success and on failure, Start only on success.
            Start_Command.Enabled = False
			Cap_SW_ComboBox.Enabled = False
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 0
            Label_Progress.Text = "0.0%"
			
			Write_Log("正在连接相机...")
			' If the index matches neither mode, camera1 stays Nothing and the next member call
			' throws into the Catch.
			Select Case Cap_SW_ComboBox.SelectedIndex
                Case Mode_SkyX
                    camera1 = CreateObject("TheSkyX.ccdsoftCamera")
                    camera1.Connect()

                    SelectedHardware = CreateObject("TheSkyX.SelectedHardware")
                    ' FormatNumber keeps two decimals, so a temperature of -10.456 shows as
                    ' -10.46.
                    CCD_Label.Text = SelectedHardware.cameraModel & " " & FormatNumber(camera1.Temperature, 2) & "度"
                Case Mode_Maxim
                    camera1 = CreateObject("MaxIm.CCDCamera")
                    camera1.LinkEnabled = True
                    camera1.DisableAutoShutdown = True

                    CCD_Label.Text = camera1.CameraName & " " & FormatNumber(camera1.Temperature, 2) & "度"
            End Select
			Write_Log("启动CCD相机成功!")

			' Maxim DL and TheSkyX expose the filter-wheel state under different property names,
			' so each software is asked in its own terms.
			If (Cap_SW_ComboBox.SelectedIndex = Mode_Maxim) Then
                filter_connected = camera1.HasFilterWheel
            Else
                filter_connected = camera1.filterWheelIsConnected
            End If

            If (filter_connected = True) Then
				Filter_Combo.Enabled = True
				Write_Log("启动滤镜轮成功!")
				If (Cap_SW_ComboBox.SelectedIndex = Mode_Maxim) Then
                    FW_Label.Text = camera1.FilterWheelName
                Else
                    ' SelectedHardware is created only in the SkyX branch, which is the only way
                    ' to reach this Else.
                    FW_Label.Text = SelectedHardware.filterWheelModel
                End If
				Filter_Combo.Items.Clear()
				' The filter count comes from the text box rather than the camera; a value of 0
				' leaves the list empty, and the SelectedIndex = 0 that follows then throws into
				' the Catch.
				Total_Filter = CShort(FilterNum_Text.Text)
                Dim Num_Filter As Short
                For Num_Filter = 0 To Total_Filter - 1
                    If (Cap_SW_ComboBox.SelectedIndex = Mode_Maxim) Then
                        Filter_Combo.Items.Add("  " & camera1.FilterNames(Num_Filter))
                    Else
                        Filter_Combo.Items.Add("  " & camera1.szFilterName(Num_Filter))
                    End If
                Next Num_Filter
                Filter_Combo.SelectedIndex = 0
			Else
				FW_Label.Text = "没有连接滤镜轮"
				Filter_Combo.Items.Clear()
				' With no wheel the combo is greyed out and disabled.
				Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Filter_Combo.Enabled = False
				Write_Log("没有连接滤镜轮.")
			End If

            ' File_Path, Flat_Number and Flat_Dark_Number are shared fields copied here, so edits
            ' to the text boxes after this click are not picked up until it is clicked again.
            File_Path = Path_Text.Text '设置大图文件保存的路径

            ' CShort rounds ties to even, so "2.5" gives 2. Text outside -32768..32767 throws
            ' into the Catch.
            Flat_Number = CShort(FlatNum_Text.Text)
            Flat_Dark_Number = CShort(FlatNum_Text.Text)

            Start_Command.Enabled = True
			Cap_SW_ComboBox.Enabled = True
        Catch Exp As Exception
			' Start_Command stays disabled on failure so a capture cannot start without a camera,
			' while the software choice is unlocked so the user can pick another and retry.
			Cap_SW_ComboBox.Enabled = True
			Write_Log("启动CCD相机错误!" & Exp.Message)
            MsgBox("启动CCD相机错误，请检查!")
        End Try
    End Sub
End Class
