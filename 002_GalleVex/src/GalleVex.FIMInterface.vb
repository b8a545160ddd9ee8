' Turns hex-text frames received from network nodes into typed events, and runs a node flash
' update on a worker thread that exchanges frames with that node. A frame's first byte is the
' command, with bit 7 set for answers to ordinary opcodes. Its second byte is a sub-opcode, and
' the rest is payload. Before each send, the expected command code is stored on the node.
' Execution_UpdateNodeFlash_OnReceiveFrame wakes the waiting thread only for frames that rebuild
' the same code. The worker and the callbacks share m_UpdateFlashHandler, the m_NodeArray entry
' and two ManualResetEvents, so Execution_UpdateNodeFlash_Initiate must run before any update
' starts.
Imports System.Threading
Imports System.IO.Ports

Partial Public Class GalleVex

    Implements IDisposable


#Region "Comm with NET Layer uP ie. FIM:  NETWORK SCAN - EXE section "
    ''' <summary>
    ''' Decodes one received frame for the node at uiNodeIdx and raises exactly one event, or none.
    ''' Within a recognised command, a sub-opcode or payload that fails its checks is dropped.
    ''' Commands &amp;H17, &amp;H1C and &amp;H1D send an unknown sub-opcode to the generic event.
    ''' The other recognised commands drop it silently. Unknown commands always go to the generic
    ''' event.
    ''' </summary>
    Private Sub Execution_Instruction_RaiseEvent(ByVal uiNodeIdx As Integer, ByVal sFrame As String)

        Dim Cmd As Byte
        Dim OpcodeByte As Byte
        Dim sArgument As String
        Dim sPayload As String

        Dim ucAuxData As Byte
        Dim uiNodeAddress As UInt32
        Dim sNodeEUI64 As String
        Dim ucAuxDataPos1 As Byte
        Dim ucAuxDataPos0 As Byte
        Dim sAuxData As String
        Dim iCharIdx As Integer

        ' The answer bit &H80 is stripped, e.g. "91..." gives &H11 and the echo path. Any first
        ' byte below &H80 becomes &HFF, which no case matches, so such frames fall through to the
        ' generic event.
        Cmd = CByte("&H" & Mid$(sFrame, 1, 2))
        If Cmd >= &H80 Then Cmd = Cmd - &H80 Else Cmd = &HFF
        ' sArgument starts at the sub-opcode byte. Each case below checks those two characters
        ' with ChkHexString before CByte parses them.
        sArgument = Mid$(sFrame, 3)

        ' uiNodeIdx must be a valid index into m_NodeArray. The event reports the node's address
        ' and EUI64 as stored there, not any data taken from the frame.
        uiNodeAddress = m_NodeArray(uiNodeIdx).uiAddress
        sNodeEUI64 = m_NodeArray(uiNodeIdx).sEUI64

        Select Case Cmd
            Case Is = &H11
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H4 'iooGetEcho()
                            If ChkHexString(Mid$(sPayload, 1, 2), &H2) Then
                                ' Only the first payload byte is reported as the echo value. Any
                                ' later characters are ignored.
                                Call RaiseEvent_OnInOutDigitalInputGetEcho(uiNodeAddress, sNodeEUI64, CByte("&H" & Mid$(sPayload, 1, 2)))
                            End If
                    End Select
                End If

            Case Is = &H14
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = PROD_EXE_CMD_1_Mifare_Ontrack 'rdDoRead(Payload=Track 1..3 + EUI64Info)
                            If ChkHexString(Mid$(sPayload, 1, 2), &H2) Then
                                ' The first payload byte goes out as a separate value. The rest is
                                ' passed on as hex text without being checked.
                                ucAuxData = CByte("&H" & Mid$(sPayload, 1, 2))
                                sAuxData = Mid$(sPayload, 3)
                                Call RaiseEvent_OnMifareTrack(uiNodeAddress, sNodeEUI64, ucAuxData, sAuxData)
                            End If
                    End Select
                End If

            Case Is = &H15
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'rdTTLGetTrack(Payload=Num bytes + Start Byte Num + Track + EUI64Info)
                            ' The whole payload must be hex, at least two characters long. Both
                            ' sides of the non-short-circuit And are always evaluated.
                            If Len(sPayload) >= &H2 And ChkHexString(sPayload, Len(sPayload)) Then
                                ' Each of these two fields is a single hex digit, not a byte, e.g.
                                ' payload "21414243" gives 2, 1 and "414243".
                                ucAuxDataPos1 = CByte("&H" & Mid$(sPayload, 1, 1))
                                ucAuxDataPos0 = CByte("&H" & Mid$(sPayload, 2, 1))
                                sAuxData = Mid$(sPayload, 3)
                                ' The track text is converted with sAsciiHex2String only when the
                                ' second digit is 1. With any other value, the hex text is passed
                                ' on unchanged.
                                If ucAuxDataPos0 = &H1 Then
                                    sAuxData = sAsciiHex2String(sAuxData)
                                End If
                                Call RaiseEvent_OnTtlTrack(uiNodeAddress, sNodeEUI64, ucAuxDataPos1, ucAuxDataPos0, sAuxData)
                            End If
                    End Select
                End If

            Case Is = &H17
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'fimGetFinger
                            If ChkHexString(Mid$(sPayload, 1, 2), &H2) Then
                                Call RaiseEvent_OnFimFinger(uiNodeAddress, sNodeEUI64, CByte("&H" & Mid$(sPayload, 1, 2)))
                            End If
                        Case Else
                            'Generic event
                            RaiseEvent_OnGenericEvent(uiNodeAddress, sNodeEUI64, sFrame)
                    End Select
                End If
            Case Is = &H1C
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'iocRead
                            ' A payload of at least 16 characters is split into a byte at 1-2, ten
                            ' characters at 3-12, bytes at 13-14 and 15-16, and the remainder from
                            ' 17. That remainder is empty when the payload is exactly 16
                            ' characters long.
                            If Len(sPayload) >= 16 Then
                                If ChkHexString(sPayload, Len(sPayload)) Then
                                    RaiseEvent_OnTocIdent(uiNodeAddress, sNodeEUI64, CByte("&H" & Mid$(sPayload, 1, 2)), Mid$(sPayload, 3, 10), CByte("&H" & Mid$(sPayload, 13, 2)), CByte("&H" & Mid$(sPayload, 15, 2)), Mid$(sPayload, 17))
                                End If
                            End If
                        Case Else
                            'Generic event
                            RaiseEvent_OnGenericEvent(uiNodeAddress, sNodeEUI64, sFrame)
                    End Select
                End If
            Case Is = &H18
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'rdIOCGetTrack(Payload=Num bytes + Start Byte Num + Track + EUI64Info)
                            ' Same two-digit layout as command &H15, but the track data is always
                            ' passed on as hex text.
                            If Len(sPayload) >= &H2 And ChkHexString(sPayload, Len(sPayload)) Then
                                ucAuxDataPos1 = CByte("&H" & Mid$(sPayload, 1, 1))
                                ucAuxDataPos0 = CByte("&H" & Mid$(sPayload, 2, 1))
                                sAuxData = Mid$(sPayload, 3)
                                Call RaiseEvent_OnRdTrack(uiNodeAddress, sNodeEUI64, ucAuxDataPos1, ucAuxDataPos0, sAuxData)
                            End If
                    End Select
                End If

            Case Is = &H19
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'uartGetLine(Payload=rcvData + EUI64Info)
                            If ChkHexString(Mid$(sPayload, 1, 2), &H2) Then
                                ucAuxData = CByte("&H" & Mid$(sPayload, 1, 2))
                                sAuxData = Mid$(sPayload, 3)
                                ' sPayload is reused for the decoded text. If the hex after the
                                ' first byte has odd length or bad characters, the event still
                                ' fires, with empty text.
                                sPayload = ""
                                If Len(sAuxData) >= &H2 And (Len(sAuxData) Mod &H2) = 0 And ChkHexString(sAuxData, Len(sAuxData)) Then
                                    ' Each hex pair becomes one character, e.g. "4142" gives
                                    ' Chr(&H41) & Chr(&H42) = "AB". The even-length check keeps
                                    ' Len / 2 a whole number.
                                    For iCharIdx = 1 To CInt(Len(sAuxData) / &H2)
                                        sPayload = sPayload & Chr(CByte("&H" & Mid$(sAuxData, 1 + 2 * (iCharIdx - 1), &H2)))
                                    Next
                                End If
                                Call RaiseEvent_OnUartReceive(uiNodeAddress, sNodeEUI64, ucAuxData, sPayload)
                            End If
                    End Select
                End If

            Case Is = &H1A
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'bcGetKey
                            If ChkHexString(Mid$(sPayload, 1, 2), &H2) Then
                                ' The single key byte is passed on as a one-character string.
                                RaiseEvent_OnKeyboardEcho(uiNodeAddress, sNodeEUI64, Chr(CByte("&H" & Mid$(sPayload, 1, 2))))
                            End If
                    End Select
                End If

            Case Is = &H1B
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H1 'ipbOpenEvent(Payload=OpenCount + EUI64Info)
                            ' The whole payload must be hex and is passed on as raw hex text, with
                            ' no field splitting.
                            If ChkHexString(sPayload, Len(sPayload)) Then
                                Call RaiseEvent_OnOpenEvent(uiNodeAddress, sNodeEUI64, sPayload)
                            End If
                    End Select
                End If

            Case Is = &H1D
                If ChkHexString(Mid$(sArgument, 1, 2), &H2) Then
                    OpcodeByte = CByte("&H" & Mid$(sArgument, 1, 2))
                    sPayload = Mid$(sArgument, 3)

                    Select Case OpcodeByte
                        Case Is = &H30 'ucGetOfflineLog(TimeCounter + LogText + EUI64Info)
                            ' Only the first 20 payload characters are checked as hex. The first
                            ' four become the time counter (at most &HFFFF), and everything from
                            ' character 5 on, checked or not, is passed on as text.
                            If ChkHexString(sPayload, 20) Then
                                Call RaiseEvent_OnOfflineLog(uiNodeAddress, sNodeEUI64, CUInt("&H" & Mid$(sPayload, 1, 4)), Mid$(sPayload, 5))
                            End If
                        Case Else
                            'Generic event
                            RaiseEvent_OnGenericEvent(uiNodeAddress, sNodeEUI64, sFrame)
                    End Select
                End If

            ' Generic events receive the whole original frame, including the command byte.
            Case Else
                'Actively reported events and not standard commands response:
                'Generic event
                RaiseEvent_OnGenericEvent(uiNodeAddress, sNodeEUI64, sFrame)
        End Select

    End Sub

    ''' <summary>
    ''' Must build the value the same way as
    ''' uiExecutionInstruction_ExtractCmd0Cmd1FromReceivedFrame, because
    ''' bExecution_Instruction_IsExpectedOpcode compares the two. Opcodes below 16 leave the low
    ''' byte 0. Other opcodes take the low byte from the first argument byte,
    ''' e.g. opcode &amp;H1D with argument "30..." gives &amp;H1D30.
    ''' </summary>
    Private Function uiExecutionInstruction_CalculateCmd0Cmd1ForSendFrame(ByVal ucOpcode As Byte, ByVal sArg As String) As UInt32
        ' Returns the Cmd packed into a 2 byte integer as Cmd_0(bits 7...0) and Cmd_1(bits 15...8)
        If ucOpcode < 16 Then
            uiExecutionInstruction_CalculateCmd0Cmd1ForSendFrame = 256 * ucOpcode
        Else
            ' sArg must begin with two hex characters, otherwise CByte throws. For opcodes of 16
            ' and above, the result keeps the opcode in bits 15-8 and that byte in bits 7-0.
            uiExecutionInstruction_CalculateCmd0Cmd1ForSendFrame = 256 * ucOpcode + CByte("&H" & Mid$(sArg, 1, 2))
        End If
    End Function

    ''' <summary>
    ''' Rebuilds from a received frame the value that
    ''' uiExecutionInstruction_CalculateCmd0Cmd1ForSendFrame built for the request. The frame's
    ''' command byte minus &amp;H80 becomes the opcode, e.g. "9D30..." gives &amp;H1D30.
    ''' </summary>
    Private Function uiExecutionInstruction_ExtractCmd0Cmd1FromReceivedFrame(ByVal sFrame As String) As UInt32
        ' Returns the Cmd packed into a 2 byte integer as Cmd_0(bits 7...0) and Cmd_1(bits 15...8)
        Dim ucAuxData As Byte

        ucAuxData = CByte("&H" & Mid$(sFrame, 1, 2))
        If ucAuxData >= &H80 Then
            ' received frame to an ordinary opcode
            ucAuxData = ucAuxData - &H80
        Else
            ' Received frame to a virtual or in conflict opcode
            ucAuxData = &HFF
        End If
        ' Opcodes below 16 carry no sub-opcode byte, so only the high byte is used. A frame marked
        ' &HFF takes the else branch and gives &HFFxx, which can equal only a stored value built
        ' from opcode &HFF.
        If ucAuxData < 16 Then
            uiExecutionInstruction_ExtractCmd0Cmd1FromReceivedFrame = 256 * ucAuxData
        Else
            uiExecutionInstruction_ExtractCmd0Cmd1FromReceivedFrame = 256 * ucAuxData + CByte("&H" & Mid$(sFrame, 3, 2))
        End If
    End Function

    Private Function bExecution_Instruction_IsExpectedOpcode(ByVal uiNodeIdx As Integer, ByVal sFrame As String) As Boolean
        ' uiCmd0Cmd1 was stored by ucExecution_UpdateNodeFlash_Thread_Transceive before sending. A
        ' frame matches only if both the opcode and, for opcodes of 16 and above, the sub-opcode
        ' agree.
        If m_NodeArray(uiNodeIdx).uiCmd0Cmd1 = uiExecutionInstruction_ExtractCmd0Cmd1FromReceivedFrame(sFrame) Then
            bExecution_Instruction_IsExpectedOpcode = True
        Else
            bExecution_Instruction_IsExpectedOpcode = False
        End If
    End Function

#End Region


#Region "Execution_UpdateNodeFlash"
    ''' <summary>
    ''' Returns 0 once the update thread has started, or the code of the first failed check, in this
    ''' order. The codes are 2 (port closed), 17 (fast scan not finished), 5 (node not found), 7
    ''' (EUI64 conflict), 6 (address conflict), 8 (inhibited), 9 (node busy), 13 (address change
    ''' running), 14 (flash update running) and 18 (no file). "A"c selects lookup by address, and
    ''' any other character selects lookup by EUI64.
    ''' </summary>
    Private Function Execution_UpdateNodeFlash_Start(ByVal cIndexByAddressOrEUI64 As Char, ByVal uiAddressTo As UInt32, ByVal sEUI64 As String, ByVal sFilename As String) As Byte
        Dim uiNodeIdx As Integer
        Dim bSeekResult As Boolean

        Execution_UpdateNodeFlash_Start = 0
        If Not m_oKXP.IsOpen Then
            Execution_UpdateNodeFlash_Start = 2
            Exit Function
        End If
        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            Execution_UpdateNodeFlash_Start = 17
            Exit Function
        End If

        If cIndexByAddressOrEUI64 = "A"c Then
            bSeekResult = bSeekFirstNodeConnectedByAddress(uiAddressTo, uiNodeIdx)
            If bSeekResult Then
                ' Fills in the identifier that was not given. Both parameters are ByVal, so the
                ' caller never sees the filled-in value.
                sEUI64 = m_NodeArray(uiNodeIdx).sEUI64
            Else
                Execution_UpdateNodeFlash_Start = 5
                Exit Function
            End If
        Else
            bSeekResult = bSeekFirstNodeConnectedByEUI64(sEUI64, uiNodeIdx)
            If bSeekResult Then
                uiAddressTo = m_NodeArray(uiNodeIdx).uiAddress
            Else
                Execution_UpdateNodeFlash_Start = 5
                Exit Function
            End If
        End If

        If m_NodeArray(uiNodeIdx).bIsEUI64Conflict Then
            Execution_UpdateNodeFlash_Start = 7
            Exit Function
        End If

        ' The address conflict is checked only for address lookup. An EUI64 lookup already
        ' identifies the node despite a shared address.
        If cIndexByAddressOrEUI64 = "A"c Then
            If m_NodeArray(uiNodeIdx).bIsAddressConflict Then
                Execution_UpdateNodeFlash_Start = 6
                Exit Function
            End If
        Else
        End If

        If m_NodeArray(uiNodeIdx).uiInhibitTime_ds <> 0& Then
            Execution_UpdateNodeFlash_Start = 8
            Exit Function
        End If
        If m_NodeArray(uiNodeIdx).ucExeEstat <> 0 Then
            Execution_UpdateNodeFlash_Start = 9
            Exit Function
        End If
        If m_ChgAddrHandler.bExe Then
            Execution_UpdateNodeFlash_Start = 13
            Exit Function
        End If
        If m_UpdateFlashHandler.bExe Then
            Execution_UpdateNodeFlash_Start = 14
            Exit Function
        End If
        If sFilename = "" Then
            Execution_UpdateNodeFlash_Start = 18
            Exit Function
        Else
            ' Dir returns an empty string when no normal file matches, so a missing file and an
            ' empty name both give 18.
            If Dir(sFilename, FileAttribute.Normal) = "" Then
                Execution_UpdateNodeFlash_Start = 18
                Exit Function
            End If
        End If

        ' bExe is set before the thread starts. From this point the timer, send and receive
        ' callbacks route their events to the update, and further start calls return 14.
        m_UpdateFlashHandler.bExe = True
        m_UpdateFlashHandler.sFileName = sFilename
        m_UpdateFlashHandler.uiNodeIdx = uiNodeIdx
        ' Marks the node as executing, so a second start for the same node returns 9 until
        ' ucExeEstat is cleared again.
        m_NodeArray(uiNodeIdx).ucExeEstat = 5
        ' Gives the node the maximum keep-alive time returned by NetworkScan_GetMaxKeepAliveTime
        ' for the update.
        m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds = NetworkScan_GetMaxKeepAliveTime()

        ' The update runs on its own thread, so the caller gets 0 right away and later learns the
        ' outcome through the done or cancelled events.
        m_oThread_Execution_UpdateNodeFlash = New System.Threading.Thread(AddressOf Execution_UpdateNodeFlash_Thread)
        m_oThread_Execution_UpdateNodeFlash.Name = "Execution_UpdateNodeFlash_Thread"
        m_oThread_Execution_UpdateNodeFlash.Start()
    End Function

    ''' <summary>
    ''' On each tick during an update, both countdowns drop by one and stop at zero.
    ''' NetworkScan_Suspend(5) is also called on each tick, so scanning stays suspended for as long
    ''' as bExe is set.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_OnTimer()

        If m_UpdateFlashHandler.bExe Then
            If m_UpdateFlashHandler.uiAuxTimer > 0& Then m_UpdateFlashHandler.uiAuxTimer = m_UpdateFlashHandler.uiAuxTimer - 1&
            If m_UpdateFlashHandler.uiProgressTimer > 0& Then m_UpdateFlashHandler.uiProgressTimer = m_UpdateFlashHandler.uiProgressTimer - 1&
            NetworkScan_Suspend(5)
        End If

    End Sub

    Private Sub Execution_UpdateNodeFlash_OnSendFrameCompleted(ByVal uiNodeIdx As Integer)
        If m_UpdateFlashHandler.bExe Then
            ' The event type is written before Set, so the thread waiting in
            ' ucExecution_UpdateNodeFlash_Thread_Transceive reads the right value when it wakes.
            m_UpdateFlashHandler.ucManualTxEventType = 1 ' Tx completed
            m_oEvent_Execution_UpdateNodeFlashTx.Set()
        End If
    End Sub

    Private Sub Execution_UpdateNodeFlash_OnSendFrameAborted(ByVal uiNodeIdx As Integer, ByVal ucErrCode As Byte)
        If m_UpdateFlashHandler.bExe Then
            ' Type 2 makes the pending transceive return 2 (Tx aborted). ucErrCode itself is not
            ' kept.
            m_UpdateFlashHandler.ucManualTxEventType = 2 ' Tx aborted
            m_oEvent_Execution_UpdateNodeFlashTx.Set()
        End If
    End Sub

    Private Sub Execution_UpdateNodeFlash_OnReceiveFrame(ByVal uiNodeIdx As Integer, ByVal bRxBCast As Boolean, ByVal bHandshake As Boolean, ByVal sFrame As String)
        If m_UpdateFlashHandler.bExe Then
            ' Only answers that match the stored command code wake the thread. Any other frame
            ' received during the update is ignored here.
            If bExecution_Instruction_IsExpectedOpcode(uiNodeIdx, sFrame) Then
                ' The frame is stored before Set, so the woken thread copies a complete answer.
                m_UpdateFlashHandler.sRxFrame = sFrame
                m_UpdateFlashHandler.ucManualRxEventType = 1 ' Rx answer
                m_oEvent_Execution_UpdateNodeFlashRx.Set()
            End If
        End If
    End Sub

    Private Sub Execution_UpdateNodeFlash_RaiseDone()
        RaiseEvent_UpdateNodeFlashDone()
    End Sub

    Private Sub Execution_UpdateNodeFlash_RaiseCancel(ByVal ucErrCode As Byte, ByVal sLogText As String)
        ' Subscribers are notified first, and the log text is written after them.
        RaiseEvent_UpdateNodeFlashCancelled(ucErrCode)
        LOG_SaveLog(sLogText)
    End Sub

    ''' <summary>
    ''' Sends one request to the node in m_UpdateFlashHandler.uiNodeIdx. It waits first for the send
    ''' result and then, if an answer is expected, for the answer. Each wait lasts up to
    ''' PROD_UPDATEFLASH_THREAD_TIMEOUTWAIT_ds.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_Transceive(ByVal ucOpcode As Byte, ByVal sArg As String, ByVal bRangeStrict As Boolean, ByRef bSentUsingFullProtocol As Boolean, ByVal bForceFullProtocol As Boolean, ByVal bAnswerExpected As Boolean, ByRef sRxFrame As String) As Byte
        ' Possible return values:
        ' 0  Done and OK
        ' 1  Timeout
        ' 2  Tx aborted
        Dim uiNodeIdx As Integer
        Dim bSendFrameResult As Boolean
        Dim ucEventSetIdx As Byte
        Dim sFrame As String
        Dim bCompleted As Boolean

        ' Events and type flags are cleared first, so a signal left over from an earlier exchange
        ' cannot end this exchange's waits. The 255 preset is always replaced by the send loop.
        sRxFrame = ""
        ucExecution_UpdateNodeFlash_Thread_Transceive = 255
        m_oEvent_Execution_UpdateNodeFlashTx.Reset()
        m_oEvent_Execution_UpdateNodeFlashRx.Reset()
        m_UpdateFlashHandler.ucManualTxEventType = 0
        m_UpdateFlashHandler.ucManualRxEventType = 0
        uiNodeIdx = m_UpdateFlashHandler.uiNodeIdx
        ' bSentUsingFullProtocol is also passed ByRef to SendFrame, so the caller can see the
        ' value that SendFrame leaves in it.
        m_NodeArray(uiNodeIdx).bSentUsingFullProtocol = bSentUsingFullProtocol
        ' The expected command code is stored before sending, so even an answer that arrives at
        ' once is matched in Execution_UpdateNodeFlash_OnReceiveFrame.
        m_NodeArray(uiNodeIdx).uiCmd0Cmd1 = uiExecutionInstruction_CalculateCmd0Cmd1ForSendFrame(ucOpcode, sArg)
        m_NodeArray(uiNodeIdx).ucOpcode = ucOpcode
        m_NodeArray(uiNodeIdx).sArg = sArg
        sFrame = Hex2(m_NodeArray(uiNodeIdx).ucOpcode) & m_NodeArray(uiNodeIdx).sArg
        ' Transmit the frame
        bCompleted = False
        ' Gives the send loop 30 ticks of Execution_UpdateNodeFlash_OnTimer. Each refused
        ' SendFrame is retried with a new frame number until one is accepted or the countdown
        ' reaches zero.
        m_UpdateFlashHandler.uiAuxTimer = 30&
        Do Until bCompleted
            Call GenerateNewFrameNumber()
            m_NodeArray(uiNodeIdx).uiFrameNumber = m_uiFrameNumber
            bSendFrameResult = m_oKXP.SendFrame(m_NodeArray(uiNodeIdx).uiAddress, bRangeStrict, m_NodeArray(uiNodeIdx).ucRange, sFrame, m_uiFrameNumber, bSentUsingFullProtocol, bForceFullProtocol)

            If bSendFrameResult Then
                ucExecution_UpdateNodeFlash_Thread_Transceive = 0
                bCompleted = True
            Else
                ' Retry until timeout
                If m_UpdateFlashHandler.uiAuxTimer = 0& Then
                    ucExecution_UpdateNodeFlash_Thread_Transceive = 1
                    bCompleted = True
                End If
            End If
        Loop

        ' A non-zero result here means SendFrame never accepted the frame within the countdown, so
        ' the function returns 1.
        If ucExecution_UpdateNodeFlash_Thread_Transceive <> 0 Then
            'unexpected event
        Else
            ' The result is preset to 1, so if WaitOne times out without a callback, the result
            ' stays 1 (timeout).
            ucExecution_UpdateNodeFlash_Thread_Transceive = 1
            'waiting for a manual transmission event or timeout....
            m_oEvent_Execution_UpdateNodeFlashTx.WaitOne(PROD_UPDATEFLASH_THREAD_TIMEOUTWAIT_ds * 100)

            Select Case m_UpdateFlashHandler.ucManualTxEventType
                Case 2
                    'tx aborted
                    ucExecution_UpdateNodeFlash_Thread_Transceive = 2
                Case 1
                    ucExecution_UpdateNodeFlash_Thread_Transceive = 0
            End Select
            ' A non-zero Byte counts as True here, so this branch keeps 1 or 2 and skips the
            ' answer wait.
            If ucExecution_UpdateNodeFlash_Thread_Transceive Then
                ' Must have been 1:timeout or 2:Tx aborted
            Else
                If bAnswerExpected Then
                    ' Preset to timeout again. Only an Rx event of type 1 sets 0 and hands back
                    ' the stored frame.
                    ucExecution_UpdateNodeFlash_Thread_Transceive = 1
                    'waiting for a manual Rx event or timeout....
                    m_oEvent_Execution_UpdateNodeFlashRx.WaitOne(PROD_UPDATEFLASH_THREAD_TIMEOUTWAIT_ds * 100)

                    Select Case m_UpdateFlashHandler.ucManualRxEventType
                        Case 1
                            ucExecution_UpdateNodeFlash_Thread_Transceive = 0
                            sRxFrame = m_UpdateFlashHandler.sRxFrame
                    End Select
                Else
                    'answer not expected
                    ucExecution_UpdateNodeFlash_Thread_Transceive = 0
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Must run before any update starts. It clears bExe and creates both transceive events
    ''' unsignalled, along with m_oEventQ_Message.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_Initiate()
        m_UpdateFlashHandler.bExe = False
        m_oEventQ_Message = New ManualResetEvent(False)
        m_oEvent_Execution_UpdateNodeFlashTx = New System.Threading.ManualResetEvent(False)
        m_oEvent_Execution_UpdateNodeFlashRx = New System.Threading.ManualResetEvent(False)
    End Sub
    ''' <summary>
    ''' Prepares empty images of the firmware for product ucKNET_Id. It resets the stored version
    ''' strings to "FFFFFF" and copies the product's flash parameters. For each of the areas B2, B3,
    ''' A3 and B4 it copies the address range and allocates byte and flag arrays covering that
    ''' range, inclusive.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_AllocateImage(ByVal ucKNET_Id As Byte)
        Dim i As Integer
        m_UpdateFlashHandler.sNODE_F1Ver = "FFFFFF"
        m_UpdateFlashHandler.sNODE_F2Ver = "FFFFFF"

        m_UpdateFlashHandler.sNODE_F3Ver = "FFFFFF"
        m_UpdateFlashHandler.sNODE_F3VerNmenysU = "FFFFFF"
        m_UpdateFlashHandler.sNODE_F3VerNmenysDOS = "FFFFFF"
        m_UpdateFlashHandler.sNODE_F4Ver = "FFFFFF"
        m_UpdateFlashHandler.sNODE_F4VerNmenysU = "FFFFFF"
        '
        ' Parameters
        '
        m_UpdateFlashHandler.ucPL_NumberOfFlashSlots = m_ProductList(ucKNET_Id).ucS19_Flash_NumberOfFlashSlots
        m_UpdateFlashHandler.bPL_ProgAddress32bitNot16bit = m_ProductList(ucKNET_Id).bS19_Flash_ProgAddress32bitNot16bit
        m_UpdateFlashHandler.uiPL_ProgInsDataSize = m_ProductList(ucKNET_Id).uiS19_Flash_ProgInsDataSize

        ' The per-area tables hold four slots, 0 to 3, so ucFLIDX must map each of the four area
        ' codes into that range.
        ReDim m_UpdateFlashHandler.uiPL_FlashAddressINI(0 To 3)
        ReDim m_UpdateFlashHandler.uiPL_FlashAddressFIN(0 To 3)
        ReDim m_UpdateFlashHandler.uiPL_FlashHeaderAddress(0 To 3)

        ReDim m_UpdateFlashHandler.sS19_FlashHeaderFWVER(0 To 3)
        ReDim m_UpdateFlashHandler.s19_FlashHeader_NmenysU_FWVER(0 To 3)
        ReDim m_UpdateFlashHandler.s19_FlashHeader_NmenysDOS_FWVER(0 To 3)
        ReDim m_UpdateFlashHandler.bs19_FlashHeader_CRC16_ActiveAndValid(0 To 3)
        ReDim m_UpdateFlashHandler.uis19_FlashHeader_CRC16_Value(0 To 3)
        ReDim m_UpdateFlashHandler.uis19_FlashHeader_CRC16_StartAddress(0 To 3)
        ReDim m_UpdateFlashHandler.uis19_FlashHeader_CRC16_EndAddress(0 To 3)

        ' No area counts as present in the S19 file until loading marks it.
        ReDim m_UpdateFlashHandler.bS19_IsFlashPresentInS19(0 To 3)
        For i = 0 To 3
            m_UpdateFlashHandler.bS19_IsFlashPresentInS19(i) = False
        Next i

        '----------------------------------------B2----------------------------------------
        ' Memory management with the addresses between the S19 layout and the physical FLASH memory inside the PPS9
        m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB2)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressINI(ucFLIDX(&HB2))
        m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB2)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressFIN(ucFLIDX(&HB2))
        m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(&HB2)) = m_ProductList(ucKNET_Id).uiS19_Flash_Header_Address(ucFLIDX(&HB2))

        ' The upper bound FIN - INI makes the range inclusive, e.g. INI &H1000 and FIN &H1FFF give
        ' 4096 entries. FIN must not be below INI.
        ReDim m_UpdateFlashHandler.bpS19_B2ImageFlag(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB2)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB2)))
        ReDim m_UpdateFlashHandler.ipS19_B2ImageByte(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB2)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB2)))

        ' Every byte starts as &HFF with its flag False. A set flag is the only thing that marks a
        ' byte as having come from the file.
        For i = 0 To m_UpdateFlashHandler.ipS19_B2ImageByte.GetUpperBound(0)
            m_UpdateFlashHandler.bpS19_B2ImageFlag(i) = False
            m_UpdateFlashHandler.ipS19_B2ImageByte(i) = 255 '&HFF
        Next

        '----------------------------------------B3----------------------------------------
        ' Memory management with the addresses between the S19 layout and the physical FLASH memory inside the PPS9
        m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB3)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressINI(ucFLIDX(&HB3))
        m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB3)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressFIN(ucFLIDX(&HB3))
        m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(&HB3)) = m_ProductList(ucKNET_Id).uiS19_Flash_Header_Address(ucFLIDX(&HB3))

        ' Same layout as B2, sized from the B3 range of the product.
        ReDim m_UpdateFlashHandler.bpS19_B3ImageFlag(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB3)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB3)))
        ReDim m_UpdateFlashHandler.ipS19_B3ImageByte(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB3)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB3)))

        For i = 0 To m_UpdateFlashHandler.ipS19_B3ImageByte.GetUpperBound(0)
            m_UpdateFlashHandler.bpS19_B3ImageFlag(i) = False
            m_UpdateFlashHandler.ipS19_B3ImageByte(i) = 255 '&HFF
        Next
        '----------------------------------------A3----------------------------------------
        ' Memory management with the addresses between the S19 layout and the physical FLASH memory inside the PPS9
        m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HA3)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressINI(ucFLIDX(&HA3))
        m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HA3)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressFIN(ucFLIDX(&HA3))
        m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(&HA3)) = m_ProductList(ucKNET_Id).uiS19_Flash_Header_Address(ucFLIDX(&HA3))

        ' Same layout as B2, sized from the A3 range of the product.
        ReDim m_UpdateFlashHandler.bpS19_A3ImageFlag(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HA3)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HA3)))
        ReDim m_UpdateFlashHandler.ipS19_A3ImageByte(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HA3)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HA3)))

        For i = 0 To m_UpdateFlashHandler.ipS19_A3ImageByte.GetUpperBound(0)
            m_UpdateFlashHandler.bpS19_A3ImageFlag(i) = False
            m_UpdateFlashHandler.ipS19_A3ImageByte(i) = 255 '&HFF
        Next
        '----------------------------------------B4-------------------------------------------
        ' Memory management with the addresses between the S19 layout and the physical FLASH memory inside the PPS9
        m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB4)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressINI(ucFLIDX(&HB4))
        m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB4)) = m_ProductList(ucKNET_Id).uiS19_Flash_AddressFIN(ucFLIDX(&HB4))
        m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(&HB4)) = m_ProductList(ucKNET_Id).uiS19_Flash_Header_Address(ucFLIDX(&HB4))

        ' Same layout as B2, sized from the B4 range of the product.
        ReDim m_UpdateFlashHandler.bpS19_B4ImageFlag(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB4)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB4)))
        ReDim m_UpdateFlashHandler.ipS19_B4ImageByte(0 To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(&HB4)) - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(&HB4)))

        For i = 0 To m_UpdateFlashHandler.ipS19_B4ImageByte.GetUpperBound(0)
            m_UpdateFlashHandler.bpS19_B4ImageFlag(i) = False
            m_UpdateFlashHandler.ipS19_B4ImageByte(i) = 255 '&HFF
        Next
        '-------------------------------------------------------------------------------

    End Sub
#End Region

End Class
