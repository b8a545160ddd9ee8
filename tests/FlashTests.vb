' Updating a node's firmware from an S19 file, against the stand-in node.
Public Class FlashTests

    ''' <summary>
    ''' An S2 or A2 record (24-bit address): count, address, data, checksum.
    ''' </summary>
    Private Shared Function Record(ByVal sType As String, ByVal iAddress As Integer, ByVal aData As Byte()) As String
        Dim aRecord As Byte() = {CByte(aData.Length + 4), CByte(iAddress >> 16), CByte((iAddress >> 8) And &HFF), CByte(iAddress And &HFF)}.Concat(aData).ToArray()
        Return sType & String.Concat(aRecord.Select(Function(b) b.ToString("X2"))) & CByte(&HFF - aRecord.Sum(Function(b) CInt(b)) Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' One area: a 32-byte header (type, version 01.minor.00, the F2 version 01.minor.00 it needs or
    ''' FF's for none) and a CRC16 over the 32 data bytes that follow it.
    ''' </summary>
    Private Shared Function Area(ByVal sType As String, ByVal ucHeaderType As Byte, ByVal iHeader As Integer, ByVal ucMinor As Byte, ByVal ucNeedsF2Minor As Byte) As String()
        Dim aData As Byte() = Enumerable.Range(0, 32).Select(Function(i) CByte((i * 7 + ucHeaderType) And &HFF)).ToArray()
        Dim iCrc As Integer = Enumerable.Range(0, 16).Sum(Function(i) 256 * aData(2 * i) + aData(2 * i + 1)) Mod &H10000
        Dim iEnd As Integer = iHeader + &H3F
        Dim h As Byte() = Enumerable.Repeat(CByte(&HFF), 32).ToArray()
        h(0) = ucHeaderType : h(1) = 1 : h(2) = ucMinor : h(3) = 0
        If ucNeedsF2Minor <> &HFF Then h(5) = 1 : h(6) = ucNeedsF2Minor : h(7) = 0
        h(20) = 0 : h(21) = CByte(iEnd >> 16) : h(22) = CByte((iEnd >> 8) And &HFF) : h(23) = CByte(iEnd And &HFF)   ' CRC16 end address
        h(24) = CByte(iCrc >> 8) : h(25) = CByte(iCrc And &HFF)
        h(26) = CByte(h(24) Xor &HFF) : h(27) = CByte(h(25) Xor &HFF)
        h(28) = ucHeaderType
        If ucHeaderType <> &HB3 Then h(29) = 0      ' the application marker of B2 and A3
        h(30) = CByte(h.Take(30).Sum(Function(b) CInt(b)) Mod 256) : h(31) = CByte(h(30) Xor &HFF)
        Return {Record(sType, iHeader, h.Take(16).ToArray()), Record(sType, iHeader + 16, h.Skip(16).ToArray()),
                Record(sType, iHeader + 32, aData.Take(16).ToArray()), Record(sType, iHeader + 48, aData.Skip(16).ToArray())}
    End Function

    ''' <summary>
    ''' Firmware for product 172 with the node's major versions: F1 (A3) 01.03.00, F2 (B2) 01.02.00
    ''' and F3 (B3) 01.05.00, F3 needing F2 01.(ucF3NeedsF2Minor).00.
    ''' </summary>
    Private Shared Function WriteS19(Optional ByVal ucF3NeedsF2Minor As Byte = 2) As String
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "kxp-test-172.s19")
        IO.File.WriteAllLines(sFile, {"S0030000FC"}.Concat(Area("A2", &HA3, &H18000, 3, &HFF)).Concat(Area("S2", &HB2, &HC000, 2, &HFF)) _
                                     .Concat(Area("S2", &HB3, &H18000, 5, ucF3NeedsF2Minor)).Concat({"S9030000FC"}))
        Return sFile
    End Function

    <Fact>
    Public Sub UpdateNodeFlash_ProgramsTheNewFirmware()
        Using h As New NodeHarness("1:172:0000000001")
            Dim sFile As String = WriteS19()
            Assert.Equal(0, CInt(h.GV.UpdateNodeFlash(1UI, sFile)))
            h.WaitFor("UpdateNodeFlashDone", 60000)
            Assert.Equal(CByte(100), h.WaitFor("UpdateNodeFlashProgress", 1000, Function(e) CByte(e(1)) = 100)(1))
            Thread.Sleep(3000)
            Assert.Equal(0, CInt(h.GV.GetFwVersion(1UI, 2, 0)))
            Assert.Equal("01.02.00", h.WaitFor("AnsGetFwVersion")(5))
            Assert.Equal(0, CInt(h.GV.GetFwVersion(1UI, 3, 0)))
            Assert.Equal("01.05.00", h.WaitFor("AnsGetFwVersion")(5))
            IO.File.Delete(sFile)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateNodeFlash_MissingBrokenOrTooNewFile_IsCancelled()
        Using h As New NodeHarness("1:172:0000000001")
            Assert.Equal(18, CInt(h.GV.UpdateNodeFlash(1UI, IO.Path.Combine(IO.Path.GetTempPath(), "no-such-file.s19"))))
            Dim sFile As String = WriteS19()
            IO.File.WriteAllLines(sFile, IO.File.ReadAllLines(sFile).Select(Function(l) If(l.StartsWith("S21400C020"), l.Substring(0, l.Length - 2) & "00", l)))
            Assert.Equal(0, CInt(h.GV.UpdateNodeFlash(1UI, sFile)))
            Assert.Equal(CByte(6), h.WaitFor("UpdateNodeFlashCancelled", 20000)(1))
            sFile = WriteS19(3)     ' F3 needs an F2 newer than the image's
            ' The cancel event comes just before the job frees the node, which answers busy (9) until then.
            Dim ucRet As Byte
            SpinWait.SpinUntil(Function()
                                   ucRet = h.GV.UpdateNodeFlash(1UI, sFile)
                                   Return ucRet <> 9
                               End Function, 5000)
            Assert.Equal(0, CInt(ucRet))
            Assert.Equal(CByte(7), h.WaitFor("UpdateNodeFlashCancelled", 20000)(1))
            IO.File.Delete(sFile)
        End Using
    End Sub

End Class
