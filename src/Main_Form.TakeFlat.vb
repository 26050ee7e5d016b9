' Takes a run of flat, dark or bias calibration frames through one of two camera interfaces chosen
' by Exp_Mode, and logs ADU and file size for each frame. Each file name is built from the filter,
' target text, exposure time, binning, current temperature and frame index. The Maxim path exposes
' and saves directly; the other path lets the camera auto-save, then moves its last image to the
' built name and reopens it to read the average pixel value. Stop_Command_Click sets the shared
' Exit_Start flag, which the loop checks before each frame.
Partial Friend Class Main_Form
	Inherits System.Windows.Forms.Form
	''开始拍摄平场
	Function Take_Flat(ByRef camera As Object, ByRef FlatTime As Double, ByRef FlatFilter As Short, ByRef F_Property As Short, ByRef Number As Short, ByRef Exp_Mode As Short)
		Dim FileName As String
		Dim Targetobj As String
		Dim Uniformity As Object
		Dim Average_ADU As Double
		Dim Filter As String
		Dim Saved_Image As Object
		Dim FilterWheelPresent As Boolean
		Dim i As Object
		Dim Flag_ImageOK As Boolean
		Flag_ImageOK = False
		Dim LastImage As String
		Dim Xel, AreaSD As Object
		''拍摄平场
		Targetobj = Target_Text.Text
		Filter = ""
		If Exp_Mode = Mode_Maxim Then
			FilterWheelPresent = camera.HasFilterWheel
		Else
			FilterWheelPresent = camera.filterWheelIsConnected
		End If
		If FilterWheelPresent = True Then
			If Exp_Mode = Mode_Maxim Then
				Filter = camera.FilterNames(FlatFilter)
			Else
				Filter = camera.szFilterName(FlatFilter)
			End If
		End If
		' With the Dark property, a zero exposure time marks a bias frame. Example: Flat, filter
		' "R", target "M42", 5 s, bin 1, -20 C, frame 1 gives File_Path &
		' "Flat_R_M42_5S_Bin1_-20.00C_N1.fit".
		If F_Property = Dark Then
			If FlatTime <> 0 Then
				Filter = "Dark_" & Filter & "_"
			Else
				Filter = "Bias_" & Filter & "_"
			End If
		End If
		If F_Property = Flat Then
			Filter = "Flat_" & Filter & "_"
		End If
		For i = 1 To Number
			' The name is rebuilt for every frame because the camera temperature is read again
			' each time.
			FileName = File_Path & Filter & Targetobj & "_" & CStr(FlatTime) & "S_Bin" & camera.BinX & "_" & FormatNumber(camera.Temperature, 2) & "C_N" & i & ".fit"
			' The stop flag is only seen here, before an exposure starts; aborting returns 0 and
			' re-enables the start controls.
			If Exit_Start = True Then
				Take_Flat = 0
				If F_Property = Dark Then
					If FlatTime <> 0 Then
						Write_Log("拍摄暗平场任务终止!")
					Else
						Write_Log("拍摄偏置场任务终止!")
					End If
				Else
					Write_Log("拍摄平场任务终止!")
				End If
				Start_Command.Enabled = True : Cap_SW_ComboBox.Enabled = True
				Exit Function
			End If
			If Exp_Mode = Mode_Maxim Then
				camera.Expose(FlatTime, F_Property, FlatFilter)
				' Polls once a second; DoEvents keeps the form responsive so the stop click can be
				' handled meanwhile.
				Do While Not camera.ImageReady
					Sleep(1000)
					System.Windows.Forms.Application.DoEvents()
				Loop
				' Element 2 of the whole-frame area info is logged as ADU; uniformity is element 1
				' divided by element 0, times 100, to one decimal.
				Average_ADU = FormatNumber(camera.Document.CalcAreaInfo(0, 0, camera.Document.XSize - 1, camera.Document.YSize - 1)(2), 0)
				''计算图像均匀度
				Xel = camera.Document.CalcAreaInfo(0, 0, camera.Document.XSize - 1, camera.Document.YSize - 1)(0)
				AreaSD = camera.Document.CalcAreaInfo(0, 0, camera.Document.XSize - 1, camera.Document.YSize - 1)(1)
				Uniformity = FormatNumber((AreaSD / Xel) * 100, 1)
				Flag_ImageOK = camera.SaveImage(FileName)
			Else
				' In this mode the camera saves the frame itself, so the file is later renamed to
				' the built name.
				camera.Asynchronous = 1
				camera.AutoSaveOn = 1
				camera.ImageReduction = 0
				camera.SaveImagesWithUTC = True
				If F_Property = Dark Then
					If FlatTime <> 0 Then
						camera.Frame = Sky_Dark
					Else
						camera.Frame = Sky_Bias
					End If
				Else
					camera.Frame = Sky_Flat
				End If
				camera.FilterIndexZeroBased = FlatFilter : camera.ExposureTime = FlatTime
				camera.ToNewWindow = False
				camera.TakeImage()
				Do While Not (camera.IsExposureComplete = 1)
					Sleep(1000)
					System.Windows.Forms.Application.DoEvents()
				Loop
				LastImage = camera.LastImageFileName
				' An existing file at the target name is deleted first so MoveTo can succeed; a
				' failed delete ends the run returning False.
				If FileExists(FileName) Then
					Dim FileHandle As System.IO.FileInfo
					FileHandle = New System.IO.FileInfo(FileName)
					On Error Resume Next
					FileHandle.Delete()
					If Err.Number Then
						Write_Log("保存" & FileName & "失败!")
						Take_Flat = False
						Exit Function
					End If
					On Error GoTo 0
				End If
				Dim FileHandle2 As System.IO.FileInfo
				FileHandle2 = New System.IO.FileInfo(LastImage)
				FileHandle2.MoveTo(FileName)
				' The saved file is opened hidden only to read its average pixel value; this path
				' marks the image OK without checking the save.
				Saved_Image = CreateObject("TheSkyX.ccdsoftImage")
				Saved_Image.Close()
				Saved_Image.Path = FileName
				Saved_Image.Visible = False
				Saved_Image.Open()
				Average_ADU = Saved_Image.averagePixelValue
				Saved_Image.Close()
				Flag_ImageOK = True
			End If
			If Flag_ImageOK = True Then
				' Progress advances one step per good frame and is held at Maximum.
				If ProgressBar1.Value + 1 > ProgressBar1.Maximum Then
					ProgressBar1.Value = ProgressBar1.Maximum
				Else
					ProgressBar1.Value = ProgressBar1.Value + 1
				End If
				Me.Label_Progress.Text = FormatNumber(((ProgressBar1.Value / ProgressBar1.Maximum) * 100), 1) & "%"
				System.Windows.Forms.Application.DoEvents()
				If F_Property = Dark Then
					If FlatTime <> 0 Then
						Write_Log("第" & i & "张暗平场" & FileName & "拍摄成功!")
					Else
						Write_Log("第" & i & "张偏置场" & FileName & "拍摄成功!")
					End If
				Else
					Write_Log("第" & i & "张平场 " & FileName & " 拍摄成功!")
				End If
				' Only the Maxim path computes uniformity, so only it logs that value.
				If Exp_Mode = Mode_Maxim Then
					Write_Log("ADU = " & FormatNumber(Average_ADU, 2) & " ; 文件大小 = " & GetSizeofFile(FileName) & " ; 均匀度 = " & Uniformity & "%")
				Else
					Write_Log("ADU = " & FormatNumber(Average_ADU, 2) & " ; 文件大小 = " & GetSizeofFile(FileName))
				End If
			Else
				Write_Log(FileName & "平场拍摄失败,拍摄失败!")
			End If
			System.Windows.Forms.Application.DoEvents()
		Next i
	End Function
	Function GetSizeofFile(ByRef FileName As Object)
		Dim FSO, FileinFO As Object
		FSO = CreateObject("Scripting.FileSystemObject")
		FileinFO = FSO.GetFile(FileName)
		' Divides by 1,000,000, so 8,388,608 bytes shows as "8.4M".
		GetSizeofFile = FormatNumber(FileinFO.Size / 1000000, 1) & "M"
	End Function
	Private Sub Stop_Command_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Stop_Command.Click
		Exit_Start = True
		Write_Log("正在终止任务，请稍后!")
	End Sub
End Class
