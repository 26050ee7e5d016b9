' Stand-in for the Windows scripting runtime's Scripting.FileSystemObject, which is not to be had
' here: the called members, doing real file work.

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return File.Exists(FileSpec)
    End Function

    Public Function FolderExists(ByVal FolderSpec As String) As Boolean
        Return Directory.Exists(FolderSpec)
    End Function

    Public Sub CreateFolder(ByVal FolderName As String)
        Directory.CreateDirectory(FolderName)
    End Sub

    Public Function CreateTextFile(ByVal FileName As String) As TextStream
        Return New TextStream(New StreamWriter(New FileStream(FileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)))
    End Function

    ' IOMode 1 reads, 2 writes over the file, 8 appends to it. Another stream may write to the
    ' same file meanwhile, as a log written from within a log call does.
    Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As Integer = 1) As TextStream
        If IOMode = 1 Then Return New TextStream(New StreamReader(FileName))
        Return New TextStream(New StreamWriter(New FileStream(FileName, If(IOMode = 8, FileMode.Append, FileMode.Create), FileAccess.Write, FileShare.ReadWrite)))
    End Function

    Public Function GetFile(ByVal FilePath As String) As FileItem
        Return New FileItem(New FileInfo(FilePath))
    End Function

    Public Sub DeleteFile(ByVal FileSpec As String)
        File.Delete(FileSpec)
    End Sub

End Class

Public Class TextStream
    Private ReadOnly Reader As StreamReader
    Private ReadOnly Writer As StreamWriter

    Friend Sub New(ByVal Reader As StreamReader)
        Me.Reader = Reader
    End Sub

    Friend Sub New(ByVal Writer As StreamWriter)
        Me.Writer = Writer
    End Sub

    Public Function ReadLine() As String
        If Reader.EndOfStream Then Throw New EndOfStreamException("Input past end of file")
        Return Reader.ReadLine()
    End Function

    Public Sub WriteLine(ByVal Text As String)
        Writer.WriteLine(Text)
    End Sub

    Public Sub Close()
        If Reader IsNot Nothing Then Reader.Close()
        If Writer IsNot Nothing Then Writer.Close()
    End Sub
End Class

Public Class FileItem
    Private ReadOnly Info As FileInfo

    Friend Sub New(ByVal Info As FileInfo)
        Me.Info = Info
    End Sub

    Public ReadOnly Property Size As Long
        Get
            Return Info.Length
        End Get
    End Property
End Class
