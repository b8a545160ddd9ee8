' Scanning, node configuration, node control and the log, through GalleVex's public calls, against the
' stand-in node.
Public Class NodeTests

    <Fact>
    Public Sub Scan_FindsTwoNodesOfDifferentProducts()
        ' With bScan False the harness leaves the port closed, so this test opens it and watches
        ' the scan itself.
        Using h As New NodeHarness("1:172:00000000A1 2:164:00000000B2", False)
            Assert.Equal(0, CInt(h.GV.OpenPortUDP("127.0.0.1", "255.0.0.0", CUInt(h.iNodePort + 1), CUInt(h.iNodePort))))
            ' Both NodeConnected events are taken and sorted by address (element 1), since their
            ' arrival order is not fixed.
            Dim lFound = {h.WaitFor("NodeConnected"), h.WaitFor("NodeConnected")}.OrderBy(Function(e) CUInt(e(1))).ToArray()
            Assert.Equal({"NodeConnected", 1UI, CByte(0), CByte(172), "00182400000000A1"}, lFound(0))
            Assert.Equal({"NodeConnected", 2UI, CByte(0), CByte(164), "00182400000000B2"}, lFound(1))
            Assert.Equal("Flexy2 Offline KXP", h.GV.NetworkScanGetProductName(172))
            Assert.Equal("Biomax2 Online KXP", h.GV.NetworkScanGetProductName(164))
            ' The fast scan completes on its own within 12 s here, with both flags False; a new
            ' fast scan can then be started.
            Assert.Equal({"FastScanCompleted", False, False}, h.WaitFor("FastScanCompleted", 12000))
            Assert.Equal(0, CInt(h.GV.DoFastScan()))
        End Using
    End Sub

    <Fact>
    Public Sub SilentNode_IsDisconnected()
        Using h As New NodeHarness("1:160:0000000001")
            ' "1 off" silences node 1, so the reset is cancelled with code 3 at element 5.
            h.Type("1 off")
            Assert.Equal(0, CInt(h.GV.HotReset(1UI)))                       ' full protocol: never acknowledged
            Assert.Equal(CByte(3), h.WaitFor("InstructionCancelled", 5000)(5))
            Assert.Equal(0, CInt(h.GV.TestNodeLink(1UI)))
            Assert.Equal(1UI, h.WaitFor("NodeDisconnected", 20000)(1))
            ' A 1 ms timeout means this second cancellation, with code 1, must already have been
            ' recorded by the time the disconnect was seen.
            Assert.Equal({"InstructionCancelled", 1UI, CByte(0), CByte(160), "0018240000000001", CByte(1)}, h.WaitFor("InstructionCancelled", 1))
        End Using
    End Sub

    <Fact>
    Public Sub ScanSettings_AreSetAndReadBack()
        Using h As New NodeHarness("1:160:0000000001")
            Dim uiPeriod As UInteger, uiUpper As UInteger, ucFactor As Byte
            Assert.Equal(0, CInt(h.GV.NetworkScanSetSlowScanClockPeriod(200)))
            Assert.Equal(0, CInt(h.GV.NetworkScanSetSlowScanUpperAddress(5)))
            Assert.Equal(0, CInt(h.GV.NetworkScanSetSlowScanKeepAliveFactor(4)))
            Assert.Equal(0, CInt(h.GV.NetworkScanSetLatency(True)))
            Assert.Equal(0, CInt(h.GV.NetworkScanGetSlowScanClockPeriod(uiPeriod)))
            Assert.Equal(0, CInt(h.GV.NetworkScanGetSlowScanUpperAddress(uiUpper)))
            Assert.Equal(0, CInt(h.GV.NetworkScanGetSlowScanKeepAliveFactor(ucFactor)))
            Assert.Equal({200UI, 5UI, CUInt(4)}, {uiPeriod, uiUpper, CUInt(ucFactor)})
            ' Values the call does not accept, such as period 20 or upper address 0, return 18.
            Assert.Equal(18, CInt(h.GV.NetworkScanSetSlowScanClockPeriod(20)))
            Assert.Equal(18, CInt(h.GV.NetworkScanSetSlowScanUpperAddress(0)))
        End Using
    End Sub

    <Fact>
    Public Sub Configuration_WriteReadFactoryStore()
        Using h As New NodeHarness("1:174:0000000001")
            Assert.Equal(0, CInt(h.GV.WriteCFG(1UI, 2, 300, &H5A)))
            Assert.Equal({"AnsWriteCFG", 1UI, "0018240000000001", CByte(2), 300UI}, h.WaitFor("AnsWriteCFG"))
            ' Reading 3 bytes from 299 covers the byte written at 300: "00" at 299, "5A" at 300,
            ' "00" at 301.
            Assert.Equal(0, CInt(h.GV.ReadCFG(1UI, 2, 299, 3)))
            Assert.Equal("005A00", h.WaitFor("AnsReadCFG")(5))
            Assert.Equal(0, CInt(h.GV.LoadFactoryCFG(1UI, 2)))
            h.WaitFor("AnsLoadFactoryCFG")
            ' ReadCFG also takes the node's EUI64 string; after the factory load, byte 300 reads
            ' back "00".
            Assert.Equal(0, CInt(h.GV.ReadCFG("0018240000000001", 2, 300, 1)))
            Assert.Equal("00", h.WaitFor("AnsReadCFG")(5))
            Assert.Equal(0, CInt(h.GV.StoreCFG(1UI)))
            h.WaitFor("AnsStoreCFG")
        End Using
    End Sub

    <Fact>
    Public Sub NodeControl_AnswersWithItsEvents()
        Using h As New NodeHarness("1:160:0000000001")
            Dim sIp As String = ""
            Assert.Equal(0, CInt(h.GV.TestNodeLink(1UI)))
            h.WaitFor("AnsTestNodeLink")
            Assert.Equal(0, CInt(h.GV.GetFwVersion(1UI, 2, 0)))
            ' Only the first five arguments are compared; the version string after them is not
            ' checked here.
            Assert.Equal({"AnsGetFwVersion", 1UI, "0018240000000001", CByte(2), CByte(0)}, h.WaitFor("AnsGetFwVersion").Take(5))
            Assert.Equal(0, CInt(h.GV.GetKosInfo(1UI, 1)))
            Assert.Contains("-BaseTime [ms]: 10", CStr(h.WaitFor("AnsGetKosInfo")(4)))
            ' The letters cycle A to Z: i = 27 gives 65 + 1, "B".
            Dim sLong As String = String.Concat(Enumerable.Range(0, 600).Select(Function(i) Chr(65 + i Mod 26)))   ' two packets each way
            Assert.Equal(0, CInt(h.GV.LoopBack(1UI, sLong)))
            Assert.Equal(sLong, h.WaitFor("AnsMyHardwareLoopBack")(3))
            Assert.Equal(0, CInt(h.GV.GetNodeInUseIpAddress(1UI, sIp)))
            Assert.StartsWith("127.", sIp)
            Assert.Equal(0, CInt(h.GV.HotReset(1UI)))
            h.WaitFor("AnsHotReset")
        End Using
    End Sub

    <Fact>
    Public Sub Log_EventAndFile()
        ' The old log is removed so the text checked later can only come from this run.
        IO.File.Delete("GALLEVEXLOG.txt")
        Using h As New NodeHarness("1:160:0000000001", False)
            h.GV.SetLogEventEnabled(True)
            h.GV.SetLogFileEnabled(True)
            ' And on Booleans evaluates both calls, so both getters run.
            Assert.True(h.GV.GetLogEventEnabled() And h.GV.GetLogFile())
            h.GV.OpenPortUDP("127.0.0.1", "255.0.0.0", CUInt(h.iNodePort + 1), CUInt(h.iNodePort))
            Assert.Contains("OpenPortUDP", CStr(h.WaitFor("Log")(1)))
            ' The file is read only after 10.5 s, so the log line must reach the file within that
            ' time.
            Thread.Sleep(10500)
            Assert.Contains("OpenPortUDP", IO.File.ReadAllText("GALLEVEXLOG.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub Instruction_ErrorPaths()
        Using h As New NodeHarness("1:162:0000000001", False)
            ' Each call meets a different check, in order: closed port 2, scan not completed 17,
            ' unknown address 5, odd-length argument 11, and product 162 refused with 10.
            Assert.Equal(2, CInt(h.GV.TestNodeLink(1UI)))                     ' port closed
            h.GV.OpenPortUDP("127.0.0.1", "255.0.0.0", CUInt(h.iNodePort + 1), CUInt(h.iNodePort))
            Assert.Equal(17, CInt(h.GV.TestNodeLink(1UI)))                    ' fast scan not completed
            h.WaitFor("NodeConnected")
            h.GV.StopFastScan()
            h.WaitFor("FastScanCompleted")
            Assert.Equal(5, CInt(h.GV.TestNodeLink(7UI)))                     ' no node there
            Assert.Equal(11, CInt(h.GV.GetKosInfo(1UI, 1, "A")))                ' odd length
            Assert.Equal(10, CInt(h.GV.StoreCFG(1UI)))                        ' not for product 162
        End Using
    End Sub

End Class
