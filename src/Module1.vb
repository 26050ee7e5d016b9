' Holds program-wide observing-site, moon, plot and grid-column state as public fields, together
' with helpers for window placement, site correction, files, mouse-wheel paging and PNG drawing.
' WriteFormSize2 stores a form's top, left, height and width in twips under the form's Name in an
' INI file beside the executable. AdjustFormSizeAsLast2 reads that entry back field by field
' through ParseStringX, or calls MoveFormToCenter when the form has no entry. GetLocationErr
' derives New_Lat and New_Lon from Latitude and Longitude, so those must be set before it runs.
' PaintPng brackets every draw with GDI_Initialize and GDI_Terminate, which share the private
' gdip_ handle fields. Option Strict Off is what allows the many Object-typed FileSystemObject and
' COM references to be called late-bound.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module Module1

    'INI文件中用于存储最近一次保存的Form标题和Position信息的路径
    Public Sub WriteFormSize2(ByRef AnyForm As System.Windows.Forms.Form, ByRef lpApplicationName As String, ByRef IsUnload As Boolean) '2007-6-28增加一个参数，用于区分是mdiForm自动保存还是手动保存
        Dim IniFile As String
        Dim UseName As String : Dim Value As String
        Dim Fields() As String

        '首先判断窗体的状态，如果是最小状态，则不保存
        If IsUnload Then
            If AnyForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                Exit Sub
            End If
        Else
            If AnyForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                Exit Sub
            End If
        End If

        ' The form's Name is the INI key, so forms sharing a Name share one entry, and the later
        ' save overwrites the earlier one.
        UseName = AnyForm.Name
        IniFile = My.Application.Info.DirectoryPath + "\" + My.Application.Info.AssemblyName + ".INI"
        ReDim Fields(6) '2006.11.17增加save Space空间，2007，6，7 应该是6行信息
        Fields(0) = VB6.PixelsToTwipsY(AnyForm.Top) & "," '2006.11.17增加save Space空间
        Fields(1) = VB6.PixelsToTwipsX(AnyForm.Left) & "," '2006.11.17增加save Space空间
        Fields(2) = VB6.PixelsToTwipsY(AnyForm.Height) & "," '2006.11.17增加save Space空间
        Fields(3) = VB6.PixelsToTwipsX(AnyForm.Width) '2006.11.17增加save Space空间
        ' The trailing commas in Fields(0) to Fields(2) yield exactly four numbers, in the order
        ' AdjustFormSizeAsLast2 reads them back.
        Value = Fields(0) + Fields(1) + Fields(2) + Fields(3)
        WritePrivateProfileString(lpApplicationName, UseName, Value, IniFile)
    End Sub
    'INI文件中的信息来设置Form标题和Position信息的路径
    Public Sub AdjustFormSizeAsLast2(ByRef AnyForm As System.Windows.Forms.Form, ByRef lpApplicationName As String)
        ' Reads the entry that WriteFormSize2 wrote, using the same section, key and file path,
        ' and converts each twips field back to pixels.
        Dim Copied As Short : Dim nCount As Integer
        Dim IniFile As String : Dim Value As String
        Dim ReturnedString As New VB6.FixedLengthString(128) : Dim Values As Single
        Dim tmp As Object : Dim i As Short
        Dim SubName As String

        SubName = AnyForm.Name
        IniFile = My.Application.Info.DirectoryPath + "\" + My.Application.Info.AssemblyName + ".INI"
        ' Copied is the number of characters placed in the 128-character buffer. With the ""
        ' default, a missing key or an empty value gives 0, and the form is centred instead.
        Copied = GetPrivateProfileString(lpApplicationName, SubName, "", ReturnedString.Value, 128, IniFile)
        If Copied = 0 Then
            MoveFormToCenter(AnyForm)
        Else
            ' Keeps only the copied characters and drops the fixed-length buffer's padding.
            Value = Left(ReturnedString.Value, Copied)
            i = 0
            nCount = 1
            Do
                ' nCount is passed ByRef and advances past each comma. For "1500,750,6000,9000"
                ' the calls return "1500" (nCount becomes 6), "750" (10), "6000" (15), then "9000"
                ' (nCount becomes 0). With fewer than four fields, nCount 0 makes the next call
                ' start again at position 1.
                tmp = ParseStringX(nCount, Value, ",") '2006.11.17从vbp文件中拷贝过来的CommonFunction
                ' The string converts to Single implicitly, so a non-numeric field raises
                ' InvalidCastException here.
                Values = tmp
                Select Case i '2006.11.17增加4种功能
                    Case 0 : AnyForm.Top = VB6.TwipsToPixelsY(Values)
                    Case 1 : AnyForm.Left = VB6.TwipsToPixelsX(Values)
                    ' Height and width are applied only to Fixed3D forms; forms with any other
                    ' border style get their position back but keep their designed size.
                    Case 2 : If AnyForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D Then AnyForm.Height = VB6.TwipsToPixelsY(Values)
                    Case 3 : If AnyForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D Then AnyForm.Width = VB6.TwipsToPixelsX(Values)
                End Select
                ' The loop always runs four times, one pass per stored field, and any extra fields
                ' in the entry are ignored.
                i = i + 1
            Loop Until i = 4 '2006.11.17迁就4种功能
        End If
    End Sub
    '将窗体移到屏幕中央
    Public Sub MoveFormToCenter(ByRef AnyForm As System.Windows.Forms.Form)
        ' Centres on the primary screen's full bounds, not on its working area. The result ends up
        ' in pixels: a screen 1920 wide and a form 800 wide give (1920 − 800) / 2 = 560 for the
        ' left edge.
        Dim Left_Pos As Single = (VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(AnyForm.Width)) / 2
        Dim Top_Pos As Single = (VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(AnyForm.Height)) / 2
        ' BoundsSpecified.Location makes SetBounds apply only X and Y, so the zero width and
        ' height are ignored.
        AnyForm.SetBounds(VB6.TwipsToPixelsX(Left_Pos), VB6.TwipsToPixelsY(Top_Pos), 0, 0, System.Windows.Forms.BoundsSpecified.Location)
    End Sub
    '从curPos开始取出到分隔符为止的一段字符串，并把curPos移到下一段的开头（没有下一段时为0）
    Public Function ParseStringX(ByRef curPos As Integer, ByVal Work As String, ByVal delimit As String) As String
        Dim Found As Integer
        Dim Delim_Len, j As Short
        Dim End_Pos, Start_Pos As Integer
        Dim Rest As String = Work
        Delim_Len = Len(delimit)
        If curPos < 1 Then
            Start_Pos = 1
        Else
            Start_Pos = curPos
        End If
        End_Pos = 0
        For j = 1 To Delim_Len
            ' Rest is cut to the text before each match, so a later delimiter character can only
            ' match earlier in the string. End_Pos therefore ends on the first delimiter of any
            ' kind.
            Found = InStr(Start_Pos, Rest, Mid(delimit, j, 1))
            If Found <> 0 Then
                Rest = Mid(Rest, 1, Found - 1)
                End_Pos = Found
            End If
        Next
        ' With no delimiter left, the rest of Work is returned and curPos is set to 0 to mark the
        ' end. Two adjacent delimiters return an empty piece.
        If End_Pos <> 0 Then
            ParseStringX = Mid(Work, Start_Pos, End_Pos - Start_Pos)
            curPos = End_Pos + 1
        Else
            ParseStringX = Mid(Work, Start_Pos)
            curPos = 0
        End If
    End Function
    '功能：将一些Error的初始化工作。
    '主要原理：该函数的实现主要是基于一个文件Error.INI
    '保存所有的Error，如果这些Error没有被修正，下次运行时重复的机械的错误还是
    '存在（最典型的例子就是你的手没有动，但是你的望远镜还是有0.1,0.2度的误差）
    Public Const Err_Fname As String = "Adjustment.INI"
    Public Latitude_Err As Double 'Error_Y(“加正减负”)
    Public Longitude_Err As Double 'Error_X(与实际也相反“加负减正”)
    ''' <summary>
    ''' GetLocationErr sets New_Lat and New_Lon as the nominal value minus the correction, folded
    ''' back into range.
    ''' </summary>
    Public New_Lat As Double '天文台的实际纬度
    Public New_Lon As Double '天文台的实际经度
    Public Site_Name As String '天文台名
    Public Site_Hight As Double '天文台海拔高度
    Public Latitude As Double '天文台的名义纬度
    Public Longitude As Double '天文台的名义经度
    Public N_Length As Double '天文台到北极的距离(这里没有考虑地球的周长不同)
    Public N_Graph As Double '天文台到北极的图上的距离(南半球为负)
    Public Const Max_Alt_Mark As Short = 90 '天文台所能看到的最高点(天顶)
    Public Const Rise_Moon As Short = 0 '月亮已经升上来了
    Public Const Set_Moon As Short = 1 '月亮还没有下山
    Public Const No_Moon As Short = 2 '既没有升起也没有下落
    Public Const All_Moon As Short = 3 '既有起也有落
    Public Moon_Stat As Short '三种状态
    Public Moon_Rise_Time As Double '月亮升起的时间
    Public Moon_Set_Time As Double '月亮落下的时间
    Public Moon_Rise_Point As Double '月亮升起的位置
    Public Moon_Set_Point As Double '月亮落下的位置
    Public LunarDay As String 'Label7
    Public Moon_RA As Double '月亮所在的Ra位置
    Public Moon_DEC As Double '月亮所在的DEC位置
    Public Angle_To_Moon As Double 'cVO.Sep(RA, DEC, Moon.RA, Moon.Dec, False)
    Public Const Max_Disp_Rows As Short = 16
    Public Const Siderial_Rate As Double = 15.041067
    Public Const Siderial_Day As Double = 0.99726958 '多一点
    Public Const Pi As Double = 3.14159265358979
    '画图条中固定的值
    Public Const Time_Interval As Short = 6 '每隔多少选择一个点
    Public Const Not_In_Dark As Short = -1 '没有黑夜，24小时都有太阳
    Public Const Data_Dim As Short = 150
    ''' <summary>
    ''' Declared bounds give 151 rows (0 to 150) and a single column at index 0.
    ''' </summary>
    Public MyData(Data_Dim, 0) As Double '要画图的数组
    Public rise As Double '开始的长度
    Public transit As Double '中点的长度
    Public set_Time As Double '结束的长度
    Public HA As Double

    Public Dark_Begin As Double '准备黑夜开始的时间
    Public Dark_End As Double '准备黑夜结束的时间
    Public Transit_Point As Double '中点在图上的所占的百分比
    Public Now_Point As Double '现在的位置所占的百分比
    '开始和结束的时的值
    Public Start_Time As Double
    Public End_Time As Double
    '用于填充数组
    Public Start_Point As Double
    Public End_Point As Double
    Public Cur_Paint_Time_Start As Double '开始时间
    Public Cur_Paint_Time_End As Double '结束时间
    '定义列的标识
    Public Const Col_Name As Short = 0
    Public Const Col_Desp As Short = 1
    Public Const Col_Rank As Short = 2
    Public Const Col_RA As Short = 3
    Public Const Col_DEC As Short = 4
    Public Const Col_Start As Short = 5
    Public Const Col_Trans As Short = 6
    Public Const Col_End As Short = 7
    Public Const Col_ExpTime As Short = 8
    Public Const Col_Hight As Short = 9
    Public Const Col_MaxHight As Short = 10
    Public Const Col_MidDate As Short = 11
    Public Const Col_Size As Short = 12
    ''' <summary>
    ''' Data_Col has 21 slots, indices 0 to 20.
    ''' </summary>
    Public Data_Col(20) As String
    Public Const Total_Col As Short = 13
    '一共有6个Panel
    Public Const Panel_Sky As Short = 1 '天空资源
    Public Const Panel_GPS As Short = 2 '创建或者导入GPS
    Public Const Panel_Moon As Short = 3 '月亮情况
    Public Const Panel_Load As Short = 4 '选择图片
    Public Const Panel_Count As Short = 5 '统计情况
    Public Const Panel_Output As Short = 6
    Public Const Panel_Num As Short = 6

    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public Declare Function URLDownloadToFile Lib "urlmon" Alias "URLDownloadToFileA" (ByVal pCaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwReserved As Integer, ByVal lpfnCB As Integer) As Integer
    '为其它软件的接口
    Public StarChart, Utils, RASCOMTheSky, RASCOMTele As Object
    Public Current_Hour As Double 'LST,(弧度)
    Public Current_LST As Double
    ''' <summary>
    ''' Used with SetWindowLong to replace a window's procedure. The previous procedure it returns
    ''' belongs in Oldwinproc or Oldwinproc_Detail, which the scroll handlers forward to.
    ''' </summary>
    Public Const GWL_WNDPROC As Short = (-4)
    Public Const WM_COMMAND As Integer = &H111
    Public Const WM_MBUTTONDOWN As Integer = &H207
    Public Const WM_MBUTTONUP As Integer = &H208
    Public Const WM_MOUSEWHEEL As Integer = &H20A
    Public Oldwinproc As Integer
    Public Oldwinproc_Detail As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal lpPrevWndFunc As Integer, ByVal hwnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Public Is_Sort As Boolean

    ''' <summary>
    ''' Creates the file if it is missing, then opens it with IOMode 8 (ForAppending), so each call
    ''' adds exactly one line at the end.
    ''' </summary>
    Public Function WriteLog(ByRef Text_Name As String, ByRef Log_Text As String) As Boolean
        Dim File_System, file As Object 'Add 2005-11-15
        File_System = CreateObject("Scripting.FileSystemObject")
        If Not FileExists(Text_Name) Then
            file = File_System.createtextfile(Text_Name)
            file.Close()
        End If
        file = File_System.OpenTextFile(Text_Name, 8)
        file.WriteLine(Log_Text)
        file.Close()
    End Function
    '判断文件是否存在
    Public Function FileExists(ByRef filespec As Object) As Object
        Dim File_System As Object
        File_System = CreateObject("Scripting.FileSystemObject")
        If File_System.fileExists(filespec) Then
            FileExists = True
        Else
            FileExists = False
        End If
    End Function
    '功能：获取保存的这个望远镜的Error，包括赤纬的，赤经的
    '主要原理：该函数的实现主要是基于一个文件Error.INI,直接读取，如果没有，则
    '报错，叫操作者首先运行Adjustment
    Public Sub GetLocationErr()
        Dim File_System, Index As Object
        ' Any failing statement is skipped. The corrections start at 0, so a missing line or a
        ' value that will not convert leaves that correction at 0.
        On Error Resume Next
        Latitude_Err = 0
        Longitude_Err = 0
        File_System = CreateObject("Scripting.FileSystemObject")
        Dim Fname As Object
        ' The path uses "/" as separator, which the Windows file APIs accept.
        Fname = My.Application.Info.DirectoryPath + "/" + Err_Fname
        ' With no file, a message is shown, both corrections stay 0, and New_Lat and New_Lon keep
        ' their previous values.
        If Not (FileExists(Fname)) Then
            MsgBox(Fname & "不存在。" & Chr(10) & Chr(10) & "请检查，重新运行本程序!")
            Exit Sub
        Else
        End If
        Dim Error_File As Object
        Error_File = File_System.OpenTextFile(Fname)
        Dim Lat_Line As Object
        Lat_Line = Error_File.ReadLine
        Index = InStr(1, Lat_Line, "=", CompareMethod.Text)
        ' Takes everything after the first "=": "Lat=0.25" gives Index 4 and Right(…, 8 − 4) =
        ' "0.25". A line without "=" gives Index 0, so the whole line is converted.
        Latitude_Err = CDbl(Right(Lat_Line, Len(Lat_Line) - Index))
        Dim Lon_Line As Object
        Lon_Line = Error_File.ReadLine
        Index = InStr(1, Lon_Line, "=", CompareMethod.Text)
        Longitude_Err = CDbl(Right(Lon_Line, Len(Lon_Line) - Index))
        Error_File.Close()
        ' Latitude and Longitude are the nominal site values and must already be set.
        New_Lat = Latitude - Latitude_Err
        New_Lon = Longitude - Longitude_Err
        ' Applies one 360-degree shift at most: 179.5 minus a correction of −1.0 gives 180.5,
        ' which becomes −179.5.
        If New_Lon > 180 Then
            New_Lon = New_Lon - 360
        End If
        If New_Lon < -180 Then
            New_Lon = New_Lon + 360
        End If
        ' Folds latitude back at the poles: 90.3 becomes 89.7, and −90.3 becomes −89.7.
        If New_Lat > 90 Then
            New_Lat = 180 - New_Lat
        End If
        If New_Lat < -90 Then
            New_Lat = -180 - New_Lat
        End If
    End Sub
    '功能：获取参数 的长度来进行比较，方便的进行选择操作。但是应该注意该函数必须保证
    '参数FileName已经组装好，包括完整的目录，否则会出错
    Public Function GetSizeofFile(ByRef FileName As Object) As Double
        ' Returns the size in kilobytes as a fraction, so 2048 bytes give 2 and 1536 give 1.5. A
        ' missing file returns 0, the same as an empty file.
        Dim File_System, file, Size As Object
        If Not FileExists(FileName) Then
            GetSizeofFile = 0
            Exit Function
        Else
        End If
        File_System = CreateObject("Scripting.FileSystemObject")
        file = File_System.GetFile(FileName)
        Size = file.Size
        GetSizeofFile = Size / 1024
    End Function
    ''' <summary>
    ''' Any error raised by DeleteFile, including a missing file, returns False instead of
    ''' propagating.
    ''' </summary>
    Public Function Delete_File(ByRef FileName As String) As Boolean
        Dim File_System As Object
        File_System = CreateObject("Scripting.FileSystemObject")
        On Error GoTo ErrorHandle
        File_System.deletefile(FileName)
        Delete_File = True
        Exit Function
ErrorHandle:
        Delete_File = False
    End Function
    ''' <summary>
    ''' Returns True both when the folder is created and when it already exists; any error returns
    ''' False.
    ''' </summary>
    Public Function Create_Folder(ByRef Path_Name As String) As Boolean
        Dim File_System As Object
        File_System = CreateObject("Scripting.FileSystemObject")
        On Error GoTo ErrorHandle
        If Not File_System.FolderExists(Path_Name) Then
            File_System.CreateFolder(Path_Name)
        End If
        Create_Folder = True
        Exit Function
ErrorHandle:
        Create_Folder = False
    End Function
    '功能：参考Excel中的CEILING函数，注意：返回值是一个整数
    '参数：NumA,表示传入的数值
    'NumB，表示最后要凑成的整数的间隔。
    '及表示返回的数必须是NumB的整数倍。
    Public Function CEILING(ByRef NumA As Double, ByRef NumB As Double) As Double
        Dim Count As Integer
        Count = 0
        Do While Count * NumB < NumA
            Count = Count + 1
        Loop
        CEILING = Count * NumB
    End Function
    '鼠标滚轮翻页
    Public Function FlexScroll(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Select Case wMsg
            Case WM_MOUSEWHEEL
                Select Case wParam
                    Case &HFF880000
                        SendKeys.Send("{PGDN}")
                    Case &H780000
                        SendKeys.Send("{PGUP}")
                End Select
        End Select
        ' Every message, including wheel messages already turned into keys, still reaches the
        ' procedure saved in Oldwinproc, so the window keeps its own handling.
        FlexScroll = CallWindowProc(Oldwinproc, hwnd, wMsg, wParam, lParam)
    End Function
    '鼠标滚轮翻页
    Public Function Detail_Scroll(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Select Case wMsg
            Case WM_MOUSEWHEEL
                Select Case wParam
                    Case &HFF880000
                        SendKeys.Send("{PGDN}")
                    Case &H780000
                        SendKeys.Send("{PGUP}")
                End Select
        End Select
        Detail_Scroll = CallWindowProc(Oldwinproc_Detail, hwnd, wMsg, wParam, lParam)
    End Function

    ''' <summary>
    ''' Layout follows the GDI+ startup input structure. Only GdiplusVersion is set (to 1), and the
    ''' other fields stay 0.
    ''' </summary>
    Private Structure GdiplusStartupInput
        Public GdiplusVersion As Integer
        Public DebugEventCallback As Integer
        Public SuppressBackgroundThread As Integer
        Public SuppressExternalCodecs As Integer
    End Structure

    ''' <summary>
    ''' Values follow the GDI+ Status codes; the calls here compare results only against Ok.
    ''' </summary>
    Private Enum GpStatus
        Ok = 0
        GenericError = 1
        InvalidParameter = 2
        OutOfMemory = 3
        ObjectBusy = 4
        InsufficientBuffer = 5
        NotImplemented = 6
        Win32Error = 7
        WrongState = 8
        Aborted = 9
        FileNotFound = 10
        ValueOverflow = 11
        AccessDenied = 12
        UnknownImageFormat = 13
        FontFamilyNotFound = 14
        FontStyleNotFound = 15
        NotTrueTypeFont = 16
        UnsupportedGdiplusVersion = 17
        GdiplusNotInitialized = 18
        PropertyNotFound = 19
        PropertyNotSupported = 20
    End Enum

    Private Declare Function GdiplusStartup Lib "gdiplus" (ByRef token As Integer, ByRef inputbuf As GdiplusStartupInput, Optional ByVal outputbuf As Integer = 0) As GpStatus
    Private Declare Function GdiplusShutdown Lib "gdiplus" (ByVal token As Integer) As GpStatus
    Private Declare Function GdipDrawImage Lib "gdiplus" (ByVal graphics As Integer, ByVal image As Integer, ByVal X As Single, ByVal Y As Single) As GpStatus
    Private Declare Function GdipDrawImageRect Lib "gdiplus" (ByVal graphics As Integer, ByVal image As Integer, ByVal X As Single, ByVal Y As Single, ByVal Width As Single, ByVal Height As Single) As GpStatus '新增，调整大小

    Private Declare Function GdipCreateFromHDC Lib "gdiplus" (ByVal hdc As Integer, ByRef graphics As Integer) As GpStatus
    Private Declare Function GdipDeleteGraphics Lib "gdiplus" (ByVal graphics As Integer) As GpStatus
    Private Declare Unicode Function GdipLoadImageFromFile Lib "gdiplus" (ByVal FileName As String, ByRef image As Integer) As GpStatus
    Private Declare Function GdipDisposeImage Lib "gdiplus" (ByVal image As Integer) As GpStatus
    ''' <summary>
    ''' Handles shared by PaintPng, GDI_Initialize and GDI_Terminate. They are reset to 0 at each
    ''' start.
    ''' </summary>
    Private gdip_pngImage As Integer
    Private gdip_Token As Integer
    Private gdip_Graphics As Integer
    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
    Private Picname As String

    '函数，读取图片的大小
    Private Declare Function GdipGetImageWidth Lib "gdiplus" (ByVal image As Integer, ByRef Width As Integer) As GpStatus
    Private Declare Function GdipGetImageHeight Lib "gdiplus" (ByVal image As Integer, ByRef Height As Integer) As GpStatus
    ''' <summary>
    ''' GDI+ is started and shut down on every call, and the image is drawn at its own pixel size
    ''' with its top-left corner at X, Y.
    ''' </summary>
    Public Sub PaintPng(ByVal sFileName As String, ByVal hdc As Integer, ByVal X As Integer, ByVal Y As Integer)
        GDI_Initialize()
        Dim imW, imH As Integer
        ' When no Graphics can be created for the device context, the image is never loaded or
        ' drawn.
        If GdipCreateFromHDC(hdc, gdip_Graphics) <> GpStatus.Ok Then
            GdiplusShutdown(gdip_Token)
        Else
            '得到文件短名并装载图片
            GdipLoadImageFromFile(StrConv(GetShortName(sFileName), VbStrConv.None), gdip_pngImage)
            GdipGetImageHeight(gdip_pngImage, imH)
            GdipGetImageWidth(gdip_pngImage, imW)
            GdipDrawImageRect(gdip_Graphics, gdip_pngImage, X, Y, imW, imH)
        End If
        ' Runs on both paths and releases the image, the graphics and the GDI+ session.
        GDI_Terminate()
    End Sub
    ''' <summary>
    ''' A failed startup is only printed to the debug output, and PaintPng carries on regardless.
    ''' </summary>
    Private Sub GDI_Initialize()
        Dim Startup_Input As GdiplusStartupInput
        Startup_Input.GdiplusVersion = 1
        gdip_Graphics = 0
        gdip_pngImage = 0
        '初始化gdi+
        If GdiplusStartup(gdip_Token, Startup_Input, 0) <> GpStatus.Ok Then
            Debug.Print("GDI初始失败！")
        End If
    End Sub
    ''' <summary>
    ''' The image and graphics objects are released before GdiplusShutdown ends the session they
    ''' belong to.
    ''' </summary>
    Private Sub GDI_Terminate()
        '先释放图片对象
        GdipDisposeImage(gdip_pngImage)
        '再释放画面对象
        GdipDeleteGraphics(gdip_Graphics)
        '最后shutdown
        GdiplusShutdown(gdip_Token)
    End Sub

    '得到文件短名
    Public Function GetShortName(ByVal sLongFileName As String) As String
        ' Asks for the 8.3 short form into a buffer of 255 spaces. The API writes a
        ' null-terminated string, so the text before the first Chr(0) is kept and trimmed.
        Dim sShortPathName As String
        sShortPathName = Space(255)
        GetShortPathName(sLongFileName, sShortPathName, 255)
        If InStr(sShortPathName, Chr(0)) > 0 Then
            GetShortName = Trim(Mid(sShortPathName, 1, InStr(sShortPathName, Chr(0)) - 1))
        Else
            GetShortName = Trim(sShortPathName)
        End If
    End Function
End Module
