' Stand-in for the Windows shell's Shell.Application, not to be had here: BrowseForFolder shows a
' Windows Forms folder dialog and hands back the chosen folder as the shell does.
<ProgId("Shell.Application")>
Public Class ShellApplication
    ' Nothing on cancel.
    Public Function BrowseForFolder(ByVal Hwnd As Integer, ByVal Title As String, ByVal Options As Integer, Optional ByVal RootFolder As Object = Nothing) As ShellFolder
        Using Dialog As New FolderBrowserDialog With {.Description = Title}
            If Dialog.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return New ShellFolder(Dialog.SelectedPath)
        End Using
    End Function
End Class

Public Class ShellFolder
    Private ReadOnly FolderPath As String

    Friend Sub New(ByVal FolderPath As String)
        Me.FolderPath = FolderPath
    End Sub

    Public ReadOnly Property Title As String
        Get
            Return Path.GetFileName(FolderPath)
        End Get
    End Property

    Public ReadOnly Property ParentFolder As ShellFolder
        Get
            Return New ShellFolder(Path.GetDirectoryName(FolderPath))
        End Get
    End Property

    Public Function ParseName(ByVal Name As String) As ShellFolderItem
        Return New ShellFolderItem(Path.Combine(FolderPath, Name))
    End Function
End Class

Public Class ShellFolderItem
    Public ReadOnly Property Path As String

    Friend Sub New(ByVal ItemPath As String)
        Path = ItemPath
    End Sub
End Class
