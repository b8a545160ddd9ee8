' Runs the queue-draining side of GalleVex's message queue. Callers pack arguments into one string
' with HEX4_Q, HEX2_Q, CHAR_Q, STR_Q and BOOL_Q, queue it under a sequence number, and block until
' a method return with that same number comes back. The KProd_Thread_* handlers unpack those
' fields in the same order and act on the port object m_oKXP, the node table m_NodeArray and the
' scan state m_ScanHandler. They then answer through MSG_QUEUE_MethRetPutAndSignal. Port
' notifications about sent, aborted and received frames are routed to the network scan and to the
' instruction, change-address and flash-update managers, which KProd_Thread_TIMER also drives
' while the port is open. Events travel the other way: RaiseEvent_* methods queue a payload, and
' KProd_Thread_Event_Raiser later dispatches it by type to the handler that raises the public
' event.
Option Explicit On

Partial Public Class GalleVex

#Region "Definitions"

    'constants

    'variables

    'variables

    'events

#End Region

#Region "Event Raiser"

    ''' <summary>
    ''' Dispatches one queued event by its type code to the matching KProd_Thread_Event_* handler,
    ''' passing the packed argument string on untouched so each handler unpacks its own fields. A
    ''' type with no Case here falls through the Select and is dropped without any action or error.
    ''' Adding an event therefore needs both a Case here and a handler whose unpacking matches the
    ''' packing done where the event is queued.
    ''' </summary>
    Private Sub KProd_Thread_Event_Raiser(ByVal uiMsgQueue_Type As UInt32, ByVal sMsgArg As String)

        Select Case uiMsgQueue_Type
            'Execution
            Case MSG_QUEUE_TYPE_Log : KProd_Thread_Event_Log(sMsgArg)
            Case MSG_QUEUE_TYPE_NodeConnected : KProd_Thread_Event_NodeConnected(sMsgArg)
            Case MSG_QUEUE_TYPE_NodeDisconnected : KProd_Thread_Event_NodeDisconnected(sMsgArg)
            Case MSG_QUEUE_TYPE_NodeConnectionOverflow : KProd_Thread_Event_NodeConnectionOverflow(sMsgArg)
            Case MSG_QUEUE_TYPE_AddressConflictDetected : KProd_Thread_Event_AddressConflictDetected(sMsgArg)
            Case MSG_QUEUE_TYPE_AddressConflictSolved : KProd_Thread_Event_AddressConflictSolved(sMsgArg)
            Case MSG_QUEUE_TYPE_EUI64ConflictDetected : KProd_Thread_Event_EUI64ConflictDetected(sMsgArg)
            Case MSG_QUEUE_TYPE_EUI64ConflictSolved : KProd_Thread_Event_EUI64ConflictSolved(sMsgArg)
            Case MSG_QUEUE_TYPE_FastScanCompleted : KProd_Thread_Event_FastScanCompleted(sMsgArg)
            Case MSG_QUEUE_TYPE_InstructionCancelled : KProd_Thread_Event_InstructionCancelled(sMsgArg)
            Case MSG_QUEUE_TYPE_ChangeNodeAddressDone : KProd_Thread_Event_ChangeNodeAddressDone(sMsgArg)
            Case MSG_QUEUE_TYPE_ChangeNodeAddressCancelled : KProd_Thread_Event_ChangeNodeAddressCancelled(sMsgArg)
            Case MSG_QUEUE_TYPE_SolveAllAddressConflictsDone : KProd_Thread_Event_SolveAllAddressConflictsDone(sMsgArg)
            Case MSG_QUEUE_TYPE_SolveAllAddressConflictsCancelled : KProd_Thread_Event_SolveAllAddressConflictsCancelled(sMsgArg)
            Case MSG_QUEUE_TYPE_UpdateNodeFlashProgress : KProd_Thread_Event_UpdateNodeFlashProgress(sMsgArg)
            Case MSG_QUEUE_TYPE_UpdateNodeFlashDone : KProd_Thread_Event_UpdateNodeFlashDone(sMsgArg)
            Case MSG_QUEUE_TYPE_UpdateNodeFlashCancelled : KProd_Thread_Event_UpdateNodeFlashCancelled(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsError : KProd_Thread_Event_AnsError(sMsgArg)
            Case MSG_QUEUE_TYPE_OnGenericEvent : KProd_Thread_Event_OnGenericEvent(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsTestNodeLink : KProd_Thread_Event_AnsTestNodeLink(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsHotReset : KProd_Thread_Event_AnsHotReset(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsGetFwVersion : KProd_Thread_Event_AnsGetFwVersion(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsReadCFG : KProd_Thread_Event_AnsReadCFG(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsWriteCFG : KProd_Thread_Event_AnsWriteCFG(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsLoadFactoryCFG : KProd_Thread_Event_AnsLoadFactoryCFG(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsStoreCFG : KProd_Thread_Event_AnsStoreCFG(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsGetKosInfo : KProd_Thread_Event_AnsGetKosInfo(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMyHardwareLoopBack : KProd_Thread_Event_AnsMyHardwareLoopBack(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutLedOperate : KProd_Thread_Event_AnsInOutLedOperate(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutBuzzerOperate : KProd_Thread_Event_AnsInOutBuzzerOperate(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutRelayOperate : KProd_Thread_Event_AnsInOutRelayOperate(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutDigitalInputGet : KProd_Thread_Event_AnsInOutDigitalInputGet(sMsgArg)
            Case MSG_QUEUE_TYPE_OnInOutDigitalInputGetEcho : KProd_Thread_Event_OnInOutDigitalInputGetEcho(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutLedSwitchOn : KProd_Thread_Event_AnsInOutLedSwitchOn(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutLedSwitchOff : KProd_Thread_Event_AnsInOutLedSwitchOff(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutRelaySwitchOn : KProd_Thread_Event_AnsInOutRelaySwitchOn(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsInOutRelaySwitchOff : KProd_Thread_Event_AnsInOutRelaySwitchOff(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsRtcWrite : KProd_Thread_Event_AnsRtcWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsDisplayWrite : KProd_Thread_Event_AnsDisplayWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsDisplayClear : KProd_Thread_Event_AnsDisplayClear(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsDisplayBacklitSwitchOn : KProd_Thread_Event_AnsDisplayBacklitSwitchOn(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsDisplayBacklitSwitchOff : KProd_Thread_Event_AnsDisplayBacklitSwitchOff(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsRtcRead : KProd_Thread_Event_AnsRtcRead(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareATQA_UID_Get : KProd_Thread_Event_AnsMifareATQA_UID_Get(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareSelect : KProd_Thread_Event_AnsMifareSelect(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareHalt : KProd_Thread_Event_AnsMifareHalt(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareWakeUp : KProd_Thread_Event_AnsMifareWakeUp(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareLogin : KProd_Thread_Event_AnsMifareLogin(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareBlockRead : KProd_Thread_Event_AnsMifareBlockRead(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareBlockWrite : KProd_Thread_Event_AnsMifareBlockWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareBlockBackUp : KProd_Thread_Event_AnsMifareBlockBackUp(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareSectorRead : KProd_Thread_Event_AnsMifareSectorRead(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareSectorWrite : KProd_Thread_Event_AnsMifareSectorWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareValueRead : KProd_Thread_Event_AnsMifareValueRead(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareValueWrite : KProd_Thread_Event_AnsMifareValueWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareValueIncrement : KProd_Thread_Event_AnsMifareValueIncrement(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareValueDecrement : KProd_Thread_Event_AnsMifareValueDecrement(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareValueRestore : KProd_Thread_Event_AnsMifareValueRestore(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareSecurityLevelRead : KProd_Thread_Event_AnsMifareSecurityLevelRead(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareSecurityLevelWrite : KProd_Thread_Event_AnsMifareSecurityLevelWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsMifareKeyWrite : KProd_Thread_Event_AnsMifareKeyWrite(sMsgArg)
            Case MSG_QUEUE_TYPE_OnMifareTrack : KProd_Thread_Event_OnMifareTrack(sMsgArg)
            Case MSG_QUEUE_TYPE_OnTtlTrack : KProd_Thread_Event_OnTtlTrack(sMsgArg)
            Case MSG_QUEUE_TYPE_OnRdTrack : KProd_Thread_Event_OnRdTrack(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsRdTrackGet : KProd_Thread_Event_AnsRdTrackGet(sMsgArg)
            Case MSG_QUEUE_TYPE_OnFimFinger : KProd_Thread_Event_OnFimFinger(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimTransceive : KProd_Thread_Event_AnsFimTransceive(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimGetTemplate : KProd_Thread_Event_AnsFimGetTemplate(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimInstantMatching : KProd_Thread_Event_AnsFimInstantMatching(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimDeleteAllUsers : KProd_Thread_Event_AnsFimDeleteAllUsers(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimDeleteUser : KProd_Thread_Event_AnsFimDeleteUser(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimEnterMasterMode2 : KProd_Thread_Event_AnsFimEnterMasterMode2(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimLeaveMasterMode : KProd_Thread_Event_AnsFimLeaveMasterMode(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimAddUser : KProd_Thread_Event_AnsFimAddUser(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimVerifyUser : KProd_Thread_Event_AnsFimVerifyUser(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimGetNumberOfUsers : KProd_Thread_Event_AnsFimGetNumberOfUsers(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimIdentifyUser : KProd_Thread_Event_AnsFimIdentifyUser(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimGetFirmwareVersion : KProd_Thread_Event_AnsFimGetFirmwareVersion(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsFimGetDeviceInfo : KProd_Thread_Event_AnsFimGetDeviceInfo(sMsgArg)
            Case MSG_QUEUE_TYPE_OnUartReceive : KProd_Thread_Event_OnUartReceive(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsUartSend : KProd_Thread_Event_AnsUartSend(sMsgArg)
            Case MSG_QUEUE_TYPE_OnKeyboardEcho : KProd_Thread_Event_OnKeyboardEcho(sMsgArg)
            Case MSG_QUEUE_TYPE_OnOpenEvent : KProd_Thread_Event_OnOpenEvent(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOpenTransceive : KProd_Thread_Event_AnsOpenTransceive(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOpenSend : KProd_Thread_Event_AnsOpenSend(sMsgArg)
            Case MSG_QUEUE_TYPE_OnTocIdent : KProd_Thread_Event_OnTocIdent(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineUserNum : KProd_Thread_Event_AnsOfflineUserNum(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineUserGet : KProd_Thread_Event_AnsOfflineUserGet(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineUserCheck : KProd_Thread_Event_AnsOfflineUserCheck(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineUserAdd : KProd_Thread_Event_AnsOfflineUserAdd(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineUserDel : KProd_Thread_Event_AnsOfflineUserDel(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineUserDelAll : KProd_Thread_Event_AnsOfflineUserDelAll(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineLogGetNumber : KProd_Thread_Event_AnsOfflineLogGetNumber(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineLogGotoFirst : KProd_Thread_Event_AnsOfflineLogGotoFirst(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineLogRead : KProd_Thread_Event_AnsOfflineLogRead(sMsgArg)
            Case MSG_QUEUE_TYPE_AnsOfflineLogEraseAll : KProd_Thread_Event_AnsOfflineLogEraseAll(sMsgArg)
            Case MSG_QUEUE_TYPE_OnOfflineLog : KProd_Thread_Event_OnOfflineLog(sMsgArg)

        End Select

    End Sub

#End Region

#Region "Farmes"

    ''' <summary>
    ''' Timer handler that does nothing while the port is closed. When the port is open, the scan,
    ''' change-address and flash-update managers first get their global tick. Then every slot of
    ''' m_NodeArray from 0 to PROD_NODE_ARRAY_SIZE - 1 whose bConnected flag is set gets its
    ''' per-node ticks.
    ''' </summary>
    Private Sub KProd_Thread_TIMER()
        Dim ucSubNodeRange As Integer

        ' With Resume Next, an error raised in one callback does not stop the remaining callbacks,
        ' or the loop over the remaining nodes, for this tick.
        On Error Resume Next

        If m_oKXP.IsOpen = True Then

            NetworkScan_OnTimer()
            Execution_ChangeNodeAddress_OnTimer()
            Execution_UpdateNodeFlash_OnTimer()

            For ucSubNodeRange = 0 To PROD_NODE_ARRAY_SIZE - 1

                ' Disconnected slots get no per-node callback at all. The per-node order is scan,
                ' change-address, instruction, whereas the global order above runs the flash
                ' update in the third place instead of the instruction.
                If m_NodeArray(ucSubNodeRange).bConnected = True Then

                    NetworkScan_OnTimerForConnectedNodes(ucSubNodeRange)
                    Execution_ChangeNodeAddress_OnTimerForConnectedNodes(ucSubNodeRange)
                    Execution_Instruction_OnTimerForConnectedNodes(ucSubNodeRange)

                Else
                    'node not connected / no actions...

                End If

            Next ucSubNodeRange

        Else
            'not open...

        End If

    End Sub

    ''' <summary>
    ''' Handles a positive answer from the port to a network frame. The payload carries group of
    ''' devices (HEX4), supplier OUI and KNET id (HEX2 each), a reserved string and the local
    ''' address (HEX4). All five are handed to the scan manager as one new element.
    ''' </summary>
    Private Sub KProd_Thread_KXP_AnsNetwork_Ok(ByVal sMsgArg As String)
        Dim uiGroupOfDevices As UInt32
        Dim ucSupplierOUI As Byte
        Dim ucKNET_Id As Byte
        Dim sReserved As String
        Dim uiLocalAddress As UInt32

        On Error Resume Next

        ' The getters are called one after another on the same string, so this order has to match
        ' the order in which the fields were packed. Reading one field out of turn would misalign
        ' every later field.
        uiGroupOfDevices = uiHEX4_Get(sMsgArg)
        ucSupplierOUI = ucHEX2_Get(sMsgArg)
        ucKNET_Id = ucHEX2_Get(sMsgArg)
        sReserved = sSTR_Get(sMsgArg)
        uiLocalAddress = uiHEX4_Get(sMsgArg)

        'give the new element to the scan manager...
        Call NetworkScan_OnAnsOk(uiGroupOfDevices, ucSupplierOUI, ucKNET_Id, sReserved, uiLocalAddress)

    End Sub

    ''' <summary>
    ''' Handles a network frame the port failed to send. The same five fields as the Ok answer are
    ''' read in the same order, but no node-specific action follows; the only reaction is to reload
    ''' every node's keep-alive timer.
    ''' </summary>
    Private Sub KProd_Thread_KXP_AnsNetwork_Fail(ByVal sMsgArg As String)
        Dim uiGroupOfDevices As UInt32
        Dim ucSupplierOUI As Byte
        Dim ucKNET_Id As Byte
        Dim sReserved As String
        Dim uiLocalAddress As UInt32

        On Error Resume Next

        uiGroupOfDevices = uiHEX4_Get(sMsgArg)
        ucSupplierOUI = ucHEX2_Get(sMsgArg)
        ucKNET_Id = ucHEX2_Get(sMsgArg)
        sReserved = sSTR_Get(sMsgArg)
        uiLocalAddress = uiHEX4_Get(sMsgArg)

        'an error occured when sending this frame.
        '
        'this behaviour implies that we have not any kind of synchronism
        'between TX queues and RX queues!
        '
        'so, we suppose that every frame was sent with success...

        'reload all nodes keep-alive timer; because we cannot detect an incoming alive...
        Call NetworkScan_ReloadAllKeepAliveTimers()

    End Sub

    ''' <summary>
    ''' Reports that a frame has left the port. The payload is the frame id and the destination
    ''' address (HEX4 each). The node is looked up by destination address among connected nodes that
    ''' are busy. Only when one is found are the three execution managers told, each with that
    ''' node's slot index; a completion for an address with no busy connected node is ignored.
    ''' </summary>
    Private Sub KProd_Thread_KXP_SendFrameCompleted(ByVal sMsgArg As String)
        Dim uiMsgKXP_FrameId As UInt32
        Dim uiAddressTo As UInt32
        Dim ucSubNodeRange As Integer
        Dim bExist As Boolean

        On Error Resume Next

        'get message queue info...
        uiMsgKXP_FrameId = uiHEX4_Get(sMsgArg)
        uiAddressTo = uiHEX4_Get(sMsgArg)

        ' The lookup supplies the slot index in ucSubNodeRange, and the index is used only when
        ' bExist is True.
        bExist = bSeekNodeConnectedAndBusyByFrame(uiAddressTo, ucSubNodeRange)
        If bExist = True Then

            ' The three managers are called one after another with the same slot, and none of
            ' their results is checked here.
            Call Execution_Instruction_OnSendFrameCompleted(ucSubNodeRange)
            Call Execution_ChangeNodeAddress_OnSendFrameCompleted(ucSubNodeRange)
            Call Execution_UpdateNodeFlash_OnSendFrameCompleted(ucSubNodeRange)

        Else
            'node not found...

        End If

    End Sub

    ''' <summary>
    ''' Same routing as KProd_Thread_KXP_SendFrameCompleted, for a frame the port gave up on. The
    ''' extra HEX2 error code, read after the address, is passed unchanged to all three managers
    ''' along with the slot index.
    ''' </summary>
    Private Sub KProd_Thread_KXP_SendFrameAborted(ByVal sMsgArg As String)
        Dim uiMsgKXP_FrameId As UInt32
        Dim uiAddressTo As UInt32
        Dim ucError As Byte
        Dim ucSubNodeRange As Integer
        Dim bExist As Boolean

        On Error Resume Next

        'get message queue info...
        uiMsgKXP_FrameId = uiHEX4_Get(sMsgArg)
        uiAddressTo = uiHEX4_Get(sMsgArg)
        ucError = ucHEX2_Get(sMsgArg)
        'TX

        bExist = bSeekNodeConnectedAndBusyByFrame(uiAddressTo, ucSubNodeRange)
        If bExist = True Then

            Call Execution_Instruction_OnSendFrameAborted(ucSubNodeRange, ucError)
            Call Execution_ChangeNodeAddress_OnSendFrameAborted(ucSubNodeRange, ucError)
            Call Execution_UpdateNodeFlash_OnSendFrameAborted(ucSubNodeRange, ucError)

        Else
            'node not found...

        End If

    End Sub

    ''' <summary>
    ''' Delivers an incoming frame. The fields are source address (HEX4), service (HEX2), the ACK
    ''' and NAK flags, and the data string. The service byte has to be read so that the flags and
    ''' data string after it line up, even though only the flags and data go on to the managers.
    ''' </summary>
    Private Sub KProd_Thread_KXP_ReceiveFrame(ByVal sMsgArg As String)
        Dim uiAddressFrom As UInt32
        Dim ucService As Byte
        Dim bAck As Boolean
        Dim bNak As Boolean
        Dim sData As String
        Dim ucSubNodeRange As Integer
        Dim bExist As Boolean

        On Error Resume Next

        uiAddressFrom = uiHEX4_Get(sMsgArg)
        ucService = ucHEX2_Get(sMsgArg)
        bAck = bBOOL_Get(sMsgArg)
        bNak = bBOOL_Get(sMsgArg)
        sData = sSTR_Get(sMsgArg)
        'RX

        bExist = bSeekFirstNodeConnectedByAddress(uiAddressFrom, ucSubNodeRange)
        ' Only the first connected slot holding this source address is considered, which is why
        ' the conflict flags of that slot are checked next.
        If bExist = True Then

            ' The frame is handed on only when the node has neither an address conflict nor an
            ' EUI64 conflict; otherwise neither the instruction nor the flash-update manager sees
            ' it. The change-address manager is not called from here in either case.
            If m_NodeArray(ucSubNodeRange).bIsAddressConflict = False And m_NodeArray(ucSubNodeRange).bIsEUI64Conflict = False Then
                'node is "stable"; so, keep this call-back here!

                Call Execution_Instruction_OnReceiveFrame(ucSubNodeRange, bAck, bNak, sData)
                Call Execution_UpdateNodeFlash_OnReceiveFrame(ucSubNodeRange, bAck, bNak, sData)

            Else
                'address-conflict in progress...

            End If

        Else
            'node not found...
            'ignore this frame...

        End If

    End Sub

#End Region

#Region "Execution - Instruction"

    ''' <summary>
    ''' Caller-side entry for starting an instruction. It packs sequence number, index selector,
    ''' destination address, EUI64, opcode, argument string, answer-expected flag and
    ''' force-full-protocol flag, then queues them as an Execution_Instruction_Start message. It
    ''' blocks until the reply with the same sequence number arrives and returns the handler's
    ''' result byte. It returns 12 if the message could not be queued, and &amp;HFF if the wait
    ''' fails or any error is raised; bForceFullProtocol is False when omitted.
    ''' </summary>
    Private Function Execution_Instruction_Start_QUEUE_AND_WAIT(ByVal cIndexByAddressOrEUI64 As Char, ByVal uiAddressTo As UInt32, ByVal sEUI64 As String, ByVal ucOpcode As Byte, ByVal sArg As String, ByVal bAnswerExpected As Boolean, Optional ByVal bForceFullProtocol As Boolean = (False)) As Byte
        Dim uiSeqNumber As UInt32
        Dim sMethArg As String
        Dim ucMethRet As Byte
        Dim sMsgArg As String

        On Error GoTo L0

        ' The sequence number ties this request to its reply, because
        ' KProd_Thread_Execution_Instruction_Start echoes it back in
        ' MSG_QUEUE_MethRetPutAndSignal.
        uiSeqNumber = uiMSG_QUEUE_GetSecNum()

        ' This field order is the contract with KProd_Thread_Execution_Instruction_Start, which
        ' reads the same eight fields in the same sequence. Adding or reordering a field means
        ' changing both sides together.
        sMsgArg = HEX4_Q(uiSeqNumber) & CHAR_Q(cIndexByAddressOrEUI64) & HEX4_Q(uiAddressTo) & STR_Q(sEUI64) & HEX2_Q(ucOpcode) & STR_Q(sArg) & BOOL_Q(bAnswerExpected) & BOOL_Q(bForceFullProtocol)
        ' If the put fails the method returns 12 at once without waiting, since no handler will
        ' ever reply to a message that was never queued.
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_Execution_Instruction_Start, sMsgArg) = True Then

            sMethArg = ""
            ' sMethArg receives any return payload, but this path uses only the result byte. A
            ' False from the wait gives &HFF, the same value as a raised error.
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSeqNumber, ucMethRet, sMethArg) = True Then

                Execution_Instruction_Start_QUEUE_AND_WAIT = ucMethRet

            Else
                Execution_Instruction_Start_QUEUE_AND_WAIT = &HFF 'error

            End If

        Else
            Execution_Instruction_Start_QUEUE_AND_WAIT = 12 'instruction put fail

        End If

        Exit Function

L0:
        Execution_Instruction_Start_QUEUE_AND_WAIT = &HFF 'error

    End Function

    'incoming message queue...
    Private Sub KProd_Thread_Execution_Instruction_Start(ByVal sMsgArg As String)
        ' Queue-side half of Execution_Instruction_Start_QUEUE_AND_WAIT. It unpacks the eight
        ' fields, runs Execution_Instruction_Start and replies under the caller's sequence number
        ' with an empty payload.
        Dim uiSeqNumber As UInt32
        Dim cIndexByAddressOrEUI64 As Char
        Dim uiAddressTo As UInt32
        Dim sEUI64 As String
        Dim ucOpcode As Byte
        Dim sArg As String
        Dim bAnswerExpected As Boolean
        Dim bForceFullProtocol As Boolean
        Dim ucMethRet As Byte

        ' Resume Next lets execution continue past a failing unpack or execute step to the reply
        ' below, so the blocked caller still gets an answer instead of waiting for one that never
        ' comes.
        On Error Resume Next

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        cIndexByAddressOrEUI64 = cCHAR_Get(sMsgArg)
        uiAddressTo = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucOpcode = ucHEX2_Get(sMsgArg)
        sArg = sSTR_Get(sMsgArg)
        bAnswerExpected = bBOOL_Get(sMsgArg)
        bForceFullProtocol = bBOOL_Get(sMsgArg)

        'execute
        ucMethRet = Execution_Instruction_Start(cIndexByAddressOrEUI64, uiAddressTo, sEUI64, ucOpcode, sArg, bAnswerExpected, bForceFullProtocol)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

#End Region

#Region "SCAN"

    ''' <summary>
    ''' Opens a serial port with the given port number and baud rate (HEX4 each) and replies with
    ''' the port object's result. A raised error replies 255.
    ''' </summary>
    Private Sub KProd_Thread_OpenPortCom(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim uiPortNumber As UInt32
        Dim uiBaudRate As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        uiPortNumber = uiHEX4_Get(sMsgArg)
        uiBaudRate = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = m_oKXP.OpenPortCom(uiPortNumber, uiBaudRate)
        ' Scan state is reset only after a successful open. The connection table is cleared and a
        ' fast scan re-initialised so that nodes are rediscovered on the new port, while a failed
        ' open leaves the previous table as it was.
        If ucMethRet = 0 Then
            'reset/reload scanning...
            Call NetworkScan_ClearConnections()
            Call NetworkScan_InitFastScan()

        End If

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        ' Exit Sub keeps the normal path from falling into L0 and sending a second reply for the
        ' same sequence number.
        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' UDP counterpart of KProd_Thread_OpenPortCom. It reads the local and remote IP strings, then
    ''' the local and remote port numbers, in that order. Scan state is cleared and the fast scan
    ''' re-initialised only when the open returns 0.
    ''' </summary>
    Private Sub KProd_Thread_OpenPortUDP(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim sLocalIpAddress As String
        Dim sRemoteIpAddress As String
        Dim uiLocalPortNumber As UInt32
        Dim uiRemotePortNumber As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        sLocalIpAddress = sSTR_Get(sMsgArg)
        sRemoteIpAddress = sSTR_Get(sMsgArg)
        uiLocalPortNumber = uiHEX4_Get(sMsgArg)
        uiRemotePortNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = m_oKXP.OpenPortUDP(sLocalIpAddress, sRemoteIpAddress, uiLocalPortNumber, uiRemotePortNumber)
        If ucMethRet = 0 Then
            'reset/reload scanning...
            Call NetworkScan_ClearConnections()
            Call NetworkScan_InitFastScan()

        End If

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Closes the port and replies with the port object's result. Unlike the open handlers it
    ''' leaves the connection table and scan state untouched; KProd_Thread_TIMER skips all manager
    ''' callbacks while m_oKXP.IsOpen reports False.
    ''' </summary>
    Private Sub KProd_Thread_ClosePort(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = m_oKXP.ClosePort()

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Restarts the fast scan. It returns 2 when the port is closed and 17 while
    ''' bFastScanCompletedEventRaised is still False, meaning the previous fast scan has not
    ''' finished. Otherwise it returns 0 after NetworkScan_InitFastScan. The port check comes first,
    ''' so a closed port reports 2 whatever the scan flag is.
    ''' </summary>
    Private Sub KProd_Thread_DoFastScan(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            ' Each early exit sends its own reply before leaving, so every path answers the
            ' waiting caller exactly once.
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast already SCAN in progress...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If

        'seems ok!

        'reinit fast SCAN...
        Call NetworkScan_InitFastScan()

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Stops a running fast scan. It returns 2 for a closed port and 12 when
    ''' bFastScanCompletedEventRaised is already True; otherwise it returns 0 after
    ''' NetworkScan_StopFastScan. It mirrors KProd_Thread_DoFastScan, which accepts only the flag
    ''' state this handler rejects.
    ''' </summary>
    Private Sub KProd_Thread_StopFastScan(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = True Then
            'fast already STOPPED...
            ucMethRet = 12
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If

        'seems ok!

        'stop fast SCAN...
        Call NetworkScan_StopFastScan()

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

#Region "SLOWER"

    ''' <summary>
    ''' Passes the high-latency flag straight to NetworkScan_SetLatency and replies 0, or 255 if an
    ''' error is raised. Unlike the slow-scan setters it checks neither the port state nor the
    ''' fast-scan flag.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanSetLatency(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim bHighLatency As Boolean
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        bHighLatency = bBOOL_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok

        Call NetworkScan_SetLatency(bHighLatency)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Sets the slow-scan clock period in milliseconds. A closed port gives 2, a fast scan with its
    ''' completion flag still False gives 17, and a period outside 50 to 1000 inclusive gives 18.
    ''' For example, 40 or 1500 returns 18, while 50 and 1000 are both accepted.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanSetSlowScanClockPeriod(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim uiSlowScanClockPeriod_ms As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        ' The range is checked only after the port and scan-state checks, so a bad value sent
        ' while the port is closed reports 2, not 18.
        uiSlowScanClockPeriod_ms = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok

        ' The port and fast-scan checks below are repeated in all three slow-scan setters and all
        ' three getters, so slow-scan settings are read or changed only while
        ' bFastScanCompletedEventRaised is True. On success NetworkScan_SetUp gets False first and
        ' re-reads the other settings from m_ScanHandler, replacing only the period.
        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast not stopped...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If uiSlowScanClockPeriod_ms < 50 Or uiSlowScanClockPeriod_ms > 1000 Then
            'out-of-range...
            ucMethRet = 18
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If

        'set a dedicated SlowScanClockPeriod value...
        Call NetworkScan_SetUp(False, m_ScanHandler.uiUserCFG_FastScanClockPeriod_ms, uiSlowScanClockPeriod_ms, m_ScanHandler.uiUserCFG_UpperAddress, m_ScanHandler.ucUserCFG_KeepAliveFactor)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Sets the slow-scan upper address, accepted from 1 to PROD_SCAN_UPPER_ADDRESS_MAX inclusive,
    ''' so 0 returns 18. Only this value is replaced: NetworkScan_SetUp receives False first, then
    ''' the current fast period, slow period and keep-alive factor from m_ScanHandler.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanSetSlowScanUpperAddress(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim uiSlowScanUpperAddress As UInt32
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        uiSlowScanUpperAddress = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast not stopped...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If uiSlowScanUpperAddress < 1 Or uiSlowScanUpperAddress > PROD_SCAN_UPPER_ADDRESS_MAX Then
            'out-of-range...
            ucMethRet = 18
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If

        'set a dedicated SlowScanUpperAddress value...
        Call NetworkScan_SetUp(False, m_ScanHandler.uiUserCFG_FastScanClockPeriod_ms, m_ScanHandler.uiUserCFG_SlowScanClockPeriod_ms, uiSlowScanUpperAddress, m_ScanHandler.ucUserCFG_KeepAliveFactor)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Sets the keep-alive factor, a byte accepted from 1 to 5 inclusive, so 0 or 6 returns 18. The
    ''' other three settings are passed back unchanged from m_ScanHandler, with False as the first
    ''' NetworkScan_SetUp argument as in the sibling setters.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanSetSlowScanKeepAliveFactor(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucSlowScanKeepAliveFactor As Byte
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        ucSlowScanKeepAliveFactor = ucHEX2_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast not stopped...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If
        '/

        If ucSlowScanKeepAliveFactor < 1 Or ucSlowScanKeepAliveFactor > 5 Then
            'out-of-range...
            ucMethRet = 18
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")
            Exit Sub

        End If

        'set a dedicated SlowScanKeepAliveFactor value...
        Call NetworkScan_SetUp(False, m_ScanHandler.uiUserCFG_FastScanClockPeriod_ms, m_ScanHandler.uiUserCFG_SlowScanClockPeriod_ms, m_ScanHandler.uiUserCFG_UpperAddress, ucSlowScanKeepAliveFactor)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

    ''' <summary>
    ''' Returns the current slow-scan clock period as one HEX4 field next to the result byte. The
    ''' value means something only when the result byte is 0.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanGetSlowScanClockPeriod(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucMethRet As Byte
        Dim sMethRet As String
        Dim uiSlowScanClockPeriod_ms As UInt32

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok
        ' Presetting the payload to HEX4_Q(0) means the 2 and 17 replies, and an error after this
        ' line, still carry a field of the expected width.
        sMethRet = HEX4_Q(0)

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast not stopped...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)
            Exit Sub

        End If
        '/

        'get the current SlowScanClockPeriod value...
        uiSlowScanClockPeriod_ms = m_ScanHandler.uiUserCFG_SlowScanClockPeriod_ms

        'return
        sMethRet = HEX4_Q(uiSlowScanClockPeriod_ms)
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

    End Sub

    ''' <summary>
    ''' Returns m_ScanHandler.uiUserCFG_UpperAddress as one HEX4 field, under the same port and
    ''' fast-scan checks as the setters. The field holds zero on the 2 and 17 paths.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanGetSlowScanUpperAddress(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucMethRet As Byte
        Dim sMethRet As String
        Dim uiUpperAddress As UInt32

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok
        sMethRet = HEX4_Q(0)

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast not stopped...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)
            Exit Sub

        End If
        '/

        'get the current SlowScanUpperAddress value...
        uiUpperAddress = m_ScanHandler.uiUserCFG_UpperAddress

        'return
        sMethRet = HEX4_Q(uiUpperAddress)
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

    End Sub

    ''' <summary>
    ''' Returns the keep-alive factor. Because the value is a byte, both the zero preset and the
    ''' real reply use HEX2_Q rather than HEX4_Q, so the reader must unpack a HEX2 field here.
    ''' </summary>
    Private Sub KProd_Thread_NetworkScanGetSlowScanKeepAliveFactor(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim ucMethRet As Byte
        Dim sMethRet As String
        Dim ucKeepAliveFactor As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = 0 'ok
        sMethRet = HEX2_Q(0)

        If m_oKXP.IsOpen = False Then
            'kxp port is closed...
            ucMethRet = 2
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)
            Exit Sub

        End If
        '/

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            'fast not stopped...
            ucMethRet = 17
            'return
            Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)
            Exit Sub

        End If
        '/

        'get the current SlowScanKeepAliveFactor value...
        ucKeepAliveFactor = m_ScanHandler.ucUserCFG_KeepAliveFactor

        'return
        sMethRet = HEX2_Q(ucKeepAliveFactor)
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

    End Sub

#End Region

#End Region

#Region "Execution - ChangeNodeAddress"

    ''' <summary>
    ''' Caller-side request to change a node's address. It packs sequence number, index selector,
    ''' current address, EUI64 and the new address, queues an Execution_ChangeNodeAddress_Start
    ''' message and waits for the reply with that sequence number. It returns the handler's byte, 12
    ''' if queuing fails, and &amp;HFF on a failed wait or a raised error.
    ''' </summary>
    Private Function Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT(ByVal cIndexByAddressOrEUI64 As Char, ByVal uiAddressTo As UInt32, ByVal sEUI64 As String, ByVal uiAddressNew As UInt32) As Byte
        Dim uiSeqNumber As UInt32
        Dim sMethArg As String
        Dim ucMethRet As Byte
        Dim sMsgArg As String

        On Error GoTo L0

        uiSeqNumber = uiMSG_QUEUE_GetSecNum()

        ' Five fields, in the same order that KProd_Thread_Execution_ChangeNodeAddress_Start reads
        ' them back.
        sMsgArg = HEX4_Q(uiSeqNumber) & CHAR_Q(cIndexByAddressOrEUI64) & HEX4_Q(uiAddressTo) & STR_Q(sEUI64) & HEX4_Q(uiAddressNew)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_Execution_ChangeNodeAddress_Start, sMsgArg) = True Then

            sMethArg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSeqNumber, ucMethRet, sMethArg) = True Then

                'ret...
                Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT = ucMethRet

            Else
                'timeout error!?
                Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT = &HFF 'error

            End If

        Else
            'put fail error!?
            Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT = 12

        End If

        'done...
        Exit Function

L0:
        'exception error!?
        Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT = &HFF 'error

    End Function

    'incoming message queue...
    Private Sub KProd_Thread_Execution_ChangeNodeAddress_Start(ByVal sMsgArg As String)
        ' Unpacks the five change-address fields, runs Execution_ChangeNodeAddress_Start and
        ' replies under the caller's sequence number. Resume Next lets the reply go out even when
        ' one of the steps raises an error.
        Dim uiSeqNumber As UInt32
        Dim cIndexByAddressOrEUI64 As Char
        Dim uiAddressTo As UInt32
        Dim sEUI64 As String
        Dim uiAddressNew As UInt32
        Dim ucMethRet As Byte

        On Error Resume Next

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        cIndexByAddressOrEUI64 = cCHAR_Get(sMsgArg)
        uiAddressTo = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiAddressNew = uiHEX4_Get(sMsgArg)

        'execute
        ucMethRet = Execution_ChangeNodeAddress_Start(cIndexByAddressOrEUI64, uiAddressTo, sEUI64, uiAddressNew)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

#End Region

#Region "Execution - SolveAllAddressConflict"

    ''' <summary>
    ''' Starts solving all address conflicts. The message is a HEX4 sequence number followed by one
    ''' BOOL, and the result of Execution_SolveAllAddressConflicts_Start is returned, or 255 on a
    ''' raised error.
    ''' </summary>
    Private Sub KProd_Thread_SolveAllAddressConflicts(ByVal sMsgArg As String)
        Dim uiSeqNumber As UInt32
        Dim bNotFromBeginning As Boolean
        Dim ucMethRet As Byte

        On Error GoTo L0

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        ' bNotFromBeginning is passed through as is; this handler applies no port or scan-state
        ' checks of its own, unlike the scan setters.
        bNotFromBeginning = bBOOL_Get(sMsgArg)

        'execute
        ucMethRet = Execution_SolveAllAddressConflicts_Start(bNotFromBeginning)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

        Exit Sub

L0:
        'fatal-error...
        ucMethRet = 255
        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

#End Region

#Region "Execution - UpdateNodeFlash"

    ''' <summary>
    ''' Caller-side request to flash a node. It packs sequence number, index selector, address,
    ''' EUI64 and a file name, queues an Execution_UpdateNodeFlash_Start message and waits for the
    ''' reply with that sequence number. It returns 12 when queuing fails, and &amp;HFF on a failed
    ''' wait or a raised error.
    ''' </summary>
    Private Function Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT(ByVal cIndexByAddressOrEUI64 As Char, ByVal uiAddressTo As UInt32, ByVal sEUI64 As String, ByVal sFilename As String) As Byte
        Dim uiSeqNumber As UInt32
        Dim sMethArg As String
        Dim ucMethRet As Byte
        Dim sMsgArg As String

        On Error GoTo L0

        uiSeqNumber = uiMSG_QUEUE_GetSecNum()

        ' sFilename travels as a string field just like sEUI64, and this order must match
        ' KProd_Thread_Execution_UpdateNodeFlash_Start.
        sMsgArg = HEX4_Q(uiSeqNumber) & CHAR_Q(cIndexByAddressOrEUI64) & HEX4_Q(uiAddressTo) & STR_Q(sEUI64) & STR_Q(sFilename)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_Execution_UpdateNodeFlash_Start, sMsgArg) = True Then

            sMethArg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSeqNumber, ucMethRet, sMethArg) = True Then

                'ret...
                Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT = ucMethRet

            Else
                'timeout error!?
                Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT = &HFF 'error

            End If

        Else
            'put fail error!?
            Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT = 12

        End If

        'done...
        Exit Function

L0:
        'exception error!?
        Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT = &HFF 'error

    End Function

    'incoming message queue...
    Private Sub KProd_Thread_Execution_UpdateNodeFlash_Start(ByVal sMsgArg As String)
        ' Queue-side half of the flash request. It unpacks the five fields, runs
        ' Execution_UpdateNodeFlash_Start and echoes its result byte back under the caller's
        ' sequence number.
        Dim uiSeqNumber As UInt32
        Dim cIndexByAddressOrEUI64 As Char
        Dim uiAddressTo As UInt32
        Dim sEUI64 As String
        Dim sFilename As String
        Dim ucMethRet As Byte

        On Error Resume Next

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        cIndexByAddressOrEUI64 = cCHAR_Get(sMsgArg)
        uiAddressTo = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        sFilename = sSTR_Get(sMsgArg)

        'execute
        ucMethRet = Execution_UpdateNodeFlash_Start(cIndexByAddressOrEUI64, uiAddressTo, sEUI64, sFilename)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, "")

    End Sub

#End Region

#Region "Get-Node-InUse-Ip-Address"

    'incoming message queue...
    Private Sub KProd_Thread_GetNodeInUseIpAddress_Start(ByVal sMsgArg As String)
        ' Looks up the IP address a node has in use. Unlike the other start handlers, its reply
        ' carries a payload: the address string wrapped with STR_Q, sent alongside the result
        ' byte.
        Dim uiSeqNumber As UInt32
        Dim cIndexByAddressOrEUI64 As Char
        Dim uiAddressTo As UInt32
        Dim sEUI64 As String
        Dim ucMethRet As Byte
        Dim sMethRet As String
        Dim sNodeInUseIpAddress As String

        On Error Resume Next

        'message
        uiSeqNumber = uiHEX4_Get(sMsgArg)
        cIndexByAddressOrEUI64 = cCHAR_Get(sMsgArg)
        uiAddressTo = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)

        'execute
        sNodeInUseIpAddress = ""
        ' sNodeInUseIpAddress is preset to an empty string, so the reply still carries a string
        ' field if GetNodeInUseIpAddress_Start leaves it unset.
        ucMethRet = GetNodeInUseIpAddress_Start(cIndexByAddressOrEUI64, uiAddressTo, sEUI64, sNodeInUseIpAddress)
        ' The string is packed and sent whatever ucMethRet is, so the reader should look at the
        ' result byte before trusting the address.
        sMethRet = STR_Q(sNodeInUseIpAddress)

        'return
        Call MSG_QUEUE_MethRetPutAndSignal(uiSeqNumber, ucMethRet, sMethRet)

    End Sub

#End Region

#Region "Base Events"

#Region "LOG"

    '< EVENT
    Private Sub RaiseEvent_Log(ByVal sInfo As String)
        ' Queues a log line as an event whose payload is a single STR_Q field, the same single
        ' field KProd_Thread_Event_Log reads back. The caller does not wait for it to be handled.
        Dim sMsgArg As String

        sMsgArg = STR_Q(sInfo)

        ' Unlike method requests, events carry no sequence number and expect no reply, and the
        ' Boolean returned by the put is not inspected.
        Call bMSG_QUEUE_EventPutAndSignal(1000, sMsgArg)

    End Sub

    '< MSG
    Private Sub KProd_Thread_Event_Log(ByVal sMsgArg As String)

        ' Runs when the dispatcher hands over a log event. It unpacks the one string and raises
        ' the public Log event with it.
        Dim sInfo As String

        'message
        sInfo = sSTR_Get(sMsgArg)

        RaiseEvent Log(sInfo)

    End Sub

#End Region

#Region "Node-Connected/Disconnected"

    '< EVENT
    Private Sub RaiseEvent_NodeConnected(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String)
        ' Queues a node-connected event with address (HEX4), range and KNET id (HEX2 each), and
        ' the EUI64 string, in that order. Whichever handler consumes it must read the fields in
        ' the same sequence.
        Dim sMsgArg As String

        sMsgArg = HEX4_Q(uiAddress) & HEX2_Q(ucRange) & HEX2_Q(ucKNET_Id) & STR_Q(sEUI64)

        Call bMSG_QUEUE_EventPutAndSignal(1001, sMsgArg)

    End Sub

#End Region

#End Region

End Class
