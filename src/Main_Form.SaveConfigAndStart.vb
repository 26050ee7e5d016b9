' Saves the form's settings to a text file beside the executable, and runs a flat-field or
' linearity capture session through a camera automation object picked by the camera combo box.
' Start_Command_Click copies form values into shared fields and connects the camera. It then
' measures an exposure until it falls between the minimum and maximum, and either calls Take_Flat
' for flats, dark flats and bias frames, or steps the exposure in whole seconds through ADU and
' Write_Linear_File. Exit_Start is cleared at the start and polled inside the loops, with
' Application.DoEvents letting the Stop button set it mid-run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes fifteen "key = value" lines. Combo boxes save their SelectedIndex and check boxes
    ''' save their CheckState number, so Bin_Mode holds an index even though the start handler
    ''' parses the combo's text.
    ''' </summary>
    Private Sub Save_Config()
        Dim fso As Object
        Dim myFile As Object
        fso = CreateObject("Scripting.FileSystemObject")
        Dim myPath As String = My.Application.Info.DirectoryPath & "\" & Flatfile_Name
        ' The file is created empty first because OpenTextFile without its create flag fails on a
        ' missing file.
        If Not FileExists(myPath) Then
            myFile = fso.createtextfile(myPath)
            myFile.Close()
        End If
        ' Mode 2 opens for writing and replaces all earlier contents, so every run rewrites the
        ' whole file.
        myFile = fso.OpenTextFile(myPath, 2)
        myFile.WriteLine("Cap_SW_Comb = " & Cap_SW_ComboBox.SelectedIndex) '相机型号索引
        myFile.WriteLine("Target_Name = " & Target_Text.Text)       '目标名
        myFile.WriteLine("Filter_Num  = " & FilterNum_Text.Text)    '总滤镜数
        myFile.WriteLine("File_Path   = " & Path_Text.Text)         '平场路径
        myFile.WriteLine("Flat_Num    = " & FlatNum_Text.Text)      '平场数量
        myFile.WriteLine("Min_Ex_T    = " & Min_Exp_Time_Text.Text) '最短曝光时间
        myFile.WriteLine("Max_Ex_T    = " & Max_Exp_Time_Text.Text) '最长曝光时间
        myFile.WriteLine("Bin_Mode    = " & Bin_Combo.SelectedIndex) 'bin模式
        myFile.WriteLine("ADU         = " & ADU_Text.Text)          '最低亮度
        myFile.WriteLine("Is_Bias     = " & Bias_Check.CheckState)  '是否拍摄偏置场
        myFile.WriteLine("Is_Dark     = " & CheckBox_Dark.CheckState) '是否拍摄暗平场
        myFile.WriteLine("Az          = " & Text_AZ_1st.Text)       '第一个方位角
        myFile.WriteLine("Alt         = " & Text_Alt_1st.Text)      '第一个高度角
        myFile.WriteLine("EXP1        = " & TextBox_Exp1.Text)      '第一个
        myFile.WriteLine("EXP2        = " & TextBox_Exp2.Text)      '第二个

        myFile.Close()

    End Sub


    Private Sub Image1_Click()
        List1.Items.Clear()
    End Sub
    ''' <summary>
    ''' Double-clicking the log list empties it.
    ''' </summary>
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        List1.Items.Clear()
    End Sub

    Private Sub Start_Command_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Start_Command.Click
        Dim Camera As Object
        Dim CCD_Name As String
        Dim fso As Object
        Dim Flat_Exp_Time As Double
        Dim Is_Filter As Boolean
        Dim Filter_NumIndex As Short
        Dim Flag As Short
        Dim Answer As Short
        Dim ADU_Value As Double
        Dim Exp_Time As Double
        Dim All_Asked_Frame As Double

        fso = CreateObject("Scripting.FileSystemObject")
        If Not fso.FolderExists(Path_Text.Text) Then
            MsgBox(Path_Text.Text & "不存在，请重新设置平场文件路径!")
            Exit Sub
        End If
        ' These conversions run before any error handler is set, so non-numeric text in a box
        ' raises an exception out of the click handler.
        Total_Filter = CShort(FilterNum_Text.Text)
        Bin_Mode = CShort(Bin_Combo.Text)
        File_Path = Path_Text.Text
        Flat_Number = CShort(FlatNum_Text.Text)
        ' The dark and bias counts come from the same box as the flat count, so all three runs
        ' take the same number of frames.
        Flat_Dark_Number = CShort(FlatNum_Text.Text)
        Min_Flat_Exp_Time = CDbl(Min_Exp_Time_Text.Text)
        ' The progress total is the flat count times 3 when bias and dark are checked, times 2
        ' when only one of them is, otherwise the flat count alone.
        If Bias_Check.CheckState = CheckState.Checked And CheckBox_Dark.Checked Then
            ' For example, 20 flats with both boxes checked gives a maximum of 60.
            All_Asked_Frame = CDbl(FlatNum_Text.Text) * 3
        Else
            If CheckBox_Dark.Checked Or Bias_Check.CheckState = CheckState.Checked Then
                All_Asked_Frame = CDbl(FlatNum_Text.Text) * 2
            Else
                All_Asked_Frame = CDbl(FlatNum_Text.Text)
            End If
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = All_Asked_Frame
        ProgressBar1.Value = 0
        Label_Progress.Text = "0.0%"

        ' The check comes before the controls are disabled, so leaving here has nothing to
        ' restore.
        If Min_Flat_Exp_Time < Default_Min_Exptime Then
            MsgBox("最短曝光时间设置错误,必须 > " & Default_Min_Exptime & "秒, 请重新输入!")
            Min_Exp_Time_Text.Focus()
            Exit Sub
        End If
        Max_Flat_Exp_Time = CDbl(Max_Exp_Time_Text.Text)
        Flat_Value_Min = CDbl(ADU_Text.Text)
        ' Start and the camera choice stay disabled while the run pumps messages, which keeps a
        ' second run from starting. Every later exit turns them back on.
        Start_Command.Enabled = False
        Cap_SW_ComboBox.Enabled = False
        Stop_Command.Enabled = True
        List1.Focus()
        Exit_Start = False
        Me.Cursor = Cursors.WaitCursor
        'Connect the CCD software for Max
        Select Case Cap_SW_ComboBox.SelectedIndex
            Case Mode_SkyX
                ' Each mode binds to a different automation object by its ProgID. The properties
                ' used below differ by mode.
                Camera = CreateObject("TheSkyX.ccdsoftCamera")
                ' Until the connection is checked, errors do not stop this sub. Err has to be read
                ' straight after each call that may fail.
                On Error Resume Next
                Camera.Connect()
                If Err.Number Then Write_Log("CCD连接失败，请检查!") : Start_Command.Enabled = True : Cap_SW_ComboBox.Enabled = True : Me.Cursor = Cursors.Default : Exit Sub
            Case Mode_Maxim
                Camera = CreateObject("MaxIm.CCDCamera")

                On Error Resume Next
                Camera.LinkEnabled = True
                If Err.Number Then Write_Log("CCD连接失败，请检查!") : Start_Command.Enabled = True : Cap_SW_ComboBox.Enabled = True : Me.Cursor = Cursors.Default : Exit Sub
                Camera.DisableAutoShutdown = True

        End Select
        ' From here on, an error ends the run at Start_Error.
        On Error GoTo Start_Error
        Camera.BinX = Bin_Mode
        Camera.BinY = Bin_Mode
        'Check Filters
        Flag = -1
        Filter_NumIndex = Filter_Combo.SelectedIndex
        Write_Log("")
        Write_Log("-------------" & Now & "------------")
        Write_Log("")
        If Flat_RadioButton.Checked Then
            Write_Log("开始拍摄平场...")
        Else
            Write_Log("开始测试线性度...")
        End If
        If Cap_SW_ComboBox.SelectedIndex = Mode_Maxim Then
            ' The two camera programs report a filter wheel through different property names, and
            ' the same holds for the filter names read below.
            Is_Filter = Camera.HasFilterWheel
        Else
            Is_Filter = Camera.filterWheelIsConnected
        End If

        If Is_Filter Then
            If Cap_SW_ComboBox.SelectedIndex = Mode_Maxim Then
                ' CCD_Name is set only when a filter wheel exists, and it is used only in messages
                ' that test Is_Filter.
                CCD_Name = Camera.FilterNames(Filter_NumIndex)  '获得滤镜通道名称
            Else
                CCD_Name = Camera.szFilterName(Filter_NumIndex)
            End If

        End If

        ' Each pass measures again. Out-of-range results ask the user to change the light, where
        ' OK measures again and Cancel ends the run. With min 1 and max 10, 0.5 s means too
        ' bright, 12 s too dim, and 5 s ends the loop.
        Do While Flag <> 0
            Write_Log("正在计算平场曝光时间...")
            Flat_Exp_Time = CDec(Check_Flat_Time(Camera, Filter_NumIndex, Cap_SW_ComboBox.SelectedIndex))
            If Flat_Exp_Time < Min_Flat_Exp_Time Then
                If (Is_Filter = True) Then
                    Answer = MsgBox(CCD_Name & " 通道需要曝光 " & Flat_Exp_Time & "秒, 光源过强!" & VB.vbLf & VB.vbLf & "请降低光源亮度，完成后请按<确认>，退出程序 请按<取消>", MsgBoxStyle.OkCancel + MsgBoxStyle.SystemModal, "CCD自动拍摄平场工具")
                Else
                    Answer = MsgBox("需要曝光 " & Flat_Exp_Time & "秒, 光源过强!" & VB.vbLf & VB.vbLf & "请降低光源亮度，完成后请按<确认>，退出程序 请按<取消>", MsgBoxStyle.OkCancel + MsgBoxStyle.SystemModal, "CCD自动拍摄平场工具")
                End If
                If Answer <> MsgBoxResult.Ok Then
                    Start_Command.Enabled = True
                    Cap_SW_ComboBox.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            If Flat_Exp_Time > Max_Flat_Exp_Time Then
                If (Is_Filter = True) Then
                    Answer = MsgBox(CCD_Name & " 通道需要曝光 " & Flat_Exp_Time & "秒, 光源过暗!" & VB.vbLf & VB.vbLf & "请增加光源亮度，完成后请按<确认>，退出程序 请按<取消>", MsgBoxStyle.OkCancel + MsgBoxStyle.SystemModal, "CCD自动拍摄平场工具")
                Else
                    Answer = MsgBox("需要曝光 " & Flat_Exp_Time & "秒, 光源过暗!" & VB.vbLf & VB.vbLf & "请增加光源亮度，完成后请按<确认>，退出程序 请按<取消>", MsgBoxStyle.OkCancel + MsgBoxStyle.SystemModal, "CCD自动拍摄平场工具")
                End If
                If Answer <> MsgBoxResult.Ok Then
                    Start_Command.Enabled = True
                    Cap_SW_ComboBox.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            ' Both bounds are strict, so an exposure exactly equal to the minimum or maximum
            ' raises no prompt and does not end the loop. It is simply measured again.
            If Flat_Exp_Time < Max_Flat_Exp_Time And Flat_Exp_Time > Min_Flat_Exp_Time Then
                Flag = 0
            End If
            ' The stop flag is read after any prompt, so a stop pressed during measurement ends
            ' the run here.
            If Exit_Start Then
                Write_Log("拍摄平场任务终止!")
                Start_Command.Enabled = True
                Cap_SW_ComboBox.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' This lets a click on Stop be handled so it can set Exit_Start.
            Application.DoEvents()
        Loop
        If Is_Filter = True Then
            Write_Log(CCD_Name & "通道曝光时间是: " & Flat_Exp_Time & "秒")
        Else
            Write_Log("曝光时间是: " & Flat_Exp_Time & "秒")
        End If
        If Flat_RadioButton.Checked Then
            ' The Flat constant (1) is the frame-type argument for light frames. Dark and bias
            ' runs pass Dark (0), and bias also passes a 0 s exposure.
            Take_Flat(Camera, Flat_Exp_Time, Filter_NumIndex, Flat, Flat_Number, Cap_SW_ComboBox.SelectedIndex)
            If CheckBox_Dark.Checked Then
                Write_Log("")
                Write_Log("拍摄暗平场......")
                Take_Flat(Camera, Flat_Exp_Time, Filter_NumIndex, Dark, Flat_Dark_Number, Cap_SW_ComboBox.SelectedIndex)
            End If
            If Bias_Check.CheckState = CheckState.Checked Then
                Write_Log("")
                Write_Log("拍摄偏置场......")
                ' A bias run passes a 0 s exposure and reuses the dark frame-type argument and
                ' count.
                Take_Flat(Camera, 0.0#, Filter_NumIndex, Dark, Flat_Dark_Number, Cap_SW_ComboBox.SelectedIndex)
            End If

            Start_Command.Enabled = True
            Cap_SW_ComboBox.Enabled = True
            ' The completion message is held back when Exit_Start was set during the runs.
            If Not Exit_Start Then
                Write_Log("")
                Write_Log("拍摄平场任务完成，请检查照片质量!")
            End If
            Me.Cursor = Cursors.Default
        Else
            ' The test length in seconds scales the measured exposure so the target ADU would
            ' reach 65536, then multiplies by Test_Ratio and truncates. For example, 2 s at ADU
            ' 20000 with a ratio of 1.5 gives 9.83, so 9 images. A result below 1 skips the loop.
            Max_Test_Exp_Time = Int(Flat_Exp_Time * 65536 / CDbl(ADU_Text.Text) * Test_Ratio)
            Write_Log("总共需要拍摄" & Max_Test_Exp_Time & "张图像.")
            Write_Log("")
            ProgressBar1.Minimum = 0
            ' The progress bar is reset here, replacing the frame-count maximum set for flats with
            ' the step count.
            ProgressBar1.Maximum = Max_Test_Exp_Time
            ProgressBar1.Value = 0
            Label_Progress.Text = "0.0%"
            Write_Linear_File("")
            Write_Linear_File(Now)
            Write_Linear_File(CCD_Label.Text)
            Write_Log("  曝光(S)  ADU")
            Write_Linear_File("曝光(S) ADU")
            ' Exposures run 1, 2, 3 … seconds, one frame each. Each step logs the mean ADU
            ' returned by ADU and writes it to the linearity file.
            For Exp_Time = 1 To Max_Test_Exp_Time
                If Not Exit_Start Then
                    ADU_Value = ADU(Camera, Exp_Time, Filter_NumIndex, Flat, Cap_SW_ComboBox.SelectedIndex)
                    Write_Log("  " & Exp_Time & "        " & FormatNumber(ADU_Value, 0))
                    Write_Linear_File(Exp_Time & " " & FormatNumber(ADU_Value, 0))
                    ' The Double counter is converted to the bar's integer value implicitly, which
                    ' Option Strict Off allows.
                    ProgressBar1.Value = Exp_Time
                    Label_Progress.Text = FormatNumber(ProgressBar1.Value / ProgressBar1.Maximum * 100, 1) & "%"
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next Exp_Time
            Start_Command.Enabled = True
            Cap_SW_ComboBox.Enabled = True
            Me.Cursor = Cursors.Default
            Write_Log("")
            Write_Log("测试CCD线性度完成，请把 线性度.txt 导入 Excel 中进行分析!")
        End If
        Exit Sub
' Any error after the handler was set ends up here, including one raised inside Check_Flat_Time,
' Take_Flat or ADU, since it travels up to this handler.
Start_Error:
        Start_Command.Enabled = True : Cap_SW_ComboBox.Enabled = True
        Me.Cursor = Cursors.Default
        Write_Log("启动CCD相机错误，请检查!")
        MsgBox("启动CCD相机错误，请检查!")
    End Sub


End Class
