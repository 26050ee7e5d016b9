' Restores the form's settings from a flat text file, keeps a timestamped run log both on screen
' and on disk, and exports the on-screen log for viewing. Load_cfg reads the settings file line by
' line in a fixed order, so that order must match the layout of the file. Write_Log is the shared
' logging path: the mode toggle and Sky_Init report through it, and it feeds List1, which
' TXT_Image_Click later dumps to a text file. Write_Linear_File appends raw lines to a separate
' data file. Sky_Init creates the sky and telescope COM objects on first use and reports failure
' through the log.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns quietly when the settings file is absent, so every control keeps its designer
    ''' default.
    ''' </summary>
    Private Sub Load_cfg()
        Dim fso, cfgfile, exist As Object
        Dim filename As String
        Dim tline As Object

        fso = CreateObject("Scripting.FileSystemObject")
        filename = My.Application.Info.DirectoryPath & "\" & Flatfile_Name
        exist = FileExists(filename)

        If Not exist Then
            Exit Sub
        End If

        cfgfile = fso.OpenTextFile(filename)

        ' The error handler is armed only after the file is opened. A short, missing or
        ' non-numeric line jumps to line_error, leaving earlier controls filled and later ones at
        ' their defaults.
        On Error GoTo line_error
        ' Every line starts with a 14-character label, and Right keeps what follows it. For
        ' example, a 17-character line yields its last 3 characters. A line shorter than 14
        ' characters gives Right a negative length, which raises an error.
        tline = cfgfile.ReadLine
        ' Setting SelectedIndex here also fires Cap_SW_ComboBox_SelectedIndexChanged, which
        ' disables Start_Command.
        Cap_SW_ComboBox.SelectedIndex = CInt(Strings.Right(tline, Len(tline) - 14))
        tline = cfgfile.ReadLine
        Target_Text.Text = Strings.Right(tline, Len(tline) - 14)
        tline = cfgfile.ReadLine
        FilterNum_Text.Text = Strings.Right(tline, Len(tline) - 14)
        tline = cfgfile.ReadLine
        Path_Text.Text = Strings.Right(tline, Len(tline) - 14)
        tline = cfgfile.ReadLine
        FlatNum_Text.Text = Strings.Right(tline, Len(tline) - 14)
        tline = cfgfile.ReadLine
        Min_Exp_Time_Text.Text = Strings.Right(tline, Len(tline) - 14)
        tline = cfgfile.ReadLine
        Max_Exp_Time_Text.Text = Strings.Right(tline, Len(tline) - 14)

        tline = cfgfile.ReadLine
        Bin_Combo.SelectedIndex = CInt(Strings.Right(tline, Len(tline) - 14))
        tline = cfgfile.ReadLine
        ADU_Text.Text = Strings.Right(tline, Len(tline) - 14)
        tline = cfgfile.ReadLine
        Bias_Check.CheckState = CShort(Strings.Right(tline, Len(tline) - 14))
        tline = cfgfile.ReadLine
        CheckBox_Dark.CheckState = CShort(Strings.Right(tline, Len(tline) - 14))

        tline = cfgfile.ReadLine
        ' The round-trip through CShort rejects values that are not whole numbers in Short range
        ' and normalises the text, so " 045" becomes "45".
        Text_AZ_1st.Text = CStr(CShort(Strings.Right(tline, Len(tline) - 14)))
        tline = cfgfile.ReadLine
        Text_Alt_1st.Text = CStr(CShort(Strings.Right(tline, Len(tline) - 14)))

        tline = cfgfile.ReadLine
        TextBox_Exp1.Text = CStr(CDbl(Strings.Right(tline, Len(tline) - 14)))
        tline = cfgfile.ReadLine
        TextBox_Exp2.Text = CStr(CDbl(Strings.Right(tline, Len(tline) - 14)))


' A successful read also falls through to this label, so the file is closed on both paths.
line_error:
        cfgfile.Close()
        Exit Sub
    End Sub

    Private Sub TXT_Image_Click()
        Dim filename As String
        Dim Script_Shell As Object
        filename = My.Application.Info.DirectoryPath & "\" & "日志.txt"
        On Error GoTo line_error
        ' Output mode overwrites any earlier export. FileSystem.WriteLine writes each string
        ' wrapped in quotes.
        FileOpen(2, filename, OpenMode.Output)
        Dim i As Object
        For i = 0 To List1.Items.Count - 1
            WriteLine(2, VB6.GetItemString(List1, CInt(i)))
        Next i
        FileClose(2)

        MsgBox("导出日志文件成功!", MsgBoxStyle.OkOnly)
        Script_Shell = CreateObject("wscript.shell")
        ' A window style of 1 shows Notepad normally, and False returns without waiting for it to
        ' close.
        Script_Shell.Run("notepad " & filename, 1, False)

line_error:
        Exit Sub
    End Sub

    Private Sub VoiceE(ByRef voiceword As String)
        Try
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Each entry gets a 24-hour hh:mm:ss stamp and goes both to List1 and to the end of the log
    ''' file.
    ''' </summary>
    Private Sub Write_Log(ByRef Log_Text As String)
        Dim fso, tfile, exist, Temp As Object
        Dim Filename As String
        Dim t As DateTime

        Temp = ""
        fso = CreateObject("Scripting.FileSystemObject")
        t = Now
        exist = fso.FolderExists(My.Application.Info.DirectoryPath & "\" & Temp)
        If Not exist Then fso.CreateFolder(My.Application.Info.DirectoryPath & "\" & Temp)

        Filename = My.Application.Info.DirectoryPath & "\" & Log_Fname
        exist = FileExists(Filename)
        If Not exist Then
            tfile = fso.createtextfile(Filename)
            tfile.Close()
        End If

        exist = FileExists(Filename)
        If Not exist Then
            tfile = fso.createtextfile(Filename)
            tfile.Close()
        End If
        ' Mode 8 opens the file for appending, so earlier entries are kept.
        tfile = fso.OpenTextFile(Filename, 8)
        Dim Log_string As String
        t = Now
        ' Each part is zero-padded. For example, 9:05:03 in the morning becomes "09:05:03".
        Log_string = VB6.Format(Hour(t), "00") & ":" & VB6.Format(Minute(t), "00") & _
                            ":" & VB6.Format(Second(t), "00")

        Call List1.Items.Add(Log_string & "   " & Log_Text)
        ' Selecting the newest item scrolls List1 to it, and DoEvents lets the form repaint while
        ' a long caller is still running.
        List1.SelectedIndex = List1.Items.Count - 1
        Call Application.DoEvents()
        Call List1.Refresh()

        tfile.WriteLine(Log_string & "   " & Log_Text)
        tfile.Close()
    End Sub

    ''' <summary>
    ''' Any change of selection disables Start_Command, including the change Load_cfg makes when it
    ''' restores the saved index.
    ''' </summary>
    Private Sub Cap_SW_ComboBox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cap_SW_ComboBox.SelectedIndexChanged
        Start_Command.Enabled = False
    End Sub

    Private Sub Filter_Combo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Filter_Combo.SelectedIndexChanged
        Dim Text_Temp As String
        Text_Temp = LCase(Trim(Filter_Combo.Text))
        ' The filter name is compared trimmed and lower-case, so " Ha " matches "ha". Unknown
        ' names get the same colour as "lum".
        Select Case Text_Temp
            Case "red"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&H8080FF)
            Case "green"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF80)
            Case "blue"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF8080)
            Case "lum"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
            Case "clr"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            Case "ha"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00FF)
            Case "oiii"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0C000)
            Case "si"
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
            Case Else
                Filter_Combo.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
        End Select
        Bin_Combo.Focus()
    End Sub

    ''' <summary>
    ''' This runs when Test_RadioButton becomes either checked or unchecked. The logged mode depends
    ''' only on Flat_RadioButton.
    ''' </summary>
    Private Sub Test_RadioButton_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Test_RadioButton.CheckedChanged
        If Flat_RadioButton.Checked = True Then
            Call Write_Log("现在是平场模式.")
        Else
            Call Write_Log("现在是测试线性度模式.")
        End If
    End Sub

    ''' <summary>
    ''' Unlike Write_Log, this adds no timestamp and does not touch List1. Each call appends exactly
    ''' the given text as one line.
    ''' </summary>
    Private Sub Write_Linear_File(ByRef Log_Text As String)
        Dim fso, tfile, exist As Object
        Dim Filename As String

        fso = CreateObject("Scripting.FileSystemObject")

        Filename = My.Application.Info.DirectoryPath & "\" & Linear_FileName
        exist = FileExists(Filename)

        If Not exist Then
            tfile = fso.createtextfile(Filename)
            tfile.Close()
        End If

        exist = FileExists(Filename)
        If Not exist Then
            tfile = fso.createtextfile(Filename)
            tfile.Close()
        End If

        tfile = fso.OpenTextFile(Filename, 8)

        tfile.WriteLine(Log_Text)
        tfile.Close()
    End Sub
   
    Private Function Sky_Init() As Boolean
        Try
            ' If any of the four objects is missing, all four are created again and a new
            ' connection is made. Otherwise the existing objects are reused and the method returns
            ' True.
            If StarChart Is Nothing Or Utils Is Nothing Or RASCOMTheSky Is Nothing Or RASCOMTele Is Nothing Then
                StarChart = CreateObject("TheSkyXAdaptor.StarChart")
                Utils = CreateObject("TheSkyXAdaptor.Utils")
                RASCOMTheSky = CreateObject("TheSkyXAdaptor.RASCOMTheSky")

                RASCOMTele = CreateObject("TheSkyX.sky6RASCOMTele")
                RASCOMTele.Connect()
            End If
            Return True
        Catch ex As Exception
            ' Any failure while creating or connecting returns False and writes the exception
            ' message to the log.
            Sky_Init = False
            Write_Log("Skyx连接赤道仪失败 !" & ex.Message)
        End Try
    End Function

End Class
