' A node's application instructions and unsolicited events, through GalleVex's
' public calls, against the stand-in node. Node 1 is product 172, 2 is 164, 3 is 162, 4 is 165.
Public Class ApplicationTests

    ''' <summary>
    ''' The product of each node decides which instructions it takes: node 4 (165) refuses LED
    ''' instructions with 10 below.
    ''' </summary>
    Private Const NODES As String = "1:172:0000000001 2:164:0000000002 3:162:0000000003 4:165:0000000004"

    ''' <summary>
    ''' Runs an instruction that must be accepted, and returns the arguments of its answer event
    ''' after the address and EUI64.
    ''' </summary>
    Private Shared Function Ask(ByVal h As NodeHarness, ByVal ucResult As Byte, ByVal sEvent As String) As Object()
        ' The result is checked before waiting, so a refused instruction fails here at once
        ' instead of timing out on an answer that never comes.
        Assert.Equal(0, CInt(ucResult))
        Return h.WaitFor(sEvent).Skip(3).ToArray()
    End Function

    <Fact>
    Public Sub InOut_OutputsDigitalInputAndTheirErrors()
        Using h As New NodeHarness(NODES)
            Assert.Equal({CByte(1)}, Ask(h, h.GV.InOutRelaySwitchOn(1UI, 1), "AnsInOutRelaySwitchOn"))
            Assert.Equal({CByte(1)}, Ask(h, h.GV.InOutRelaySwitchOff(1UI, 1), "AnsInOutRelaySwitchOff"))
            ' The answer echoes the three arguments given after the address.
            Assert.Equal({CByte(0), CByte(2), CByte(5)}, Ask(h, h.GV.InOutRelayOperate(1UI, 0, 2, 5), "AnsInOutRelayOperate"))
            Assert.Equal({CByte(2), CByte(1), CByte(3), CByte(10)}, Ask(h, h.GV.InOutLedOperate(1UI, 2, 1, 3, 10), "AnsInOutLedOperate"))
            Assert.Equal({CByte(3)}, Ask(h, h.GV.InOutLedSwitchOn(1UI, 3, 1, 2), "AnsInOutLedSwitchOn"))
            Assert.Equal({CByte(3)}, Ask(h, h.GV.InOutLedSwitchOff(1UI, 3), "AnsInOutLedSwitchOff"))
            Assert.Equal({CByte(0), CByte(1), CByte(4)}, Ask(h, h.GV.InOutBuzzerOperate(1UI, 0, 1, 4), "AnsInOutBuzzerOperate"))
            h.Type("1 din 05")
            Assert.Equal(CByte(5), h.WaitFor("OnInOutDigitalInputGetEcho")(3))
            Assert.Equal({CByte(5)}, Ask(h, h.GV.InOutDigitalInputGet(1UI), "AnsInOutDigitalInputGet"))
            ' The call itself still returns 0, since Ask asserts it, but the node answers with
            ' AnsError instead of AnsInOutLedOperate.
            Assert.Equal({CByte(17), CByte(1), CByte(2)}, Ask(h, h.GV.InOutLedOperate(1UI, 9, 1, 3, 10), "AnsError"))   ' no LED 9: module status
            ' Here the refusal comes from the call itself, with no event to wait for; 10 is also
            ' what StoreCFG gives on product 172 in the configuration tests.
            Assert.Equal(10, CInt(h.GV.InOutLedOperate(4UI, 1, 1, 1, 1)))       ' product 165 has no LED
        End Using
    End Sub

    <Fact>
    Public Sub Clock_ReadsBackTheTimeSetPlusTheTimePassed()
        Using h As New NodeHarness(NODES)
            Ask(h, h.GV.RtcWrite(1UI, "1A0C0F0A1E3A02"), "AnsRtcWrite")            ' 2026-12-15 10:30:58
            ' Sleeping 2.1 s from second 3A (58) carries the clock over the minute. The pattern
            ' therefore expects minute byte 1F, one past 1E, and seconds 00 or 01, and leaves the
            ' last byte unchecked.
            Thread.Sleep(2100)
            Dim sTime As String = CStr(Ask(h, h.GV.RtcRead(1UI), "AnsRtcRead")(0))
            Assert.Matches("^1A0C0F0A1F0[01]..$", sTime)                          ' 10:31:00 or :01
        End Using
    End Sub

    <Fact>
    Public Sub Display_WriteClearBacklight()
        Using h As New NodeHarness(NODES)
            ' Both lines are padded to 20 characters; the test checks only that each display
            ' instruction is accepted and answered.
            Ask(h, h.GV.DisplayWrite(2UI, "Hello, first line   ", "and the second line "), "AnsDisplayWrite")
            Ask(h, h.GV.DisplayClear(2UI), "AnsDisplayClear")
            Ask(h, h.GV.DisplayBacklitSwitchOn(2UI), "AnsDisplayBacklitSwitchOn")
            Ask(h, h.GV.DisplayBacklitSwitchOff(2UI), "AnsDisplayBacklitSwitchOff")
        End Using
    End Sub

    <Fact>
    Public Sub Mifare_CardBlocksValuesKeysAndTrack()
        Using h As New NodeHarness(NODES)
            Assert.Equal({CByte(0), "0004", CByte(1), CByte(8), "04A1B2C3"}, Ask(h, h.GV.MifareATQA_UID_Get(1UI), "AnsMifareATQA_UID_Get"))
            ' The second answer byte is the login status: 1 for the wrong key, 0 for FFFFFFFFFFFF.
            Assert.Equal({CByte(4), CByte(1)}, Ask(h, h.GV.MifareLogin(1UI, 4, 0, "A0A1A2A3A4A5"), "AnsMifareLogin"))    ' wrong key
            Assert.Equal({CByte(4), CByte(0)}, Ask(h, h.GV.MifareLogin(1UI, 4, 0, "FFFFFFFFFFFF"), "AnsMifareLogin"))
            Dim sBlock As String = "00112233445566778899AABBCCDDEEFF"
            Assert.Equal({CByte(4), CByte(0)}, Ask(h, h.GV.MifareBlockWrite(1UI, 4, sBlock), "AnsMifareBlockWrite"))
            Assert.Equal({CByte(4), CByte(0), sBlock}, Ask(h, h.GV.MifareBlockRead(1UI, 4), "AnsMifareBlockRead"))
            ' Value block 5 starts at -2 with the byte 7 alongside it. After +10 and -3 the read
            ' gives -2 + 10 - 3 = 5, with the same byte 7.
            Assert.Equal({CByte(5), CByte(0)}, Ask(h, h.GV.MifareValueWrite(1UI, 5, -2, 7), "AnsMifareValueWrite"))
            Ask(h, h.GV.MifareValueIncrement(1UI, 5, 10), "AnsMifareValueIncrement")
            Ask(h, h.GV.MifareValueDecrement(1UI, 5, 3), "AnsMifareValueDecrement")
            Assert.Equal({CByte(5), CByte(0), 5, CByte(7)}, Ask(h, h.GV.MifareValueRead(1UI, 5), "AnsMifareValueRead"))
            Assert.Equal({CByte(5), CByte(6), CByte(0)}, Ask(h, h.GV.MifareValueRestore(1UI, 5, 6), "AnsMifareValueRestore"))
            Assert.Equal({CByte(4), CByte(5), CByte(0)}, Ask(h, h.GV.MifareBlockBackUp(1UI, 4, 5), "AnsMifareBlockBackUp"))
            ' Block 4 was backed up into block 5, so in the sector read the second 32 hex
            ' characters (one 16-byte block) equal the data written to block 4.
            Assert.Equal(sBlock, CStr(Ask(h, h.GV.MifareSectorRead(1UI, 4), "AnsMifareSectorRead")(2)).Substring(32, 32))
            ' 96 hex characters are three 16-byte blocks, from 4 to 6, so block 6 reads back as
            ' all A.
            Ask(h, h.GV.MifareSectorWrite(1UI, 4, New String("A"c, 96)), "AnsMifareSectorWrite")
            Assert.Equal({CByte(6), CByte(0), New String("A"c, 32)}, Ask(h, h.GV.MifareBlockRead(1UI, 6), "AnsMifareBlockRead"))
            ' In the Mifare Classic sector trailer the first 6 bytes are key A, so afterwards
            ' FFFFFFFFFFFF is refused and B0B1B2B3B4B5 is accepted.
            Ask(h, h.GV.MifareBlockWrite(1UI, 7, "B0B1B2B3B4B5FF078069FFFFFFFFFFFF"), "AnsMifareBlockWrite")     ' new key A
            Assert.Equal({CByte(4), CByte(1)}, Ask(h, h.GV.MifareLogin(1UI, 4, 0, "FFFFFFFFFFFF"), "AnsMifareLogin"))
            Assert.Equal({CByte(4), CByte(0)}, Ask(h, h.GV.MifareLogin(1UI, 4, 0, "B0B1B2B3B4B5"), "AnsMifareLogin"))
            Assert.Equal({CByte(0), CByte(2)}, Ask(h, h.GV.MifareSecurityLevelWrite(1UI, 2, 1, "C0C1C2C3C4C5"), "AnsMifareSecurityLevelWrite"))
            Assert.Equal({CByte(2)}, Ask(h, h.GV.MifareSecurityLevelRead(1UI), "AnsMifareSecurityLevelRead"))
            Assert.Equal({CByte(0)}, Ask(h, h.GV.MifareKeyWrite(1UI, 1, "D0D1D2D3D4D5"), "AnsMifareKeyWrite"))
            Assert.Equal({CByte(0)}, Ask(h, h.GV.MifareHalt(1UI), "AnsMifareHalt"))
            Assert.Equal({CByte(0), "0004"}, Ask(h, h.GV.MifareWakeUp(1UI), "AnsMifareWakeUp"))
            ' With the card out, each field of the identity answer is 255 or empty, and a block
            ' read gives status 255 with no data.
            h.Type("1 card out")
            Assert.Equal({CByte(255), "", CByte(255), CByte(255), ""}, Ask(h, h.GV.MifareATQA_UID_Get(1UI), "AnsMifareATQA_UID_Get"))
            Assert.Equal({CByte(4), CByte(255), ""}, Ask(h, h.GV.MifareBlockRead(1UI, 4), "AnsMifareBlockRead"))
            ' The typed track number and data come back as the first two fields of OnMifareTrack.
            h.Type("1 cardtrack 02 0102030405")
            Assert.Equal({CByte(2), "0102030405"}, h.WaitFor("OnMifareTrack").Skip(3))
        End Using
    End Sub

    <Fact>
    Public Sub TrackReaders_TtlAndRdEventsAndRdTrackGet()
        Using h As New NodeHarness(NODES)
            h.Type("1 ttl 12 ABCDEF")
            ' Index 5 of OnTtlTrack is the track data typed after 12.
            Assert.Equal("ABCDEF", h.WaitFor("OnTtlTrack")(5))
            ' Reader 1 of node 3 has no track yet, so it answers zeros and an empty string; after
            ' the rd line it returns the same fields as the OnRdTrack event.
            Assert.Equal({CByte(0), CByte(0), ""}, Ask(h, h.GV.RdTrackGet(3UI, 1), "AnsRdTrackGet"))     ' no track yet
            h.Type("3 rd 01 23 998877")
            Assert.Equal({CByte(2), CByte(3), "998877"}, h.WaitFor("OnRdTrack").Skip(3))
            Assert.Equal({CByte(2), CByte(3), "998877"}, Ask(h, h.GV.RdTrackGet(3UI, 1), "AnsRdTrackGet"))
        End Using
    End Sub

    <Fact>
    Public Sub FingerprintModule_UsersTemplatesAndEvents()
        Using h As New NodeHarness(NODES)
            h.Type("1 finger 3")
            ' Putting finger 3 on node 1's module raises OnFimFinger with 0 right after the
            ' address and EUI64.
            Assert.Equal(CByte(0), h.WaitFor("OnFimFinger")(3))
            Dim sTemplate As String = CStr(Ask(h, h.GV.FimGetTemplate(1UI, 0), "AnsFimGetTemplate")(2))
            ' 808 hex characters, so the template is 404 bytes.
            Assert.Equal(808, sTemplate.Length)
            ' Index 1 is the match result: 0 while the same finger is on the module, and 1 once
            ' finger 4 replaces it below.
            Assert.Equal(0UI, Ask(h, h.GV.FimInstantMatching(1UI, 0, sTemplate), "AnsFimInstantMatching")(1))
            Assert.Equal(0UI, Ask(h, h.GV.FimAddUser(1UI, 0, "USER000001", sTemplate), "AnsFimAddUser")(1))
            Assert.Equal(1UI, Ask(h, h.GV.FimGetNumberOfUsers(1UI, 0), "AnsFimGetNumberOfUsers")(2))
            ' Identification finds the user just added; the user name comes third.
            Assert.Equal({CByte(0), 0UI, "USER000001", CByte(0)}, Ask(h, h.GV.FimIdentifyUser(1UI, 0), "AnsFimIdentifyUser"))
            Assert.Equal(0UI, Ask(h, h.GV.FimVerifyUser(1UI, 0, "USER000001", sTemplate), "AnsFimVerifyUser")(1))
            h.Type("1 finger 4")
            Assert.Equal(1UI, Ask(h, h.GV.FimIdentifyUser(1UI, 0), "AnsFimIdentifyUser")(1))               ' not enrolled
            Assert.Equal(1UI, Ask(h, h.GV.FimInstantMatching(1UI, 0, sTemplate), "AnsFimInstantMatching")(1))
            Assert.Equal({CByte(0), 0UI, 1UI}, Ask(h, h.GV.FimDeleteUser(1UI, 0, "USER000001"), "AnsFimDeleteUser"))
            ' A second user is added only to show that FimDeleteAllUsers brings the count back to
            ' 0.
            Ask(h, h.GV.FimAddUser(1UI, 0, "USER000002", sTemplate), "AnsFimAddUser")
            Ask(h, h.GV.FimDeleteAllUsers(1UI, 0), "AnsFimDeleteAllUsers")
            Assert.Equal(0UI, Ask(h, h.GV.FimGetNumberOfUsers(1UI, 0), "AnsFimGetNumberOfUsers")(2))
            Assert.Equal({CByte(0), &H102UI, 3UI}, Ask(h, h.GV.FimGetFirmwareVersion(1UI, 0), "AnsFimGetFirmwareVersion"))
            Assert.Equal({CByte(0), 1UI, 1000UI}, Ask(h, h.GV.FimGetDeviceInfo(1UI, 0), "AnsFimGetDeviceInfo"))
            Ask(h, h.GV.FimLeaveMasterMode(1UI, 0), "AnsFimLeaveMasterMode")
            Assert.Equal(11, CInt(h.GV.FimEnterMasterMode2(1UI, 0)))      ' the placeholder password is refused
            ' The command byte &H17 given to FimTransceive comes back at index 2 of the answer.
            Assert.Equal(&H17UI, Ask(h, h.GV.FimTransceive(1UI, 0, &H17, 0, 0, 0, "", 0), "AnsFimTransceive")(2))
        End Using
    End Sub

    <Fact>
    Public Sub UartKeyboardOpenChannelAndToc()
        Using h As New NodeHarness(NODES)
            Assert.Equal({CByte(1), CByte(0)}, Ask(h, h.GV.UartSend(1UI, 1, "AT"), "AnsUartSend"))
            h.Type("1 uart 1 OK done")
            ' Everything typed after the channel number, the inner space included, is the received
            ' text.
            Assert.Equal({CByte(1), "OK done"}, h.WaitFor("OnUartReceive").Skip(3))
            h.Type("1 key 7")
            Assert.Equal("7", h.WaitFor("OnKeyboardEcho")(3))
            ' Open transceive on node 4 answers with the data sent, 0A0B0C.
            Assert.Equal({"0A0B0C"}, Ask(h, h.GV.OpenTransceive(4UI, "0A0B0C"), "AnsOpenTransceive"))
            Ask(h, h.GV.OpenSend(4UI, "0D0E"), "AnsOpenSend")
            h.Type("4 open 1234")
            Assert.Equal("1234", h.WaitFor("OnOpenEvent")(3))
            h.Type("1 toc 01 0102030405 01 00 04A1B2C3")
            ' The five fields of OnTocIdent follow the typed fields in the same order.
            Assert.Equal({CByte(1), "0102030405", CByte(1), CByte(0), "04A1B2C3"}, h.WaitFor("OnTocIdent").Skip(3))
        End Using
    End Sub

    <Fact>
    Public Sub OfflineController_UsersAndLog()
        Using h As New NodeHarness(NODES)
            Assert.Equal({7UI, True}, Ask(h, h.GV.OfflineUserAdd(1UI, 7), "AnsOfflineUserAdd"))
            ' Adding user 7 a second time answers False, and the count then holds 2, for 7 and 9.
            Assert.Equal({7UI, False}, Ask(h, h.GV.OfflineUserAdd(1UI, 7), "AnsOfflineUserAdd"))
            Ask(h, h.GV.OfflineUserAdd(1UI, 9), "AnsOfflineUserAdd")
            Assert.Equal({2UI}, Ask(h, h.GV.OfflineUserNum(1UI), "AnsOfflineUserNum"))
            ' Index 1 gives 9, the second user added.
            Assert.Equal({9UI}, Ask(h, h.GV.OfflineUserGet(1UI, 1), "AnsOfflineUserGet"))
            Assert.Equal({7UI, True}, Ask(h, h.GV.OfflineUserCheck(1UI, 7), "AnsOfflineUserCheck"))
            Assert.Equal({7UI, True}, Ask(h, h.GV.OfflineUserDel(1UI, 7), "AnsOfflineUserDel"))
            Assert.Equal({7UI, False}, Ask(h, h.GV.OfflineUserCheck(1UI, 7), "AnsOfflineUserCheck"))
            Assert.Equal({True}, Ask(h, h.GV.OfflineUserDelAll(1UI), "AnsOfflineUserDelAll"))
            h.Type("1 log 0011223344556677")
            ' A typed log entry raises OnOfflineLog with index 0 and its data; it is then counted
            ' and read back from the first entry.
            Assert.Equal({0UI, "0011223344556677"}, h.WaitFor("OnOfflineLog").Skip(3))
            Assert.Equal({1UI}, Ask(h, h.GV.OfflineLogGetNumber(1UI), "AnsOfflineLogGetNumber"))
            Ask(h, h.GV.OfflineLogGotoFirst(1UI), "AnsOfflineLogGotoFirst")
            Assert.Equal({0UI, "0011223344556677"}, Ask(h, h.GV.OfflineLogRead(1UI), "AnsOfflineLogRead"))
            Ask(h, h.GV.OfflineLogEraseAll(1UI), "AnsOfflineLogEraseAll")
            Assert.Equal({0UI}, Ask(h, h.GV.OfflineLogGetNumber(1UI), "AnsOfflineLogGetNumber"))
        End Using
    End Sub

End Class
