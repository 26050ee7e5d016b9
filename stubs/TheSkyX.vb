' Stand-ins for TheSkyX's camera objects (TheSkyX.ccdsoftCamera, TheSkyX.SelectedHardware,
' TheSkyX.ccdsoftImage), host program and device not to be had here: the members the form calls,
' taking frames of the simulated flat light (FlatLight.vb) and keeping them as FITS files.
Namespace TheSkyX

    <ProgId("TheSkyX.ccdsoftCamera")>
    Public Class ccdsoftCamera
        ' Where TakeImage saves its frames when AutoSaveOn is set.
        Private Shared ReadOnly ImageFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SkyX Images")
        Private Shared Saved As Integer = 0

        Public Property BinX As Integer = 1
        Public Property BinY As Integer = 1
        Public Property Asynchronous As Integer
        Public Property AutoSaveOn As Integer
        Public Property ImageReduction As Integer
        Public Property SaveImagesWithUTC As Boolean
        ' 1 light, 2 bias, 3 dark, 4 flat.
        Public Property Frame As Integer = 1
        Public Property FilterIndexZeroBased As Integer
        Public Property ExposureTime As Double
        Public Property ToNewWindow As Boolean
        Public ReadOnly Property Temperature As Double = CameraTemperature
        Public ReadOnly Property filterWheelIsConnected As Boolean = True
        Public ReadOnly Property LastImageFileName As String
        Private ReadyAt As Date

        Public Sub Connect()
        End Sub

        Public Function szFilterName(ByVal Index As Integer) As String
            Return WheelFilters(Index)
        End Function

        ' Light and flat frames see the light, bias and dark frames do not; the exposure is complete
        ' once its time has passed.
        Public Sub TakeImage()
            Dim Pixels As Integer(,) = FlatLight.Expose(ExposureTime, Frame = 1 Or Frame = 4)
            If AutoSaveOn <> 0 Then
                IO.Directory.CreateDirectory(ImageFolder)
                Saved += 1
                _LastImageFileName = IO.Path.Combine(ImageFolder, "Image_" & Now.ToString("yyyyMMdd_HHmmss") & "_" & Saved & ".fit")
                WriteFits(LastImageFileName, Pixels, ExposureTime)
            End If
            ReadyAt = Now.AddSeconds(ExposureTime)
        End Sub

        Public ReadOnly Property IsExposureComplete As Integer
            Get
                Return If(Now >= ReadyAt, 1, 0)
            End Get
        End Property
    End Class

    <ProgId("TheSkyX.SelectedHardware")>
    Public Class SelectedHardware
        Public ReadOnly Property cameraModel As String = "Simulated CCD"
        Public ReadOnly Property filterWheelModel As String = "Simulated filter wheel"
    End Class

    <ProgId("TheSkyX.ccdsoftImage")>
    Public Class ccdsoftImage
        Private Pixels As Integer(,)

        Public Property Path As String
        Public Property Visible As Boolean

        Public Sub Open()
            Pixels = ReadFits(Path)
        End Sub

        Public Sub Close()
            Pixels = Nothing
        End Sub

        Public ReadOnly Property averagePixelValue As Double
            Get
                Return Mean(Pixels, 0, 0, Pixels.GetLength(1) - 1, Pixels.GetLength(0) - 1)
            End Get
        End Property
    End Class

End Namespace
