' Carries answers and notifications from Mifare card readers, track readers and fingerprint
' modules across a message queue as text. Each RaiseEvent_ method encodes its arguments into one
' payload, one HEX4_Q, HEX2_Q or STR_Q field per argument, and queues it with a message type of
' its own. Each KProd_Thread_Event_ method reads a payload back with uiHEX4_Get, ucHEX2_Get and
' sSTR_Get in the same order, and most then raise the event of the same name with the decoded
' values. A writer and its reader share nothing but the payload string and its message type, so
' the order and kind of the fields are the whole contract between them. Every payload opens with
' the device address, then the EUI64 text.
Option Explicit On

Imports KBase

Partial Public Class GalleVex
    Implements IDisposable


#Region "Event Raiseing"
    '128. Mifare
    Private Sub RaiseEvent_AnsMifareSelect(uiAddress As UInt32, sEUI64 As String, ucErrCode As Byte, ucCardType As Byte, ucSAK As Byte)
        ' Each Raise method packs its fields into one string and queues it under a fixed message
        ' number instead of raising the event here. The worker thread later unpacks the string and
        ' raises the public event, so host handlers run on that thread. The field order and field
        ' kinds written here must match the KProd_Thread_Event handler of the same name, field for
        ' field.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucErrCode) & HEX2_Q(ucCardType) & HEX2_Q(ucSAK)
        ' Message numbers 1040 through 1070 give one number to each answer kind. Several answers
        ' have identical layouts, so only this number tells their payloads apart.
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareSelect, sMsgArg)
    End Sub
    ''' <summary>
    ''' Halt carries only the error code after the address and EUI64. KeyWrite writes the same three
    ''' fields, so the message type given to bMSG_QUEUE_EventPutAndSignal is what routes this
    ''' payload to KProd_Thread_Event_AnsMifareHalt.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareHalt(uiAddress As UInt32, sEUI64 As String, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareHalt, sMsgArg)
    End Sub
    ''' <summary>
    ''' sData goes in as a text field after the error code, and the WakeUp handler reads it back
    ''' with sSTR_Get as the fourth and last field.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareWakeUp(uiAddress As UInt32, sEUI64 As String, ucErrCode As Byte, sData As String)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucErrCode) & STR_Q(sData)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareWakeUp, sMsgArg)
    End Sub
    ''' <summary>
    ''' Login writes the block number before the error code, the reverse of the error-code-first
    ''' order in Select and Halt. This four-field layout (address, EUI64, block, error code) is also
    ''' the one block write, sector write and the value write, increment and decrement answers use.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareLogin(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareLogin, sMsgArg)
    End Sub
    ''' <summary>
    ''' BlockRead and SectorRead share the layout address, EUI64, block, error code, data. The data
    ''' text is the last field and is read after the error code.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareBlockRead(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte, sData As String)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode) & STR_Q(sData)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareBlockRead, sMsgArg)
    End Sub
    ''' <summary>
    ''' BlockWrite carries no data field. The answer reports only which block was written and the
    ''' error code, in that order.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareBlockWrite(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareBlockWrite, sMsgArg)
    End Sub
    ''' <summary>
    ''' Backup reports two blocks instead of one, so it cannot use the single-block layout of
    ''' BlockWrite. Its payload has five fields, with the error code last.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareBlockBackUp(uiAddress As UInt32, sEUI64 As String, ucBlockNumberFrom As Byte, ucBlockNumberTo As Byte, ucErrCode As Byte)
        ' From is written before To. The decoder reads them in the same order, so swapping either
        ' side reverses the reported copy direction.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumberFrom) & HEX2_Q(ucBlockNumberTo) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareBlockBackUp, sMsgArg)
    End Sub
    ''' <summary>
    ''' Sector read puts a block number, not a separate sector field, in the same slot BlockRead
    ''' uses. The decoder raises it as ucBlockNumber.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareSectorRead(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte, sData As String)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode) & STR_Q(sData)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareSectorRead, sMsgArg)
    End Sub
    Private Sub RaiseEvent_AnsMifareSectorWrite(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode)
        ' Same layout as block write, value write, increment and decrement (address, EUI64, block,
        ' error code). Only the number 1048 tells this payload apart.
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareSectorWrite, sMsgArg)
    End Sub
    ''' <summary>
    ''' Value read has six fields, more than any other Mifare answer in this file. The signed value
    ''' and ucAddress come after the error code, not before it.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareValueRead(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte, i32Value As Int32, ucAddress As Byte)
        ' The value goes as decimal text through CStr rather than as a hex field, which keeps its
        ' sign. For example, -5 is sent as "-5", and CInt turns it back into -5. The trailing
        ' one-byte ucAddress is separate from the four-byte uiAddress at the front.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode) & STR_Q(CStr(i32Value)) & HEX2_Q(ucAddress)
        ' For example, i32Value = -2147483648 becomes the text field "-2147483648", and CInt on
        ' the reading side returns the same Int32.
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareValueRead, sMsgArg)
    End Sub
    ''' <summary>
    ''' Value write, like the increment and decrement answers after it, reports the value block
    ''' number and the error code but not the resulting value.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareValueWrite(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareValueWrite, sMsgArg)
    End Sub
    ''' <summary>
    ''' Increment differs from value write only in its message type. Its handler decodes the same
    ''' four fields.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareValueIncrement(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareValueIncrement, sMsgArg)
    End Sub
    ''' <summary>
    ''' Decrement is the third answer in this value group with an identical payload. The decoder
    ''' alone cannot tell these three apart if a payload is queued under the wrong type.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareValueDecrement(uiAddress As UInt32, sEUI64 As String, ucBlockNumber As Byte, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumber) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareValueDecrement, sMsgArg)
    End Sub
    ''' <summary>
    ''' Restore takes a source and a target block and writes them in that order. The decoder raises
    ''' them under the same From and To names.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareValueRestore(uiAddress As UInt32, sEUI64 As String, ucBlockNumberFrom As Byte, ucBlockNumberTo As Byte, ucErrCode As Byte)
        ' Same From, To, error code layout as block backup. The two are told apart only by 1053
        ' versus 1046.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucBlockNumberFrom) & HEX2_Q(ucBlockNumberTo) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareValueRestore, sMsgArg)
    End Sub
    ''' <summary>
    ''' Security level read carries no error code. The security level byte is the single value after
    ''' the address and EUI64, unlike the write answer, which sends an error code and a retry
    ''' counter.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareSecurityLevelRead(uiAddress As UInt32, sEUI64 As String, ucSecurityLevel As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucSecurityLevel)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareSecurityLevelRead, sMsgArg)
    End Sub
    Private Sub RaiseEvent_AnsMifareSecurityLevelWrite(uiAddress As UInt32, sEUI64 As String, ucErrCode As Byte, ucRetryCounter As Byte)
        ' The error code comes before the retry counter, and the decoder reads them in that order.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucErrCode) & HEX2_Q(ucRetryCounter)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareSecurityLevelWrite, sMsgArg)
    End Sub
    ''' <summary>
    ''' Key write carries only the error code after the address and EUI64, the same three-field
    ''' layout as Halt.
    ''' </summary>
    Private Sub RaiseEvent_AnsMifareKeyWrite(uiAddress As UInt32, sEUI64 As String, ucErrCode As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareKeyWrite, sMsgArg)
    End Sub
    ''' <summary>
    ''' The Mifare track notification has no source byte, so its track type sits directly after the
    ''' EUI64. The TTL and RD track payloads insert a source byte first.
    ''' </summary>
    Private Sub RaiseEvent_OnMifareTrack(uiAddress As UInt32, sEUI64 As String, ucTrackType As Byte, sTrack As String)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucTrackType) & STR_Q(sTrack)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnMifareTrack, sMsgArg)
    End Sub
    Private Sub RaiseEvent_OnTtlTrack(uiAddress As UInt32, sEUI64 As String, ucSource As Byte, ucTrackType As Byte, sTrack As String)
        ' OnTtlTrack, OnRdTrack and AnsRdTrackGet share the layout address, EUI64, source, track
        ' type, track. Source is always written before track type.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucSource) & HEX2_Q(ucTrackType) & STR_Q(sTrack)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnTtlTrack, sMsgArg)
    End Sub
    ''' <summary>
    ''' The RD track notification has the same five fields as the TTL one. Only its message type
    ''' tells the two apart.
    ''' </summary>
    Private Sub RaiseEvent_OnRdTrack(uiAddress As UInt32, sEUI64 As String, ucSource As Byte, ucTrackType As Byte, sTrack As String)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucSource) & HEX2_Q(ucTrackType) & STR_Q(sTrack)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnRdTrack, sMsgArg)
    End Sub
    ''' <summary>
    ''' The answer to a track get request reuses the notification layout, so handlers for OnRdTrack
    ''' and AnsRdTrackGet receive arguments in the same order.
    ''' </summary>
    Private Sub RaiseEvent_AnsRdTrackGet(uiAddress As UInt32, sEUI64 As String, ucSource As Byte, ucTrackType As Byte, sTrack As String)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucSource) & HEX2_Q(ucTrackType) & STR_Q(sTrack)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsRdTrackGet, sMsgArg)
    End Sub
    '282. Finger
    Private Sub RaiseEvent_OnFimFinger(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnFimFinger, sMsgArg)
    End Sub
    ''' <summary>
    ''' Transceive carries two error codes of different widths: the one-byte ucErrCode near the
    ''' front and the four-byte uiFimErrorCode among the module values. They are separate fields and
    ''' reach the event as separate arguments.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimTransceive(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, ucErrCode As Byte,
                                            uiFimCommand As UInt32, uiFimParam1 As UInt32, uiFimParam2 As UInt32, uiFimDataSize As UInt32, uiFimErrorCode As UInt32,
                                            sFimHexData As String)
        ' Two one-byte fields come first (module number, error code), then five four-byte fields,
        ' then the hex data string. The decoder reads the four-byte fields back in exactly this
        ' order: command, param1, param2, data size, error code.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) &
                                HEX2_Q(ucFimNum) &
                                HEX2_Q(ucErrCode) &
                                HEX4_Q(uiFimCommand) &
                                HEX4_Q(uiFimParam1) &
                                HEX4_Q(uiFimParam2) &
                                HEX4_Q(uiFimDataSize) &
                                HEX4_Q(uiFimErrorCode) &
                                STR_Q(sFimHexData)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimTransceive, sMsgArg)
    End Sub
    ''' <summary>
    ''' Template answers carry no error code field. Only the module number, param1 and the template
    ''' text follow the EUI64.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimGetTemplate(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte,
                                             uiFimParam1 As UInt32,
                                             sFimTemplate As String)
        ' The template string is the last field, so it is read after param1.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) &
                                HEX4_Q(uiFimParam1) &
                                STR_Q(sFimTemplate)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimGetTemplate, sMsgArg)
    End Sub
    Private Sub RaiseEvent_AnsFimInstantMatching(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32)
        ' Instant matching, delete all users, enter master mode 2, leave master mode and add user
        ' all share the layout address, EUI64, module number, param1. Only their message numbers
        ' differ.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimInstantMatching, sMsgArg)
    End Sub
    ''' <summary>
    ''' Delete all users reports param1 only. The single-user delete adds param2 after it.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimDeleteAllUsers(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimDeleteAllUsers, sMsgArg)
    End Sub
    Private Sub RaiseEvent_AnsFimDeleteUser(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32, uiFimParam2 As UInt32)
        ' Param1 is written before param2. Verify user uses the same layout under 1070.
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1) & HEX4_Q(uiFimParam2)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimDeleteUser, sMsgArg)
    End Sub
    ''' <summary>
    ''' Enter master mode 2 uses the four-field fingerprint layout. Only its message type separates
    ''' it from leave master mode and add user.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimEnterMasterMode2(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimEnterMasterMode2, sMsgArg)
    End Sub
    ''' <summary>
    ''' Leave master mode writes the same module number and param1 as enter master mode 2. The two
    ''' answers differ only in message type.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimLeaveMasterMode(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimLeaveMasterMode, sMsgArg)
    End Sub
    ''' <summary>
    ''' Add user sends back one four-byte parameter, while verify user sends two.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimAddUser(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimAddUser, sMsgArg)
    End Sub
    ''' <summary>
    ''' Verify user writes param1 then param2, and KProd_Thread_Event_AnsFimVerifyUser reads them
    ''' back in that order.
    ''' </summary>
    Private Sub RaiseEvent_AnsFimVerifyUser(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, uiFimParam1 As UInt32, uiFimParam2 As UInt32)
        Dim sMsgArg As String = HEX4_Q(uiAddress) & STR_Q(sEUI64) & HEX2_Q(ucFimNum) & HEX4_Q(uiFimParam1) & HEX4_Q(uiFimParam2)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimVerifyUser, sMsgArg)
    End Sub
#End Region

#Region "Event_Thread_Worker"
    '128. Mifare Checks Events
    Private Sub KProd_Thread_Event_AnsMifareATQA_UID_Get(sMsgArg As String)
        ' Decodes the ATQA/UID answer in the order address, EUI64, PICC type, UID, two ATQA bytes,
        ' SAK. Here SAK is read as a string field, while the Select payload carries SAK as a
        ' one-byte hex field.
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucPiccType As Byte
        Dim sUID As String
        Dim ucATQA_1 As Byte
        Dim ucATQA_2 As Byte
        Dim sSAK As String
        ' Each getter call takes the next field from sMsgArg. The order of these calls is the
        ' payload layout, so moving one call shifts every later field.
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ' PICC type is a one-byte hex field read before the UID text. That makes the UID the
        ' second text field after the EUI64.
        ucPiccType = ucHEX2_Get(sMsgArg)
        sUID = sSTR_Get(sMsgArg)
        ' The two ATQA bytes are separate one-byte fields, read as ucATQA_1 then ucATQA_2 and
        ' passed to the event in that order.
        ucATQA_1 = ucHEX2_Get(sMsgArg)
        ucATQA_2 = ucHEX2_Get(sMsgArg)
        sSAK = sSTR_Get(sMsgArg)
        ' All seven decoded values go to the event in the order they were read.
        RaiseEvent AnsMifareATQA_UID_Get(uiAddress, sEUI64, ucPiccType, sUID, ucATQA_1, ucATQA_2, sSAK)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareSelect(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucErrCode As Byte
        Dim ucCardType As Byte
        Dim ucSAK As Byte
        ' Fields are read in the order RaiseEvent_AnsMifareSelect writes them: error code, card
        ' type, SAK.
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        ucCardType = ucHEX2_Get(sMsgArg)
        ucSAK = ucHEX2_Get(sMsgArg)
    End Sub
    ''' <summary>
    ''' Halt decoding stops after the error code. Nothing after that field is read by this handler.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareHalt(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareHalt(uiAddress, sEUI64, ucErrCode)
    End Sub
    ''' <summary>
    ''' The data field is read last, after the error code, mirroring RaiseEvent_AnsMifareWakeUp.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareWakeUp(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucErrCode As Byte
        Dim sData As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        sData = sSTR_Get(sMsgArg)
        RaiseEvent AnsMifareWakeUp(uiAddress, sEUI64, ucErrCode, sData)
    End Sub
    ''' <summary>
    ''' Login reads the block number before the error code. Both are one-byte fields, so reading
    ''' them the other way round would silently swap the two values instead of failing.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareLogin(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareLogin(uiAddress, sEUI64, ucBlockNumber, ucErrCode)
    End Sub
    ''' <summary>
    ''' Block read decodes block, error code and data, then raises them unchanged.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareBlockRead(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        Dim sData As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        sData = sSTR_Get(sMsgArg)
        RaiseEvent AnsMifareBlockRead(uiAddress, sEUI64, ucBlockNumber, ucErrCode, sData)
    End Sub
    ''' <summary>
    ''' The same four reads appear in the sector write and value write, increment and decrement
    ''' handlers. This one differs only in the event it raises.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareBlockWrite(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareBlockWrite(uiAddress, sEUI64, ucBlockNumber, ucErrCode)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareBlockBackUp(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumberFrom As Byte
        Dim ucBlockNumberTo As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ' From is read before To, matching the order written by RaiseEvent_AnsMifareBlockBackUp.
        ucBlockNumberFrom = ucHEX2_Get(sMsgArg)
        ucBlockNumberTo = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareBlockBackUp(uiAddress, sEUI64, ucBlockNumberFrom, ucBlockNumberTo, ucErrCode)
    End Sub
    ''' <summary>
    ''' Sector read decodes exactly like block read and raises AnsMifareSectorRead with the same
    ''' argument order.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareSectorRead(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        Dim sData As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        sData = sSTR_Get(sMsgArg)
        RaiseEvent AnsMifareSectorRead(uiAddress, sEUI64, ucBlockNumber, ucErrCode, sData)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareSectorWrite(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareSectorWrite(uiAddress, sEUI64, ucBlockNumber, ucErrCode)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareValueRead(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        Dim i32Value As Int32
        Dim ucAddress As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        ' The value arrives as decimal text, not hex. Text that is not numeric, or that lies
        ' outside the Int32 range, makes CInt throw. That stops this handler before the event is
        ' raised.
        i32Value = CInt(sSTR_Get(sMsgArg))
        ' This one-byte field follows the value and is separate from uiAddress.
        ucAddress = ucHEX2_Get(sMsgArg)
        ' The value reaches the event as an Int32 restored from its decimal text, with ucAddress
        ' as the final argument.
        RaiseEvent AnsMifareValueRead(uiAddress, sEUI64, ucBlockNumber, ucErrCode, i32Value, ucAddress)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareValueWrite(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareValueWrite(uiAddress, sEUI64, ucBlockNumber, ucErrCode)
    End Sub
    ''' <summary>
    ''' Increment and decrement handlers read the same four fields as value write. Nothing in the
    ''' payload itself tells these three apart; only the message type it was queued under does.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareValueIncrement(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareValueIncrement(uiAddress, sEUI64, ucBlockNumber, ucErrCode)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareValueDecrement(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumber As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucBlockNumber = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareValueDecrement(uiAddress, sEUI64, ucBlockNumber, ucErrCode)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareValueRestore(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucBlockNumberFrom As Byte
        Dim ucBlockNumberTo As Byte
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ' From is read before To, matching the order written by RaiseEvent_AnsMifareValueRestore.
        ucBlockNumberFrom = ucHEX2_Get(sMsgArg)
        ucBlockNumberTo = ucHEX2_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareValueRestore(uiAddress, sEUI64, ucBlockNumberFrom, ucBlockNumberTo, ucErrCode)
    End Sub
    ''' <summary>
    ''' Only one byte follows the EUI64 here, the security level, so this handler makes three reads
    ''' in total.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareSecurityLevelRead(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucSecurityLevel As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucSecurityLevel = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareSecurityLevelRead(uiAddress, sEUI64, ucSecurityLevel)
    End Sub
    Private Sub KProd_Thread_Event_AnsMifareSecurityLevelWrite(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucErrCode As Byte
        Dim ucRetryCounter As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        ' The retry counter follows the error code, as written.
        ucRetryCounter = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareSecurityLevelWrite(uiAddress, sEUI64, ucErrCode, ucRetryCounter)
    End Sub
    ''' <summary>
    ''' Key write decodes the same three fields as Halt and raises AnsMifareKeyWrite.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsMifareKeyWrite(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucErrCode As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucErrCode = ucHEX2_Get(sMsgArg)
        RaiseEvent AnsMifareKeyWrite(uiAddress, sEUI64, ucErrCode)
    End Sub
    ''' <summary>
    ''' Track type comes straight after the EUI64 here, with no source byte in between, and the
    ''' track text follows it.
    ''' </summary>
    Private Sub KProd_Thread_Event_OnMifareTrack(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucTrackType As Byte
        Dim sTrack As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucTrackType = ucHEX2_Get(sMsgArg)
        sTrack = sSTR_Get(sMsgArg)
        RaiseEvent OnMifareTrack(uiAddress, sEUI64, ucTrackType, sTrack)
    End Sub
    Private Sub KProd_Thread_Event_OnTtlTrack(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucSource As Byte
        Dim ucTrackType As Byte
        Dim sTrack As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ' Source is read before track type. The same order holds in OnRdTrack and AnsRdTrackGet.
        ucSource = ucHEX2_Get(sMsgArg)
        ucTrackType = ucHEX2_Get(sMsgArg)
        sTrack = sSTR_Get(sMsgArg)
        RaiseEvent OnTtlTrack(uiAddress, sEUI64, ucSource, ucTrackType, sTrack)
    End Sub
    Private Sub KProd_Thread_Event_OnRdTrack(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucSource As Byte
        Dim ucTrackType As Byte
        Dim sTrack As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucSource = ucHEX2_Get(sMsgArg)
        ucTrackType = ucHEX2_Get(sMsgArg)
        sTrack = sSTR_Get(sMsgArg)
        ' Arguments go to OnRdTrack in read order: source, track type, track.
        RaiseEvent OnRdTrack(uiAddress, sEUI64, ucSource, ucTrackType, sTrack)
    End Sub
    Private Sub KProd_Thread_Event_AnsRdTrackGet(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucSource As Byte
        Dim ucTrackType As Byte
        Dim sTrack As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucSource = ucHEX2_Get(sMsgArg)
        ucTrackType = ucHEX2_Get(sMsgArg)
        sTrack = sSTR_Get(sMsgArg)
        ' Track get raises its event with the same argument order as the RD track notification.
        RaiseEvent AnsRdTrackGet(uiAddress, sEUI64, ucSource, ucTrackType, sTrack)
    End Sub
    '282. Finger
    Private Sub KProd_Thread_Event_OnFimFinger(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ' The module number is the only field after the EUI64.
        ucFimNum = ucHEX2_Get(sMsgArg)
        RaiseEvent OnFimFinger(uiAddress, sEUI64, ucFimNum)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimTransceive(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim ucErrCode As Byte
        Dim uiFimCommand As UInt32
        Dim uiFimParam1 As UInt32
        Dim uiFimParam2 As UInt32
        Dim uiFimDataSize As UInt32
        Dim uiFimErrorCode As UInt32
        Dim sFimHexData As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        ' ucErrCode is read here as a one-byte field, apart from the four-byte uiFimErrorCode read
        ' further down.
        ucErrCode = ucHEX2_Get(sMsgArg)
        ' The five four-byte fields come back in the order they were written: command, param1,
        ' param2, data size, error code. Data size is taken as its own field and is not compared
        ' with the length of sFimHexData here.
        uiFimCommand = uiHEX4_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        uiFimParam2 = uiHEX4_Get(sMsgArg)
        uiFimDataSize = uiHEX4_Get(sMsgArg)
        uiFimErrorCode = uiHEX4_Get(sMsgArg)
        ' The hex data is the last field, after all the fixed-size values.
        sFimHexData = sSTR_Get(sMsgArg)
        ' All ten values go to the event in read order, so handlers see both the one-byte and the
        ' four-byte error code.
        RaiseEvent AnsFimTransceive(uiAddress, sEUI64, ucFimNum, ucErrCode, uiFimCommand, uiFimParam1, uiFimParam2, uiFimDataSize, uiFimErrorCode, sFimHexData)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimGetTemplate(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim sFimTemplate As String
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        ' Param1 is read before the template string, matching RaiseEvent_AnsFimGetTemplate.
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        sFimTemplate = sSTR_Get(sMsgArg)
        RaiseEvent AnsFimGetTemplate(uiAddress, sEUI64, ucFimNum, uiFimParam1, sFimTemplate)
    End Sub
    ''' <summary>
    ''' Instant matching decodes the module number then param1. The delete all users, master mode
    ''' and add user handlers make the same reads.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsFimInstantMatching(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        RaiseEvent AnsFimInstantMatching(uiAddress, sEUI64, ucFimNum, uiFimParam1)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimDeleteAllUsers(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        ' Delete all users raises its event with the module number and the single param1.
        RaiseEvent AnsFimDeleteAllUsers(uiAddress, sEUI64, ucFimNum, uiFimParam1)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimDeleteUser(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim uiFimParam2 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        ' Param1 is read before param2, as written by RaiseEvent_AnsFimDeleteUser.
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        uiFimParam2 = uiHEX4_Get(sMsgArg)
        RaiseEvent AnsFimDeleteUser(uiAddress, sEUI64, ucFimNum, uiFimParam1, uiFimParam2)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimEnterMasterMode2(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        ' Enter master mode 2 reads the same four fields as leave master mode. Only the raised
        ' event differs.
        RaiseEvent AnsFimEnterMasterMode2(uiAddress, sEUI64, ucFimNum, uiFimParam1)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimLeaveMasterMode(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        RaiseEvent AnsFimLeaveMasterMode(uiAddress, sEUI64, ucFimNum, uiFimParam1)
    End Sub
    ''' <summary>
    ''' Add user decodes a single param1, while verify user reads a second four-byte field after it.
    ''' </summary>
    Private Sub KProd_Thread_Event_AnsFimAddUser(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        RaiseEvent AnsFimAddUser(uiAddress, sEUI64, ucFimNum, uiFimParam1)
    End Sub
    Private Sub KProd_Thread_Event_AnsFimVerifyUser(sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim uiFimParam2 As UInt32
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        ' Param1 is read before param2, as written by RaiseEvent_AnsFimVerifyUser.
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        uiFimParam2 = uiHEX4_Get(sMsgArg)
        ' Both parameters reach AnsFimVerifyUser in the order they were written, param1 first.
        RaiseEvent AnsFimVerifyUser(uiAddress, sEUI64, ucFimNum, uiFimParam1, uiFimParam2)
    End Sub
#End Region
End Class
