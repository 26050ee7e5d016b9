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
        UI.IsBackground = True
        UI.Start()
        If Not UI.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The window did not close: a dialog was left open?")
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ' Presses the given buttons in turn on the message boxes that the form shows from now on, and
    ' keeps their texts.
    Friend Function AnswerMessageBoxes(ByVal ParamArray Answers As DialogResult()) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Answered As New HashSet(Of Form)
        Dim Watcher As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Watcher.Tick, Sub()
                                     For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.GetType().Name = "MessageBoxForm" AndAlso Answered.Add(F)).ToList()
                                         Texts.Add(CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)))
                                         Box.DialogResult = Answers(Math.Min(Texts.Count, Answers.Length) - 1)
                                     Next
                                 End Sub
        Watcher.Start()
        Return Texts
    End Function

    ' Picks the given folder in the folder dialog that the form opens from now on and presses OK;
    ' Nothing presses Cancel.
    Friend Sub AnswerFolderDialog(ByVal Folder As String)
        Dim Watcher As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Watcher.Tick, Sub()
                                     Dim Dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.GetType().Name = "DialogForm")
                                     If Dialog Is Nothing Then Return
                                     Watcher.Stop()
                                     Dim Tree As TreeView = Dialog.Controls.OfType(Of TreeView).Single()
                                     If Folder IsNot Nothing Then Tree.GetType().GetProperty("SelectedPath").SetValue(Tree, Folder)
                                     Dialog.Controls.OfType(Of Button).Single(Function(B) B.Text = If(Folder Is Nothing, "Cancel", "OK")).PerformClick()
                                 End Sub
        Watcher.Start()
    End Sub

    ' The log list's lines, one string.
    Friend Function Log(ByVal F As Main_Form) As String
        Return String.Join(vbLf, F.List1.Items.Cast(Of Object))
    End Function

    Friend Function InExeFolder(ByVal Name As String) As String
        Return Path.Combine(ExeFolder, Name)
    End Function
End Module
