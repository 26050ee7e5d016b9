' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is
' not to be had here: only the members the program calls.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        Private ReadOnly TwipsPerPixelX, TwipsPerPixelY As Double

        Sub New()
            Using Screen As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
                TwipsPerPixelX = 1440 / Screen.DpiX
                TwipsPerPixelY = 1440 / Screen.DpiY
            End Using
        End Sub

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixelX
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixelY
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixelX
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixelY
        End Function

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        Public Function GetItemString(ByVal LB As ListBox, ByVal Index As Integer) As String
            Return LB.GetItemText(LB.Items(Index))
        End Function
    End Module

    ' A string that always holds exactly its given number of characters.
    Public Class FixedLengthString
        Private ReadOnly Length As Integer
        Private Text As String

        Public Sub New(ByVal MaxChars As Integer)
            Length = MaxChars
            Text = Space(MaxChars)
        End Sub

        Public Property Value As String
            Get
                Return Text
            End Get
            Set(ByVal NewValue As String)
                Text = Left(NewValue & Space(Length), Length)
            End Set
        End Property
    End Class

End Namespace
