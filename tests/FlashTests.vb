' Job 5: updating a node's firmware from an S19 file, against the stand-in node.
Public Class FlashTests

    ''' <summary>
    ''' An S1 record (16-bit address): count, address, data, checksum.
    ''' </summary>
    Private Shared Function S1(ByVal uiAddress As Integer, ByVal aData As Byte()) As String
        Dim aRecord As Byte() = {CByte(aData.Length + 3), CByte(uiAddress >> 8), CByte(uiAddress And &HFF)}.Concat(aData).ToArray()
        Return "S1" & String.Concat(aRecord.Select(Function(b) b.ToString("X2"))) & CByte(&HFF - aRecord.Sum(Function(b) CInt(b)) Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' Firmware for product 161 (one area, B2 at 3200h): a 32-byte header with version 1.05.00 and a
    ''' CRC16 over the 32 data bytes that follow it.
    ''' </summary>
    Private Shared Function WriteS19() As String
        Dim aData As Byte() = Enumerable.Range(0, 32).Select(Function(i) CByte(i * 7 + 1)).ToArray()
        Dim iCrc As Integer = Enumerable.Range(0, 16).Sum(Function(i) 256 * aData(2 * i) + aData(2 * i + 1)) Mod &H10000
        Dim h As Byte() = Enumerable.Repeat(CByte(&HFF), 32).ToArray()
        h(0) = &HB2 : h(1) = 1 : h(2) = 5 : h(3) = 0
        h(20) = 0 : h(21) = 0 : h(22) = &H32 : h(23) = &H3F                  ' CRC16 end address
        h(24) = CByte(iCrc >> 8) : h(25) = CByte(iCrc And &HFF)
        h(26) = CByte(h(24) Xor &HFF) : h(27) = CByte(h(25) Xor &HFF)
        h(28) = &HB2
        h(30) = CByte(h.Take(30).Sum(Function(b) CInt(b)) Mod 256) : h(31) = CByte(h(30) Xor &HFF)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "kxp-test-161.s19")
        IO.File.WriteAllLines(sFile, {"S0030000FC", S1(&H3200, h.Take(16).ToArray()), S1(&H3210, h.Skip(16).ToArray()),
                                      S1(&H3220, aData.Take(16).ToArray()), S1(&H3230, aData.Skip(16).ToArray()), "S9030000FC"})
        Return sFile
    End Function

    <Fact>
    Public Sub UpdateNodeFlash_ProgramsTheNewFirmware()
        Using h As New NodeHarness("1:161:0000000001")
            Dim sFile As String = WriteS19()
            Assert.Equal(0, CInt(h.GV.UpdateNodeFlash(1UI, sFile)))
            h.WaitFor("UpdateNodeFlashDone", 60000)
            Assert.Equal(CByte(100), h.WaitFor("UpdateNodeFlashProgress", 1000, Function(e) CByte(e(1)) = 100)(1))
            Thread.Sleep(3000)
            Assert.Equal(0, CInt(h.GV.GetFwVersion(1UI, 2, 0)))
            Assert.Equal("01.05.00", h.WaitFor("AnsGetFwVersion")(5))
            IO.File.Delete(sFile)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateNodeFlash_MissingOrBrokenFile_IsCancelled()
        Using h As New NodeHarness("1:161:0000000001")
            Assert.Equal(18, CInt(h.GV.UpdateNodeFlash(1UI, IO.Path.Combine(IO.Path.GetTempPath(), "no-such-file.s19"))))
            Dim sFile As String = WriteS19()
            IO.File.WriteAllLines(sFile, IO.File.ReadAllLines(sFile).Select(Function(l) If(l.StartsWith("S1133220"), l.Substring(0, l.Length - 2) & "00", l)))
            Assert.Equal(0, CInt(h.GV.UpdateNodeFlash(1UI, sFile)))
            Assert.Equal(CByte(6), h.WaitFor("UpdateNodeFlashCancelled", 20000)(1))
            IO.File.Delete(sFile)
        End Using
    End Sub

End Class
