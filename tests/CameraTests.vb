' The camera jobs, through the form, with each capture program: 0 MaxIm DL, 1 TheSkyX. The
' stand-ins' light adds CCD_FLAT_LIGHT_RATE ADU a second to a bias level of 1000.
Public Class CameraTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh, uniquely named folder under the temp directory, because xUnit builds
    ''' a new instance of the class for every test. The trailing "/" is part of the text the tests
    ''' put in Path_Text and compare against, and it lets Folder &amp; "missing/" name a subfolder.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ccd-flats-" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' Deletes the folder along with every frame a test saved, so any check on Saved() has to run
    ''' inside the test, after WithForm has closed the window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    ' Sets the window up for a short run in Folder, with the given light, and connects.
    Private Sub Connect(ByVal F As Main_Form, ByVal Program As Integer, ByVal LightRate As Integer)
        ' The light rate travels through a process-wide environment variable that stays set after
        ' the test, so every camera test sets it again here; tests that change the light during a
        ' run change the same variable.
        Environment.SetEnvironmentVariable("CCD_FLAT_LIGHT_RATE", LightRate.ToString())
        F.Cap_SW_ComboBox.SelectedIndex = Program
        F.Path_Text.Text = Folder
        F.Target_Text.Text = "M31"
        F.FilterNum_Text.Text = "8"
        F.FlatNum_Text.Text = "2"
        F.Min_Exp_Time_Text.Text = "0.1"
        F.Max_Exp_Time_Text.Text = "20"
        ' With these values a rate of 100000 gives 1000 + 0.1 × 100000 = 11000 ADU and 21000 ADU
        ' for the two test exposures, and reaching 22000 takes (22000 − 1000) / 100000 = 0.21 s,
        ' inside the 0.1 to 20 s limits.
        F.ADU_Text.Text = "22000"
        F.TextBox_Exp1.Text = "0.1"
        F.TextBox_Exp2.Text = "0.2"
        F.Bin_Combo.SelectedIndex = 0
        F.CheckBox_Dark.Checked = False
        F.Bias_Check.Checked = False
        ' Clicking connect fills the camera and wheel labels and the filter list, which the tests
        ' below expect to be in place before they press Start.
        F.Get_CCD_Infor_Command.PerformClick()
    End Sub

    Private Function Saved() As String()
        ' Returns names only, sorted, so tests can pick frames by position: Bias sorts before Dark
        ' before Flat, and N1 before N2 within each.
        Return Directory.GetFiles(Folder).Select(Function(P) Path.GetFileName(P)).OrderBy(Function(N) N).ToArray()
    End Function

    <Theory, InlineData(0), InlineData(1)>
    Public Sub CameraAndWheelInfoFillTheFilterList(ByVal Program As Integer)
        WithForm(Sub(F)
                     Connect(F, Program, 100000)
                     ' The simulated camera reports −20.00 degrees, which also shows up as -20.00C
                     ' in the saved file names.
                     Assert.Equal("Simulated CCD -20.00度", F.CCD_Label.Text)
                     Assert.Equal("Simulated filter wheel", F.FW_Label.Text)
                     ' The eight names match the filter count of 8 set in Connect. Items are
                     ' trimmed before comparing, so padding in the list's entries does not count.
                     Assert.Equal({"Red", "Green", "Blue", "Lum", "Ha", "OIII", "SI", "Clr"}, F.Filter_Combo.Items.Cast(Of Object).Select(Function(I) CStr(I).Trim()))
                     Assert.True(F.Start_Command.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub FilterCountThatIsNotANumberEndsInTheErrorMessage()
        WithForm(Sub(F)
                     ' The watcher must be set up before the click, because PerformClick does not
                     ' return while a modal box is open, and the watcher's timer runs on the same
                     ' UI thread to answer it.
                     Dim Boxes As List(Of String) = AnswerMessageBoxes(DialogResult.OK)
                     ' Without Connect only the filter count is changed, and the failed connect
                     ' must leave Start disabled.
                     F.FilterNum_Text.Text = "eight"
                     F.Get_CCD_Infor_Command.PerformClick()
                     Assert.Equal({"启动CCD相机错误，请检查!"}, Boxes)
                     Assert.Contains("启动CCD相机错误!", Log(F))
                     Assert.False(F.Start_Command.Enabled)
                 End Sub)
    End Sub

    ' A failure during the run, here a test exposure that is not a number, ends it in the error
    ' message.
    <Fact>
    Public Sub ExposureThatIsNotANumberEndsTheRunInTheErrorMessage()
        WithForm(Sub(F)
                     Connect(F, 1, 100000)
                     Dim Boxes As List(Of String) = AnswerMessageBoxes(DialogResult.Cancel)
                     ' The bad exposure is set after a good connect, so the failure comes from the
                     ' run itself and nothing may be saved.
                     F.TextBox_Exp1.Text = "abc"
                     F.Start_Command.PerformClick()
                     Assert.Equal({"启动CCD相机错误，请检查!"}, Boxes)
                     Assert.EndsWith("启动CCD相机错误，请检查!", Log(F))
                     Assert.True(F.Start_Command.Enabled)
                 End Sub)
        Assert.Empty(Saved())
    End Sub

    <Fact>
    Public Sub PickingAFilterColoursTheListByItsName()
        WithForm(Sub(F)
                     Connect(F, 0, 100000)
                     ' OLE colours are written &HBBGGRR. The first item, Red, gives a light red
                     ' background, and item 4, Ha, gives magenta.
                     Assert.Equal(ColorTranslator.FromOle(&H8080FF), F.Filter_Combo.BackColor)
                     F.Filter_Combo.SelectedIndex = 4
                     Assert.Equal(ColorTranslator.FromOle(&HFF00FF), F.Filter_Combo.BackColor)
                 End Sub)
    End Sub

    ' 100000 ADU a second reaches 22000 in 0.21 s, whether the second test exposure is twice the
    ' first or not.
    <Theory, InlineData(0, "0.2"), InlineData(1, "0.3")>
    Public Sub FlatRunSavesFlatsDarkFlatsAndBiasFrames(ByVal Program As Integer, ByVal SecondExposure As String)
        WithForm(Sub(F)
                     ' Program 1 gets 0.3 s as its second exposure. That gives 31000 ADU, and the
                     ' line through (0.1, 11000) and (0.3, 31000) still reaches 22000 at 0.21 s.
                     Connect(F, Program, 100000)
                     F.TextBox_Exp2.Text = SecondExposure
                     F.CheckBox_Dark.Checked = True
                     F.Bias_Check.Checked = True
                     F.Start_Command.PerformClick()
                     Dim Names As String() = Saved()
                     ' The run saves two bias frames, two dark flats and two flats. In sorted
                     ' order, index 0 is the first bias, 3 the second dark and 5 the second flat.
                     Assert.Equal(6, Names.Length)
                     ' Bias frames carry an exposure of 0S, while darks and flats carry the
                     ' measured 0.21 s, matched as 0.2 followed by any digits.
                     Assert.Matches("^Bias_Red_M31_0S_Bin1_-20\.00C_N1\.fit$", Names(0))
                     Assert.Matches("^Dark_Red_M31_0\.2\d*S_Bin1_-20\.00C_N2\.fit$", Names(3))
                     Assert.Matches("^Flat_Red_M31_0\.2\d*S_Bin1_-20\.00C_N2\.fit$", Names(5))
                     ' The bar ends full, at one step per saved frame.
                     Assert.Equal(F.ProgressBar1.Maximum, F.ProgressBar1.Value)
                     Assert.Equal(6, F.ProgressBar1.Maximum)
                     Dim Text As String = Log(F)
                     Assert.Matches("曝光时间有效 0\.2\d*秒", Text)
                     ' The measured flat must land near the 22000 target: 21,xxx or 22,xxx, with a
                     ' thousands separator and two decimals.
                     Assert.Matches("ADU = 2[12],\d{3}\.\d\d ; 文件大小 = 0\.2M", Text)
                     ' The uniformity line 均匀度 is expected with program 0 only.
                     Assert.Equal(Program = 0, Text.Contains("均匀度"))
                     Assert.EndsWith("拍摄平场任务完成，请检查照片质量!", Text)
                 End Sub)
    End Sub

    ' 30000 ADU a second: the flat takes 0.7 s, so the series runs 1 s and 2 s.
    <Theory, InlineData(0), InlineData(1)>
    Public Sub LinearityModeWritesTheSeriesToLogAndFile(ByVal Program As Integer)
        ' The series file sits in the program's folder, not in Folder, so it is deleted first to
        ' keep an earlier run's file from passing the checks.
        Dim Series As String = InExeFolder("线性度.txt")
        File.Delete(Series)
        WithForm(Sub(F)
                     ' At 30000 ADU a second the flat takes (22000 − 1000) / 30000 = 0.7 s, and
                     ' the log must announce two images.
                     Connect(F, Program, 30000)
                     F.Test_RadioButton.Checked = True
                     F.Start_Command.PerformClick()
                     Assert.Contains("总共需要拍摄2张图像.", Log(F))
                     Assert.EndsWith("测试CCD线性度完成，请把 线性度.txt 导入 Excel 中进行分析!", Log(F))
                 End Sub)
        Dim Lines As String() = File.ReadAllLines(Series)
        Assert.Equal("曝光(S) ADU", Lines(3))
        ' 1 s gives 1000 + 30000 = 31000 ADU and 2 s gives 61000, hence the patterns 3[01],ddd and
        ' 6[01],ddd on the two lines after the column header, six lines in all.
        Assert.Matches("^1 3[01],\d{3}$", Lines(4))
        Assert.Matches("^2 6[01],\d{3}$", Lines(5))
        Assert.Equal(6, Lines.Length)
    End Sub

    <Fact>
    Public Sub StopDuringARunEndsIt()
        WithForm(Sub(F)
                     Connect(F, 0, 100000)
                     ' The handler runs as log lines become selected in List1 and presses Stop
                     ' when the first flat's line appears. The run therefore stops after that one
                     ' frame, and the single saved file is checked once the window has closed.
                     AddHandler F.List1.SelectedIndexChanged, Sub()
                                                                  If CStr(F.List1.SelectedItem).Contains("第1张平场") Then F.Stop_Command.PerformClick()
                                                              End Sub
                     F.Start_Command.PerformClick()
                     Assert.Contains("拍摄平场任务终止!", Log(F))
                     Assert.DoesNotContain("拍摄平场任务完成", Log(F))
                     Assert.True(F.Start_Command.Enabled)
                 End Sub)
        Assert.Single(Saved())
    End Sub

    <Fact>
    Public Sub FolderThatDoesNotExistEndsInItsMessage()
        WithForm(Sub(F)
                     Connect(F, 0, 100000)
                     Dim Boxes As List(Of String) = AnswerMessageBoxes(DialogResult.OK)
                     ' This names a subfolder that was never created. The box text is the path
                     ' followed by the message, and nothing may be saved.
                     F.Path_Text.Text = Folder & "missing/"
                     F.Start_Command.PerformClick()
                     Assert.Equal({Folder & "missing/不存在，请重新设置平场文件路径!"}, Boxes)
                     Assert.True(F.Start_Command.Enabled)
                 End Sub)
        Assert.Empty(Saved())
    End Sub

    ' 1000000 ADU a second saturates the test exposures: too bright. Cancel leaves.
    <Fact>
    Public Sub TooBrightLightAsksAndCancelLeaves()
        WithForm(Sub(F)
                     ' 1000000 ADU a second puts even the 0.1 s test exposure at 1000 + 100000 =
                     ' 101000 ADU. The single box is answered Cancel, which must end the run with
                     ' Start enabled again and no frame saved.
                     Connect(F, 1, 1000000)
                     Dim Boxes As List(Of String) = AnswerMessageBoxes(DialogResult.Cancel)
                     F.Start_Command.PerformClick()
                     Assert.Single(Boxes)
                     ' The box names the Red channel's required exposure and says the light is too
                     ' strong.
                     Assert.StartsWith("Red 通道需要曝光 ", Boxes(0))
                     Assert.Contains("光源过强!", Boxes(0))
                     Assert.Contains("平场光源过亮, 请调整光源", Log(F))
                     Assert.True(F.Start_Command.Enabled)
                 End Sub)
        Assert.Empty(Saved())
    End Sub

    ' 500 ADU a second needs 42 s, past the 20 s limit: too dim. The light is raised and OK
    ' measures again, now in range.
    <Fact>
    Public Sub TooDimLightAsksAndOkMeasuresAgain()
        WithForm(Sub(F)
                     ' 500 ADU a second needs (22000 − 1000) / 500 = 42 s. One flat is asked for,
                     ' so one file is saved after the second measurement.
                     Connect(F, 0, 500)
                     F.FlatNum_Text.Text = "1"
                     Dim Boxes As List(Of String) = AnswerMessageBoxes(DialogResult.OK)
                     AddHandler F.List1.SelectedIndexChanged, Sub()
                                                                  ' The rate is raised when the too-dim line is
                                                                  ' logged, before the box is answered OK. The
                                                                  ' measurement that OK repeats therefore sees 100000
                                                                  ' ADU a second and finds 0.21 s.
                                                                  If CStr(F.List1.SelectedItem).Contains("平场光源过暗") Then Environment.SetEnvironmentVariable("CCD_FLAT_LIGHT_RATE", "100000")
                                                              End Sub
                     F.Start_Command.PerformClick()
                     Assert.Single(Boxes)
                     Assert.Contains("光源过暗!", Boxes(0))
                     Assert.Matches("曝光时间有效 0\.2\d*秒", Log(F))
                 End Sub)
        Assert.Single(Saved())
    End Sub

    ' The ">" button's folder dialog: cancel keeps the path; a chosen folder, with the separator
    ' the form adds, is where the next run saves its flats. The dialog's tree starts at the desktop.
    <Fact>
    Public Sub ChosenFolderIsWhereTheFlatsGo()
        ' The folder is made on the desktop because the dialog's tree starts there, and Finally
        ' removes it even when an assertion fails.
        Dim Chosen As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ccd-flats-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Chosen)
        Try
            WithForm(Sub(F)
                         Connect(F, 0, 100000)
                         ' Nothing answers Cancel, so the path must stay Folder.
                         AnswerFolderDialog(Nothing)
                         F.Dir_Command.PerformClick()
                         Assert.Equal(Folder, F.Path_Text.Text)
                         AnswerFolderDialog(Chosen)
                         F.Dir_Command.PerformClick()
                         ' The form appends a backslash to the chosen folder. The run uses
                         ' Connect's settings, two flats with no darks or bias, so two files land
                         ' in Chosen.
                         Assert.Equal(Chosen & "\", F.Path_Text.Text)
                         F.Start_Command.PerformClick()
                         Assert.EndsWith("拍摄平场任务完成，请检查照片质量!", Log(F))
                     End Sub)
            Assert.Equal(2, Directory.GetFiles(Chosen).Length)
        Finally
            Directory.Delete(Chosen, True)
        End Try
    End Sub

End Class
