' Opening and closing a UDP port, and opening a COM port, through GalleVex's public calls.
Public Class PortTests

    <Fact>
    Public Sub OpenPortUDP_OpensClosesAndRefusesASecondOpen()
        Using oGV As New GalleVex.GalleVex
            ' The arguments are a local address, a mask and two port numbers, and a return of 0
            ' means the port opened.
            Assert.Equal(0, CInt(oGV.OpenPortUDP("127.0.0.1", "255.0.0.0", 47101, 47102)))
            Assert.Equal(17, CInt(oGV.DoFastScan()))  ' open: its fast scan has begun
            ' While a port is open, a second open returns &HFB, and the first port stays open
            ' because ClosePort still returns 0.
            Assert.Equal(&HFB, CInt(oGV.OpenPortUDP("127.0.0.1", "255.0.0.0", 47103, 47104)))
            Assert.Equal(0, CInt(oGV.ClosePort()))
            ' A scan returns 2 when no port is open, the same as after a failed COM open.
            Assert.Equal(2, CInt(oGV.DoFastScan()))   ' closed
        End Using
    End Sub

    <Fact>
    Public Sub ClosePort_AfterTraffic_RaisesNoJunkData()
        Using h As New NodeHarness("1:172:0000000001")
            h.GV.SetLogEventEnabled(True)
            Assert.Equal(0, CInt(h.GV.ClosePort()))
            ' The test passes only if WaitFor gives up after 2000 ms, meaning no Log event that
            ' mentions "malformed" followed the close.
            Assert.Throws(Of Xunit.Sdk.XunitException)(Function() h.WaitFor("Log", 2000, Function(e) CStr(e(1)).Contains("malformed")))
        End Using
    End Sub

    <Fact>
    Public Sub OpenPortCom_PortThatDoesNotExist_GivesSerialComOpenError()
        Using oGV As New GalleVex.GalleVex
            ' A COM port numbered 250 is expected not to exist, so the open returns &HFD.
            Assert.Equal(&HFD, CInt(oGV.OpenPortCom(250UI, 19200UI)))
            Assert.Equal(2, CInt(oGV.DoFastScan()))
        End Using
    End Sub

End Class
