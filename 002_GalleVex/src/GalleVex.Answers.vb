' Decodes the answer frames that nodes send back in master mode and turns each one into a typed
' event. The node's opcode, address and EUI64 come from m_NodeArray at the given index, while the
' frame supplies only the hex payload after its first two characters. A two-level dispatch picks
' the answer layout: first the main opcode, then, for every main opcode from 16 upward, a one-byte
' extended opcode at the front of the payload. Fields are read as hex pairs with Mid and passed
' through KLib.ChkHexString before conversion. Malformed payloads and, for many answers, nonzero
' status bytes are reported through RaiseEvent_AnsError with a numeric class instead of an answer
' event.
Option Explicit On
Imports System.IO.Ports


Partial Public Class GalleVex
    Implements IDisposable


#Region "-=MasterMode Implement=-"

    ''' <summary>
    ''' The caller passes the index of the node whose instruction is being answered, together with
    ''' the received frame. The opcode that chooses the layout is taken from the node record, not
    ''' re-read from the frame, so m_NodeArray(uiNodeIdx) must still describe the instruction in
    ''' flight when this runs. Each recognized layout raises exactly one event. Nothing is raised
    ''' for an unknown main opcode, for a few reserved extended opcodes, or for an invalid magnetic
    ''' stripe payload.
    ''' </summary>
    Private Sub Execution_Instruction_RaiseAnswerOrDone(ByVal uiNodeIdx As Integer, ByVal sFrame As String)


        ' The layout selector, and the address and EUI64 that every event carries, come from the
        ' node record rather than from the frame contents.
        Dim ucOpcode As Byte = m_NodeArray(uiNodeIdx).ucOpcode
        Dim cInOutIdx As Char = m_NodeArray(uiNodeIdx).cIndexByAddressOrEUI64
        Dim uiNodeAddress As UInteger = m_NodeArray(uiNodeIdx).uiAddress
        Dim sEUI64 As String = m_NodeArray(uiNodeIdx).sEUI64
        ' The first two characters of the frame are skipped, so sData begins at the payload. Every
        ' position below counts from 1 within sData, and payload byte n sits at characters 2n-1
        ' and 2n. For example, in "0A1B", byte 2 is Mid(sData, 3, 2) = "1B".
        Dim sData As String = Mid(sFrame, 3)
        Dim sThisData As String
        Dim USRMSG As String
        Dim USRMSGRecv As String
        Dim sLastByte As String
        Dim ucExtOpcode As Byte
        Dim ucErrorCode As Byte
        Dim ucFimIdx As Byte
        Dim ucnAdditionalInput As Byte
        Dim ucTrackNumber As Byte
        ' iCtr is reused: it is the loop counter for the character decoders, and also the
        ' temporary for the fingerprint user count and for the final identify byte. USRMSG is
        ' reused in a similar way.
        Dim iCtr As Integer


        ''//////////////////////////////////////////////////////////////////////////////
        Select Case ucOpcode


            ' Test-link and hot-reset answers carry no fields, so the payload is never examined
            ' and the event fires whatever follows the two skipped characters.
            Case 0

                '-[   ACK_TNL = "00"   ]-
                '【NO parameters】
                RaiseEvent_AnsTestNodeLink(uiNodeAddress, sEUI64)


            Case 1

                '-[   HOT_RESET = "01"   ]-
                '【NO parameters】
                RaiseEvent_AnsHotReset(uiNodeAddress, sEUI64)


            Case 2

                '-[   FW_INFO_GET  = "02"   ]-
                If KLib.ChkHexString(sData, 12) Then
                    ' Firmware info needs six bytes (12 hex characters). Bytes 1, 2 and 6 are
                    ' converted to numbers, but bytes 3 to 5 are joined as text with dots, so
                    ' their digits are kept as written rather than converted. Payload
                    ' "0A0B0102030C" yields 10, 11, "01.02.03" and 12.
                    RaiseEvent_AnsGetFwVersion(uiNodeAddress, sEUI64,
                        CByte("&H" & Mid(sData, 1, 2)), CByte("&H" & Mid(sData, 3, 2)),
                        Mid(sData, 5, 2) & "." & Mid(sData, 7, 2) & "." & Mid(sData, 9, 2),
                        CByte("&H" & Mid(sData, 11, 2)))
                Else
                    ' The error arguments are the opcode, an extended opcode (0 for answers that
                    ' have none) and a class. Class 1 marks a payload that failed the hex or
                    ' length check.
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 1)
                End If


            Case 5

                '-[   CFG_READ = "05"     ]-
                If Len(sData) >= 8 And KLib.ChkHexString(sData, Len(sData)) Then
                    ' The floor of 8 characters guarantees that both fixed fields exist: byte 1,
                    ' then a 16-bit value in characters 3-6. Everything from character 7 on is
                    ' passed as a raw hex string of at least two characters. VB's And does not
                    ' short-circuit, so ChkHexString runs even when the length test has already
                    ' failed. Example: "01002AFF" gives 1, &H002A = 42 and "FF".
                    RaiseEvent_AnsReadCFG(uiNodeAddress, sEUI64, CByte("&H" & Mid(sData, 1, 2)), CUInt("&H" & Mid(sData, 3, 4)), Mid(sData, 7))
                Else
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 1)
                End If


            Case 4
                '-[   CFG_WRITE = "04"   ]-
                If KLib.ChkHexString(sData, 8) Then
                    ' The status is the fourth byte, at chars 7-8. A nonzero status is reported
                    ' with error class 2, the module status class.
                    ucErrorCode = CByte("&H" & Mid(sData, 7, 2))
                    If ucErrorCode = 0 Then
                        ' On a zero status, the first byte and the 16-bit value in characters 3-6
                        ' are echoed to the event. For payload "01002A00" that means 1 and 42.
                        RaiseEvent_AnsWriteCFG(uiNodeAddress, sEUI64, CByte("&H" & Mid(sData, 1, 2)), CUInt("&H" & Mid(sData, 3, 4)))
                    Else
                        RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 2)
                    End If
                Else
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 1)
                End If


            Case 6

                '-[   CFGEEPROM_LDFACT  = "06"   ]-
                If KLib.ChkHexString(sData, 4) Then
                    ' The status is the second byte. A nonzero status is reported as error 2, the
                    ' module status class.
                    ucErrorCode = CByte("&H" & Mid(sData, 3, 2))
                    If ucErrorCode = 0 Then
                        ' Only the first byte reaches the event, so a payload of "0300" raises it
                        ' with 3.
                        RaiseEvent_AnsLoadFactoryCFG(uiNodeAddress, sEUI64, CByte("&H" & Mid(sData, 1, 2)))
                    Else
                        RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 2)
                    End If
                Else
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 1)
                End If


            ' The store answer is raised without looking at sData, so any payload is accepted,
            ' including none.
            Case 8
                '-[   CFGEEPROM_STOR = "08"   ]-
                RaiseEvent_AnsStoreCFG(uiNodeAddress, sEUI64)


            Case 7

                '-[   KOS_INFO_GET EXE = "07" / ANS = "07" = KOS_INFO_GET   ]-
                'Module Type Code
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    ' Only the first byte is checked here. It is the module type code, converted
                    ' once for the event and again as the first argument to sKOSINFO_Parse. That
                    ' function receives the rest of the payload from character 3, and its result
                    ' becomes the event's last argument.
                    RaiseEvent_AnsGetKosInfo(uiNodeAddress, sEUI64, CByte("&H" & Mid(sData, 1, 2)), sKOSINFO_Parse(CByte("&H" & Mid(sData, 1, 2)), Mid(sData, 3)))
                Else
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 0, 1)
                End If


            ' From here on, each opcode starts its payload with a one-byte extended opcode. Only
            ' those two characters are validated before the inner Select, and each extended case
            ' checks the rest itself. If the two characters fail, the error carries 255 in place
            ' of the extended opcode, because none could be read.
            Case 16
                '-[   INST_LOOPBK   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then

                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    ' The loopback echo is everything after the extended opcode byte.
                    USRMSGRecv = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 0
                            USRMSG = ""
                            ' The echo is decoded only when it is non-empty, has an even length
                            ' and passes the hex check. Otherwise USRMSG stays empty and the
                            ' loopback event still fires with "". Each pair becomes one character
                            ' through Chr, so "4142" becomes "AB".
                            If (Len(USRMSGRecv) >= 2) And (2 * (Len(USRMSGRecv) \ 2) = Len(USRMSGRecv)) And KLib.ChkHexString(USRMSGRecv, Len(USRMSGRecv)) Then
                                ' Dividing the length by 2 gives a whole number here because the
                                ' length was already proven even. Pair iCtr starts at character 1
                                ' + 2*(iCtr-1).
                                For iCtr = 1 To Len(USRMSGRecv) / 2
                                    USRMSG = USRMSG & Chr(CByte("&H" & Mid(USRMSGRecv, 1 + 2 * (iCtr - 1), 2)))
                                Next
                            End If
                            RaiseEvent_AnsMyHardwareLoopBack(uiNodeAddress, sEUI64, USRMSG)

                        Case Else
                            ' Class 3 marks an extended opcode that has no handler under this main
                            ' opcode. The rest of the payload is not read.
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select

                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If


            Case 17

                '-[   EXT_INOUT_MISC   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then

                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    ' sThisData is the payload after the extended opcode byte, so positions in the
                    ' cases below are relative to it: its byte 1 is payload byte 2.
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 1
                            '-[   EXT_INOUT_LED_SET = "01" ]-
                            If KLib.ChkHexString(sThisData, 10) Then
                                ' LED set needs five bytes. The fifth byte (characters 9-10) is
                                ' the status, and only when it is zero are the first four bytes
                                ' passed to the event in order.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 9, 2))
                                If ucErrorCode = 0 Then
                                    RaiseEvent_AnsInOutLedOperate(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)),
                                        CByte("&H" & Mid(sThisData, 3, 2)), CByte("&H" & Mid(sThisData, 5, 2)), CByte("&H" & Mid(sThisData, 7, 2)))
                                Else
                                    ' A nonzero status suppresses the answer event entirely, and
                                    ' the status value itself is not forwarded.
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 2
                            '-[   EXT_INOUT_BUZZER_SET = "02" ]-
                            If KLib.ChkHexString(sThisData, 8) Then
                                ' Buzzer set uses four bytes: three values in bytes 1-3, passed in
                                ' order, and the status in byte 4 at characters 7-8.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 7, 2))
                                If ucErrorCode = 0 Then
                                    RaiseEvent_AnsInOutBuzzerOperate(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)),
                                        CByte("&H" & Mid(sThisData, 3, 2)), CByte("&H" & Mid(sThisData, 5, 2)))
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 3
                            '-[   EXT_INOUT_RELAY_SET = "03" ]-
                            If KLib.ChkHexString(sThisData, 8) Then
                                ' Relay set shares the buzzer layout exactly, with three values
                                ' followed by a status byte at characters 7-8.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 7, 2))
                                If ucErrorCode = 0 Then
                                    RaiseEvent_AnsInOutRelayOperate(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)),
                                        CByte("&H" & Mid(sThisData, 3, 2)), CByte("&H" & Mid(sThisData, 5, 2)))
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 4
                            '-[   EXT_INOUT_INPUT_GET = "04" ]-
                            If KLib.ChkHexString(sThisData, 2) Then
                                ' The input answer is a single byte passed on as it is. There is
                                ' no status byte to check.
                                RaiseEvent_AnsInOutDigitalInputGet(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)))
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 5

                            '-[   EXT_INOUT_LED_SWITCH = "05" ]-
                            If KLib.ChkHexString(sThisData, 10) Then
                                ' LED switch reuses the five-byte layout with the status in byte
                                ' 5. Byte 4 (characters 7-8) picks the event: zero means off and
                                ' any other value means on. Only byte 1 is passed on. Payload
                                ' "0200000100" therefore raises the on event for 2.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 9, 2))
                                If ucErrorCode = 0 Then
                                    If (CByte("&H" & Mid(sThisData, 7, 2)) = 0) Then
                                        RaiseEvent_AnsInOutLedSwitchOff(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)))
                                    Else
                                        RaiseEvent_AnsInOutLedSwitchOn(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)))
                                    End If

                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 6
                            '-[   EXT_INOUT_RELAY_SWITCH = "06" ]-
                            If KLib.ChkHexString(sThisData, 8) Then
                                ' For relay switch, the state is byte 3 (characters 5-6) and the
                                ' status is byte 4. Payload "01000000" raises the off event for 1,
                                ' while "01000100" raises the on event for 1.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 7, 2))
                                If ucErrorCode = 0 Then
                                    If (CByte("&H" & Mid(sThisData, 5, 2)) = 0) Then
                                        RaiseEvent_AnsInOutRelaySwitchOff(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)))
                                    Else
                                        RaiseEvent_AnsInOutRelaySwitchOn(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)))
                                    End If
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If
                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 18
                '-[   EXT_COMMTIMING_MISC   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then

                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode


                        Case 1
                            'RTC set
                            If KLib.ChkHexString(sThisData, 16) Then
                                ' RTC set answers with eight bytes, the status last at characters
                                ' 15-16. The other seven bytes are checked as hex but not passed
                                ' on.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 15, 2))
                                If ucErrorCode = 0 Then
                                    RaiseEvent_AnsRtcWrite(uiNodeAddress, sEUI64)
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 2
                            'RTC get
                            If KLib.ChkHexString(sThisData, 14) Then
                                ' RTC get passes the seven bytes (14 characters) through as one
                                ' raw hex string, leaving the handler to split the fields.
                                RaiseEvent_AnsRtcRead(uiNodeAddress, sEUI64, sThisData)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If
                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 19

                '-[   EXT_DISP_OUTPUT   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)


                    Select Case ucExtOpcode

                        Case 2
                            'Display write
                            If KLib.ChkHexString(sThisData, 2) Then
                                ' For display write, the whole answer is one status byte, so a
                                ' zero byte raises a success event that carries no data.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 1, 2))
                                If ucErrorCode = 0 Then
                                    RaiseEvent_AnsDisplayWrite(uiNodeAddress, sEUI64)
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 1
                            'Display clear
                            If KLib.ChkHexString(sThisData, 2) Then
                                ' Display clear has the same single-status-byte layout as display
                                ' write.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 1, 2))
                                If ucErrorCode = 0 Then
                                    RaiseEvent_AnsDisplayClear(uiNodeAddress, sEUI64)
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 2)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 3
                            'Display backlight
                            If KLib.ChkHexString(sThisData, 4) Then
                                ' Backlight needs two bytes but reads only the first. Zero raises
                                ' the off event and any other value raises the on event. There is
                                ' no status check.
                                If CByte("&H" & Mid(sThisData, 1, 2)) = 0 Then
                                    RaiseEvent_AnsDisplayBacklitSwitchOff(uiNodeAddress, sEUI64)
                                Else
                                    RaiseEvent_AnsDisplayBacklitSwitchOn(uiNodeAddress, sEUI64)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select

                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 20

                '-[   Mifare card reader answers   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 4
                            'ATQA / UID
                            If Len(sThisData) = 0 Then
                                RaiseEvent_AnsMifareATQA_UID_Get(uiNodeAddress, sEUI64, 255, "", 255, 255, "")
                            ElseIf KLib.ChkHexString(sThisData, Len(sThisData)) Then
                                ' A filled answer must be 16 to 28 characters. It holds a
                                ' 4-character ATQA kept as text, two bytes at characters 5-6 and
                                ' 7-8, and, from character 9, a UID string of 8 to 20 characters;
                                ' the event gets status 0. Any other length is class 1.
                                If Len(sThisData) >= 16 And Len(sThisData) <= 28 Then
                                    RaiseEvent_AnsMifareATQA_UID_Get(uiNodeAddress, sEUI64, 0, Mid(sThisData, 1, 4), CByte("&H" & Mid(sThisData, 5, 2)), CByte("&H" & Mid(sThisData, 7, 2)), Mid(sThisData, 9))
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        ' Extended opcode 5 is matched but does nothing, so it raises neither an
                        ' answer nor the class 3 error.
                        Case 5

                        Case 6
                            'Halt
                            If KLib.ChkHexString(sThisData, 2) Then
                                ' From Halt onward, the Mifare status byte is handed to the event
                                ' as an argument instead of being turned into a class 2 error, so
                                ' handlers must check it themselves.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 1, 2))
                                RaiseEvent_AnsMifareHalt(uiNodeAddress, sEUI64, ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 7
                            'Wake up
                            If KLib.ChkHexString(sThisData, 4) Then
                                ' Wake up accepts two bytes, passed raw with status 0, or an empty
                                ' remainder, raised with status 255 and no data. The hex check is
                                ' tried before the empty test.
                                RaiseEvent_AnsMifareWakeUp(uiNodeAddress, sEUI64, 0, sThisData)
                            ElseIf Len(sThisData) = 0 Then
                                RaiseEvent_AnsMifareWakeUp(uiNodeAddress, sEUI64, 255, "")
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 8
                            'Login
                            If KLib.ChkHexString(sThisData, 4) Then
                                ' Login, block write, sector write and value write, increment and
                                ' decrement all share one two-byte layout. Byte 1 is passed as the
                                ' event's first value, and byte 2 is the status passed after it.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsMifareLogin(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 9
                            'Block read
                            If KLib.ChkHexString(sThisData, Len(sThisData)) Then
                                ' A full block read is 34 characters: one leading byte, then 16
                                ' data bytes (32 characters) passed from character 3 with status
                                ' 0. A bare 2-character answer carries only the leading byte and
                                ' is raised with status 255 and no data.
                                If Len(sThisData) = 34 Then
                                    RaiseEvent_AnsMifareBlockRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), 0, Mid(sThisData, 3))
                                ElseIf Len(sThisData) = 2 Then
                                    RaiseEvent_AnsMifareBlockRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), 255, "")
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 10
                            'Block write
                            If KLib.ChkHexString(sThisData, 4) Then
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsMifareBlockWrite(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 11
                            'Block backup
                            If KLib.ChkHexString(sThisData, 6) Then
                                ' Block backup answers with three bytes: two values in bytes 1 and
                                ' 2, and the status in byte 3 at characters 5-6.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 5, 2))
                                RaiseEvent_AnsMifareBlockBackUp(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), CByte("&H" & Mid(sThisData, 3, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 12
                            'Sector read
                            If KLib.ChkHexString(sThisData, Len(sThisData)) Then
                                ' Sector read follows the block read pattern at 98 characters: the
                                ' leading byte plus 48 data bytes (96 characters). The 2-character
                                ' form again means status 255 with empty data.
                                If Len(sThisData) = 98 Then
                                    RaiseEvent_AnsMifareSectorRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), 0, Mid(sThisData, 3))
                                ElseIf Len(sThisData) = 2 Then
                                    RaiseEvent_AnsMifareSectorRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), 255, "")
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 13
                            'Sector write
                            If KLib.ChkHexString(sThisData, 4) Then
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsMifareSectorWrite(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 14
                            'Value read
                            If KLib.ChkHexString(sThisData, Len(sThisData)) Then
                                ' A 12-character value read holds the leading byte, a 32-bit value
                                ' in characters 3-10 converted by
                                ' KLib.Hex8TwosComplementToSignedInt32, and a trailing byte at
                                ' characters 11-12. The 2-character form is raised with status 255
                                ' and zeros.
                                If Len(sThisData) = 12 Then
                                    RaiseEvent_AnsMifareValueRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), 0, KLib.Hex8TwosComplementToSignedInt32(Mid(sThisData, 3, 8)), CByte("&H" & Mid(sThisData, 11, 2)))
                                ElseIf Len(sThisData) = 2 Then
                                    RaiseEvent_AnsMifareValueRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), 255, 0, 0)
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 15
                            'Value write
                            If KLib.ChkHexString(sThisData, 4) Then
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsMifareValueWrite(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 16
                            'Value increment
                            If KLib.ChkHexString(sThisData, 4) Then
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsMifareValueIncrement(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 17
                            'Value decrement
                            If KLib.ChkHexString(sThisData, 4) Then
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsMifareValueDecrement(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 18
                            'Value restore
                            If KLib.ChkHexString(sThisData, 6) Then
                                ' Value restore uses the same three-byte layout as block backup,
                                ' with the status in the last byte.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 5, 2))
                                RaiseEvent_AnsMifareValueRestore(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)), CByte("&H" & Mid(sThisData, 3, 2)), ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 1
                            'Security level read
                            If KLib.ChkHexString(sThisData, 2) Then
                                ' Security level read has no status byte; its single byte is
                                ' passed on directly.
                                RaiseEvent_AnsMifareSecurityLevelRead(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)))
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 2
                            'Security level write
                            If KLib.ChkHexString(sThisData, 4) Then
                                ' Security level write reverses the usual order: byte 1 is the
                                ' status and byte 2 is the value passed after it.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 1, 2))
                                RaiseEvent_AnsMifareSecurityLevelWrite(uiNodeAddress, sEUI64, ucErrorCode, CByte("&H" & Mid(sThisData, 3, 2)))
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 3
                            'Key write
                            If KLib.ChkHexString(sThisData, 2) Then
                                ' Key write answers with only a status byte, which is forwarded as
                                ' it is.
                                ucErrorCode = CByte("&H" & Mid(sThisData, 1, 2))
                                RaiseEvent_AnsMifareKeyWrite(uiNodeAddress, sEUI64, ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 23

                '-[   Fingerprint module answers   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 2, 3

                            ' Fingerprint answers for extended opcodes 2 and 3 must be even-length
                            ' hex, and the length then picks the form. Exactly 4 characters is a
                            ' short answer: byte 1 is the module index, the rest is not read, and
                            ' the transceive event fires with status 255 and zeros. Other even
                            ' lengths below 42 are class 1.
                            If KLib.ChkHexString(sThisData, Len(sThisData)) And (2 * (Len(sThisData) \ 2) = Len(sThisData)) Then

                                If Len(sThisData) = 4 Then
                                    ucFimIdx = CByte("&H" & Mid(sThisData, 1, 2))
                                    RaiseEvent_AnsFimTransceive(uiNodeAddress, sEUI64, ucFimIdx, 255, 0, 0, 0, 0, 0, "")
                                ElseIf Len(sThisData) >= 42 Then
                                    ' A full answer is the index byte, then five 32-bit words of 8
                                    ' characters each at positions 3, 11, 19, 27 and 35 (2 + 5 × 8
                                    ' = 42 characters), then any trailing data from character 43
                                    ' passed as a hex string.
                                    ucFimIdx = CByte("&H" & Mid(sThisData, 1, 2))
                                    If ucExtOpcode = 2 Then
                                        ' Extended opcode 2 reports all five raw words and the
                                        ' trailing data through the generic transceive event, with
                                        ' status 0.
                                        RaiseEvent_AnsFimTransceive(uiNodeAddress, sEUI64, ucFimIdx, 0, CUInt("&H" & Mid(sThisData, 3, 8)), CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)), CUInt("&H" & Mid(sThisData, 27, 8)), CUInt("&H" & Mid(sThisData, 35, 8)), Mid(sThisData, 43))
                                    ElseIf ucExtOpcode = 3 Then

                                        'Fingerprint command code
                                        Select Case CUInt("&H" & Mid(sThisData, 3, 8))

                                            ' For extended opcode 3, the first word is a command
                                            ' code that chooses a specific event. Most of these
                                            ' events take the second word (characters 11-18) as
                                            ' their first result value. Some also pass the third
                                            ' word (characters 19-26) or the trailing data.
                                            Case 22
                                                RaiseEvent_AnsFimGetTemplate(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), Mid(sThisData, 43))

                                            Case 21
                                                RaiseEvent_AnsFimInstantMatching(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)))

                                            Case 35
                                                RaiseEvent_AnsFimDeleteAllUsers(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)))

                                            Case 34
                                                RaiseEvent_AnsFimDeleteUser(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)))

                                            Case 47
                                                RaiseEvent_AnsFimEnterMasterMode2(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)))

                                            Case 38
                                                RaiseEvent_AnsFimLeaveMasterMode(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)))

                                            Case 53
                                                RaiseEvent_AnsFimAddUser(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)))

                                            Case 48
                                                ' The user count is the whole trailing data parsed
                                                ' as a single hex number, or 0 when the answer stops
                                                ' at exactly 42 characters.
                                                USRMSG = Mid(sThisData, 43)
                                                If Len(USRMSG) = 0 Then
                                                    iCtr = 0
                                                Else
                                                    iCtr = CInt("&H" & Mid(sThisData, 43))
                                                End If
                                                RaiseEvent_AnsFimGetNumberOfUsers(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), CUInt(iCtr))

                                            Case 18, 19
                                                USRMSG = ""
                                                ' The ten bytes (20 characters) starting at
                                                ' character 43 become a ten-character string through
                                                ' Chr only when all of them are present; a shorter
                                                ' tail yields "". The byte at characters 65-66 is
                                                ' then the last event argument, or 0 when the answer
                                                ' ends before it.
                                                If Len(Mid(sThisData, 43, 20)) = 20 Then
                                                    For iCtr = 1 To 10
                                                        USRMSG = USRMSG & Chr(CByte("&H" & Mid(sThisData, 43 + 2 * (iCtr - 1), 2)))
                                                    Next
                                                Else
                                                    USRMSG = ""
                                                End If
                                                sLastByte = Mid(sThisData, 65, 2)
                                                If Len(sLastByte) = 0 Then
                                                    iCtr = 0
                                                Else
                                                    iCtr = CInt("&H" & Mid(sThisData, 65, 2))
                                                End If
                                                RaiseEvent_AnsFimIdentifyUser(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), USRMSG, CByte(iCtr))

                                            Case 24
                                                RaiseEvent_AnsFimVerifyUser(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)))

                                            Case 4
                                                RaiseEvent_AnsFimGetFirmwareVersion(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)))

                                            Case 5
                                                RaiseEvent_AnsFimGetDeviceInfo(uiNodeAddress, sEUI64, ucFimIdx, CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)))

                                            ' Command codes 7, 26, 40 and 50 are matched and
                                            ' dropped without raising any event.
                                            Case 7, 26, 40, 50

                                            Case Else
                                                ' Any other command code falls back to the generic
                                                ' transceive event, carrying all five words and the
                                                ' trailing data with status 0.
                                                RaiseEvent_AnsFimTransceive(uiNodeAddress, sEUI64, ucFimIdx, 0, CUInt("&H" & Mid(sThisData, 3, 8)), CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)), CUInt("&H" & Mid(sThisData, 27, 8)), CUInt("&H" & Mid(sThisData, 35, 8)), Mid(sThisData, 43))

                                        End Select
                                    Else
                                        RaiseEvent_AnsFimTransceive(uiNodeAddress, sEUI64, ucFimIdx, 0, CUInt("&H" & Mid(sThisData, 3, 8)), CUInt("&H" & Mid(sThisData, 11, 8)), CUInt("&H" & Mid(sThisData, 19, 8)), CUInt("&H" & Mid(sThisData, 27, 8)), CUInt("&H" & Mid(sThisData, 35, 8)), Mid(sThisData, 43))
                                    End If
                                Else
                                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                                End If
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 24

                '-[   Magnetic stripe track   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 2
                            If Len(sThisData) >= 2 And KLib.ChkHexString(sThisData, Len(sThisData)) Then
                                ' The first byte is split into two nibbles rather than read as one
                                ' value: the high digit is the additional input and the low digit
                                ' is the track number, so "13..." gives 1 and 3. The rest of the
                                ' payload is the track data as hex. A payload shorter than 2
                                ' characters, or one failing the check, raises nothing, not even
                                ' an error.
                                ucnAdditionalInput = CByte("&H" & Mid(sThisData, 1, 1))
                                ucTrackNumber = CByte("&H" & Mid(sThisData, 2, 1))
                                USRMSGRecv = Mid(sThisData, 3)
                                RaiseEvent_AnsRdTrackGet(uiNodeAddress, sEUI64, ucnAdditionalInput, ucTrackNumber, USRMSGRecv)
                            End If

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 25

                '-[   UART send   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 2
                            If KLib.ChkHexString(sThisData, 4) Then
                                ' UART send answers with two bytes, and both are passed on: a
                                ' value in byte 1 and the status in byte 2, with no zero test
                                ' here.
                                ucnAdditionalInput = CByte("&H" & Mid(sThisData, 1, 2))
                                ucErrorCode = CByte("&H" & Mid(sThisData, 3, 2))
                                RaiseEvent_AnsUartSend(uiNodeAddress, sEUI64, ucnAdditionalInput, ucErrorCode)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 27

                '-[   Open transceive / Open send   ]-
                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 2
                            ' Open transceive passes the whole remainder as raw hex, at any length
                            ' the check accepts.
                            If KLib.ChkHexString(sThisData, Len(sThisData)) Then
                                RaiseEvent_AnsOpenTransceive(uiNodeAddress, sEUI64, sThisData)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 3
                            ' Open send must come back with nothing after the extended opcode; any
                            ' extra data makes it class 1.
                            If Len(sThisData) = 0 Then
                                RaiseEvent_AnsOpenSend(uiNodeAddress, sEUI64)
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If

            Case 29
                '-[   Offline users and event log   ]-

                If KLib.ChkHexString(Mid(sData, 1, 2), 2) Then
                    'Extended Opcode Number
                    ucExtOpcode = CByte("&H" & Mid(sData, 1, 2))
                    sThisData = Mid(sData, 3)

                    Select Case ucExtOpcode

                        Case 16

                            If KLib.ChkHexString(sThisData, 4) Then
                                ' Counts and indexes in the offline answers are 16-bit values in
                                ' the first four characters, so "0010" becomes 16.
                                RaiseEvent_AnsOfflineUserNum(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)))  '1.Number of authorized users
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 17

                            If KLib.ChkHexString(sThisData, 4) Then
                                RaiseEvent_AnsOfflineUserGet(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)))
                                '1.Cardholder index
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 18

                            If KLib.ChkHexString(sThisData, 6) Then
                                ' Check, add and delete answers add a result byte at characters
                                ' 5-6, which is turned into a Boolean: zero is False and any other
                                ' value is True.
                                RaiseEvent_AnsOfflineUserCheck(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)), CByte("&H" & Mid(sThisData, 5, 2)) <> 0)
                                '1.User Index
                                '2.User Status
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 19

                            If KLib.ChkHexString(sThisData, 6) Then
                                RaiseEvent_AnsOfflineUserAdd(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)), CByte("&H" & Mid(sThisData, 5, 2)) <> 0)
                                '1.User Index
                                '2.Instruction Result
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 20

                            If KLib.ChkHexString(sThisData, 6) Then
                                RaiseEvent_AnsOfflineUserDel(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)), CByte("&H" & Mid(sThisData, 5, 2)) <> 0)
                                '1.User Index
                                '2.Instruction Result

                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 21

                            If KLib.ChkHexString(sThisData, 2) Then
                                ' Delete-all carries only the result byte, converted to a Boolean
                                ' with the same rule.
                                RaiseEvent_AnsOfflineUserDelAll(uiNodeAddress, sEUI64, CByte("&H" & Mid(sThisData, 1, 2)) <> 0)
                                '1.Instruction Result

                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If


                        Case 32
                            If KLib.ChkHexString(sThisData, 4) Then
                                RaiseEvent_AnsOfflineLogGetNumber(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)))
                                '1.Number of Event Log

                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 33
                            If KLib.ChkHexString(sThisData, 4) Then
                                ' Go-to-first returns a single 16-bit value in the first four
                                ' characters, passed on as a number.
                                RaiseEvent_AnsOfflineLogGotoFirst(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)))

                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 34
                            If KLib.ChkHexString(sThisData, 20) Then

                                'Log index + log entry
                                RaiseEvent_AnsOfflineLogRead(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)), Mid(sThisData, 5))
                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 35
                            ' Erase all needs one byte, but its value is not passed to the event.
                            If KLib.ChkHexString(sThisData, 2) Then
                                RaiseEvent_AnsOfflineLogEraseAll(uiNodeAddress, sEUI64)

                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        Case 48
                            ' Extended opcode 48 uses the same ten-byte layout as a log read but
                            ' raises the OnOfflineLog event instead of an answer event.
                            If KLib.ChkHexString(sThisData, 20) Then
                                'Unsolicited Log Reporting
                                RaiseEvent_OnOfflineLog(uiNodeAddress, sEUI64, CUInt("&H" & Mid(sThisData, 1, 4)), Mid(sThisData, 5))

                                '1.Event Log Index
                                '2.Event Log Entry

                            Else
                                RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 1)
                            End If

                        ' Extended opcodes 23 and 37 are matched so that they escape the class 3
                        ' error, and they raise nothing.
                        Case 23, 37

                        Case Else
                            RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, ucExtOpcode, 3)

                    End Select
                Else
                    'Extended Opcode Number Error
                    RaiseEvent_AnsError(uiNodeAddress, sEUI64, ucOpcode, 255, 1)
                End If


            Case Else

                ' An unknown main opcode ends the method quietly, without the error event that
                ' unknown extended opcodes get.
                Exit Sub

        End Select


        ''//////////////////////////////////////////////////////////////////////////////
        Exit Sub

    End Sub

#End Region

End Class
