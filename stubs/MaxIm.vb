' Stand-in for MaxIm DL's camera object (MaxIm.CCDCamera), host program and device not to be had
' here: the members the form calls, exposing frames of the simulated flat light (FlatLight.vb).
Namespace MaxIm

    <ProgId("MaxIm.CCDCamera")>
    Public Class CCDCamera
        Public Property LinkEnabled As Boolean
        Public Property DisableAutoShutdown As Boolean
        Public Property BinX As Short = 1
        Public Property BinY As Short = 1
        Public ReadOnly Property CameraName As String = "Simulated CCD"
        Public ReadOnly Property Temperature As Double = CameraTemperature
        Public ReadOnly Property HasFilterWheel As Boolean = True
        Public ReadOnly Property FilterWheelName As String = "Simulated filter wheel"
        Public ReadOnly Property FilterNames As String() = WheelFilters
        Public ReadOnly Property Document As Document
        Private ReadyAt As Date

        ' Light 1 is a light frame, 0 a dark one; the image is ready once the exposure time has passed.
        Public Sub Expose(ByVal Duration As Double, ByVal Light As Integer, Optional ByVal Filter As Integer = -1)
            _Document = New Document(FlatLight.Expose(Duration, Light = 1), Duration)
            ReadyAt = Now.AddSeconds(Duration)
        End Sub

        Public ReadOnly Property ImageReady As Boolean
            Get
                Return Document IsNot Nothing AndAlso Now >= ReadyAt
            End Get
        End Property

        Public Function SaveImage(ByVal Filename As String) As Boolean
            WriteFits(Filename, Document.Pixels, Document.Seconds)
            Return True
        End Function
    End Class

    Public Class Document
        Friend ReadOnly Pixels As Integer(,)
        Friend ReadOnly Seconds As Double

        Friend Sub New(ByVal Pixels As Integer(,), ByVal Seconds As Double)
            Me.Pixels = Pixels
            Me.Seconds = Seconds
        End Sub

        Public ReadOnly Property XSize As Integer
            Get
                Return Pixels.GetLength(1)
            End Get
        End Property

        Public ReadOnly Property YSize As Integer
            Get
                Return Pixels.GetLength(0)
            End Get
        End Property

        ' Over the pixels from (X1, Y1) to (X2, Y2): the highest value, the standard deviation and
        ' the mean.
        Public Function CalcAreaInfo(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Double()
            Dim Average As Double = Mean(Pixels, X1, Y1, X2, Y2)
            Dim Squares As Double = 0, Highest As Integer = 0
            For Y As Integer = Y1 To Y2
                For X As Integer = X1 To X2
                    Squares += (Pixels(Y, X) - Average) ^ 2
                    Highest = Math.Max(Highest, Pixels(Y, X))
                Next
            Next
            Return {Highest, Math.Sqrt(Squares / ((X2 - X1 + 1) * (Y2 - Y1 + 1))), Average}
        End Function
    End Class

End Namespace
