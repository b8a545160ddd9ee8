' Changing a node's address, and address and EUI64 conflicts, against the stand-in node.
Public Class AddressTests

    <Fact>
    Public Sub ChangeNodeAddress_ByAddressAndByEUI64_MovesTheNode()
        ' Each node in the harness string is address:product:serial, so node 1 reports the EUI64
        ' 0018240000000001, which is its serial after 001824.
        Using h As New NodeHarness("1:160:0000000001 2:164:0000000002")
            Assert.Equal(0, CInt(h.GV.ChangeNodeAddress(1UI, 5UI)))
            h.WaitFor("ChangeNodeAddressDone", 20000)
            ' The filter skips NodeConnected events for other addresses. The array holds the event
            ' name, address, a zero byte, product and EUI64, so the node keeps its product and
            ' EUI64 and only its address changes.
            Assert.Equal({"NodeConnected", 5UI, CByte(0), CByte(160), "0018240000000001"}, h.WaitFor("NodeConnected", 5000, Function(e) CUInt(e(1)) = 5UI))
            Assert.Equal(0, CInt(h.GV.ChangeNodeAddress("0018240000000002", 7UI)))
            h.WaitFor("ChangeNodeAddressDone", 20000)
            h.WaitFor("NodeConnected", 5000, Function(e) CUInt(e(1)) = 7UI)
            ' A link test on the new address checks that the moved node answers there before the
            ' refusals below.
            Assert.Equal(0, CInt(h.GV.TestNodeLink(7UI)))
            h.WaitFor("AnsTestNodeLink")
            Assert.Equal(16, CInt(h.GV.ChangeNodeAddress(5UI, 7UI)))      ' address in use
            Assert.Equal(15, CInt(h.GV.ChangeNodeAddress(5UI, 1023UI)))   ' out of range
            Assert.Equal(5, CInt(h.GV.ChangeNodeAddress(9UI, 10UI)))      ' no node there
        End Using
    End Sub

    <Fact>
    Public Sub AddressConflict_IsDetectedAndSolved()
        ' With False the test opens the UDP port itself, using the harness's node port and the one
        ' after it, and then waits for the conflict events.
        Using h As New NodeHarness("3:160:0000000001 3:172:0000000002", False)
            h.GV.OpenPortUDP("127.0.0.1", "255.0.0.0", CUInt(h.iNodePort + 1), CUInt(h.iNodePort))
            Assert.Equal(3UI, h.WaitFor("AddressConflictDetected")(1))
            ' The two flags are True, False here and False, True in the EUI64 test below, so the
            ' first reports an address conflict and the second an EUI64 one.
            Assert.Equal({"FastScanCompleted", True, False}, h.WaitFor("FastScanCompleted", 15000))
            Assert.Equal(6, CInt(h.GV.ChangeNodeAddress(3UI, 9UI)))       ' which of the two?
            Assert.Equal(0, CInt(h.GV.SolveAllAddressConflicts(False)))
            h.WaitFor("SolveAllAddressConflictsDone", 30000)
            Assert.Equal(3UI, h.WaitFor("AddressConflictSolved")(1))
            Assert.Equal(1UI, h.WaitFor("NodeConnected", 5000, Function(e) CUInt(e(1)) = 1UI)(1))   ' the lowest free address
        End Using
    End Sub

    <Fact>
    Public Sub EUI64Conflict_IsDetectedAndRefusesMoves()
        Using h As New NodeHarness("1:160:0000000001 2:160:0000000001", False)
            h.GV.OpenPortUDP("127.0.0.1", "255.0.0.0", CUInt(h.iNodePort + 1), CUInt(h.iNodePort))
            Assert.Equal("0018240000000001", h.WaitFor("EUI64ConflictDetected")(1))
            Assert.Equal({"FastScanCompleted", False, True}, h.WaitFor("FastScanCompleted", 15000))
            ' While two nodes share an EUI64, both solving and moving are refused with 7.
            Assert.Equal(7, CInt(h.GV.SolveAllAddressConflicts()))
            Assert.Equal(7, CInt(h.GV.ChangeNodeAddress(2UI, 9UI)))
            ' Turning node 2 off leaves one node with that EUI64, which is then reported as the
            ' conflict solved.
            h.Type("2 off")
            Assert.Equal("0018240000000001", h.WaitFor("EUI64ConflictSolved", 20000)(1))
        End Using
    End Sub

End Class
