Imports System.IO
Imports System.Threading
Imports CCD自动拍摄平场工具

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Opens the program's main window on a UI thread of its own, as the program's start does, hands
' it to a test and closes it after.
Friend Module FormRunner
    ' The folder of CCD.exe, where the program keeps its settings and logs.
    Friend ReadOnly ExeFolder As String = Path.GetDirectoryName(GetType(Main_Form).Assembly.Location)

    Friend Sub WithForm(ByVal Body As Action(Of Main_Form))
        Dim Failure As Exception = Nothing
        Dim UI As New Thread(Sub()
                                 Try
                                     Dim Form As New Main_Form
                                     Form.Show()
                                     Application.DoEvents()
                                     Try
                                         Body(Form)
                                     Finally
                                         Form.Close()
                                     End Try
                                 Catch ex As Exception
                                     Failure = ex
                                 End Try
                             End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        UI.Join()
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    Friend Function InExeFolder(ByVal Name As String) As String
        Return Path.Combine(ExeFolder, Name)
    End Function
End Module
