' The simulated flat light and sensor behind the camera stand-ins (MaxIm.vb, TheSkyX.vb), and the
' FITS files they write and read. Each light frame's pixels are a bias level plus the light rate
' times the exposure, with shot noise, clipped at 65535; dark and bias frames get no light.
' The light rate, in ADU per second, is the setting CCD_FLAT_LIGHT_RATE (default 2000).

Friend Module FlatLight
    Friend Const SensorWidth As Integer = 320
    Friend Const SensorHeight As Integer = 240
    Friend Const CameraTemperature As Double = -20
    Friend ReadOnly WheelFilters As String() = {"Red", "Green", "Blue", "Lum", "Ha", "OIII", "SI", "Clr"}
    Private Const BiasLevel As Double = 1000
    Private ReadOnly Noise As New Random()

    ' Read at each exposure, so a change of the setting takes effect at once.
    Private Function LightRate() As Double
        Dim Setting As String = Environment.GetEnvironmentVariable("CCD_FLAT_LIGHT_RATE")
        If String.IsNullOrEmpty(Setting) Then Return 2000
        Return Double.Parse(Setting, CultureInfo.InvariantCulture)
    End Function

    Friend Function Expose(ByVal Seconds As Double, ByVal Light As Boolean) As Integer(,)
        Dim Level As Double = BiasLevel
        If Light Then Level += LightRate() * Seconds
        Dim Pixels(SensorHeight - 1, SensorWidth - 1) As Integer
        For Y As Integer = 0 To SensorHeight - 1
            For X As Integer = 0 To SensorWidth - 1
                Dim Gauss As Double = Math.Sqrt(-2 * Math.Log(1 - Noise.NextDouble())) * Math.Cos(2 * Math.PI * Noise.NextDouble())
                Pixels(Y, X) = CInt(Math.Max(0, Math.Min(65535, Level + Gauss * Math.Sqrt(Level))))
            Next
        Next
        Return Pixels
    End Function

    Friend Function Mean(ByVal Pixels As Integer(,), ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Double
        Dim Sum As Double = 0
        For Y As Integer = Y1 To Y2
            For X As Integer = X1 To X2
                Sum += Pixels(Y, X)
            Next
        Next
        Return Sum / ((X2 - X1 + 1) * (Y2 - Y1 + 1))
    End Function

    ' 16-bit FITS, unsigned values stored with BZERO 32768, header and data in 2880-byte blocks.
    Friend Sub WriteFits(ByVal FileName As String, ByVal Pixels As Integer(,), ByVal Seconds As Double)
        Dim Height As Integer = Pixels.GetLength(0), Width As Integer = Pixels.GetLength(1)
        Dim Header As New StringBuilder()
        For Each Card As String In {"SIMPLE  =                    T", "BITPIX  =                   16", "NAXIS   =                    2",
                                    "NAXIS1  = " & Width.ToString().PadLeft(20), "NAXIS2  = " & Height.ToString().PadLeft(20),
                                    "BZERO   =                32768", "BSCALE  =                    1",
                                    "EXPTIME = " & Seconds.ToString(CultureInfo.InvariantCulture).PadLeft(20), "END"}
            Header.Append(Card.PadRight(80))
        Next
        Dim Data(((Height * Width * 2 + 2879) \ 2880) * 2880 - 1) As Byte
        For Y As Integer = 0 To Height - 1
            For X As Integer = 0 To Width - 1
                Dim Stored As Integer = Pixels(Y, X) - 32768
                Data((Y * Width + X) * 2) = CByte((Stored >> 8) And &HFF)
                Data((Y * Width + X) * 2 + 1) = CByte(Stored And &HFF)
            Next
        Next
        Using Output As New FileStream(FileName, FileMode.Create)
            Dim HeaderBytes As Byte() = Encoding.ASCII.GetBytes(Header.ToString().PadRight(((Header.Length + 2879) \ 2880) * 2880))
            Output.Write(HeaderBytes, 0, HeaderBytes.Length)
            Output.Write(Data, 0, Data.Length)
        End Using
    End Sub

    Friend Function ReadFits(ByVal FileName As String) As Integer(,)
        Dim Bytes As Byte() = File.ReadAllBytes(FileName)
        Dim Keys As New Dictionary(Of String, String)
        Dim At As Integer = 0
        Do
            Dim Card As String = Encoding.ASCII.GetString(Bytes, At, 80)
            At += 80
            If Card.StartsWith("END ") Then Exit Do
            If Card.Substring(8, 2) = "= " Then Keys(Card.Substring(0, 8).Trim()) = Card.Substring(10).Split("/"c)(0).Trim()
        Loop
        At = ((At + 2879) \ 2880) * 2880
        ' Only 16-bit images are read here, and any other BITPIX throws, whereas the FITS standard
        ' also allows 8, 32 and 64-bit integer and -32 and -64 floating-point data.
        If Keys("BITPIX") <> "16" Then Throw New InvalidDataException(FileName & ": only 16-bit FITS images are read")
        Dim Width As Integer = CInt(Keys("NAXIS1")), Height As Integer = CInt(Keys("NAXIS2"))
        ' Only BZERO is applied and BSCALE is never read, unlike the FITS standard, where a pixel
        ' is BZERO plus BSCALE times the stored number, so a file with BSCALE other than 1 gives
        ' values not scaled by it.
        Dim Zero As Double = If(Keys.ContainsKey("BZERO"), Double.Parse(Keys("BZERO"), CultureInfo.InvariantCulture), 0)
        Dim Pixels(Height - 1, Width - 1) As Integer
        For Y As Integer = 0 To Height - 1
            For X As Integer = 0 To Width - 1
                Dim Index As Integer = At + (Y * Width + X) * 2
                Pixels(Y, X) = CInt(CShort(If(Bytes(Index) >= 128, CInt(Bytes(Index)) - 256, CInt(Bytes(Index))) * 256 + Bytes(Index + 1)) + Zero)
            Next
        Next
        Return Pixels
    End Function
End Module
