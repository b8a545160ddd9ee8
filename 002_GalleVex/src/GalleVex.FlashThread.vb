' Drives the flash update of one node over the transceive channel, working slot by slot through a
' programming sequence held in m_UpdateFlashHandler. The thread routine first prepares the image
' and reads the node's version and BMI. Then, for each required slot, it sets a BMI mask for boot,
' erases the slot, streams program-and-verify frames and checks a CRC16 where the slot header asks
' for one; at the end it sets a BMI mask for leaving boot. Nearly every helper reads or writes
' m_UpdateFlashHandler, so the current slot index, start address and erase mode must be set before
' the helpers that read them run. Each command helper retries its transceive up to three times and
' reports failure as a byte code plus ucErrCode and sErrInfo, and the last two functions resolve a
' node by address or EUI64 to read its in-use IP address.
Imports System.Threading

Partial Public Class GalleVex
    Implements IDisposable

#Region "KPROD ISR Queue Definitions"

#End Region



#Region " Private module variables and attributes "

#End Region


#Region " Exe functions "


    ''' <summary>
    ''' Picks the 8-character mask the node's BMI must match before the current slot is programmed,
    ''' from the slot count and the id of the slot now being processed. The result is stored in
    ''' sProg_ImageProgrammingSequence_RequiredBMIMask, where SetRequiredBMI and CalcArgToSendBMI
    ''' read it.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_Thread_GetRequiredBMI_ToEnterBoot()
        '-----------------------------------------------------------------------------------------------------------------
        'Based on binary mask requirements define BMI byte to enter Boot
        '-----------------------------------------------------------------------------------------------------------------
        With m_UpdateFlashHandler
            ' The slot id is looked up through the current position in the programming sequence,
            ' so ucProg_ImageProgrammingSequence_SlotIdx must already point at the slot being
            ' processed.
            Dim ucFlashSlotIdx0Xb0 As Byte = _
            .uclProg_ImageProgrammingSequence_SlotList(CInt(.ucProg_ImageProgrammingSequence_SlotIdx))
            With m_UpdateFlashHandler
                ' Slot counts of 2, 3 and 4 map to cases 0, 1 and 2. Any other count, or a slot id
                ' not listed under its case, runs no assignment, so the mask from an earlier call
                ' stays in place. A count below two gives a negative value that makes the
                ' conversion fail.
                Select Case CByte(.ucPL_NumberOfFlashSlots - 2)       'Binary mask is calculated based on the number of flash slots
                    Case 0
                        Select Case ucFlashSlotIdx0Xb0
                            ' With two slots only slot id &HB2 gets a mask. The X characters are
                            ' the positions that CalcArgToSendBMI fills with 1.
                            Case &HB2S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXXXX00"
                        End Select
                    Case 1
                        Select Case ucFlashSlotIdx0Xb0
                            Case &HB2S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XX01XX10"
                            Case &HB3S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXX0101"
                            Case &HA3S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXXXX0X"
                        End Select
                    ' Four slots keep the &HB2 and &HB3 masks of the three-slot case. &HA3 now
                    ' also fixes its last position to 1, and &HB4 gets a mask of its own.
                    Case 2
                        Select Case ucFlashSlotIdx0Xb0
                            Case &HB2S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XX01XX10"
                            Case &HB3S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXX0101"
                            Case &HA3S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXXXX01"
                            Case &HB4S
                                '                            7 6 5 4 2 1 0
                                .sProg_ImageProgrammingSequence_RequiredBMIMask = "XX10010X"
                        End Select
                End Select
            End With
        End With
    End Sub

    ''' <summary>
    ''' Sets the mask checked after all slots are programmed: two slots need the last two positions
    ''' to be 01, and three or four slots need 11. As when entering boot, other slot counts leave
    ''' the previous mask unchanged.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_Thread_GetRequiredBMI_ToExitBoot()
        '-----------------------------------------------------------------------------------------------------------------
        'Based on binary mask requirements define BMI byte to exit Boot
        '-----------------------------------------------------------------------------------------------------------------
        With m_UpdateFlashHandler
            Select Case CByte(.ucPL_NumberOfFlashSlots - 2)
                Case 0
                    '                                7 6 5 4 2 1 0
                    .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXXXX01"
                Case 1, 2
                    '                                7 6 5 4 2 1 0
                    .sProg_ImageProgrammingSequence_RequiredBMIMask = "XXXXXX11"
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds the argument for the BMI-setting command from only the last two characters of the
    ''' required mask. The seventh character becomes the high bit and the eighth the low bit, with
    ''' any X taken as 1. For example, "XX01XX10" gives 2*1+0 = 2 and "XXXXXX0X" gives 2*0+1 = 1,
    ''' each passed through Hex2.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_CalcArgToSendBMI() As String
        '-----------------------------------------------------------------------------------------------------------------
        'Based on already defined binary mask, execute associated X random number
        'Output: String to be used as an argument to define the binary mask
        '-----------------------------------------------------------------------------------------------------------------
        Dim B7 As String
        Dim B6 As String
        Dim ucInt As Byte

        With m_UpdateFlashHandler
            B7 = Mid(.sProg_ImageProgrammingSequence_RequiredBMIMask, 7, 1)
            If B7 = "X" Then B7 = "1"
            B6 = Mid(.sProg_ImageProgrammingSequence_RequiredBMIMask, 8, 1)
            If B6 = "X" Then B6 = "1"
            ' The first six mask positions never go into this argument; they only take part in the
            ' match check in NodeMatchesRequiredBMI.
            ucInt = CByte(2 * CByte(B7) + CByte(B6))
            Return Hex2(ucInt)
        End With
    End Function

    ''' <summary>
    ''' Compares the node's stored BMI, ucNODE_BMI, against the current required mask through the
    ''' shared mask checker. It returns True only when that checker accepts the pair.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_Thread_NodeMatchesRequiredBMI() As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        'Check the available binary mask is compatible with already defined binary mask
        'Output: Whether Node matches required BMI mask
        '-----------------------------------------------------------------------------------------------------------------
        Dim bRet As Boolean
        bRet = False

        If bExecution_UpdateNodeFlash_CheckBinaryMask(m_UpdateFlashHandler.ucNODE_BMI, _
                                                      m_UpdateFlashHandler.sProg_ImageProgrammingSequence_RequiredBMIMask) Then
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Sends command 1 with the two-bit argument and stops at the first transceive that returns
    ''' MSG_NOERROR. The response frame is not parsed, so success here means only that the exchange
    ''' completed; the BMI itself is confirmed later by SetRequiredBMI.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_SendBMI() As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Prepare message to set a new binary mask
        'Inputs:  None
        'Outputs: ReturnCode, info
        '-----------------------------------------------------------------------------------------------------------------
        Dim sFRAME As String = ""                 'Response
        Dim ucRetryCounter As Integer
        Dim ucRet As Byte

        ucRetryCounter = 3
        ucRet = 1
        ' The counter drops before each attempt, so at most three attempts run, and the caller
        ' sees the code from the last one.
        Do Until ucRet = MSG_NOERROR Or ucRetryCounter <= 0
            ucRetryCounter = ucRetryCounter - 1
            ucRet = ucExecution_UpdateNodeFlash_Thread_Transceive( _
                                                            1, _
                                                            ucExecution_UpdateNodeFlash_Thread_CalcArgToSendBMI, _
                                                            True, _
                                                            True, _
                                                            True, False, sFRAME)
        Loop

        Return ucRet
    End Function


    ''' <summary>
    ''' Makes the node's BMI match the required mask. If it already matches, nothing is sent;
    ''' otherwise the mask argument is sent, the node is given time to reset, and it is read and
    ''' matched again. Returns MSG_NOERROR only when the final match holds, and 255 when every
    ''' exchange worked but the node still does not match.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_SetRequiredBMI(ByRef ucErrCode As Byte, _
                                                                        ByRef sErrInfo As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Check binary mask, if needed, set new binary mask
        'Inputs:  
        'Outputs: ReturnCode, info
        '-----------------------------------------------------------------------------------------------------------------
        Dim ucRet As Byte = 255

        If bExecution_UpdateNodeFlash_Thread_NodeMatchesRequiredBMI() Then
            ucRet = MSG_NOERROR
        Else
            '-----------------------------------------------------------------------------------------------------------------
            'Send BMI
            '-----------------------------------------------------------------------------------------------------------------
            ucRet = ucExecution_UpdateNodeFlash_Thread_SendBMI()
            ' On a send failure the cancel event is raised here directly with code 5, and the
            ' method returns with ucErrCode and sErrInfo as they were.
            If ucRet <> MSG_NOERROR Then
                Execution_UpdateNodeFlash_RaiseCancel(5, _
                                                        "Execution_UpdateNodeFlash_Thread - SetRequiredBMI: Retry Exhausted")
                Return ucRet
            End If

            '-----------------------------------------------------------------------------------------------------------------
            'Get BMI and Firmware Type
            '-----------------------------------------------------------------------------------------------------------------
            Thread.Sleep(CInt(100 * m_ProductList(m_NodeArray(m_UpdateFlashHandler.uiNodeIdx).ucKNet_Id).uiNodeResetTime_ds))
            ' If this read fails, ucErrCode and sErrInfo are overwritten with code 5 and the
            ' retry-exhausted message below, hiding whatever the read set.
            ucRet = ucExecution_UpdateNodeFlash_Thread_GetBmiAndFirmwareInfo(ucErrCode, sErrInfo)
            If ucRet <> MSG_NOERROR Then
                'Execution related parameters
                ucErrCode = 5
                sErrInfo = "Execution_UpdateNodeFlash_Thread - SetRequiredBMI: Retry Exhausted"
                Return ucRet
            End If
            If bExecution_UpdateNodeFlash_Thread_NodeMatchesRequiredBMI() Then
                ucRet = MSG_NOERROR
            Else
                ucRet = 255
            End If
        End If
        Return ucRet
    End Function

    ''' <summary>
    ''' Accepts an erase response only when its length fits the address width. That is 18 characters
    ''' for 32-bit (two leading characters, an 8-digit start and an 8-digit upper address) or 10 for
    ''' 16-bit (two leading characters, then 4 and 4). Any other length leaves bEraseResult_Ok False
    ''' and returns 255.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_ParseEraseFlash(ByVal sFrame As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Verify ZZaaaaAAAAcS response
        'Input: sFrame = Response to be parsed
        'Output: None
        '-----------------------------------------------------------------------------------------------------------------
        Dim ucRet As Byte
        Dim ucFlashSlotIdx As Byte
        Dim uiResponseStartAddress As UInteger
        Dim uiResponseUpperAddress As UInteger


        '-----------------------------------------------------------------------------------------------------------------
        'Stores:
        'm_pKXP_T_CMD_RESULTS->ucLEN                        = 0 / 10 (Response Length (> 0 if valid data frame))
        'm_pKXP_T_CMD_RESULTS->sDATA                        = Primary Command Response Frame - for internal use (prog/read)
        '-----------------------------------------------------------------------------------------------------------------
        With m_UpdateFlashHandler
            If .bPL_ProgAddress32bitNot16bit Then
                .bEraseResult_Ok = False
                If Len(sFrame) = 18 Then
                    'According to rule FLT16.3 the returned address may be a subset of the requested one
                    uiResponseStartAddress = CUInt("&H" & Mid(sFrame, 3, 8))    'Response start address
                    uiResponseUpperAddress = CUInt("&H" & Mid(sFrame, 11, 8))  'Response upper address

                    'Confirm the returned info is within the flash Slot area in accordance with the partial sector erase option
                    ucFlashSlotIdx = .uclProg_ImageProgrammingSequence_SlotList(CInt(.ucProg_ImageProgrammingSequence_SlotIdx))
                    ' A partial erase may report any range inside the slot's INI..FIN bounds, as
                    ' long as the start does not exceed the upper address; a complete erase must
                    ' echo the exact INI and FIN. With slot bounds &H10000..&H1FFFF, a response of
                    ' &H12000..&H12FFF passes after a partial erase but fails after a complete
                    ' one.
                    If (.bIsPartialErase And uiResponseStartAddress >= .uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseStartAddress <= .uiPL_FlashAddressFIN(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseUpperAddress >= .uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseUpperAddress <= .uiPL_FlashAddressFIN(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseStartAddress <= uiResponseUpperAddress) Or _
                        (Not .bIsPartialErase And uiResponseStartAddress = .uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseUpperAddress = .uiPL_FlashAddressFIN(ucFLIDX(ucFlashSlotIdx))) Then
                        ' The reported start becomes the next programming address, so after a
                        ' partial erase the next data fetch begins where the node says erasing
                        ' began. The upper address is taken only when
                        ' bProgCurrentAreaUpperAddressReached is set.
                        .uiProgCurrentStartAddress = uiResponseStartAddress
                        If .bProgCurrentAreaUpperAddressReached Then .uiProgCurrentAreaUpperAddress = uiResponseUpperAddress
                        .bEraseResult_Ok = True
                    End If
                End If
            Else
                .bEraseResult_Ok = False
                If Len(sFrame) = 10 Then
                    'According to rule FLT16.3 the returned address may be a subset of the requested one
                    uiResponseStartAddress = CUInt("&H" & Mid(sFrame, 3, 4))    'Response start address
                    uiResponseUpperAddress = CUInt("&H" & Mid(sFrame, 7, 4))    'Response upper address

                    'Confirm the returned info is within the flash Slot area in accordance with the partial sector erase option
                    ucFlashSlotIdx = .uclProg_ImageProgrammingSequence_SlotList(CInt(.ucProg_ImageProgrammingSequence_SlotIdx))
                    If (.bIsPartialErase And uiResponseStartAddress >= .uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseStartAddress <= .uiPL_FlashAddressFIN(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseUpperAddress >= .uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseUpperAddress <= .uiPL_FlashAddressFIN(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseStartAddress <= uiResponseUpperAddress) Or _
                        (Not .bIsPartialErase And uiResponseStartAddress = .uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)) And _
                        uiResponseUpperAddress = .uiPL_FlashAddressFIN(ucFLIDX(ucFlashSlotIdx))) Then
                        .uiProgCurrentStartAddress = uiResponseStartAddress
                        If .bProgCurrentAreaUpperAddressReached Then .uiProgCurrentAreaUpperAddress = uiResponseUpperAddress
                        .bEraseResult_Ok = True
                    End If
                End If
            End If
            If .bEraseResult_Ok Then
                ucRet = MSG_NOERROR
            Else
                ucRet = 255
            End If
            Return ucRet
        End With
    End Function

    ''' <summary>
    ''' Erases the current slot, either completely from its configured start address or partially
    ''' from the current programming address. The command and its response check are retried up to
    ''' three times, and a transceive error or a rejected response each count as a failed attempt.
    ''' After three failures, ucErrCode is 5 and sErrInfo names the exhausted retry.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_EraseFlash(ByVal bIsPartialErase As Boolean, _
                                                                    ByRef ucErrCode As Byte, _
                                                                    ByRef sErrInfo As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Erase Complete Flash or flash partially
        'Inputs:  Flash Address to Erase and SectorErase (value of 1 means partial erase ZZaaaaAAAA01 but value of 0 means complete erase ZZaaaaAAAA00)
        'Outputs: None
        '-----------------------------------------------------------------------------------------------------------------
        Dim bs19ProgrammingAddress32bitNot16bit As Boolean
        Dim sARG As String
        Dim sFRAME As String = ""             'Response
        Dim ucFlashSlotIdx As Byte
        Dim ucRetryCounter As Integer
        Dim ucRet As Byte


        ' Stored in the handler before sending, because ParseEraseFlash reads bIsPartialErase to
        ' choose between the subset check and the exact-match check.
        m_UpdateFlashHandler.bIsPartialErase = bIsPartialErase

        ucRetryCounter = 3
        ucRet = 1
        While ucRetryCounter > 0 And ucRet <> MSG_NOERROR
            ucRetryCounter = ucRetryCounter - 1
            ucFlashSlotIdx = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(CInt(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx))
            bs19ProgrammingAddress32bitNot16bit = m_UpdateFlashHandler.bPL_ProgAddress32bitNot16bit
            ' The argument is the start address through Hex8 or Hex4, per the address width the
            ' response parser also expects, followed by Hex2 of the erase mode: 1 for partial, 0
            ' for complete.
            If m_UpdateFlashHandler.bIsPartialErase Then
                If bs19ProgrammingAddress32bitNot16bit Then
                    ' A partial erase starts at uiProgCurrentStartAddress, which ParseEraseFlash
                    ' and PointToNextDataToProgram move as programming advances.
                    sARG = Hex8(m_UpdateFlashHandler.uiProgCurrentStartAddress)
                Else
                    sARG = Hex4(m_UpdateFlashHandler.uiProgCurrentStartAddress)
                End If
                sARG = sARG & Hex2(CByte(1))        'Partial erase indicator = 1
            Else
                If bs19ProgrammingAddress32bitNot16bit Then
                    sARG = Hex8(m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)))
                Else
                    sARG = Hex4(m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucFlashSlotIdx)))
                End If
                sARG = sARG & Hex2(CByte(0))        'Complete erase indicator = 0
            End If
            ucRet = ucExecution_UpdateNodeFlash_Thread_Transceive(PROD_EXE_CMD_0_EraseFlash, _
                                                                    sARG, True, True, True, True, sFRAME)

            ' The response is parsed only when the exchange succeeded; a rejected response sets
            ' ucRet to 255, so the loop tries again while attempts remain.
            If ucRet = MSG_NOERROR Then ucRet = ucExecution_UpdateNodeFlash_Thread_ParseEraseFlash(sFRAME)
        End While

        If ucRet <> MSG_NOERROR Then
            ucErrCode = 5
            sErrInfo = "Execution_UpdateNodeFlash_Thread - EraseFlash: Retry Exhausted"
        End If

        Return ucRet
    End Function

    ''' <summary>
    ''' Raises the progress event for the current slot and part, then asks for the next program
    ''' argument for that slot, part (header or body) and address width. The thread treats an empty
    ''' string as the end of the current part.
    ''' </summary>
    Private Function sExecution_UpdateNodeFlash_Thread_GetDataToProgram() As String
        '-----------------------------------------------------------------------------------------------------------------
        'Get DataToProgram from Flash Header or Flash Body
        'Inputs:  
        'Outputs: None
        '-----------------------------------------------------------------------------------------------------------------
        Dim bs19ProgrammingHeaderNotBody As Boolean
        Dim bs19ProgrammingAddress32bitNot16bit As Boolean
        Dim idx As Integer
        Dim sARG As String
        Dim ucFlashSlotIdx0Xb0 As Byte

        idx = m_UpdateFlashHandler.uiNodeIdx
        ucFlashSlotIdx0Xb0 = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(CInt(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx))
        bs19ProgrammingHeaderNotBody = m_UpdateFlashHandler.bProg_ImageProgrammingSequence_HeaderNotBody
        bs19ProgrammingAddress32bitNot16bit = m_UpdateFlashHandler.bPL_ProgAddress32bitNot16bit
        Execution_UpdateNodeFlash_RaisePercentage(ucFlashSlotIdx0Xb0, bs19ProgrammingHeaderNotBody)

        sARG = sExecution_UpdateNodeFlash_GetProgInsArgumentsDataToProgram(ucFlashSlotIdx0Xb0, _
                                                                            bs19ProgrammingHeaderNotBody, _
                                                                            bs19ProgrammingAddress32bitNot16bit)
        Return sARG
    End Function

    ''' <summary>
    ''' Reads the program-and-verify reply into ucProgVerifResult, where 0 means pass, 1 retry
    ''' without erase and 2 retry with erase. The return value is MSG_NOERROR for every frame. A
    ''' malformed reply therefore never triggers a retry in SendProgVerif; it only leaves
    ''' ucProgVerifResult as it was.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_ParseProgVerif(ByVal sFrame As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Verify BbbbcS / BbbbccccS response
        'Input: sFrame = Response to be parsed
        'Output: None
        '-----------------------------------------------------------------------------------------------------------------
        Dim ucRet As Byte = 255
        Select Case Len(sFrame)             'Analyze frame length
            Case 4, 6
                ' Characters 3-4 hold the error code in hex. Codes 1, 2 and 4 ask for an erase and
                ' 3 for a plain retry; any other code leaves the result unchanged.
                Select Case CByte("&H" & Mid(sFrame, 3, 2))       'Extract error code
                    Case 1US, 2US, 4US    'Not in boot
                        m_UpdateFlashHandler.ucProgVerifResult = 2US         '2 - Retry with erase
                    Case 3US
                        m_UpdateFlashHandler.ucProgVerifResult = 1US         '1 - Retry without erase
                    Case 0US
                        ' Code 0 passes only with a 6-character frame whose characters 5-6 equal
                        ' ucProgCRC. For example, with ucProgCRC = &H5A the tail must parse to
                        ' &H5A; a 4-character frame with code 0 changes nothing.
                        If Len(sFrame) = 6 Then
                            If CByte("&H" & Mid(sFrame, 5, 2)) = m_UpdateFlashHandler.ucProgCRC Then
                                m_UpdateFlashHandler.ucProgVerifResult = 0US     '0 - Pass
                            Else
                                m_UpdateFlashHandler.ucProgVerifResult = 2US     'xx - Retry with erase
                            End If
                        End If
                End Select
        End Select
        ucRet = MSG_NOERROR
        Return ucRet
    End Function

    ''' <summary>
    ''' Sends the prepared argument with the program-and-verify command. It retries only when the
    ''' transceive itself fails, since the parser always returns MSG_NOERROR. The thread then acts
    ''' on ucProgVerifResult, which this call sets from the reply.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_SendProgVerif(ByVal sProgArg As String, _
                                                                        ByRef ucErrCode As Byte, _
                                                                        ByRef sErrInfo As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Program Data or Verif Data (depending on sProgVerif)
        'Inputs:  sProgVerif = "P" -> Program; sProgVerif = "V" -> Verif
        'Outputs: None
        '-----------------------------------------------------------------------------------------------------------------
        Dim sARG As String
        Dim sFRAME As String = ""             'Response
        Dim ucRetryCounter As Integer
        Dim ucRet As Byte

        ucRetryCounter = 3
        ucRet = 1
        While ucRetryCounter > 0 And ucRet <> MSG_NOERROR
            ucRetryCounter = ucRetryCounter - 1
            sARG = sProgArg
            ucRet = ucExecution_UpdateNodeFlash_Thread_Transceive( _
                                                                PROD_EXE_CMD_0_ProgramAndVerifyFlash, _
                                                                sARG, True, True, _
                                                                True, True, sFRAME)
            If ucRet = MSG_NOERROR Then
                ucRet = ucExecution_UpdateNodeFlash_Thread_ParseProgVerif(sFRAME)
            End If
        End While

        If ucRet <> MSG_NOERROR Then
            ucErrCode = 5
            sErrInfo = "Execution_UpdateNodeFlash_Thread - SendProgVerif: Retry Exhausted"
        End If

        Return ucRet
    End Function

    ''' <summary>
    ''' Moves the programming address past the block just verified: a start of &amp;H8000 with a
    ''' length of &amp;H100 becomes &amp;H8100. The thread calls this only on a pass, so a block
    ''' that fails is fetched again from the same address.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_Thread_PointToNextDataToProgram()
        '-----------------------------------------------------------------------------------------------------------------
        'Point to the next address to be programmed
        'Inputs:  None
        'Outputs: None
        '-----------------------------------------------------------------------------------------------------------------
        '-----------------------------------------------------------------------------------------------------------------
        'Next DataToProgram Start Address
        '-----------------------------------------------------------------------------------------------------------------
        With m_UpdateFlashHandler
            .uiProgCurrentStartAddress = .uiProgCurrentStartAddress + .uiProgCurrentLength
            'R&D: If we are programming the body of the header, one could check if the body address is inside the area defined by rule FLT16.3
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the header data for the current slot marks its CRC16 as active and valid.
    ''' In that case the thread reads the node's CRC16 once the body is written.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_Thread_IsCRC16CheckRequiredForThisSlot() As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        'Verify Flash Slot requires CRC16 check)
        'Inputs:  None
        'Outputs: None
        '-----------------------------------------------------------------------------------------------------------------
        With m_UpdateFlashHandler
            Dim bs19ProgAddress32bitNot16bit As Boolean
            Dim ucFlashSlotIdx As Byte
            Dim idx As Integer

            bExecution_UpdateNodeFlash_Thread_IsCRC16CheckRequiredForThisSlot = False
            '-----------------------------------------------------------------------------------------------------------------
            'Extract Flash Slot
            '-----------------------------------------------------------------------------------------------------------------
            idx = .uiNodeIdx
            ucFlashSlotIdx = .uclProg_ImageProgrammingSequence_SlotList(CInt(.ucProg_ImageProgrammingSequence_SlotIdx))
            bs19ProgAddress32bitNot16bit = .bPL_ProgAddress32bitNot16bit

            '-----------------------------------------------------------------------------------------------------------------
            'Verify Flash Slot requires CRC16 check
            '-----------------------------------------------------------------------------------------------------------------
            If .bs19_FlashHeader_CRC16_ActiveAndValid(ucFLIDX(ucFlashSlotIdx)) Then
                bExecution_UpdateNodeFlash_Thread_IsCRC16CheckRequiredForThisSlot = True
            Else
                'Nothing to be done
            End If
        End With
    End Function

    ''' <summary>
    ''' Accepts a CRC16 reply only when its length matches the address width (22 characters for
    ''' 32-bit, 14 for 16-bit) and the echoed start and end equal the range held for the slot in its
    ''' header data. The last four hex digits are then stored in uiNode_CRC16_Value. Anything else
    ''' returns 255 and leaves the stored value untouched.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_ParseCRC16(ByVal sFrame As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Verify ZZaaaaAAAAcccc response
        'Input: sFrame = Response to be parsed
        'Output: None
        '-----------------------------------------------------------------------------------------------------------------
        Dim ucRet As Byte
        Dim ucFlashSlotIdx As Byte

        ucRet = 255
        '-----------------------------------------------------------------------------------------------------------------
        'Stores:
        'm_pKXP_T_CMD_RESULTS->ucLEN                        = 10 (Response Length (> 0 if valid data frame))
        'm_pKXP_T_CMD_RESULTS->sDATA                        = Primary Command Response Frame - for internal use (prog/read)
        '-----------------------------------------------------------------------------------------------------------------
        With m_UpdateFlashHandler
            If .bPL_ProgAddress32bitNot16bit Then
                If Len(sFrame) = 22 Then
                    ucFlashSlotIdx = .uclProg_ImageProgrammingSequence_SlotList(CInt(.ucProg_ImageProgrammingSequence_SlotIdx))
                    ' In the 32-bit layout, characters 3-10 hold the start, 11-18 the end and
                    ' 19-22 the CRC. A frame ending in "0001000000017FFF1A2B" stores &H1A2B when
                    ' that range matches.
                    If CUInt("&H" & Mid(sFrame, 3, 8)) = .uis19_FlashHeader_CRC16_StartAddress(ucFLIDX(ucFlashSlotIdx)) And _
                        CUInt("&H" & Mid(sFrame, 11, 8)) = .uis19_FlashHeader_CRC16_EndAddress(ucFLIDX(ucFlashSlotIdx)) Then
                        .uiNode_CRC16_Value = CInt("&H" & Mid(sFrame, 19, 4))
                        ucRet = MSG_NOERROR
                    End If
                End If
            Else
                If Len(sFrame) = 14 Then
                    ucFlashSlotIdx = .uclProg_ImageProgrammingSequence_SlotList(CInt(.ucProg_ImageProgrammingSequence_SlotIdx))
                    ' In the 16-bit layout, characters 3-6 hold the start, 7-10 the end and 11-14
                    ' the CRC.
                    If CUInt("&H" & Mid(sFrame, 3, 4)) = .uis19_FlashHeader_CRC16_StartAddress(ucFLIDX(ucFlashSlotIdx)) And _
                        CUInt("&H" & Mid(sFrame, 7, 4)) = .uis19_FlashHeader_CRC16_EndAddress(ucFLIDX(ucFlashSlotIdx)) Then
                        .uiNode_CRC16_Value = CInt("&H" & Mid(sFrame, 11, 4))
                        ucRet = MSG_NOERROR
                    End If
                End If
            End If
        End With
        Return ucRet
    End Function

    ''' <summary>
    ''' Asks the node for the CRC16 over the slot's header-defined range, sending the start and end
    ''' through Hex8 or Hex4 per the address width. The request and its parse are retried up to
    ''' three times; when they are exhausted, code 5 and the retry message are set.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_GetCRC16(ByRef ucErrCode As Byte, ByRef sErrInfo As String) As Byte
        '-----------------------------------------------------------------------------------------------------------------
        'Check if CRC of Flash Slot is ok
        'Inputs:    None
        'Outputs:   ucErrCode, sErrInfo
        '-----------------------------------------------------------------------------------------------------------------
        Dim bs19ProgAddress32bitNot16bit As Boolean
        Dim ucFlashSlotIdx As Byte
        Dim sARG As String
        Dim sFRAME As String = ""             'Response
        Dim ucRetryCounter As Integer
        Dim ucRet As Byte
        Dim idx As Integer

        ucRetryCounter = 3
        ucRet = 1
        While ucRetryCounter > 0 And ucRet <> MSG_NOERROR
            ucRetryCounter = ucRetryCounter - 1
            idx = m_UpdateFlashHandler.uiNodeIdx
            ucFlashSlotIdx = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(CInt(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx))
            bs19ProgAddress32bitNot16bit = m_UpdateFlashHandler.bPL_ProgAddress32bitNot16bit
            If bs19ProgAddress32bitNot16bit Then
                sARG = Hex8(m_UpdateFlashHandler.uis19_FlashHeader_CRC16_StartAddress(ucFLIDX(ucFlashSlotIdx))) & _
                        Hex8(m_UpdateFlashHandler.uis19_FlashHeader_CRC16_EndAddress(ucFLIDX(ucFlashSlotIdx)))
            Else
                sARG = Hex4(m_UpdateFlashHandler.uis19_FlashHeader_CRC16_StartAddress(ucFLIDX(ucFlashSlotIdx))) & _
                        Hex4(m_UpdateFlashHandler.uis19_FlashHeader_CRC16_EndAddress(ucFLIDX(ucFlashSlotIdx)))
            End If
            ucRet = ucExecution_UpdateNodeFlash_Thread_Transceive( _
                                                        PROD_EXE_CMD_0_GetCRC16Flash, _
                                                        sARG, True, True, True, True, sFRAME)

            If ucRet = MSG_NOERROR Then ucRet = ucExecution_UpdateNodeFlash_Thread_ParseCRC16(sFRAME)
        End While

        If ucRet <> MSG_NOERROR Then
            'Execution related parameters
            ucErrCode = 5
            sErrInfo = "Execution_UpdateNodeFlash_Thread - GetCRC16: Retry Exhausted"
        End If

        Return ucRet
    End Function

    ''' <summary>
    ''' Compares the CRC16 read from the node with the value held for the slot in its header data.
    ''' GetCRC16 must have succeeded first, since a rejected reply keeps the previous
    ''' uiNode_CRC16_Value.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_Thread_ChkCRC16() As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        'Check if CRC of Flash Slot is ok
        'Inputs:    None
        'Outputs:   None
        '-----------------------------------------------------------------------------------------------------------------
        Dim bRet As Boolean
        Dim ucFlashSlotIdx0Xb0 As Byte

        bRet = False
        ucFlashSlotIdx0Xb0 = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(CInt(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx))
        If m_UpdateFlashHandler.uiNode_CRC16_Value = m_UpdateFlashHandler.uis19_FlashHeader_CRC16_Value(ucFLIDX(ucFlashSlotIdx0Xb0)) Then
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Runs the whole update for the node at uiNodeIdx. Each failing step jumps to
    ''' Error_Found_RaiseCancel with ucErrCode and sErrInfo as last set, while success raises the
    ''' all-done percentage and done events and skips the cancel. Both paths free the image, set the
    ''' node's ucExeEstat to 0 and clear bExe.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_Thread()
        '-----------------------------------------------------------------------------------------------------------------
        'Execute Programming Sequence
        'Generates: Execution_RaisePercentage
        'Inputs: None
        'Output: None
        '-----------------------------------------------------------------------------------------------------------------

        'Function variables
        Dim bProgrammingDone As Boolean
        Dim bSectorEraseWasDone As Boolean
        Dim bSlotProgramWasDoneSucessfully As Boolean
        Dim iSectorErase_Retry_Counter As Integer
        ' Counts how many more times a slot may be redone after a CRC16 mismatch. It is reset to 3
        ' when a slot finishes, so each slot allows three redos and the fourth mismatch cancels.
        Dim i As Integer = 3
        Dim ucRet As Byte

        'Execution related parameters
        Dim ucErrCode As Byte = 0US
        Dim sErrInfo As String = ""

        'Prepare Update
        ucRet = ucExecution_UpdateNodeFlash_Thread_PrepareImage(ucErrCode, sErrInfo)
        If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel


        '-----------------------------------------------------------------------------------------------------------------
        'Get Node Firmware Version, and assure compatibility
        '-----------------------------------------------------------------------------------------------------------------
        ucRet = ucExecution_UpdateNodeFlash_Thread_GetFlash1VersionInfo(ucErrCode, sErrInfo)
        If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

        '-----------------------------------------------------------------------------------------------------------------
        'Get Node BMI
        '-----------------------------------------------------------------------------------------------------------------
        ucRet = ucExecution_UpdateNodeFlash_Thread_GetBmiAndFirmwareInfo(ucErrCode, sErrInfo)
        If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

        '-----------------------------------------------------------------------------------------------------------------
        'Assure Node can be updated
        '-----------------------------------------------------------------------------------------------------------------
        ucRet = ucExecution_UpdateNodeFlash_Thread_EvaluateFirmwareVersionInfo(ucErrCode, sErrInfo)
        If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

        '-----------------------------------------------------------------------------------------------------------------
        'Programming Sequence - for BL
        '-----------------------------------------------------------------------------------------------------------------
        bProgrammingDone = False
        ' Processing starts at the first entry of the sequence. Each outer pass handles the slot
        ' at this index, and the index moves on only when a slot finishes or is skipped.
        m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx = 0
        Do   'Loop "Programming Sequence"

            ' Reset on every outer pass, so a slot that is redone after a CRC16 mismatch gets a
            ' fresh budget of three partial erases.
            iSectorErase_Retry_Counter = 3
            '-----------------------------------------------------------------------------------------------------------------
            'Set SectorEraseRequired and DataToProgramIsFromFlashHeaderNotFlashBody
            '-----------------------------------------------------------------------------------------------------------------
            Execution_UpdateNodeFlash_Thread_SlotStart()
            '-----------------------------------------------------------------------------------------------------------------
            'Programming Sequence - for Flash Slot
            '-----------------------------------------------------------------------------------------------------------------
            If bExecution_UpdateNodeFlash_Thread_IsThisSlotRequired() Then

                '-----------------------------------------------------------------------------------------------------------------
                'Set BMI to Boot
                '-----------------------------------------------------------------------------------------------------------------
                Execution_UpdateNodeFlash_Thread_GetRequiredBMI_ToEnterBoot()
                ' The boot mask is set per slot because the required mask depends on the slot id.
                ucRet = ucExecution_UpdateNodeFlash_Thread_SetRequiredBMI(ucErrCode, sErrInfo)
                If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

                'Perform a slot Erase
                ucRet = ucExecution_UpdateNodeFlash_Thread_EraseFlash(False, ucErrCode, sErrInfo)
                If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

                bSlotProgramWasDoneSucessfully = False
                ' Loops until the current slot pass ends; the switch from body to header happens
                ' inside, through HeaderStart.
                While Not bSlotProgramWasDoneSucessfully
                    Dim sARG As String
                    sARG = sExecution_UpdateNodeFlash_Thread_GetDataToProgram()
                    ' An empty argument means the current part, body or header, has no more data
                    ' to program.
                    If sARG <> "" Then
                        '-----------------------------------------------------------------------------------------------------------------
                        'Set DataToProgram to RAM and program flash
                        '-----------------------------------------------------------------------------------------------------------------
                        'Program Data and Verify
                        'Data sent to Flash is verified and if the result is CRC check fails then the area is erased and reprogrammed
                        Dim iProg_or_Erase_Retry_Counter As Integer
                        Dim bProgDone As Boolean
                        ' Allows up to three plain retries per block, each result of 1 using one
                        ' of them. When they run out, this loop ends without an error, and the
                        ' outer loop fetches data again from the unadvanced address with a fresh
                        ' count.
                        iProg_or_Erase_Retry_Counter = 3
                        bProgDone = False
                        While Not bProgDone And iProg_or_Erase_Retry_Counter > 0
                            ucRet = ucExecution_UpdateNodeFlash_Thread_SendProgVerif(sARG, ucErrCode, sErrInfo)
                            If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel
                            'R&D: Warning: this procedure does not guarantee integrity of data, because data is altered by
                            'Host (Intel Library - only uses 16 bit CRC and then multiple values of flash may produce the same CRC)
                            Select Case m_UpdateFlashHandler.ucProgVerifResult
                                ' A partial erase from the current address comes before the
                                ' resend, and the inner loop then exits so the data is fetched
                                ' again, possibly from the start the node reported for the erase.
                                ' Three such erases are allowed per slot pass, after which the
                                ' update cancels.
                                Case Is = 2                         '2 - Retry with erase
                                    If iSectorErase_Retry_Counter > 0 Then
                                        iSectorErase_Retry_Counter = iSectorErase_Retry_Counter - 1
                                        ucRet = ucExecution_UpdateNodeFlash_Thread_EraseFlash(True, ucErrCode, sErrInfo)
                                        If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel
                                        bProgDone = True
                                    Else
                                        ucErrCode = 5
                                        sErrInfo = "Execution_UpdateNodeFlash_Thread - SectorErase Retry Exhausted"
                                        GoTo Error_Found_RaiseCancel
                                    End If
                                Case Is = 1                         '1 - Retry without erase
                                    iProg_or_Erase_Retry_Counter = iProg_or_Erase_Retry_Counter - 1
                                ' Only a pass moves the programming address forward.
                                Case Is = 0                         '0 - Pass
                                    Execution_UpdateNodeFlash_Thread_PointToNextDataToProgram()
                                    bProgDone = True
                            End Select
                        End While

                    Else
                        ' The body is finished, so its CRC16 is checked if the slot requires one.
                        ' A match, or no required check, switches to the header through
                        ' HeaderStart. A mismatch ends this slot pass without moving the slot
                        ' index, so the outer loop redoes the slot from SlotStart with a new
                        ' complete erase.
                        If Not m_UpdateFlashHandler.bProg_ImageProgrammingSequence_HeaderNotBody Then
                            'Check if CRC is OK. If CRC not ok the slot is cleared and reprogrammed
                            If bExecution_UpdateNodeFlash_Thread_IsCRC16CheckRequiredForThisSlot() Then
                                ucRet = ucExecution_UpdateNodeFlash_Thread_GetCRC16(ucErrCode, sErrInfo)
                                If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

                                If bExecution_UpdateNodeFlash_Thread_ChkCRC16() Then
                                    Execution_UpdateNodeFlash_Thread_HeaderStart()
                                Else
                                    If i > 0 Then
                                        i = i - 1
                                        bSlotProgramWasDoneSucessfully = True
                                    Else
                                        ucErrCode = 5
                                        sErrInfo = "Execution_UpdateNodeFlash_Thread - SlotProgram Retry Exhausted"
                                        GoTo Error_Found_RaiseCancel
                                    End If
                                End If
                            Else
                                Execution_UpdateNodeFlash_Thread_HeaderStart()
                            End If
                        Else
                            ' The header is finished: move to the next sequence entry, end once
                            ' the index reaches the slot list's Count, and restore the CRC16 redo
                            ' budget for the next slot.
                            m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx += 1US
                            If m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx >= m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Count Then bProgrammingDone = True
                            i = 3
                            bSlotProgramWasDoneSucessfully = True
                        End If
                    End If
                End While

            Else
                ' A slot that is not required is skipped; here the end test compares the index
                ' against ucPL_NumberOfFlashSlots rather than the slot list's Count.
                m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx += 1US
                If m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx >= m_UpdateFlashHandler.ucPL_NumberOfFlashSlots Then bProgrammingDone = True
            End If

        Loop Until bProgrammingDone

        ' Once every slot is done, the node is switched with the exit-boot mask; a failure here
        ' still cancels the update.
        Execution_UpdateNodeFlash_Thread_GetRequiredBMI_ToExitBoot()
        ucRet = ucExecution_UpdateNodeFlash_Thread_SetRequiredBMI(ucErrCode, sErrInfo)
        If ucRet <> MSG_NOERROR Then GoTo Error_Found_RaiseCancel

        Execution_UpdateNodeFlash_RaisePercentageAllDone()
        Execution_UpdateNodeFlash_RaiseDone()
        GoTo No_Error_Found

' Reached from every failing step, with ucErrCode and sErrInfo carrying the values set by the step
' that failed.
Error_Found_RaiseCancel:
        Execution_UpdateNodeFlash_RaiseCancel(ucErrCode, sErrInfo)

' Cleanup shared by both outcomes; it runs after the done or cancel event has been raised.
No_Error_Found:
        Execution_UpdateNodeFlash_FreeImage()

        m_NodeArray(m_UpdateFlashHandler.uiNodeIdx).ucExeEstat = 0US      'SET Node Execution state
        m_UpdateFlashHandler.bExe = False 'Clear flag
    End Sub

    ''' <summary>
    ''' Posts the in-use IP address request on the message queue and blocks until the matching reply
    ''' arrives. A sequence number ties the request to its reply, and the message packs it with the
    ''' lookup mode character, the address and the EUI64.
    ''' </summary>
    Private Function GetNodeInUseIpAddress_Start_QUEUE_AND_WAIT(ByVal cIndexByAddressOrEUI64 As Char, _
                                                                ByVal uiAddressTo As UInteger, _
                                                                ByVal sEUI64 As String, _
                                                                ByRef sInUseIpAddress As String) As Byte
        ' Any runtime error while building, queuing or waiting is turned into MSG_EINTERNAL by the
        ' handler at Error_Found.
        On Error GoTo Error_Found
        Dim sMSG As String
        Dim sRET As String
        Dim ucRet As Byte
        Dim uiSecNum As UInteger
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        sMSG = HEX4_Q(uiSecNum) & _
                CHAR_Q(cIndexByAddressOrEUI64) & _
                HEX4_Q(uiAddressTo) & STR_Q(sEUI64)

        ' A full queue returns MSG_EQUEUEFULL without waiting, and a failed wait returns
        ' MSG_EINTERNAL; in both cases sInUseIpAddress is left untouched.
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_GetNodeInUseIpAddress_Start, sMSG) Then
            sRET = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucRet, sRET) Then
                ' On success, the address string is unpacked from the reply and the code carried
                ' in the reply is returned unchanged.
                sInUseIpAddress = sSTR_Get(sRET)
                Return ucRet
            Else
                Return MSG_EINTERNAL
            End If
        Else
            Return MSG_EQUEUEFULL
        End If

Error_Found:
        Return MSG_EINTERNAL
    End Function

    ''' <summary>
    ''' Resolves the target node and reads its in-use IP address. "A"c looks the node up by address
    ''' and takes its EUI64; any other character looks it up by EUI64 and takes its address. Returns
    ''' 2 when m_oKXP is not open, 17 before the fast scan has finished, 5 when no connected node
    ''' matches, 7 on an EUI64 conflict and 6 on an address conflict in address mode.
    ''' </summary>
    Private Function GetNodeInUseIpAddress_Start(ByVal cIndexByAddressOrEUI64 As Char, _
                                                ByVal uiAddressTo As UInteger, _
                                                ByVal sEUI64 As String, _
                                                ByRef sInUseIpAddress As String) As Byte
        Dim idx As Integer
        Dim ucRet As Byte = MSG_NOERROR

        If Not m_oKXP.IsOpen() Then                                     'KPROD is not open
            Return 2
        ElseIf Not m_ScanHandler.bFastScanCompletedEventRaised Then     'KPROD is not ready
            Return 17
        End If

        If cIndexByAddressOrEUI64 = "A"c Then
            If bSeekFirstNodeConnectedByAddress(uiAddressTo, idx) Then
                ' uiAddressTo and sEUI64 are ByVal, so filling in the missing identifier affects
                ' only this call.
                sEUI64 = m_NodeArray(idx).sEUI64
            Else
                Return 5
            End If
        Else
            If bSeekFirstNodeConnectedByEUI64(sEUI64, idx) Then
                uiAddressTo = m_NodeArray(idx).uiAddress
            Else
                Return 5
            End If
        End If

        ' The EUI64 conflict is checked in both lookup modes, while the address conflict below is
        ' checked only when looking up by address.
        If m_NodeArray(idx).bIsEUI64Conflict Then
            Return 7
        End If

        If cIndexByAddressOrEUI64 = "A"c Then
            If m_NodeArray(idx).bIsAddressConflict Then
                Return 6
            End If
        Else
        End If

        ' The result of this call is not checked: the function returns MSG_NOERROR whenever this
        ' point is reached, and sInUseIpAddress is passed straight through to the call.
        m_oKXP.GetNodeInUseIpAddress(uiAddressTo, sInUseIpAddress)

        Return ucRet
    End Function


#End Region


End Class
