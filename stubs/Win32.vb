' Stand-ins for the Windows DLL functions that the program calls (kernel32 and user32), which are
' not to be had here. Same names and shapes as the Declare lines they replace.

Public Module Kernel32

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ' Copies the key's value (or the default) into lpReturnedString and returns its length.
    ' The buffer is ByRef because a managed string cannot be filled in place.
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim Lines As List(Of String) = ReadLines(lpFileName)
        Dim Found As Integer = FindKey(Lines, lpApplicationName, lpKeyName)
        Dim Result As String = lpDefault
        If Found >= 0 Then Result = Mid(Lines(Found), InStr(Lines(Found), "=") + 1).Trim()
        Result = Left(Result, nSize - 1)
        lpReturnedString = Result
        Return Len(Result)
    End Function

    ' Sets key=value in the section, adding the key, the section or the file when missing.
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim Lines As List(Of String) = ReadLines(lpFileName)
        Dim Found As Integer = FindKey(Lines, lpApplicationName, lpKeyName)
        If Found >= 0 Then
            Lines(Found) = lpKeyName & "=" & lpString
        Else
            Dim Section As Integer = Lines.FindIndex(Function(L) IsSection(L, lpApplicationName))
            If Section < 0 Then
                Lines.Add("[" & lpApplicationName & "]")
                Section = Lines.Count - 1
            End If
            Dim Last As Integer = Section
            Do While Last + 1 < Lines.Count AndAlso Not Lines(Last + 1).TrimStart().StartsWith("[")
                Last += 1
            Loop
            Lines.Insert(Last + 1, lpKeyName & "=" & lpString)
        End If
        File.WriteAllLines(lpFileName, Lines)
        Return 1
    End Function

    Private Function ReadLines(ByVal FileName As String) As List(Of String)
        If Not File.Exists(FileName) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(FileName))
    End Function

    Private Function IsSection(ByVal Line As String, ByVal Name As String) As Boolean
        Return String.Equals(Line.Trim(), "[" & Name & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ' Index of the key's line within the section, or -1.
    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String) As Integer
        Dim InSection As Boolean = False
        For i As Integer = 0 To Lines.Count - 1
            Dim Line As String = Lines(i).Trim()
            If Line.StartsWith("[") Then
                InSection = IsSection(Line, Section)
            ElseIf InSection AndAlso InStr(Line, "=") > 0 AndAlso String.Equals(Left(Line, InStr(Line, "=") - 1).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function

End Module

Public Module User32

    ' hWndInsertAfter -1 puts the window on top of all others, -2 drops that; flag 1 keeps the
    ' size and flag 2 keeps the position.
    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        Dim Window As Form = TryCast(Control.FromHandle(New IntPtr(hwnd)), Form)
        If Window Is Nothing Then Return 0
        If hWndInsertAfter = -1 Or hWndInsertAfter = -2 Then Window.TopMost = (hWndInsertAfter = -1)
        If (wFlags And 2) = 0 Then Window.Location = New Drawing.Point(X, Y)
        If (wFlags And 1) = 0 Then Window.Size = New Drawing.Size(cx, cy)
        Return 1
    End Function

End Module
