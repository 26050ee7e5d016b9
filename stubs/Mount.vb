' Stand-ins for TheSkyX's sky chart, utilities and telescope objects (TheSkyXAdaptor.StarChart,
' TheSkyXAdaptor.Utils, TheSkyXAdaptor.RASCOMTheSky, TheSkyX.sky6RASCOMTele): host program and
' mount not to be had here. The members the form calls; the mount keeps where it points and
' whether it tracks. The site is the settings CCD_SITE_LATITUDE and CCD_SITE_LONGITUDE, in
' degrees, north and east positive (default 40, 116.4).
Namespace TheSkyXAdaptor

    <ProgId("TheSkyXAdaptor.StarChart")>
    Public Class StarChart
        Public Sub UpdateSolarSystem()
        End Sub
    End Class

    <ProgId("TheSkyXAdaptor.Utils")>
    Public Class Utils
        ' Azimuth from north through east and altitude, in degrees, to right ascension in hours
        ' and declination in degrees, at the site and now.
        Public Function ConvertAzAltToRADec(ByVal Azimuth As Double, ByVal Altitude As Double) As Double()
            Dim Latitude As Double = Site("CCD_SITE_LATITUDE", 40) * Math.PI / 180
            Dim Az As Double = Azimuth * Math.PI / 180, Alt As Double = Altitude * Math.PI / 180
            Dim Dec As Double = Math.Asin(Math.Sin(Alt) * Math.Sin(Latitude) + Math.Cos(Alt) * Math.Cos(Latitude) * Math.Cos(Az))
            Dim HourAngle As Double = Math.Atan2(-Math.Sin(Az) * Math.Cos(Alt), Math.Cos(Latitude) * Math.Sin(Alt) - Math.Sin(Latitude) * Math.Cos(Alt) * Math.Cos(Az)) * 12 / Math.PI
            Dim Days As Double = (Date.UtcNow - New Date(2000, 1, 1, 12, 0, 0, DateTimeKind.Utc)).TotalDays
            Dim SiderealTime As Double = 18.697374558 + 24.06570982441908 * Days + Site("CCD_SITE_LONGITUDE", 116.4) / 15
            Dim RA As Double = (SiderealTime - HourAngle) Mod 24
            If RA < 0 Then RA += 24
            Return {RA, Dec * 180 / Math.PI}
        End Function

        Private Shared Function Site(ByVal Name As String, ByVal Standard As Double) As Double
            Dim Setting As String = Environment.GetEnvironmentVariable(Name)
            If String.IsNullOrEmpty(Setting) Then Return Standard
            Return Double.Parse(Setting, CultureInfo.InvariantCulture)
        End Function
    End Class

    <ProgId("TheSkyXAdaptor.RASCOMTheSky")>
    Public Class RASCOMTheSky
    End Class

End Namespace

Namespace TheSkyX

    <ProgId("TheSkyX.sky6RASCOMTele")>
    Public Class sky6RASCOMTele
        Public ReadOnly Property RA As Double
        Public ReadOnly Property Dec As Double
        Public ReadOnly Property Tracking As Boolean = True

        Public Sub Connect()
        End Sub

        Public Sub SlewToRaDec(ByVal TargetRA As Double, ByVal TargetDec As Double, ByVal TargetName As String)
            _RA = TargetRA
            _Dec = TargetDec
        End Sub

        ' On 1 starts tracking at the sidereal rate, 0 stops it; the rates are not simulated.
        Public Sub SetTracking(ByVal TrackingOn As Integer, ByVal IgnoreRates As Integer, ByVal RARate As Double, ByVal DecRate As Double)
            _Tracking = (TrackingOn = 1)
        End Sub
    End Class

End Namespace
