' Holds the main window's controls and the values its handlers share: text boxes, buttons, radio
' buttons, a list box, labels and a progress bar, plus fields for filter count, path, frame
' counts, exposure-time limits, bin mode and a stop flag. Fixed settings such as file names, the
' maximum pixel value and frame-type codes are constants. The class also declares the Windows
' ShellExecute entry point for opening files or folders through the shell.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class Main_Form
    Inherits System.Windows.Forms.Form
#Region "Windows 窗体设计器生成的代码 "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        ' InitializeComponent must run here before any handler touches the control fields below,
        ' because they stay Nothing until it builds them.
        MyBase.New()
        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub
    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so owned components are released
        ' then; on the finalizer path only the base cleanup runs.
        If Disposing Then
            ' The container is created only when the designer adds components that need it, so it
            ' may be Nothing.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls' events with Handles clauses;
    ''' ToolTip1 above raises none that are handled, so it omits WithEvents.
    ''' </summary>
    Public WithEvents ADU_Text As System.Windows.Forms.TextBox
    Public WithEvents Dir_Command As System.Windows.Forms.Button
    Public WithEvents Target_Text As System.Windows.Forms.TextBox
    Public WithEvents Max_Exp_Time_Text As System.Windows.Forms.TextBox
    Public WithEvents Min_Exp_Time_Text As System.Windows.Forms.TextBox
    Public WithEvents FlatNum_Text As System.Windows.Forms.TextBox
    Public WithEvents Path_Text As System.Windows.Forms.TextBox
    Public WithEvents FilterNum_Text As System.Windows.Forms.TextBox
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Stop_Command As System.Windows.Forms.Button
    Public WithEvents Start_Command As System.Windows.Forms.Button
    Public WithEvents Get_CCD_Infor_Command As System.Windows.Forms.Button
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents FW_Label As System.Windows.Forms.Label
    Public WithEvents CCD_Label As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Test_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Flat_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Button_Goto As System.Windows.Forms.Button
    Friend WithEvents Button_Trackon As System.Windows.Forms.Button
    Friend WithEvents Button_Trackoff As System.Windows.Forms.Button
#End Region

    ''' <summary>
    ''' Short holds only -32768 to 32767, which bounds the filter and frame counts kept here.
    ''' </summary>
    Private Total_Filter As Short
    Private File_Path As String
    Private Flat_Number As Short
    Private Flat_Dark_Number As Short
    Private Min_Flat_Exp_Time As Double
    Private Max_Flat_Exp_Time As Double
    Private Bin_Mode As Short
    Private Exit_Start As Boolean
    Private Max_Test_Exp_Time As Double
    Private Const Flatfile_Name As String = "Flat.ini"
    Private Const Linear_FileName As String = "线性度.txt"
    Private Const _Debug_Mode As Boolean = False
    Private Const Test_Interval As Integer = 1
    Private Const Test_Ratio As Double = 1.2
    Private Const Mode_Maxim As Integer = 0
    Private Const Mode_SkyX As Integer = 1
    Private Const Sky_Light As Integer = 1
    Private Const Sky_Bias As Integer = 2
    Private Const Sky_Dark As Integer = 3
    Private Const Sky_Flat As Integer = 4
    Private Const Flat1_Test_Value1 As Double = 1100
    Private Const Flat1_Test_Value2 As Double = 1850
    Private Const Log_Fname As String = "@平场拍摄操作记录.log"
    ''' <summary>
    ''' Unlike the constant upper limit below, the lower limit is a field, so it can be changed
    ''' while the program runs.
    ''' </summary>
    Private Flat_Value_Min As Double
    Private Const Flat_Value_Max As Integer = 65500
    Private Begin_Flat_Exp_Time As Double
    Private Flat_Time_Step As Double
    Private Const Exp_Delay_Time As Short = 5
    Private Const Default_Min_Exptime As Double = 0
    ''' <summary>
    ''' Dark and Flat are distinct Short codes used to tell the two frame types apart.
    ''' </summary>
    Private Const Dark As Short = 0
    Private Const Flat As Short = 1

    ''' <summary>
    ''' Binds to the ANSI ShellExecuteA export, so the string arguments are passed as ANSI; by Win32
    ''' convention, a return above 32 means the request succeeded.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
End Class
