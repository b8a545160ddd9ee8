' Prepares and monitors a node flash update from an S19 file, with all shared state kept in
' m_UpdateFlashHandler. PrepareImage loads the S19 into an image, picks the slot programming order
' from the slot count and the slots present, then parses each slot header in that order. The two
' node queries retry a transceive up to three times and parse fixed-length hex frames into the
' handler's minimum-version bytes, version strings and BMI. EvaluateFirmwareVersionInfo reads the
' results of all three steps to accept or reject the update. SlotStart and HeaderStart set the
' per-slot address state, and SlotStart's progress table drives the throttled percentage events.
Imports System.IO
Imports KOEM.KOEM_t
Imports KOEM.Constants
Partial Public Class GalleVex
    Implements IDisposable


    '***********************************************************************************
    'OUTBOUND QUEUE TYPES
    '***********************************************************************************

    '***********************************************************************************
    'GENERAL
    '***********************************************************************************

    '***********************************************************************************
    'INTERNAL DATA
    '***********************************************************************************
    'Node Context

    '***********************************************************************************
    '***********************************************************************************


#Region " Node Flash Update Operations "
    'Nivel de cara: Preparación de sesión actualización
    '   Listar slots presentes en el S19 para la actualización de este nodo.
    '   Los slots se listan en el orden del proceso de grabación.
    Private Function sExecution_UpdateNodeFlash_GetImageSlotComposition() As List(Of Byte)
        'Output variable
        Dim sRetValue As New List(Of Byte)

        ' Reused for each pattern test below. Each test needs a fixed set of slots present and a
        ' fixed set absent.
        Dim bIsTargetSlotsPresent As Boolean

        ' The handler's slot count decides which S19 compositions are accepted. Any count other
        ' than 2, 3 or 4 returns an empty list, and PrepareImage rejects that as an invalid slot
        ' composition.
        Select Case m_UpdateFlashHandler.ucPL_NumberOfFlashSlots
            Case 2
                'F2 ------------------------------------------------------------------
                bIsTargetSlotsPresent = _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F2IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F1IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F3IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F4IDX))
                'All target files present --> OK
                If bIsTargetSlotsPresent Then sRetValue.Add(F2IDX)
            ' With three slots the two patterns exclude each other, because one needs F2 absent
            ' and the other needs F2 present. The result is either just F3 or F1, F2, F3.
            Case 3
                'F3-NmDOS --------------------------------------------------------------------------------
                bIsTargetSlotsPresent = _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F2IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F1IDX)) And _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F3IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F4IDX))
                'All target files present --> OK
                If bIsTargetSlotsPresent Then sRetValue.Add(F3IDX)
                'F2-NmU, F2-NmDOS, F3 -----------------------------------------------------------------------
                bIsTargetSlotsPresent = _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F2IDX)) And _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F1IDX)) And _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F3IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F4IDX))
                ' The slots are added in the order they will be programmed: F1 first, then F2,
                ' then F3.
                If bIsTargetSlotsPresent Then
                    sRetValue.Add(F1IDX)
                    sRetValue.Add(F2IDX)
                    sRetValue.Add(F3IDX)
                End If
            ' Unlike the three-slot case, the F3-only test here does not check F1. An S19 holding
            ' F1 and F3 but not F2 or F4 still yields F3 alone.
            Case 4
                'F3 ------------------------------------------------------------------------------------
                bIsTargetSlotsPresent = _
                Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F2IDX)) And _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F3IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F4IDX))
                'All target files present --> OK
                If bIsTargetSlotsPresent Then sRetValue.Add(F3IDX)
                'F2-NmU, F2-NmDOS, F3 -----------------------------------------------------------------------
                bIsTargetSlotsPresent = _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F2IDX)) And _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F1IDX)) And _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F3IDX)) And _
                 Not m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F4IDX))
                ' This full set is accepted only while F4 is absent. The F4 test below is
                ' independent of both earlier tests, so F4 is appended whenever its slot is
                ' present.
                If bIsTargetSlotsPresent Then
                    sRetValue.Add(F1IDX)
                    sRetValue.Add(F2IDX)
                    sRetValue.Add(F3IDX)
                End If
                'F4 ------------------------------------------------------------------------------------
                bIsTargetSlotsPresent = _
                    m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(F4IDX))
                'All target files present --> OK
                If bIsTargetSlotsPresent Then sRetValue.Add(F4IDX)
        End Select

        ' Empty when no pattern matched. Otherwise it holds one to four slot indexes in
        ' programming order.
        Return sRetValue
    End Function

    'Nivel de cara: Preparación de sesión actualización
    '   Carga de imagen en memoria
    Private Function ucExecution_UpdateNodeFlash_Thread_PrepareImage(ByRef ucErrCode As Byte, ByRef sErrInfo As String) As Byte
        'Output variables
        Dim ucRetValue As Byte = WRN_UNDEFINED

        ' The node index was stored in the handler before this call. It selects the node whose
        ' KNet id keys the image allocation.
        Dim uiNodeIdx As Integer = m_UpdateFlashHandler.uiNodeIdx

        'Allocate memory for an image
        Execution_UpdateNodeFlash_AllocateImage(m_NodeArray(uiNodeIdx).ucKNet_Id)

        'Load S19 into image
        If bExecution_UpdateNodeFlash_S19_TO_Image(m_UpdateFlashHandler.sFileName) Then
            'Identify file slots composition
            m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList = sExecution_UpdateNodeFlash_GetImageSlotComposition()
            ' An empty list means the S19 matched none of the compositions accepted for this slot
            ' count.
            If m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Count > 0 Then
                Dim ucSlotsNumberOK As Byte = 0
                Dim ucHeaderType As Byte
                'Parse all headers required
                For Each ucHeaderType In m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList
                    ' Headers are parsed in programming order, and each successful parse is
                    ' counted.
                    If bExecution_UpdateNodeFlash_ParseHeaderToHandler(ucHeaderType) Then
                        ucSlotsNumberOK += 1
                    Else
                        ' Stops at the first failed header. The count then stays below the list
                        ' size, so the check below reports a header parse failure.
                        Exit For
                    End If
                Next
                ' Success only when every slot in the list was parsed. On success ucErrCode and
                ' sErrInfo are left untouched.
                If ucSlotsNumberOK = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Count Then
                    'S19-Image conversion parsed all the required slots. Load it into the handler
                    ucRetValue = WRN_OK
                Else
                    ' All three failure paths use the same file-load error code. Only the text in
                    ' sErrInfo tells them apart.
                    ucErrCode = PROD_K_ERROR_CODE_PRODUCT_FW_FILE_LOAD
                    sErrInfo = GET_CURRENT_THREAD_NAME + " - PrepareImage: Header Parse Failed"
                End If
            Else
                ucErrCode = PROD_K_ERROR_CODE_PRODUCT_FW_FILE_LOAD
                sErrInfo = GET_CURRENT_THREAD_NAME + " - PrepareImage: S19 Invalid Slot Composition"
            End If
        Else
            ucErrCode = PROD_K_ERROR_CODE_PRODUCT_FW_FILE_LOAD
            sErrInfo = GET_CURRENT_THREAD_NAME + " - PrepareImage: S19 could not be loaded into image"
        End If

        ' Stays WRN_UNDEFINED on every failure path.
        Return ucRetValue
    End Function

    'Nivel de cara: Arrancar cada slot de programación en el S19
    '   Analiza el número de direcciones programadas por con imagen presente, no estando en
    '   una cabecera de imagen y divide en intervalos iguales todas las direcciones con el
    '   objetivo de tomar como direcciones porcentuales aquellos límites que se acerquen al
    '   avance real.
    Private Sub Execution_UpdateNodeFlash_ProgressAddressesAnalysis( _
                                       ByVal ucHeaderType As Byte)
        ' Resetting the last reported value and the timer lets the first body percentage of the
        ' new slot be reported at once.
        m_UpdateFlashHandler.ucLastReportedProgress = 0
        m_UpdateFlashHandler.uiProgressTimer = 0

        'Get the addresses
        ReDim m_UpdateFlashHandler.uiProgressAddresses(0 To 100)

        'Initialize addresses
        Dim ucIdx As UInteger
        ' Every entry starts at 0. Percentages that no address maps to keep 0, and the lookup in
        ' GetProgressPercentage skips them unless the current address is 0.
        For ucIdx = 0 To 100
            m_UpdateFlashHandler.uiProgressAddresses(ucIdx) = 0
        Next

        'Count programmed addresses
        Dim uiPrgAddrCount As UInteger = 0
        Dim uiAddress As UInteger
        Dim uiLastAddress As UInteger

        ' The first pass counts the flagged image addresses outside the header across the slot's
        ' range. It also records the last such address, so the second pass can stop there.
        For uiAddress = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType)) To m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(ucHeaderType))
            If bReadImageFlag(ucHeaderType, uiAddress) And Not bExecution_UpdateNodeFlash_IsAddressInHeader(ucHeaderType, uiAddress) Then
                uiPrgAddrCount += 1
                uiLastAddress = uiAddress
            End If
        Next

        'Take programmed addresses in increasing sequence
        Dim uiPrgAddrTotal As UInteger = uiPrgAddrCount
        ' With no programmed body addresses the table stays all zeros, and no body address maps to
        ' a percentage above 0.
        If uiPrgAddrTotal > 0 Then
            Dim ucAddressNum As Byte

            uiPrgAddrCount = 0
            For uiAddress = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType)) To uiLastAddress
                If bReadImageFlag(ucHeaderType, uiAddress) And Not bExecution_UpdateNodeFlash_IsAddressInHeader(ucHeaderType, uiAddress) Then
                    uiPrgAddrCount += 1
                    ' Example: with 200 programmed addresses, the 2nd gives 100*2/200 = 1 and the
                    ' 200th gives 100. With 4 addresses, only entries 25, 50, 75 and 100 are
                    ' filled. The Double result is rounded when it is stored in the Byte.
                    ucAddressNum = (100 * uiPrgAddrCount) / uiPrgAddrTotal
                    ' The count never passes the total, and this bound keeps the index inside the
                    ' 0..100 array.
                    If ucAddressNum > 100 Then ucAddressNum = 100
                    ' When several addresses map to the same percentage, later ones overwrite
                    ' earlier ones. Each filled entry ends up holding the highest address for that
                    ' percentage.
                    m_UpdateFlashHandler.uiProgressAddresses(ucAddressNum) = uiAddress
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps an address to the percentage of the slot body that will be complete once that address
    ''' is reached. Header addresses always map to 0.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_GetProgressPercentage( _
                                    ByVal ucHeaderType As Byte, _
                                    ByVal uiCurrentAddress As UInteger) As Byte
        'Output variable
        Dim ucRetValue As Byte = 0

        ' Header addresses are excluded from the progress table, so they report 0 here.
        If Not bExecution_UpdateNodeFlash_IsAddressInHeader(ucHeaderType, uiCurrentAddress) Then
            'In body
            Dim ucIdx As Byte
            For ucIdx = 0 To 100
                ' Returns the first filled entry at or beyond the address. Example: entries 25,
                ' 50, 75, 100 hold A1<A2<A3<A4, and an address between A1 and A2 gives 50. An
                ' address past every entry gives 0.
                If m_UpdateFlashHandler.uiProgressAddresses(ucIdx) >= uiCurrentAddress Then
                    ucRetValue = ucIdx
                    Exit For
                End If
            Next
        End If

        Return ucRetValue
    End Function

    ''' <summary>
    ''' Converts the current programming position into an overall percentage across all slots. It
    ''' raises a progress event only when the value changed and the throttle timer is 0.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_RaisePercentage( _
                                    ByVal ucHeaderType As Byte, _
                                    ByVal bHeaderNotBody As Boolean)
        Dim ucPercentage As Byte
        ' In header mode the value equals the last reported one, so no event is raised. In the
        ' body, example: 3 slots, slot index 1, relative 60 gives factor 1/3*60 = 20, plus base
        ' 1/3*100 ≈ 33, for 53. The last slot at relative 100 gives 67 + 33 = 100.
        If bHeaderNotBody Then
            'Header
            ucPercentage = m_UpdateFlashHandler.ucLastReportedProgress
        Else
            'Body
            Dim ucRelativePercentage As Byte = _
            ucExecution_UpdateNodeFlash_GetProgressPercentage( _
                                ucHeaderType, _
                                m_UpdateFlashHandler.uiProgCurrentStartAddress)
            'Relative percentage (to the slot only)
            Dim ucProgressFactor As Byte = 1 / m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Count * ucRelativePercentage
            'Base percentage (slot-wise) plus factor
            Dim ucSlotBasedProgress As Byte = _
                (m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx / _
                 m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Count) * 100
            'Total Progress
            ucPercentage = ucSlotBasedProgress + ucProgressFactor
        End If

        'Progress Report (every 1 sec min)
        If ucPercentage <> m_UpdateFlashHandler.ucLastReportedProgress And _
           m_UpdateFlashHandler.uiProgressTimer = 0 Then
            ' Re-arms the throttle. Further reports are held back until the timer is brought back
            ' to 0 outside these methods.
            m_UpdateFlashHandler.uiProgressTimer = 10
            ' Storing the value here makes the next call with the same percentage raise nothing.
            m_UpdateFlashHandler.ucLastReportedProgress = ucPercentage
            'Raise Event to notify the percentage
            RaiseEvent_UpdateNodeFlashProgress(ucPercentage)
        End If
    End Sub

    ''' <summary>
    ''' Forces the final 100% report even when the throttle timer is running. It raises nothing if
    ''' 100 was already reported.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_RaisePercentageAllDone()
        Const ucPercentage As Byte = 100
        If ucPercentage <> m_UpdateFlashHandler.ucLastReportedProgress Then
            m_UpdateFlashHandler.uiProgressTimer = 10
            m_UpdateFlashHandler.ucLastReportedProgress = ucPercentage
            'Raise Event to notify the percentage
            RaiseEvent_UpdateNodeFlashProgress(ucPercentage)
        End If
    End Sub

    ''' <summary>
    ''' Expects exactly 26 characters. The first 8 are not read, and nine two-character hex fields
    ''' from position 9 onward fill the product-level minimum version bytes. Any other length leaves
    ''' the handler unchanged and returns WRN_UNDEFINED.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_ParseF1VersionInfo(ByVal sFrame As String) As Byte
        'ReturnValue
        Dim ucRetValue As Byte = WRN_UNDEFINED

        If Len(sFrame) = 26 Then
            ' Only the length is checked before conversion. Each pair is read as hexadecimal
            ' through the "&H" prefix.
            m_UpdateFlashHandler.ucNODE_B2Major = CByte("&H" & Mid(sFrame, 9, 2))       'Bytes 3.4
            m_UpdateFlashHandler.ucNODE_B2MinorMin = CByte("&H" & Mid(sFrame, 11, 2))    'Bytes 5.6
            m_UpdateFlashHandler.ucNODE_B2libMajor = CByte("&H" & Mid(sFrame, 13, 2))   'Bytes 7.8
            m_UpdateFlashHandler.ucNODE_B2libMinorMin = CByte("&H" & Mid(sFrame, 15, 2)) 'Bytes 9.10
            m_UpdateFlashHandler.ucNODE_A3libMajor = CByte("&H" & Mid(sFrame, 17, 2))   'Bytes 11.12
            m_UpdateFlashHandler.ucNODE_A3libMinorMin = CByte("&H" & Mid(sFrame, 19, 2)) 'Bytes 13.14
            m_UpdateFlashHandler.ucNODE_B3Major = CByte("&H" & Mid(sFrame, 21, 2))      'Bytes 15.16
            m_UpdateFlashHandler.ucNODE_B3MinorMin = CByte("&H" & Mid(sFrame, 23, 2))    'Bytes 17.18
            m_UpdateFlashHandler.ucNODE_B4userMajor = CByte("&H" & Mid(sFrame, 25, 2))   'Bytes 19.20
            ucRetValue = WRN_OK
        End If

        Return ucRetValue
    End Function

    ''' <summary>
    ''' Requests the minimum version requirements and parses them into the handler. These bytes
    ''' later build the minimum strings in EvaluateFirmwareVersionInfo.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_GetFlash1VersionInfo(ByRef ucErrCode As Byte, ByRef sErrInfo As String) As Byte
        'Output Variables
        Dim sResponseFrame As String = ""

        ' Allows up to three attempts. Both a transceive failure and a wrong-length response cause
        ' a retry.
        Dim ucRetries As Integer = 3
        Dim ucRetValue_Inner As Byte = 1
        ' Seeding the result with 1 makes the loop run at least once. The loop continues while the
        ' result is nonzero and attempts remain.
        Do While ucRetValue_Inner <> 0 And ucRetries > 0
            ucRetries -= 1
            ucRetValue_Inner = _
            ucExecution_UpdateNodeFlash_Thread_Transceive( _
                                        5, "01000109", True, _
                                        True, True, True, _
                                        sResponseFrame)

            ' Parsing happens only after a successful exchange. A parse failure replaces the OK
            ' result, so the loop tries again.
            If ucRetValue_Inner = WRN_OK Then _
            ucRetValue_Inner = ucExecution_UpdateNodeFlash_Thread_ParseF1VersionInfo(sResponseFrame)
        Loop
        ' Error details are filled only after the final failure.
        If ucRetValue_Inner <> WRN_OK Then
            ucErrCode = PROD_K_ERROR_CODE_NODE_COMMUNICATIONS
            sErrInfo = GET_CURRENT_THREAD_NAME + " - GetMinimumFirmwareVersionRequirements: Retry Exhausted"
        End If

        ' Returns the last attempt's result, not a separate status.
        Return ucRetValue_Inner
    End Function

    ''' <summary>
    ''' Expects exactly 40 characters and skips the first two. It reads four six-character slot
    ''' versions, then three four-character values widened with "00" to the same six-character form,
    ''' then the BMI from the last hex pair.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_ParseBmiAndVersionInfo(ByVal sFrame As String) As Byte
        'ReturnValue
        Dim ucRetValue As Byte = WRN_UNDEFINED

        If Len(sFrame) = 40 Then
            m_UpdateFlashHandler.sNODE_F1Ver = Mid(sFrame, 3, 6)          'Bytes 1,2,3
            m_UpdateFlashHandler.sNODE_F2Ver = Mid(sFrame, 9, 6)          'Bytes 4,5,6
            m_UpdateFlashHandler.sNODE_F3Ver = Mid(sFrame, 15, 6)         'Bytes 7,8,9
            m_UpdateFlashHandler.sNODE_F4Ver = Mid(sFrame, 21, 6)         'Bytes 10,11,12
            ' The "00" padding lets these values go straight into CompareVersionMin against
            ' six-character versions.
            m_UpdateFlashHandler.sNODE_F3VerNmenysU = Mid(sFrame, 27, 4) + "00"    'Bytes 13,14
            m_UpdateFlashHandler.sNODE_F3VerNmenysDOS = Mid(sFrame, 31, 4) + "00"  'Bytes 15,16
            m_UpdateFlashHandler.sNODE_F4VerNmenysU = Mid(sFrame, 35, 4) + "00"    'Bytes 17,18
            ' The BMI byte is later tested against a bit mask in IsThisSlotRequired.
            m_UpdateFlashHandler.ucNODE_BMI = CByte("&H" + Mid(sFrame, 39, 2))          'Bytes 19
            ucRetValue = WRN_OK
        End If

        Return ucRetValue
    End Function

    ''' <summary>
    ''' Same retry scheme as GetFlash1VersionInfo, using command 2 with an empty payload. It fills
    ''' the current slot versions and BMI that EvaluateFirmwareVersionInfo reads.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_GetBmiAndFirmwareInfo(ByRef ucErrCode As Byte, ByRef sErrInfo As String) As Byte
        'Output Variables
        Dim sResponseFrame As String = ""

        Dim ucRetries As Integer = 3
        Dim ucRetValue_Inner As Byte = 1
        ' Repeats while the result is nonzero, for at most three attempts. A wrong-length frame
        ' counts as a failed attempt.
        Do While ucRetValue_Inner <> 0 And ucRetries > 0
            ucRetries -= 1
            ucRetValue_Inner = _
            ucExecution_UpdateNodeFlash_Thread_Transceive( _
                                                2, "", True, True, True, True, _
                                                sResponseFrame)
            If ucRetValue_Inner = WRN_OK Then _
            ucRetValue_Inner = ucExecution_UpdateNodeFlash_Thread_ParseBmiAndVersionInfo(sResponseFrame)
        Loop
        If ucRetValue_Inner <> WRN_OK Then
            ucErrCode = PROD_K_ERROR_CODE_NODE_COMMUNICATIONS
            sErrInfo = GET_CURRENT_THREAD_NAME + " - GetNodeFirmwareVersion: Retry Exhausted"
        End If

        Return ucRetValue_Inner
    End Function

    ''' <summary>
    ''' Versions are six-character strings made of three two-character fields. Only the first two
    ''' fields matter.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_CompareVersionMin( _
                                            ByVal sVersion As String, _
                                            ByVal sVersionMin As String) As Boolean
        ' The first field must match exactly, and the second field must compare greater or equal
        ' as text. Example: "0305xx" meets "030400", but "0405xx" fails against "030500" because
        ' the first fields differ. The third field is ignored.
        Return Mid(sVersion, 1, 2) = Mid(sVersionMin, 1, 2) And Mid(sVersion, 3, 2) >= Mid(sVersionMin, 3, 2)
    End Function

    ''' <summary>
    ''' Mirror of CompareVersionMin. The first field must be equal and the second field must compare
    ''' less or equal as text.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_CompareVersionMax( _
                                            ByVal sVersion As String, _
                                            ByVal sVersionMax As String) As Boolean
        Return Mid(sVersion, 1, 2) = Mid(sVersionMax, 1, 2) And Mid(sVersion, 3, 2) <= Mid(sVersionMax, 3, 2)
    End Function

    ''' <summary>
    ''' Works out the versions the node will run after the update and accepts the update only if
    ''' every check passes. It reads the slot list from PrepareImage, the minimums from
    ''' GetFlash1VersionInfo, and the current versions from GetBmiAndFirmwareInfo.
    ''' </summary>
    Private Function ucExecution_UpdateNodeFlash_Thread_EvaluateFirmwareVersionInfo(ByRef ucErrCode As Byte, ByRef sErrInfo As String) As Byte
        'ReturnValue
        Dim ucRetValue As Byte = WRN_UNDEFINED

        'Get the basic (current) information from the node
        m_UpdateFlashHandler.sNODE_NewF1Ver = m_UpdateFlashHandler.sNODE_F1Ver
        ' Every slot starts at the node's current version. F1 is never overwritten below, so
        ' sNODE_NewF1Ver always equals the node's current F1 version.
        m_UpdateFlashHandler.sNODE_NewF2Ver = m_UpdateFlashHandler.sNODE_F2Ver
        m_UpdateFlashHandler.sNODE_NewF3Ver = m_UpdateFlashHandler.sNODE_F3Ver
        m_UpdateFlashHandler.sNODE_NewF3VerNmenysU = m_UpdateFlashHandler.sNODE_F3VerNmenysU
        m_UpdateFlashHandler.sNODE_NewF3VerNmenysDOS = m_UpdateFlashHandler.sNODE_F3VerNmenysDOS
        m_UpdateFlashHandler.sNODE_NewF4Ver = m_UpdateFlashHandler.sNODE_F4Ver
        m_UpdateFlashHandler.sNODE_NewF4VerNmenysU = m_UpdateFlashHandler.sNODE_F4VerNmenysU

        'Overwrite the basic information with info to come in the S19
        Dim ucHeaderType As Byte
        ' Only slots being programmed take their new version from the S19 headers.
        For Each ucHeaderType In m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList
            Select Case ucHeaderType
                Case F2IDX
                    m_UpdateFlashHandler.sNODE_NewF2Ver = m_UpdateFlashHandler.sS19_FlashHeaderFWVER(ucFLIDX(F2IDX))
                Case F3IDX
                    m_UpdateFlashHandler.sNODE_NewF3Ver = m_UpdateFlashHandler.sS19_FlashHeaderFWVER(ucFLIDX(F3IDX))
                    m_UpdateFlashHandler.sNODE_NewF3VerNmenysU = m_UpdateFlashHandler.s19_FlashHeader_NmenysU_FWVER(ucFLIDX(F3IDX))
                    m_UpdateFlashHandler.sNODE_NewF3VerNmenysDOS = m_UpdateFlashHandler.s19_FlashHeader_NmenysDOS_FWVER(ucFLIDX(F3IDX))
                Case F4IDX
                    m_UpdateFlashHandler.sNODE_NewF4Ver = m_UpdateFlashHandler.sS19_FlashHeaderFWVER(ucFLIDX(F4IDX))
                    m_UpdateFlashHandler.sNODE_NewF4VerNmenysU = m_UpdateFlashHandler.s19_FlashHeader_NmenysU_FWVER(ucFLIDX(F4IDX))
            End Select
        Next

        'Evaluate versions according to NEW version level
        Dim bVersionsOK As Boolean = False
        ' Each slot expected for this product must end up with a version other than "FFFFFF". Slot
        ' counts outside 2 to 4 leave bVersionsOK False and fail with the missing-modules error.
        Select Case m_UpdateFlashHandler.ucPL_NumberOfFlashSlots
            Case 2
                'F2 ------------------------------------------------------------------
                'B2-B2Lib-B3-A3lib-B4
                If m_UpdateFlashHandler.sNODE_NewF2Ver <> "FFFFFF" Then
                    bVersionsOK = True
                End If
            Case 3
                'F2-F3 ------------------------------------------------------------------
                'B2-B2Lib-B3-A3lib-B4
                If m_UpdateFlashHandler.sNODE_NewF2Ver <> "FFFFFF" And _
                   m_UpdateFlashHandler.sNODE_NewF3Ver <> "FFFFFF" Then
                    bVersionsOK = True
                End If
            Case 4
                'F2-F3-F4 ------------------------------------------------------------------
                'B2-B2Lib-B3-A3lib-B4
                If m_UpdateFlashHandler.sNODE_NewF2Ver <> "FFFFFF" And _
                m_UpdateFlashHandler.sNODE_NewF3Ver <> "FFFFFF" And _
                m_UpdateFlashHandler.sNODE_NewF4Ver <> "FFFFFF" Then
                    bVersionsOK = True
                End If
        End Select

        ' Each check below adds at most one to the counter. The count must reach the slot count:
        ' two checks apply for 2 slots, three for 3, and four for 4. Every applicable check must
        ' pass.
        If bVersionsOK Then
            Dim ucVersionsSatisfied As Byte = 0

            Dim sNODE_PLB2Min As String
            Dim sNODE_PLB2LibMin As String
            Dim sNODE_PLB3Min As String
            Dim sNODE_PLA3LibMin As String
            Dim sNODE_PLB4Min As String
            ' The minimum bytes are formatted and joined with "00" into six-character strings, so
            ' CompareVersionMin sees the major and minor fields.
            sNODE_PLB2Min = Hex2(m_UpdateFlashHandler.ucNODE_B2Major) & _
                            Hex2(m_UpdateFlashHandler.ucNODE_B2MinorMin) & "00"
            sNODE_PLB2LibMin = Hex2(m_UpdateFlashHandler.ucNODE_B2libMajor) & _
                               Hex2(m_UpdateFlashHandler.ucNODE_B2libMinorMin) & "00"
            sNODE_PLB3Min = Hex2(m_UpdateFlashHandler.ucNODE_B3Major) & _
                            Hex2(m_UpdateFlashHandler.ucNODE_B3MinorMin) & "00"
            sNODE_PLA3LibMin = Hex2(m_UpdateFlashHandler.ucNODE_A3libMajor) & _
                               Hex2(m_UpdateFlashHandler.ucNODE_A3libMinorMin) & "00"
            sNODE_PLB4Min = Hex2(m_UpdateFlashHandler.ucNODE_B4userMajor) & "0000"

            ' First check: the new versions must meet the product minimums for this slot count.
            ' Note that 3 and 4 slots compare F2 against the library minimum, not the plain F2
            ' minimum.
            If (m_UpdateFlashHandler.ucPL_NumberOfFlashSlots = 2 And _
                bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF2Ver, sNODE_PLB2Min)) Or _
               (m_UpdateFlashHandler.ucPL_NumberOfFlashSlots = 3 And _
                bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF2Ver, sNODE_PLB2LibMin) And _
                bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF3Ver, sNODE_PLB3Min)) Or _
               (m_UpdateFlashHandler.ucPL_NumberOfFlashSlots = 4 And _
                bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF2Ver, sNODE_PLB2LibMin) And _
                bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF3Ver, sNODE_PLB3Min) And _
                bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF4Ver, sNODE_PLB4Min)) Then
                ucVersionsSatisfied += 1
            End If
            'PV2>=Fx-Ny*-U  (S19 F2 vs. F3 Nm U)
            'If PLB2 release is equal or higher to the "U" [F3] version, the slot can be updated.
            '   If PLB2 < "U", then the flash slot will be updated with prior version. If slot upgraded, PLB2 will be lost.
            If m_UpdateFlashHandler.ucPL_NumberOfFlashSlots >= 2 Then
                ' When F2 is not being programmed, this check counts as passed without a
                ' comparison.
                If m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Contains(F2IDX) Then
                    If bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF1Ver, m_UpdateFlashHandler.s19_FlashHeader_NmenysU_FWVER(ucFLIDX(F2IDX))) Then
                        ucVersionsSatisfied += 1
                    End If
                Else
                    ucVersionsSatisfied += 1
                End If
            End If
            ' Second dependency check: the new F1 and F2 versions must meet the NmDOS and NmU
            ' minimums declared for the new F3.
            If m_UpdateFlashHandler.ucPL_NumberOfFlashSlots >= 3 Then
                If bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF1Ver, m_UpdateFlashHandler.sNODE_NewF3VerNmenysDOS) And _
                  bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF2Ver, m_UpdateFlashHandler.sNODE_NewF3VerNmenysU) Then
                    ucVersionsSatisfied += 1
                End If
            End If
            ' Third dependency check: the new F3 version must meet the NmU minimum declared for
            ' the new F4.
            If m_UpdateFlashHandler.ucPL_NumberOfFlashSlots >= 4 Then
                If bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_NewF3Ver, m_UpdateFlashHandler.sNODE_NewF4VerNmenysU) Then
                    ucVersionsSatisfied += 1
                End If
            End If
            'A3lib
            '   - If A3lib is not in S40, then no problem [OK]
            '   - If A3lib is to be upgraded, previous version must be >= F1-NmDOS && F2-NmU, than any other code source
            '   would mismatch.
            If ucVersionsSatisfied = m_UpdateFlashHandler.ucPL_NumberOfFlashSlots Then
                ' An S19 without F1 passes here. With F1, the node's current F1 must meet the F1
                ' header's NmDOS minimum, and the new F1 header version must meet the A3lib
                ' minimum.
                If Not m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Contains(F1IDX) Or _
                    (m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList.Contains(F1IDX) And _
                    bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sNODE_F1Ver, _
                                                  m_UpdateFlashHandler.s19_FlashHeader_NmenysDOS_FWVER(ucFLIDX(F1IDX))) And _
                    bExecution_UpdateNodeFlash_CompareVersionMin(m_UpdateFlashHandler.sS19_FlashHeaderFWVER(ucFLIDX(F1IDX)), sNODE_PLA3LibMin)) Then
                    'Everything is ready to update this node
                    ucRetValue = WRN_OK
                Else
                    ' All three rejection paths share the same version error code. Only the text
                    ' in sErrInfo identifies which stage failed.
                    ucErrCode = PROD_K_ERROR_CODE_PRM_VERSION
                    sErrInfo = GET_CURRENT_THREAD_NAME + " - EvaluateFirmwareVersionInfo: A3lib Version Requirements Check Failed"
                End If
            Else
                ucErrCode = PROD_K_ERROR_CODE_PRM_VERSION
                sErrInfo = GET_CURRENT_THREAD_NAME + " - EvaluateFirmwareVersionInfo: B2,B2lib,B3,B4user Version Requirements Check Failed"
            End If
        Else
            ucErrCode = PROD_K_ERROR_CODE_PRM_VERSION
            sErrInfo = GET_CURRENT_THREAD_NAME + " - EvaluateFirmwareVersionInfo: Some modules in S19 are missing to complete the product FW"
        End If

        Return ucRetValue
    End Function

    'Nivel de cara: Arrancar cada slot de programación en el S19
    '   Actualiza el número de intervalo (necesario para el protocolo respecto del slot activo)
    Private Sub Execution_UpdateNodeFlash_Thread_SlotStart()
        ' The current slot index must be valid for the slot list, or the list indexing throws.
        ' This also rebuilds the progress table, resetting the reported progress and the timer.
        Dim ucSlot As Byte = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx)

        'Determine relative percentage analysis points
        Execution_UpdateNodeFlash_ProgressAddressesAnalysis(ucSlot)

        'New slot load
        'First address to program determined by: F-INI
        m_UpdateFlashHandler.uiProgCurrentStartAddress = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucSlot))
        ' The body of the slot runs from its INI to its FIN address.
        m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress = m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(ucSlot))
        ' Cleared so body programming runs until the upper address is reached. HeaderStart sets it
        ' the other way.
        m_UpdateFlashHandler.bProgCurrentAreaUpperAddressReached = False
        'Resets the header/body flag
        m_UpdateFlashHandler.bProg_ImageProgrammingSequence_HeaderNotBody = False
    End Sub

    'Nivel de cara: Arrancar la Cabecera de cada slot de programación en el S19
    Private Sub Execution_UpdateNodeFlash_Thread_HeaderStart()
        ' Uses the same slot index as SlotStart, so it acts on the slot that is currently active.
        Dim ucSlot As Byte = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx)

        'Prepare for header writing deploy: Start address F-INI-ZONE0
        m_UpdateFlashHandler.bProg_ImageProgrammingSequence_HeaderNotBody = True
        m_UpdateFlashHandler.uiProgCurrentStartAddress = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucSlot))
        ' Restarts at the slot's INI address in header mode with the upper bound marked as
        ' reached. While in this mode, RaisePercentage keeps the last reported value.
        m_UpdateFlashHandler.bProgCurrentAreaUpperAddressReached = True

    End Sub

    ''' <summary>
    ''' Matches a byte against an 8-character mask of '0', '1' and 'X', read from the most
    ''' significant bit down, where X means any value. Example: 0x12 is "00010010" and matches
    ''' "XX01XX10". A wrong length or any other character returns False.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_CheckBinaryMask( _
                                         ByVal ucBinaryValue As Byte, _
                                         ByVal sBinaryMask As String) As Boolean
        Dim sBinaryValue As String
        Dim k As Byte
        Dim bit As String

        ' The mask is fully validated before any bit is compared, so a malformed mask never
        ' matches.
        If Len(sBinaryMask) <> 8 Then
            Return False
        Else
            For k = 1 To 8
                bit = Mid(sBinaryMask, k, 1)
                If bit <> "0" And bit <> "1" And bit <> "X" Then
                    Return False
                End If
            Next k
            sBinaryValue = ""
            For k = 1 To 8
                ' The mask bit runs from 128 down to 1. A nonzero And result is taken as True and
                ' appends "1".
                If (ucBinaryValue And CByte(2 ^ (8 - k))) Then
                    sBinaryValue = sBinaryValue & "1"
                Else
                    sBinaryValue = sBinaryValue & "0"
                End If
            Next k
            ' Only the positions that are not X have to agree with the byte.
            For k = 1 To 8
                bit = Mid(sBinaryMask, k, 1)
                If bit <> "X" Then
                    If bit <> Mid(sBinaryValue, k, 1) Then
                        Return False
                    End If
                End If
            Next k
            Return True
        End If
    End Function

    ''' <summary>
    ''' Decides whether the current slot in the programming sequence is written. Only the F1 slot
    ''' can be skipped. Every other slot returns True.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_Thread_IsThisSlotRequired() As Boolean
        'Check if F2-NmU is required to be uploaded
        'Output variable
        Dim bRetValue As Boolean = True
        Dim ucSlot As Byte = m_UpdateFlashHandler.uclProg_ImageProgrammingSequence_SlotList(m_UpdateFlashHandler.ucProg_ImageProgrammingSequence_SlotIdx)

        ' F1 is skipped when the BMI has bits 5-4 equal to 01 and bits 1-0 equal to 10. Other bits
        ' are ignored.
        If ucSlot = F1IDX Then
            'Skip the F2NmU if this is a node with K235F issues and the image does not include a BOOTSTRAP upgrade
            'K235F free nodes from chipsets until BMI=70,90,D0
            If bExecution_UpdateNodeFlash_CheckBinaryMask(m_UpdateFlashHandler.ucNODE_BMI, "XX01XX10") Then
                bRetValue = False
            End If
        End If

        Return bRetValue
    End Function

#End Region

End Class
