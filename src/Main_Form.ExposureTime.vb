' Measures the brightness of flat-field exposures and predicts the exposure time that brings a
' flat up to a target level. ADU takes one exposure through a late-bound camera object in the mode
' chosen by Exp_Mode, waits for it, and returns the frame's mean pixel value. Check_Flat_Time
' calls ADU at the two exposure times typed into the text boxes and fits a straight line through
' the two results. It then solves that line for Flat_Value_Min, logs the readings and judges the
' time against the configured limits.
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class Main_Form
	Inherits System.Windows.Forms.Form

	Function ADU(ByRef cam As Object, ByRef exposureTime As Double, ByRef Filter_Index As Short, ByRef Frame_Property As Short, ByRef Exp_Mode As Short) As Object
		Dim FitsImgFullPath As Object
		Dim Averg As Object
		FitsImgFullPath = Path_Text.Text & "temp.fit"
		If Exp_Mode = Mode_Maxim Then
			cam.Expose(exposureTime, Frame_Property, Filter_Index)
			' Blocks until the driver reports the image, sleeping a second per check and letting
			' the form keep processing events; there is no timeout.
			Do While Not cam.ImageReady
				Sleep(1000)
				System.Windows.Forms.Application.DoEvents()
			Loop 
			Dim Document As Object
			Document = cam.Document
			' Measures the whole frame, from corner 0,0 to XSize-1,YSize-1, and takes element 2 of
			' the returned array as the average.
			Averg = Document.CalcAreaInfo(0, 0, Document.XSize - 1, Document.YSize - 1)(2)
		Else
			' In this mode the camera saves the image to disk and the file is read back below, so
			' binning, frame type and filter are set on the camera before TakeImage.
			cam.Asynchronous = 1
			cam.AutoSaveOn = 1
			cam.ImageReduction = 0
			cam.BinX = Bin_Mode
			cam.BinY = Bin_Mode
			cam.SaveImagesWithUTC = True
			cam.Frame = Sky_Flat
			cam.FilterIndexZeroBased = Filter_Index
			cam.ExposureTime = exposureTime
			cam.ToNewWindow = False
			cam.TakeImage()
			Do While Not (cam.IsExposureComplete = 1)
				Sleep(1000)
				System.Windows.Forms.Application.DoEvents()
			Loop 
			FitsImgFullPath = cam.LastImageFileName
			Dim thisImg As Object
			' Opens the saved file in a hidden image object only to read its average, then closes
			' it again.
			thisImg = CreateObject("TheSkyX.ccdsoftImage")
			thisImg.Close()
			thisImg.Path = FitsImgFullPath
			thisImg.Visible = False
			thisImg.Open()
			Averg = thisImg.averagePixelValue
			thisImg.Close()
		End If
		ADU = Averg
	End Function
	
	Function Check_Flat_Time(ByRef cam As Object, ByRef Filter_To_Check As Short, ByRef Exp_Mode As Short) As Object
		Dim Flat_Exp_Time As Double
		Dim ADU_Slope As Double
		
		Dim Flat_Exp_Time_1 As Double
		Dim Flat_Exp_Time_2 As Double
		
		Dim ADU_Zero_Level As Double
		Dim ADU_1 As Object
		Dim ADU_2 As Object
		Dim HasFilterWheel As Boolean
		Dim Filter_Name As String
		Dim Check_Linearity As Boolean
		
		Flat_Exp_Time_1 = TextBox_Exp1.Text
		Flat_Exp_Time_2 = TextBox_Exp2.Text
		
		Check_Linearity = False 'Check_Linearity = is used for customer service  first set FALSE
		If Check_Linearity = True Then
			ADU_1 = Flat1_Test_Value1
		Else
			ADU_1 = ADU(cam, Flat_Exp_Time_1, Filter_To_Check, Flat, Exp_Mode)
		End If
		Application.DoEvents()
		
		If Check_Linearity = True Then
			ADU_2 = Flat1_Test_Value2
		Else
			ADU_2 = ADU(cam, Flat_Exp_Time_2, Filter_To_Check, Flat, Exp_Mode)
		End If
		Application.DoEvents()
		
		' Slope in ADU per second; with the example below it is (1850-1100)/(2-1) = 750. The tiny
		' addend keeps the slope from being exactly zero when both readings match.
		ADU_Slope = (ADU_2 - ADU_1 + 0.00000001) / (Flat_Exp_Time_2 - Flat_Exp_Time_1)
		' The line's value at zero seconds, e.g. 1 s -> 1100 and 2 s -> 1850 give 350.
		ADU_Zero_Level = ADU_1 - ADU_Slope * Flat_Exp_Time_1
		' Inverts the line for the target level; for example, a Flat_Value_Min of 2600 would give
		' (2600-350)/750 = 3 s.
		Flat_Exp_Time = (Flat_Value_Min - ADU_Zero_Level) / ADU_Slope
		
		If Exp_Mode = Mode_Maxim Then
			HasFilterWheel = cam.HasFilterWheel
		Else
			HasFilterWheel = cam.filterWheelIsConnected
		End If
		If HasFilterWheel Then
			If Exp_Mode = Mode_Maxim Then
				Filter_Name = cam.FilterNames(Filter_To_Check)
			Else
				Filter_Name = cam.szFilterName(Filter_To_Check)
			End If
		End If
		
		If HasFilterWheel Then
			Call Write_Log("")
			Call Write_Log("  T    滤镜     ADU")
			Call Write_Log("  " & VB6.Format(Flat_Exp_Time_1, "0.0") & "  " & Filter_Name & "      " & ADU_1)
			Call Write_Log("  " & VB6.Format(Flat_Exp_Time_2, "0.0") & "  " & Filter_Name & "      " & ADU_2)
		Else
			Call Write_Log("")
			Call Write_Log("  T        ADU")
			Call Write_Log("  " & VB6.Format(Flat_Exp_Time_1, "0.0") & "      " & ADU_1)
			Call Write_Log("  " & VB6.Format(Flat_Exp_Time_2, "0.0") & "      " & ADU_2)
		End If
		
		' The unrounded time is returned unless the range check below replaces it with a value
		' formatted to three decimals.
		Check_Flat_Time = Flat_Exp_Time
		
		Call Write_Log("  Check_Flat_Exp_Time = " & Check_Flat_Time)
		Call Write_Log("")
		' The time is valid only when it lies strictly between the limits and the second reading
		' stays under Flat_Value_Max.
		If (Flat_Exp_Time > Min_Flat_Exp_Time And Flat_Exp_Time < Max_Flat_Exp_Time) And ADU_2 < Flat_Value_Max Then
			Check_Flat_Time = FormatNumber(Flat_Exp_Time, 3)
			Call Write_Log("曝光时间有效 " & FormatNumber(Flat_Exp_Time, 3) & "秒")
		End If
		
		' The light counts as too bright if the needed time is under the minimum or the second
		' reading already exceeds the maximum. A time exactly at a limit logs no message.
		If Flat_Exp_Time < Min_Flat_Exp_Time Or ADU_2 > Flat_Value_Max Then
			Call Write_Log("平场光源过亮, 请调整光源")
		End If
		
		If Flat_Exp_Time > Max_Flat_Exp_Time Then
			Call Write_Log("平场光源过暗, 请调整光源")
		End If
		
	End Function
End Class
