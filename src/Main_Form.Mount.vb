' Handles button clicks that command the telescope through RASCOMTele. The GOTO button converts
' the azimuth and altitude typed into two text boxes to RA/Dec, slews there, and then turns
' tracking off. Two other buttons switch tracking off or on. Every handler first calls Sky_Init
' and stops if it returns False, and each logs exceptions instead of letting them propagate.
' Release_Resource drops the shared sky, chart, utility and telescope references.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math

Partial Class Main_Form

    Inherits System.Windows.Forms.Form


#Region "大体框架和主要函数"

#Region "赤道仪函数"

#Region "赤道仪控制按钮"

    Private Sub Button_Goto_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button_Goto.Click

        Try

            ' Disabled so a repeat click cannot start another slew while this one runs; every exit
            ' path below re-enables it.
            Button_Goto.Enabled = False

            If Not Sky_Init() Then
                Button_Goto.Enabled = True
                Exit Sub
            End If

            '更新天空状态
            StarChart.UpdateSolarSystem()

            '跳转赤道仪
            Dim pos_RaDec As Object = Utils.ConvertAzAltToRADec(CDbl(Text_AZ_1st.Text), CDbl(Text_Alt_1st.Text))
            ' pos_RaDec is late-bound, with element 0 read as RA and element 1 as Dec; non-numeric
            ' box text makes CDbl throw into the Catch.
            Dim Tele_RA0 As Double = pos_RaDec(0), Tele_DEC0 As Double = pos_RaDec(1)

            ' After the slew, tracking is switched off with the same SetTracking arguments that
            ' Button_Trackoff_Click uses.
            RASCOMTele.SlewToRaDec(Tele_RA0, Tele_DEC0, "")
            Write_Log("赤道仪GOTO到目标位置成功!")
            System.Windows.Forms.Application.DoEvents()
            Write_Log("  Tele_RA0= " & FormatNumber(Tele_RA0, 8) & "  Tele_DEC0=" & FormatNumber(Tele_DEC0, 8))

            '关闭跟踪
            RASCOMTele.SetTracking(0, 1, 0, 0)
            Write_Log("关闭跟踪成功, 可以拍摄平场")

            Button_Goto.Enabled = True

        Catch ex As Exception
            Button_Goto.Enabled = True
            Write_Log("Goto失败, " & ex.Message)
        End Try

    End Sub

    '关闭跟踪
    Private Sub Button_Trackoff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button_Trackoff.Click

        Try
            If Not Sky_Init() Then Exit Sub

            RASCOMTele.SetTracking(0, 1, 0, 0)
            Write_Log("关闭赤道仪跟踪成功!")

        Catch ex As Exception
            Write_Log("关闭赤道仪跟踪失败, " & ex.Message)
        End Try

    End Sub

    '打开恒星跟踪
    Private Sub Button_Trackon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button_Trackon.Click

        Try
            If Not Sky_Init() Then Exit Sub

            ' This call differs from the tracking-off call only in its first argument, 1 instead
            ' of 0.
            RASCOMTele.SetTracking(1, 1, 0, 0)
            Write_Log("打开赤道仪跟踪成功!")

        Catch ex As Exception
            Write_Log("打开赤道仪跟踪失败, " & ex.Message)
        End Try

    End Sub

#End Region

#End Region

#Region "程序退出，资源释放"

    Public Sub Release_Resource()

        Try


            ' Only the references are cleared; nothing here disposes the objects.
            RASCOMTheSky = Nothing
            StarChart = Nothing
            Utils = Nothing
            RASCOMTele = Nothing

        Catch ex As Exception
            Write_Log(ex.Message)
        End Try

    End Sub

#End Region

#End Region


End Class
