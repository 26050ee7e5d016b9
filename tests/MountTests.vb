' The mount jobs, through the form; the stand-in mount (Module1's RASCOMTele) keeps where it
' points and whether it tracks.
Public Class MountTests

    ' Due south at 50 degrees from latitude 40 is on the celestial equator.
    <Fact>
    Public Sub GotoSlewsToTheWorkedOutPlaceThenStopsTracking()
        ' The site latitude comes from an environment variable. From latitude 40, due south at
        ' altitude 50 lies 90 − 50 = 40 degrees below the zenith, which is declination 40 − 40 =
        ' 0.
        Environment.SetEnvironmentVariable("CCD_SITE_LATITUDE", "40")
        WithForm(Sub(F)
                     F.Text_AZ_1st.Text = "180"
                     F.Text_Alt_1st.Text = "50"
                     F.Button_Goto.PerformClick()
                     ' Substring(11) drops each line's time stamp: eight characters of hh:mm:ss
                     ' plus three spaces.
                     Dim Lines As String() = F.List1.Items.Cast(Of Object).Select(Function(I) CStr(I).Substring(11)).ToArray()
                     Assert.Equal("赤道仪GOTO到目标位置成功!", Lines(0))
                     Assert.Equal("  Tele_RA0= " & FormatNumber(RASCOMTele.RA, 8) & "  Tele_DEC0=" & FormatNumber(RASCOMTele.Dec, 8), Lines(1))
                     Assert.InRange(CDbl(RASCOMTele.Dec), -0.000001, 0.000001)
                     Assert.InRange(CDbl(RASCOMTele.RA), 0, 24)
                     Assert.Equal("关闭跟踪成功, 可以拍摄平场", Lines(2))
                     Assert.False(RASCOMTele.Tracking)
                 End Sub)
    End Sub

    <Fact>
    Public Sub GotoWithAnAzimuthThatIsNotANumberFails()
        WithForm(Sub(F)
                     ' A non-numeric azimuth makes the goto fail; the log holds the failure, and
                     ' the button must be enabled again.
                     F.Text_AZ_1st.Text = "south"
                     F.Button_Goto.PerformClick()
                     Assert.Contains("Goto失败, ", Log(F))
                     Assert.DoesNotContain("GOTO到目标位置成功", Log(F))
                     Assert.True(F.Button_Goto.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TrackingButtonsTurnTheMountsTrackingOffAndOn()
        WithForm(Sub(F)
                     F.Button_Trackoff.PerformClick()
                     Assert.False(RASCOMTele.Tracking)
                     Assert.EndsWith("关闭赤道仪跟踪成功!", Log(F))
                     F.Button_Trackon.PerformClick()
                     Assert.True(RASCOMTele.Tracking)
                     Assert.EndsWith("打开赤道仪跟踪成功!", Log(F))
                 End Sub)
    End Sub

End Class
