''' <summary>
''' Checks what the window keeps between openings. That covers Flat.ini, read at start and rewritten
''' on close as fifteen lines in a fixed order; CCD.INI, which holds the window position; and the
''' operation log file. Each test writes or deletes these files in the program's folder before
''' WithForm, then reads the file or opens a second window to see what the close stored. The tests
''' share files in that folder, and FormRunner's one-at-a-time test setting keeps them from
''' clashing.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' These are fifteen lines in the order the form reads and writes them. The padded names are
    ''' the layout the saved file is compared against, and Saved(1) and Saved(9) index this same
    ''' order.
    ''' </summary>
    Private Shared ReadOnly Fields As String() = {
        "Cap_SW_Comb = 1", "Target_Name = NGC7000", "Filter_Num  = 5", "File_Path   = /tmp/flats/",
        "Flat_Num    = 3", "Min_Ex_T    = 2", "Max_Ex_T    = 30", "Bin_Mode    = 2", "ADU         = 25000",
        "Is_Bias     = 1", "Is_Dark     = 1", "Az          = 200", "Alt         = 60",
        "EXP1        = 0.5", "EXP2        = 1"}

    <Fact>
    Public Sub StartLoadsFlatIniAndCloseWritesItBack()
        File.WriteAllLines(InExeFolder("Flat.ini"), Fields)
        WithForm(Sub(F)
                     ' Cap_SW_Comb 1 and Bin_Mode 2 select list items by index, and Is_Bias and
                     ' Is_Dark set to 1 tick the boxes.
                     Assert.Equal(1, F.Cap_SW_ComboBox.SelectedIndex)
                     Assert.Equal("NGC7000", F.Target_Text.Text)
                     Assert.Equal("5", F.FilterNum_Text.Text)
                     Assert.Equal("/tmp/flats/", F.Path_Text.Text)
                     Assert.Equal("3", F.FlatNum_Text.Text)
                     Assert.Equal("2", F.Min_Exp_Time_Text.Text)
                     Assert.Equal("30", F.Max_Exp_Time_Text.Text)
                     Assert.Equal(2, F.Bin_Combo.SelectedIndex)
                     Assert.Equal("25000", F.ADU_Text.Text)
                     Assert.True(F.Bias_Check.Checked)
                     Assert.True(F.CheckBox_Dark.Checked)
                     Assert.Equal("200", F.Text_AZ_1st.Text)
                     Assert.Equal("60", F.Text_Alt_1st.Text)
                     Assert.Equal("0.5", F.TextBox_Exp1.Text)
                     Assert.Equal("1", F.TextBox_Exp2.Text)
                     ' These two changes must reach the file on close, as Target_Name = M42 and
                     ' Is_Bias = 0.
                     F.Target_Text.Text = "M42"
                     F.Bias_Check.Checked = False
                 End Sub)
        Dim Saved As String() = File.ReadAllLines(InExeFolder("Flat.ini"))
        Assert.Equal(15, Saved.Length)
        Assert.Equal("Target_Name = M42", Saved(1))
        Assert.Equal("Is_Bias     = 0", Saved(9))
        ' A second window reads the written file back.
        WithForm(Sub(F) Assert.Equal("M42", F.Target_Text.Text))
    End Sub

    ' Fields after the end of a short file keep their defaults; closing still writes all 15.
    <Fact>
    Public Sub ShortFlatIniLoadsWhatItHolds()
        ' Only the first three lines are written, so Flat_Num keeps its default of 10.
        File.WriteAllLines(InExeFolder("Flat.ini"), Fields.Take(3))
        WithForm(Sub(F)
                     Assert.Equal("NGC7000", F.Target_Text.Text)
                     Assert.Equal("10", F.FlatNum_Text.Text)
                 End Sub)
        Assert.Equal(15, File.ReadAllLines(InExeFolder("Flat.ini")).Length)
    End Sub

    <Fact>
    Public Sub MissingFlatIniKeepsTheDesignerDefaults()
        ' With no Flat.ini the form shows its designer values: the first of two capture programs,
        ' four binning modes and target M31.
        File.Delete(InExeFolder("Flat.ini"))
        WithForm(Sub(F)
                     Assert.Equal(0, F.Cap_SW_ComboBox.SelectedIndex)
                     Assert.Equal(2, F.Cap_SW_ComboBox.Items.Count)
                     Assert.Equal(4, F.Bin_Combo.Items.Count)
                     Assert.Equal("M31", F.Target_Text.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub WindowIsCentredFirstThenComesBackWhereItWasClosed()
        ' Without CCD.INI the window opens centred, and the check allows one pixel either way for
        ' the integer halving. Closing writes CCD.INI, and the next window opens at the position
        ' set here.
        File.Delete(InExeFolder("CCD.INI"))
        WithForm(Sub(F)
                     Dim Screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
                     Assert.InRange(F.Left, (Screen.Width - F.Width) \ 2 - 1, (Screen.Width - F.Width) \ 2 + 1)
                     Assert.InRange(F.Top, (Screen.Height - F.Height) \ 2 - 1, (Screen.Height - F.Height) \ 2 + 1)
                     F.Location = New Point(120, 80)
                 End Sub)
        Assert.True(File.Exists(InExeFolder("CCD.INI")))
        WithForm(Sub(F) Assert.Equal(New Point(120, 80), F.Location))
    End Sub

    <Fact>
    Public Sub ModeSwitchIsLoggedToListAndFileAndDoubleClickClearsTheList()
        ' The log file is deleted so that its first line is this test's mode switch.
        Dim LogFile As String = InExeFolder("@平场拍摄操作记录.log")
        File.Delete(LogFile)
        WithForm(Sub(F)
                     F.Test_RadioButton.Checked = True
                     ' Each log line is hh:mm:ss, then three spaces, then the message.
                     Assert.Matches("^\d\d:\d\d:\d\d   现在是测试线性度模式\.$", F.List1.Items(F.List1.Items.Count - 1).ToString())
                     ' OnDoubleClick is protected, so it is invoked through reflection to raise
                     ' the list's DoubleClick as a real double click would.
                     GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.List1, {EventArgs.Empty})
                     Assert.Equal(0, F.List1.Items.Count)
                 End Sub)
        Assert.Matches("^\d\d:\d\d:\d\d   现在是测试线性度模式\.$", File.ReadAllLines(LogFile)(0))
    End Sub

End Class
