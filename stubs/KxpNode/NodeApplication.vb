' STAND-IN (part of KxpNode): a node's peripherals (inputs and outputs, clock, display, Mifare card,
' track readers, fingerprint module, UART, open channel, offline controller), the answers to
' instructions 17 to 29, and the unsolicited frames that typed console lines make it send.
Partial Public Class Node

    Private Const LEDS As Integer = 4, RELAYS As Integer = 2, BUZZERS As Integer = 1
    Private Const DEFAULT_KEY As String = "FFFFFFFFFFFF"

    Private m_ucDin As Byte
    Private m_dtClockSet As DateTime = DateTime.Now
    Private m_dtClockAt As DateTime = DateTime.Now
    ' Mifare 1K card: 64 blocks of 16 bytes; the trailer of each sector (block 3 of 4) holds its keys.
    Private m_bCardIn As Boolean = True
    Private m_bCardHalted As Boolean
    Private ReadOnly m_aBlocks As Byte()() = Enumerable.Range(0, 64).Select(Function(b) If(b Mod 4 = 3, Trailer(DEFAULT_KEY, DEFAULT_KEY), New Byte(15) {})).ToArray()
    Private m_iLoggedSector As Integer = -1
    Private m_ucSecurityLevel As Byte
    Private ReadOnly m_dRdTracks As New Dictionary(Of Byte, String)
    ' Fingerprint module: the finger on its sensor (-1 none) and its users (identity, template).
    Private m_iFinger As Integer = 1
    Private ReadOnly m_lFimUsers As New List(Of KeyValuePair(Of String, String))
    ' Offline controller: its users and its log.
    Private ReadOnly m_lOfflineUsers As New List(Of UInteger)
    Private ReadOnly m_lLog As New List(Of String)
    Private m_iLogNext As Integer

    Private Shared Function Bytes(ByVal sHex As String) As Byte()
        Return Enumerable.Range(0, sHex.Length \ 2).Select(Function(i) Convert.ToByte(sHex.Substring(i * 2, 2), 16)).ToArray()
    End Function

    Private Shared Function HexOf(ByVal a As IEnumerable(Of Byte)) As String
        Return String.Concat(a.Select(Function(b) b.ToString("X2")))
    End Function

    Private Shared Function H8(ByVal i As Long) As String
        Return (i And &HFFFFFFFFL).ToString("X8")
    End Function

    Private Shared Function Trailer(ByVal sKeyA As String, ByVal sKeyB As String) As Byte()
        Return Bytes(sKeyA & "FF078069" & sKeyB)
    End Function

    ''' <summary>
    ''' The template of a finger on the module's sensor: 404 bytes, format 7 (type byte first).
    ''' </summary>
    Public Shared Function FingerTemplate(ByVal iFinger As Integer) As String
        Dim a(403) As Byte
        Dim x As Long = 104729L * (iFinger + 1)
        a(0) = 7
        For i As Integer = 1 To 403
            x = (x * 1103515245L + 12345L) Mod 2147483648L
            a(i) = CByte((x >> 16) And &HFF)
        Next
        Return HexOf(a)
    End Function

    ''' <summary>
    ''' Quality (0 to 100) of a finger's template.
    ''' </summary>
    Private Shared Function uiQuality(ByVal iFinger As Integer) As UInteger
        Return CUInt(40 + Convert.ToByte(FingerTemplate(iFinger).Substring(2, 2), 16) Mod 60)
    End Function

    ''' <summary>
    ''' The answer after the sub-command byte to instruction ucOpcode, or Nothing when it has none.
    ''' </summary>
    Private Function sApplication(ByVal ucOpcode As Byte, ByVal sSub As String, ByVal sArg As String) As String
        Dim ucSub As Byte = Convert.ToByte(sSub, 16)
        Select Case ucOpcode
            Case 17 : Return sInOut(ucSub, sArg)
            Case 18     ' RTC: 7 bytes year-2000, month, day, hour, minute, second, day of week
                If ucSub = 1 Then
                    Dim a As Byte() = Bytes(sArg)
                    Try
                        m_dtClockSet = New DateTime(2000 + a(0), a(1), a(2), a(3), a(4), a(5))
                        m_dtClockAt = DateTime.Now
                    Catch ex As Exception
                        Return sArg & "01"
                    End Try
                    Return sArg & "00"
                End If
                Dim t As DateTime = m_dtClockSet + (DateTime.Now - m_dtClockAt)
                Return HexOf({CByte(t.Year - 2000), CByte(t.Month), CByte(t.Day), CByte(t.Hour), CByte(t.Minute), CByte(t.Second), CByte(t.DayOfWeek)})
            Case 19     ' display: 1 clear, 2 write (backlight time, then 00/01 + line text), 3 backlight
                Return If(ucSub = 3, sArg & "00", "00")
            Case 20 : Return sMifare(ucSub, sArg)
            Case 23 : Return sFim(ucSub, sArg)
            Case 24     ' RD track of reader n: input and track nibbles, then the raw track
                Dim sTrack As String = Nothing
                Return If(m_dRdTracks.TryGetValue(Convert.ToByte(sArg.Substring(0, 2), 16), sTrack), sTrack, "00")
            Case 25 : Return sArg.Substring(0, 2) & "00"     ' UART send: uart#, status
            Case 27 : Return If(ucSub = 2, sArg, Nothing)     ' open channel: 2 answers with the frame, 3 none
            Case 29 : Return sOffline(ucSub, sArg)
        End Select
        Return "FF"
    End Function

    Private Function sInOut(ByVal ucSub As Byte, ByVal sArg As String) As String
        If ucSub = 4 Then Return H2(m_ucDin)
        Dim iNum As Integer = Convert.ToByte(sArg.Substring(0, 2), 16)
        Dim sKind As String = If(ucSub = 1 OrElse ucSub = 5, "led", If(ucSub = 2, "buzzer", "relay"))
        Dim iCount As Integer = If(sKind = "led", LEDS, If(sKind = "relay", RELAYS, BUZZERS))
        If iNum >= iCount Then Return sArg & "01"      ' no such output
        Return sArg & "00"
    End Function

    Private Function bCardReady() As Boolean
        Return m_bCardIn AndAlso Not m_bCardHalted
    End Function

    Private Function bLogged(ByVal iBlock As Integer) As Boolean
        Return bCardReady() AndAlso iBlock < 64 AndAlso m_iLoggedSector = iBlock \ 4
    End Function

    Private Shared Function bValueBlock(ByVal a As Byte()) As Boolean
        For i As Integer = 0 To 3
            If a(i) <> a(i + 8) OrElse a(i) <> (a(i + 4) Xor &HFF) Then Return False
        Next
        Return a(12) = a(14) AndAlso a(12) = (a(13) Xor &HFF) AndAlso a(13) = a(15)
    End Function

    Private Shared Function ValueBlock(ByVal iValue As Integer, ByVal ucAddr As Byte) As Byte()
        Dim v As Byte() = BitConverter.GetBytes(iValue)
        Dim n As Byte() = v.Select(Function(b) CByte(b Xor &HFF)).ToArray()
        Return v.Concat(n).Concat(v).Concat({ucAddr, CByte(ucAddr Xor &HFF), ucAddr, CByte(ucAddr Xor &HFF)}).ToArray()
    End Function

    Private Function sMifare(ByVal ucSub As Byte, ByVal sArg As String) As String
        Dim sBlock As String = If(sArg.Length >= 2, sArg.Substring(0, 2), "")
        Dim iBlock As Integer = If(sBlock <> "", Convert.ToInt32(sBlock, 16), 0)
        Select Case ucSub
            Case 4      ' ATQA, type, SAK, UID; nothing with no card
                Return If(bCardReady(), "0004" & "01" & "08" & "04A1B2C3", "")
            Case 6
                If Not bCardReady() Then Return "01"
                m_bCardHalted = True
                m_iLoggedSector = -1
                Return "00"
            Case 7
                If Not m_bCardIn Then Return ""
                m_bCardHalted = False
                Return "0004"
            Case 8      ' login: block, key A (0, 60h) or B, key
                Dim a As Byte() = m_aBlocks((iBlock \ 4) * 4 + 3)
                Dim sKey As String = If(sArg.Substring(2, 2) = "00" OrElse sArg.Substring(2, 2) = "60", HexOf(a.Take(6)), HexOf(a.Skip(10)))
                Dim bOk As Boolean = bCardReady() AndAlso iBlock < 64 AndAlso sArg.Substring(4).ToUpperInvariant() = sKey
                m_iLoggedSector = If(bOk, iBlock \ 4, -1)
                Return sBlock & If(bOk, "00", "01")
            Case 9 : Return sBlock & If(bLogged(iBlock), HexOf(m_aBlocks(iBlock)), "")
            Case 10, 13     ' block / sector write
                Dim aData As Byte() = Bytes(sArg.Substring(2))
                If Not bLogged(iBlock) OrElse Not bLogged(iBlock + aData.Length \ 16 - 1) Then Return sBlock & "01"
                For i As Integer = 0 To aData.Length \ 16 - 1
                    m_aBlocks(iBlock + i) = aData.Skip(16 * i).Take(16).ToArray()
                Next
                Return sBlock & "00"
            Case 12 : Return sBlock & If(bLogged(iBlock) AndAlso bLogged(iBlock + 2), HexOf(m_aBlocks(iBlock).Concat(m_aBlocks(iBlock + 1)).Concat(m_aBlocks(iBlock + 2))), "")
            Case 11, 18     ' backup / restore: from, to
                Dim iTo As Integer = Convert.ToInt32(sArg.Substring(2, 2), 16)
                If Not bLogged(iBlock) OrElse Not bLogged(iTo) OrElse (ucSub = 18 AndAlso Not bValueBlock(m_aBlocks(iBlock))) Then Return sArg.Substring(0, 4) & "01"
                m_aBlocks(iTo) = CType(m_aBlocks(iBlock).Clone(), Byte())
                Return sArg.Substring(0, 4) & "00"
            Case 14     ' value read: block, value, address
                If Not bLogged(iBlock) OrElse Not bValueBlock(m_aBlocks(iBlock)) Then Return sBlock
                Return sBlock & H8(BitConverter.ToInt32(m_aBlocks(iBlock), 0)) & H2(m_aBlocks(iBlock)(12))
            Case 15     ' value write: block, value, address
                If Not bLogged(iBlock) Then Return sBlock & "01"
                m_aBlocks(iBlock) = ValueBlock(Convert.ToInt32(sArg.Substring(2, 8), 16), Convert.ToByte(sArg.Substring(10, 2), 16))
                Return sBlock & "00"
            Case 16, 17     ' increment / decrement
                If Not bLogged(iBlock) OrElse Not bValueBlock(m_aBlocks(iBlock)) Then Return sBlock & "01"
                Dim iDelta As Integer = Convert.ToInt32(sArg.Substring(2, 8), 16)
                m_aBlocks(iBlock) = ValueBlock(BitConverter.ToInt32(m_aBlocks(iBlock), 0) + If(ucSub = 16, iDelta, -iDelta), m_aBlocks(iBlock)(12))
                Return sBlock & "00"
            Case 1 : Return H2(m_ucSecurityLevel)
            Case 2      ' security level write: level, key number, key -> status, level
                m_ucSecurityLevel = Convert.ToByte(sArg.Substring(0, 2), 16)
                Return "00" & H2(m_ucSecurityLevel)
            Case 3 : Return "00"     ' key write: key number, key
        End Select
        Return "FF"
    End Function

    ''' <summary>
    ''' Fingerprint module frame: fim, command, p1, p2, error code (Hex8 each but fim), Hex4 size,
    ''' data. The answer: fim, command, p1, p2, data size, error code, data.
    ''' </summary>
    Private Function sFim(ByVal ucSub As Byte, ByVal sArg As String) As String
        Dim sFimIdx As String = sArg.Substring(0, 2)
        Dim uiCmd As UInteger = Convert.ToUInt32(sArg.Substring(2, 8), 16)
        Dim sData As String = If(sArg.Length > 38, sArg.Substring(38), "")
        Dim uiP1 As UInteger = 0, uiP2 As UInteger = 0, sOut As String = ""
        Dim sFingerTemplate As String = If(m_iFinger >= 0, FingerTemplate(m_iFinger), "")
        Select Case uiCmd
            Case &H16       ' template of the finger on the sensor
                If m_iFinger < 0 Then uiP1 = 1 Else sOut = sFingerTemplate
            Case &H17       ' quality of that template
                If m_iFinger < 0 Then uiP2 = 1 Else uiP1 = uiQuality(m_iFinger)
            Case &H15       ' instant matching against the finger on the sensor
                uiP1 = If(sData.ToUpperInvariant() = sFingerTemplate AndAlso sFingerTemplate <> "", 0UI, 1UI)
            Case &H23
                m_lFimUsers.Clear()
            Case &H22       ' delete user: identity + 00
                Dim sIdent As String = sAscii(sData.Substring(0, Math.Min(20, sData.Length)))
                uiP2 = CUInt(m_lFimUsers.RemoveAll(Function(u) u.Key = sIdent))
                uiP1 = If(uiP2 = 0, 1UI, 0UI)
            Case &H35       ' add user: identity at 10, template sizes at 96 and 100, templates from 136
                If sData.Length < 136 Then
                    uiP1 = 1
                Else
                    Dim iSize As Integer = Convert.ToInt32(sData.Substring(96, 4), 16)
                    m_lFimUsers.Add(New KeyValuePair(Of String, String)(sAscii(sData.Substring(10, 20)), sData.Substring(136, Math.Min(iSize * 2, sData.Length - 136)).ToUpperInvariant()))
                End If
            Case &H30 : sOut = H4(m_lFimUsers.Count)
            Case &H12, &H13     ' identify the finger on the sensor (13: only against that identity)
                Dim sIdent As String = If(uiCmd = &H13, sAscii(sData.Substring(0, Math.Min(20, sData.Length))), Nothing)
                Dim iAt As Integer = m_lFimUsers.FindIndex(Function(u) u.Value = sFingerTemplate AndAlso (sIdent Is Nothing OrElse u.Key = sIdent))
                If iAt < 0 OrElse m_iFinger < 0 Then uiP1 = 1 Else sOut = HexOf(Text.Encoding.ASCII.GetBytes(m_lFimUsers(iAt).Key)) & "00" & H2(iAt)
            Case &H18       ' verify: identity + 00 + template
                Dim sIdent As String = sAscii(sData.Substring(0, Math.Min(20, sData.Length)))
                Dim sTemplate As String = If(sData.Length > 22, sData.Substring(22).ToUpperInvariant(), "")
                uiP1 = If(m_lFimUsers.Any(Function(u) u.Key = sIdent AndAlso u.Value = sTemplate), 0UI, 1UI)
            Case &H4 : uiP1 = &H102 : uiP2 = 3           ' firmware 1.2, build 3
            Case &H5 : uiP1 = 1 : uiP2 = 1000            ' sensor type 1, capacity 1000 users
        End Select
        Return sFimIdx & H8(uiCmd) & H8(uiP1) & H8(uiP2) & H8(sOut.Length \ 2) & H8(0) & sOut
    End Function

    Private Shared Function sAscii(ByVal sHex As String) As String
        Return Text.Encoding.ASCII.GetString(Bytes(sHex))
    End Function

    Private Function sOffline(ByVal ucSub As Byte, ByVal sArg As String) As String
        Dim uiId As UInteger = If(sArg.Length >= 4, Convert.ToUInt32(sArg.Substring(0, 4), 16), 0UI)
        Select Case ucSub
            Case &H10 : Return H4(m_lOfflineUsers.Count)
            Case &H11 : Return H4(CInt(If(uiId < m_lOfflineUsers.Count, m_lOfflineUsers(CInt(uiId)), &HFFFFUI)))
            Case &H12 : Return H4(CInt(uiId)) & If(m_lOfflineUsers.Contains(uiId), "01", "00")
            Case &H13
                Dim bNew As Boolean = Not m_lOfflineUsers.Contains(uiId)
                If bNew Then m_lOfflineUsers.Add(uiId)
                Return H4(CInt(uiId)) & If(bNew, "01", "00")
            Case &H14 : Return H4(CInt(uiId)) & If(m_lOfflineUsers.Remove(uiId), "01", "00")
            Case &H15
                m_lOfflineUsers.Clear()
                Return "01"
            Case &H20 : Return H4(m_lLog.Count)
            Case &H21
                m_iLogNext = 0
                Return H4(m_iLogNext)
            Case &H22       ' the next entry: its index and 8 bytes
                If m_iLogNext >= m_lLog.Count Then Return H4(&HFFFF) & New String("F"c, 16)
                m_iLogNext += 1
                Return H4(m_iLogNext - 1) & m_lLog(m_iLogNext - 1)
            Case &H23
                m_lLog.Clear()
                m_iLogNext = 0
                Return "01"
        End Select
        Return "FF"
    End Function

    ''' <summary>
    ''' Typed event lines. sFrame receives the unsolicited frame the node sends.
    ''' </summary>
    Private Function sEventCommand(ByVal sCommand As String, ByVal a As String(), ByRef sFrame As String) As String
        Select Case sCommand
            Case "din"          ' din <hex byte>
                m_ucDin = Convert.ToByte(a(0), 16)
                sFrame = "9104" & H2(m_ucDin)
            Case "cardtrack" : sFrame = "9413" & a(0) & a(1)          ' cardtrack <type> <hex>
            Case "ttl" : sFrame = "9501" & a(0) & a(1)                ' ttl <XY> <hex>
            Case "rd"           ' rd <reader> <XY> <hex>
                m_dRdTracks(Convert.ToByte(a(0), 16)) = a(1) & a(2)
                sFrame = "9801" & a(1) & a(2)
            Case "finger"       ' finger <n> | none: the finger on the module's sensor
                m_iFinger = If(a(0) = "none", -1, CInt(a(0)))
                If m_iFinger >= 0 Then sFrame = "9701" & "00"
            Case "uart" : sFrame = "9901" & H2(CInt(a(0))) & HexOf(Text.Encoding.ASCII.GetBytes(String.Join(" ", a.Skip(1))))
            Case "key" : sFrame = "9A01" & H2(AscW(a(0)(0)))
            Case "open" : sFrame = "9B01" & a(0)
            Case "toc" : sFrame = "9C01" & String.Concat(a)             ' toc <toc> <userId> <idType> <idResult> <uid>
            Case "log"          ' log <8 bytes hex>: a new entry of the offline log
                m_lLog.Add(a(0).ToUpperInvariant())
                sFrame = "9D30" & H4(m_lLog.Count - 1) & a(0).ToUpperInvariant()
            Case "card"         ' card in | out
                m_bCardIn = (a(0) = "in")
                m_bCardHalted = False
                m_iLoggedSector = -1
            Case Else : Return "unknown command: " & sCommand
        End Select
        Return "ok"
    End Function

End Class
