Imports System.IO.Ports

Imports System.Runtime.InteropServices
Imports System.Reflection

Partial Public Class GalleVex

#Region "Implements IDisposable"
    Implements IDisposable

#End Region

#Region "Events"


#Region "Generic events"
    ''' <summary>
    ''' Does not raise the event directly. It packs the arguments into one coded string and
    ''' queues it, so the event is raised later on the worker thread.
    ''' </summary>
    Private Sub RaiseEvent_OnOpenEvent(uiAddress As UInt32, sEUI64 As String, sOpenFrame As String)
        Dim sMsgArg As String

        ' Field order and kind (HEX4, STR, STR) form the message layout.
        ' KProd_Thread_Event_OnOpenEvent must read the same fields in the same order.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + STR_Q(sOpenFrame)
        ' 1082 is the queue type that identifies this message. It must stay distinct from
        ' every other type code in this class, or the message is decoded as the wrong event.
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnOpenEvent, sMsgArg)

    End Sub
    ''' <summary>
    ''' Reverses RaiseEvent_OnOpenEvent. Each getter call takes the next field from sMsgArg, so
    ''' the sequence of calls is the layout.
    ''' </summary>
    Private Sub KProd_Thread_Event_OnOpenEvent(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim sOpenFrame As String

        ' Read in the exact order used when queuing. Swapping two reads, or reading a STR
        ' where a HEX4 was written, shifts every later field.
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        sOpenFrame = sSTR_Get(sMsgArg)

        ' RaiseEvent does nothing when no handler is attached, so a message with no subscriber
        ' is silently dropped here.
        RaiseEvent OnOpenEvent(uiAddress, sEUI64, sOpenFrame)

    End Sub

    ''' <summary>
    ''' Calling this function has raised the event. Allows for instance re-direct string to a log control.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="sOpenFrame">String formated as an open frame to be sent or received by UART.</param>
    Private Sub RaiseEvent_AnsOpenTransceive(uiAddress As UInt32, sEUI64 As String, sOpenFrame As String)
        Dim sMsgArg As String

        ' Same layout as OnOpenEvent. Only the type code 1083 tells the two apart.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + STR_Q(sOpenFrame)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOpenTransceive, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOpenTransceive(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim sOpenFrame As String

        ' Must mirror the order used in RaiseEvent_AnsOpenTransceive.
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        sOpenFrame = sSTR_Get(sMsgArg)

        RaiseEvent AnsOpenTransceive(uiAddress, sEUI64, sOpenFrame)

    End Sub

    ''' <summary>
    ''' Event to report that product module has sent a given open frame
    ''' to be transported by the Knet network using data service ANS_OPEN_SEND.REQ primitive.
    ''' As soon as this event is reported, the UART is unblocked and can serve next
    ''' product module instruction.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    Private Sub RaiseEvent_AnsOpenSend(uiAddress As UInt32, sEUI64 As String)
        Dim sMsgArg As String

        ' Only the address and EUI64 are queued for this event.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOpenSend, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOpenSend(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)

        RaiseEvent AnsOpenSend(uiAddress, sEUI64)

    End Sub
#End Region

    Private Sub RaiseEvent_OnTocIdent(uiAddress As UInt32, sEUI64 As String, ucTocNum As Byte, _
        sUserId As String, ucIdType As Byte, ucIdResult As Byte, sUID As String)
        Dim sMsgArg As String

        ' Seven fields mixing HEX4, STR and HEX2. The decoder must follow this exact sequence,
        ' including the two HEX2 fields written back to back before sUID.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucTocNum) + STR_Q(sUserId) + _
            HEX2_Q(ucIdType) + HEX2_Q(ucIdResult) + STR_Q(sUID)
        ' Type code 1085 must stay unique within this class.
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnTocIdent, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_OnTocIdent(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucTocNum As Byte
        Dim sUserId As String
        Dim ucIdType As Byte
        Dim ucIdResult As Byte
        Dim sUID As String


        ' Mirrors the seven-field layout built in RaiseEvent_OnTocIdent. Moving one line here
        ' without moving its partner there corrupts every field after it.
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucTocNum = ucHEX2_Get(sMsgArg)
        sUserId = sSTR_Get(sMsgArg)
        ucIdType = ucHEX2_Get(sMsgArg)
        ucIdResult = ucHEX2_Get(sMsgArg)
        sUID = sSTR_Get(sMsgArg)

        RaiseEvent OnTocIdent(uiAddress, sEUI64, ucTocNum, sUserId, ucIdType, ucIdResult, sUID)

    End Sub

#Region "Off-line Events"
    ''' <summary>
    ''' Event to report the current number of users stored in internal memory.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiRecNum">number of users stored</param>
    Public Sub RaiseEvent_AnsOfflineUserNum(uiAddress As UInt32, sEUI64 As String, uiRecNum As UInt32)
        Dim sMsgArg As String

        ' uiRecNum is written as a second HEX4 after the EUI64 string.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiRecNum)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineUserNum, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineUserNum(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiRecNum As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ' The second HEX4 read is uiRecNum. The first is always the address.
        uiRecNum = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsOfflineUserNum(uiAddress, sEUI64, uiRecNum)

    End Sub

    ''' <summary>
    ''' Get an off-line recorded user from internal memory. With sequence number = 0 answer it will retrieve the first user. This function will wrap the sequence number and return to the first recorded user each time we pass the last. 
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiUserId">Sequence number to seek for the user in memory.</param>
    Public Sub RaiseEvent_AnsOfflineUserGet(uiAddress As UInt32, sEUI64 As String, uiUserId As UInt32)
        Dim sMsgArg As String

        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiUserId)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineUserGet, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineUserGet(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiUserId As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiUserId = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsOfflineUserGet(uiAddress, sEUI64, uiUserId)

    End Sub

    ''' <summary>
    ''' Checks if the given user ID is stored in the off-line database.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiUserId">Sequence number to seek for the user in memory.</param>
    ''' <param name="bIsOk">true: user ID is in the database, false: ID is not found</param>
    Public Sub RaiseEvent_AnsOfflineUserCheck(uiAddress As UInt32, sEUI64 As String, uiUserId As UInt32, bIsOk As Boolean)
        Dim sMsgArg As String

        ' The BOOL field is last. bBOOL_Get in the decoder must come after the second HEX4
        ' read.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiUserId) + BOOL_Q(bIsOk)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineUserCheck, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineUserCheck(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiUserId As UInt32
        Dim bIsOk As Boolean

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiUserId = uiHEX4_Get(sMsgArg)
        ' Read last, matching the BOOL_Q position in RaiseEvent_AnsOfflineUserCheck.
        bIsOk = bBOOL_Get(sMsgArg)

        RaiseEvent AnsOfflineUserCheck(uiAddress, sEUI64, uiUserId, bIsOk)

    End Sub

    ''' <summary>
    ''' Adds a new user ID from internal memory.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiUserId">User ID to be added in memory.</param>
    Public Sub RaiseEvent_AnsOfflineUserAdd(uiAddress As UInt32, sEUI64 As String, uiUserId As UInt32, bIsOk As Boolean)
        Dim sMsgArg As String

        ' Same layout as AnsOfflineUserCheck and AnsOfflineUserDel. Only the type code 1089
        ' distinguishes them.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiUserId) + BOOL_Q(bIsOk)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineUserAdd, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineUserAdd(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiUserId As UInt32
        Dim bIsOk As Boolean

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiUserId = uiHEX4_Get(sMsgArg)
        bIsOk = bBOOL_Get(sMsgArg)

        RaiseEvent AnsOfflineUserAdd(uiAddress, sEUI64, uiUserId, bIsOk)

    End Sub

    ''' <summary>
    ''' Deletes a certain user from internal off-line database.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiUserId">User ID to be deleted from memory.</param>
    Public Sub RaiseEvent_AnsOfflineUserDel(uiAddress As UInt32, sEUI64 As String, uiUserId As UInt32, bIsOk As Boolean)
        Dim sMsgArg As String

        ' Same layout as Add and Check. 1090 is the only thing that routes this message to the
        ' Del event.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiUserId) + BOOL_Q(bIsOk)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineUserDel, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineUserDel(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiUserId As UInt32
        Dim bIsOk As Boolean

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiUserId = uiHEX4_Get(sMsgArg)
        bIsOk = bBOOL_Get(sMsgArg)

        RaiseEvent AnsOfflineUserDel(uiAddress, sEUI64, uiUserId, bIsOk)

    End Sub

    ''' <summary>
    ''' Deletes all users from internal off-line database.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    Public Sub RaiseEvent_AnsOfflineUserDelAll(uiAddress As UInt32, sEUI64 As String, bIsOk As Boolean)
        Dim sMsgArg As String

        ' No user ID here. The BOOL follows the EUI64 directly, so the decoder must not read a
        ' HEX4 before it.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + BOOL_Q(bIsOk)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineUserDelAll, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineUserDelAll(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim bIsOk As Boolean

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        bIsOk = bBOOL_Get(sMsgArg)

        RaiseEvent AnsOfflineUserDelAll(uiAddress, sEUI64, bIsOk)

    End Sub

    ''' <summary>
    ''' Retrieves the number of logs buffered in memory.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiNumberOfLogs">Number of logs buffered in memory.</param>
    Public Sub RaiseEvent_AnsOfflineLogGetNumber(uiAddress As UInt32, sEUI64 As String, uiNumberOfLogs As UInt32)
        Dim sMsgArg As String

        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiNumberOfLogs)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineLogGetNumber, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineLogGetNumber(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiNumberOfLogs As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiNumberOfLogs = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsOfflineLogGetNumber(uiAddress, sEUI64, uiNumberOfLogs)

    End Sub

    ''' <summary>
    ''' Set the first buffered log message as the current position for message retrieval.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiNumberOfLogs">Number of logs buffered in memory.</param>
    Public Sub RaiseEvent_AnsOfflineLogGotoFirst(uiAddress As UInt32, sEUI64 As String, uiNumberOfLogs As UInt32)
        Dim sMsgArg As String

        ' Same layout as AnsOfflineLogGetNumber. The two are told apart only by their type
        ' codes, 1092 and 1093.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiNumberOfLogs)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineLogGotoFirst, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineLogGotoFirst(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiNumberOfLogs As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiNumberOfLogs = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsOfflineLogGotoFirst(uiAddress, sEUI64, uiNumberOfLogs)

    End Sub

    ''' <summary>
    ''' Retrieves a buffered TOC log message from memory.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiNumberOfLogs">Number of logs buffered in memory.</param>
    ''' <param name="sLog">log message retrieved from memory</param>
    Public Sub RaiseEvent_AnsOfflineLogRead(uiAddress As UInt32, sEUI64 As String, _
        uiNumberOfLogs As UInt32, sLog As String)
        Dim sMsgArg As String

        ' Same layout as OnOfflineLog, which uses 1096. Keep the two codes distinct.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiNumberOfLogs) + STR_Q(sLog)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineLogRead, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineLogRead(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiNumberOfLogs As UInt32
        Dim sLog As String

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiNumberOfLogs = uiHEX4_Get(sMsgArg)
        sLog = sSTR_Get(sMsgArg)

        RaiseEvent AnsOfflineLogRead(uiAddress, sEUI64, uiNumberOfLogs, sLog)

    End Sub

    ''' <summary>
    ''' Erases off-line logs buffered in memory.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    Public Sub RaiseEvent_AnsOfflineLogEraseAll(uiAddress As UInt32, sEUI64 As String)
        Dim sMsgArg As String

        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsOfflineLogEraseAll, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsOfflineLogEraseAll(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)

        RaiseEvent AnsOfflineLogEraseAll(uiAddress, sEUI64)

    End Sub

    ''' <summary>
    ''' Event to report that off-line log message was buffered in memory.
    ''' </summary>
    ''' <param name="uiAddress">Address of device (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">MAC address of device</param>
    ''' <param name="uiNumberOfLogs">Number of logs buffered in memory.</param>
    ''' <param name="sLog">log message retrieved from memory</param>
    Public Sub RaiseEvent_OnOfflineLog(uiAddress As UInt32, sEUI64 As String, _
        uiNumberOfLogs As UInt32, sLog As String)
        Dim sMsgArg As String

        ' Same fields as AnsOfflineLogRead, but queued as an unsolicited notification under
        ' its own code, 1096.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX4_Q(uiNumberOfLogs) + STR_Q(sLog)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnOfflineLog, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_OnOfflineLog(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim uiNumberOfLogs As UInt32
        Dim sLog As String

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        uiNumberOfLogs = uiHEX4_Get(sMsgArg)
        sLog = sSTR_Get(sMsgArg)

        RaiseEvent OnOfflineLog(uiAddress, sEUI64, uiNumberOfLogs, sLog)

    End Sub

#End Region

    ''' <summary>
    ''' Generates a thread to make RaiseEvent.
    ''' </summary>
    Private Class EventRaiser

        ''' <summary>
        ''' Holds everything one worker-thread run needs: the owning instance, the queue type
        ''' code and the coded argument string.
        ''' </summary>
        Private uiERC_MsgQueue_Type As UInt32
        Private sERC_MsgArg As String
        Private m_oGalleVex As GalleVex

        ''' <summary>
        ''' Captures the values at construction, so the thread procedure needs no parameters.
        ''' </summary>
        Public Sub New(ByVal oKP As GalleVex, ByVal uiMsgQueue_Type As UInt32, ByVal sMsgArg As String)
            m_oGalleVex = oKP
            uiERC_MsgQueue_Type = uiMsgQueue_Type
            sERC_MsgArg = sMsgArg
        End Sub

        ''' <summary>
        ''' Parameterless so it can be passed as a ThreadStart. It hands the stored type code
        ''' and argument to the owning GalleVex for decoding and raising.
        ''' </summary>
        Public Sub ThreadProc()
            ' Runs on whichever thread calls ThreadProc, so event handlers run there too.
            m_oGalleVex.KProd_Thread_Event_Raiser(uiERC_MsgQueue_Type, sERC_MsgArg)
        End Sub
    End Class

#Region "Device Properties"
    Private Sub RaiseEvent_AnsFimIdentifyUser(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, _
       uiFimParam1 As UInt32, sFimUserIdent As String, ucFimTemplateIdx As Byte)
        Dim sMsgArg As String

        ' Six fields. HEX2 ucFimNum sits between the EUI64 string and the HEX4 parameter, and
        ' a trailing HEX2 follows the user-ident string.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucFimNum) + _
            HEX4_Q(uiFimParam1) + STR_Q(sFimUserIdent) + HEX2_Q(ucFimTemplateIdx)
        ' The FIM codes in this region are not in declaration order (1072 here, 1071 below).
        ' Match codes by value, not by position.
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimIdentifyUser, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsFimIdentifyUser(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim sFimUserIdent As String
        Dim ucFimTemplateIdx As Byte
        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        sFimUserIdent = sSTR_Get(sMsgArg)
        ' Last field read, matching the trailing HEX2_Q(ucFimTemplateIdx).
        ucFimTemplateIdx = ucHEX2_Get(sMsgArg)

        RaiseEvent AnsFimIdentifyUser(uiAddress, sEUI64, ucFimNum, uiFimParam1, sFimUserIdent, ucFimTemplateIdx)
    End Sub

    ''' <summary>
    ''' Event to report the stored number of users.
    ''' </summary>
    ''' <param name="uiAddress">Address of Knet node (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">64 bit MAC address of node to be read. </param>
    ''' <param name="ucFimNum">KNet flash description table frame number.</param>
    ''' <param name="uiFimParam1">Requested parameter index.</param>
    ''' <param name="uiFimNumberOfUsers">Stored number of users.</param>
    Private Sub RaiseEvent_AnsFimGetNumberOfUsers(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, _
       uiFimParam1 As UInt32, uiFimNumberOfUsers As UInt32)
        Dim sMsgArg As String

        ' Layout is HEX4, STR, HEX2, HEX4, HEX4. The decoder reads the second HEX4 as the user
        ' count.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucFimNum) + _
            HEX4_Q(uiFimParam1) + HEX4_Q(uiFimNumberOfUsers)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimGetNumberOfUsers, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsFimGetNumberOfUsers(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim uiFimNumberOfUsers As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        uiFimNumberOfUsers = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsFimGetNumberOfUsers(uiAddress, sEUI64, ucFimNum, uiFimParam1, uiFimNumberOfUsers)

    End Sub

    ''' <summary>
    ''' Event to report current firmware version.
    ''' </summary>
    ''' <param name="uiAddress">Address of Knet node (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">64 bit MAC address of node to be read. </param>
    ''' <param name="ucFimNum">KNet flash description table frame number.</param>
    ''' <param name="uiFimParam1">Requested parameter index.</param>
    ''' <param name="uiFimParam2">Current firmware version.</param>
    Private Sub RaiseEvent_AnsFimGetFirmwareVersion(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, _
       uiFimParam1 As UInt32, uiFimParam2 As UInt32)
        Dim sMsgArg As String

        ' Identical layout to AnsFimGetDeviceInfo. Only the type codes 1073 and 1074 separate
        ' the two events. A swapped code still decodes cleanly but raises the wrong event.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucFimNum) + _
            HEX4_Q(uiFimParam1) + HEX4_Q(uiFimParam2)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimGetFirmwareVersion, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsFimGetFirmwareVersion(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim uiFimParam2 As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        uiFimParam2 = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsFimGetFirmwareVersion(uiAddress, sEUI64, ucFimNum, uiFimParam1, uiFimParam2)

    End Sub
    ''' <summary>
    ''' Event to report the string manufacturer.
    ''' </summary>
    ''' <param name="uiAddress">Address of Knet node (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">64 bit MAC address of node to be read. </param>
    ''' <param name="ucFimNum">KNet flash description table frame number.</param>
    ''' <param name="uiFimParam1">Requested parameter index.</param>
    ''' <param name="uiFimParam2">First 16 bits of string manufacturer.</param>
    Private Sub RaiseEvent_AnsFimGetDeviceInfo(uiAddress As UInt32, sEUI64 As String, ucFimNum As Byte, _
       uiFimParam1 As UInt32, uiFimParam2 As UInt32)
        Dim sMsgArg As String

        ' Same layout as AnsFimGetFirmwareVersion. See the note on its type code.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucFimNum) + _
            HEX4_Q(uiFimParam1) + HEX4_Q(uiFimParam2)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsFimGetDeviceInfo, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsFimGetDeviceInfo(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucFimNum As Byte
        Dim uiFimParam1 As UInt32
        Dim uiFimParam2 As UInt32

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucFimNum = ucHEX2_Get(sMsgArg)
        uiFimParam1 = uiHEX4_Get(sMsgArg)
        uiFimParam2 = uiHEX4_Get(sMsgArg)

        RaiseEvent AnsFimGetDeviceInfo(uiAddress, sEUI64, ucFimNum, uiFimParam1, uiFimParam2)

    End Sub
#End Region


#Region "GPIO input changes reported by UART"
    ''' <summary>
    ''' Event to inform that a serial data was received from the KNet network at specific UART
    ''' </summary>
    ''' <param name="uiAddress">Address of Knet node (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">64 bit MAC address of node to be read.</param>
    ''' <param name="ucSource">0x00: RS-232 port 0x01: RS-422 port 0x02: 1 wire port 0x03: RS-485 port.</param>
    ''' <param name="sData">Received serial data.</param>
    Private Sub RaiseEvent_OnUartReceive(uiAddress As UInt32, sEUI64 As String, _
       ucSource As Byte, sData As String)
        Dim sMsgArg As String

        ' ucSource is queued as HEX2 and sData as a string, in that order.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucSource) + STR_Q(sData)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnUartReceive, sMsgArg)

    End Sub
    ''' <summary>
    ''' ucSource must be read before sData, matching RaiseEvent_OnUartReceive.
    ''' </summary>
    Private Sub KProd_Thread_Event_OnUartReceive(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucSource As Byte
        Dim sData As String

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucSource = ucHEX2_Get(sMsgArg)
        sData = sSTR_Get(sMsgArg)

        RaiseEvent OnUartReceive(uiAddress, sEUI64, ucSource, sData)

    End Sub

    ''' <summary>
    ''' Event to report that product module has finished sending data
    ''' using data service ANS_UART_SEND.REQ primitive.
    ''' As soon as this event is reported, the UART is unblocked and can serve next
    ''' product module instruction.
    ''' </summary>
    ''' <param name="uiAddress">Address of Knet node (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">64 bit MAC address of node to be read.</param>
    ''' <param name="ucSource">0x00: RS-232 port 0x01: RS-422 port 0x02: 1 wire port 0x03: RS-485 port.</param>
    ''' <param name="ucErrCode">Error number that identify an exceptional condition. Range: 0x00 to 0xFF.</param>
    Private Sub RaiseEvent_AnsUartSend(uiAddress As UInt32, sEUI64 As String, _
       ucSource As Byte, ucErrCode As Byte)
        Dim sMsgArg As String

        ' Two HEX2 fields in a row. Reading them in the wrong order swaps the port and the
        ' error code without any parse failure.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucSource) + HEX2_Q(ucErrCode)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsUartSend, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_AnsUartSend(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim ucSource As Byte
        Dim ucErrCode As Byte

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        ucSource = ucHEX2_Get(sMsgArg)
        ' The second HEX2 is the error code. The first is the port.
        ucErrCode = ucHEX2_Get(sMsgArg)

        RaiseEvent AnsUartSend(uiAddress, sEUI64, ucSource, ucErrCode)

    End Sub
#End Region

#Region "Events triggered by KB keyword"
    ''' <summary>
    ''' Event to pass on the echo of a given key press to an IR 105 keyboard through serial data in.
    ''' </summary>
    ''' <param name="uiAddress">Address of Knet node (range: 0x0001 to 0xFFFF). 0xFFFF means broadcast.</param>
    ''' <param name="sEUI64">64 bit MAC address of node to be read.</param>
    ''' <param name="sKey">Key echo.</param>
    Private Sub RaiseEvent_OnKeyboardEcho(uiAddress As UInt32, sEUI64 As String, sKey As String)
        Dim sMsgArg As String

        ' The key echo travels as a string field after the EUI64.
        sMsgArg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + STR_Q(sKey)
        bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnKeyboardEcho, sMsgArg)

    End Sub
    Private Sub KProd_Thread_Event_OnKeyboardEcho(ByVal sMsgArg As String)
        Dim uiAddress As UInt32
        Dim sEUI64 As String
        Dim sKey As String

        uiAddress = uiHEX4_Get(sMsgArg)
        sEUI64 = sSTR_Get(sMsgArg)
        sKey = sSTR_Get(sMsgArg)

        RaiseEvent OnKeyboardEcho(uiAddress, sEUI64, sKey)

    End Sub

#End Region


#End Region

#Region "Delegates"
    ''' <summary>
    ''' Handler arguments are positional. Each RaiseEvent call must pass its values in the order
    ''' these signatures list them, whatever the parameter names.
    ''' </summary>
    Public Delegate Sub AddressConflictDetectedEventHandler(ByVal uiAddress As UInt32)
    Public Delegate Sub AddressConflictSolvedEventHandler(ByVal uiAddress As UInt32)
    Public Delegate Sub AnsDisplayBacklitSwitchOffEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsDisplayBacklitSwitchOnEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsDisplayClearEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsDisplayWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsErrorEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucCMD_0 As Byte, ByVal ucCMD_1 As Byte, ByVal ucErrorType As Byte)
    Public Delegate Sub AnsFimAddUserEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32)
    Public Delegate Sub AnsFimDeleteAllUsersEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32)
    Public Delegate Sub AnsFimDeleteUserEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32)
    Public Delegate Sub AnsFimEnterMasterMode2EventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32)
    Public Delegate Sub AnsFimGetDeviceInfoEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32)
    Public Delegate Sub AnsFimGetFirmwareVersionEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32)
    Public Delegate Sub AnsFimGetNumberOfUsersEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal uiFimNumberOfUsers As UInt32)
    Public Delegate Sub AnsFimGetTemplateEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal sFimTemplate As String)
    Public Delegate Sub AnsFimIdentifyUserEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal sFimUserIdent As String, ByVal ucFimTemplateIdx As Byte)
    Public Delegate Sub AnsFimInstantMatchingEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32)
    Public Delegate Sub AnsFimLeaveMasterModeEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32)
    Public Delegate Sub AnsFimTransceiveEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal ucErrCode As Byte, ByVal uiFimCommand As UInt32, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32, ByVal uiFimDataSize As UInt32, ByVal uiFimErrorCode As UInt32, ByVal sFimHexData As String)
    Public Delegate Sub AnsFimVerifyUserEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32)
    Public Delegate Sub AnsGetFwVersionEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFlashNumber As Byte, ByVal ucNLevel As Byte, ByVal sVersion As String, ByVal ucBootModeIndex As Byte)
    Public Delegate Sub AnsGetKosInfoEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucQuery As Byte, ByVal sInfo As String)
    Public Delegate Sub AnsHotResetEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsInOutBuzzerOperateEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBuzzerNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte)
    Public Delegate Sub AnsInOutDigitalInputGetEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucDinValue As Byte)
    Public Delegate Sub AnsInOutLedOperateEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucLedNum As Byte, ByVal ucMode As Byte, ByVal ucColor As Byte, ByVal ucTime_ds As Byte)
    Public Delegate Sub AnsInOutLedSwitchOffEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucLedNum As Byte)
    Public Delegate Sub AnsInOutLedSwitchOnEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucLedNum As Byte)
    Public Delegate Sub AnsInOutRelayOperateEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucRelayNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte)
    Public Delegate Sub AnsInOutRelaySwitchOffEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucRelayNum As Byte)
    Public Delegate Sub AnsInOutRelaySwitchOnEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucRelayNum As Byte)
    Public Delegate Sub AnsLoadFactoryCFGEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte)
    Public Delegate Sub AnsMifareATQA_UID_GetEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucErrCode As Byte, ByVal sATQA As String, ByVal ucCardType As Byte, ByVal ucSAK As Byte, ByVal sData As String)
    Public Delegate Sub AnsMifareBlockBackUpEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumberFrom As Byte, ByVal ucBlockNumberTo As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareBlockReadEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte, ByVal sData As String)
    Public Delegate Sub AnsMifareBlockWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareHaltEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareKeyWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareLoginEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareSectorReadEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte, ByVal sData As String)
    Public Delegate Sub AnsMifareSectorWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareSecurityLevelReadEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucSecurityLevel As Byte)
    Public Delegate Sub AnsMifareSecurityLevelWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucErrCode As Byte, ByVal ucRetryCounter As Byte)
    Public Delegate Sub AnsMifareValueDecrementEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareValueIncrementEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareValueReadEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte, ByVal i32Value As Integer, ByVal ucAddress As Byte)
    Public Delegate Sub AnsMifareValueRestoreEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumberFrom As Byte, ByVal ucBlockNumberTo As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareValueWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsMifareWakeUpEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucErrCode As Byte, ByVal sData As String)
    Public Delegate Sub AnsMyHardwareLoopBackEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sData As String)
    Public Delegate Sub AnsOfflineLogEraseAllEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsOfflineLogGetNumberEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiNumberOfLogs As UInt32)
    Public Delegate Sub AnsOfflineLogGotoFirstEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiNumberOfLogs As UInt32)
    Public Delegate Sub AnsOfflineLogReadEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiNumberOfLogs As UInt32, ByVal sLog As String)
    Public Delegate Sub AnsOfflineUserAddEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiUserId As UInt32, ByVal bIsOk As Boolean)
    Public Delegate Sub AnsOfflineUserCheckEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiUserId As UInt32, ByVal bIsOk As Boolean)
    Public Delegate Sub AnsOfflineUserDelAllEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal bIsOk As Boolean)
    Public Delegate Sub AnsOfflineUserDelEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiUserId As UInt32, ByVal bIsOk As Boolean)
    Public Delegate Sub AnsOfflineUserGetEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiUserId As UInt32)
    Public Delegate Sub AnsOfflineUserNumEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiRecNum As UInt32)
    Public Delegate Sub AnsOpenSendEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsOpenTransceiveEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sOpenFrame As String)
    Public Delegate Sub AnsRdTrackGetEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucSource As Byte, ByVal ucTrackType As Byte, ByVal sTrack As String)
    Public Delegate Sub AnsReadCFGEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiStartIdx As UInt32, ByVal sParameters As String)
    Public Delegate Sub AnsRtcReadEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sTime As String)
    Public Delegate Sub AnsRtcWriteEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsStoreCFGEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    Public Delegate Sub AnsTestNodeLinkEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    ''' <summary>
    ''' The ucUartNum position receives the value RaiseEvent_AnsUartSend calls ucSource.
    ''' </summary>
    Public Delegate Sub AnsUartSendEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucUartNum As Byte, ByVal ucErrCode As Byte)
    Public Delegate Sub AnsWriteCFGEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiParameterIdx As UInt32)
    Public Delegate Sub ChangeNodeAddressCancelledEventHandler(ByVal ucErrCode As Byte)
    Public Delegate Sub ChangeNodeAddressDoneEventHandler()
    Public Delegate Sub EUI64ConflictDetectedEventHandler(ByVal sEUI64 As String)
    Public Delegate Sub EUI64ConflictSolvedEventHandler(ByVal sEUI64 As String)
    Public Delegate Sub FastScanCompletedEventHandler(ByVal bAddressConflictsDetected As Boolean, ByVal bEUI64ConflictsDetected As Boolean)
    Public Delegate Sub InstructionCancelledEventHandler(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String, ByVal ucErrCode As Byte)
#End Region

#Region "Structures"
    ''' <summary>
    ''' Working state for one node address change, covering the old and new address, the node's
    ''' former index, timers and a retry counter. As a Structure it is a value type, so a copy
    ''' taken from a field or array must be written back for changes to stick.
    ''' </summary>
    Private Structure CHGADDR_T_HANDLER
        Public bExe As Boolean
        Public ucExeEstat As Byte
        Public ucExeSubEstat As Byte
        Public bDoAddressCompactation As Boolean
        Public uiAddressOld As UInt32
        Public uiAddressNew As UInt32
        Public sEUI64 As String
        Public uiNodeIdxOld As Integer
        Public uiExeTmoTimer As Integer
        Public uiExeEfficiencyTmoTimer As UInt32
        Public uiAuxTimer As UInt32
        Public uiAuxCounter As UInt32
        Public uiSENDCHANGEADDRESS_RetryCounter As UInt32
    End Structure

    ''' <summary>
    ''' Configuration values for GalleVex.
    ''' </summary>
    Private Structure KPROD_T_CFG
        Public uiExecutionTimeout As UInt32
    End Structure

    ''' <summary>
    ''' Per-node record. As a Structure it is copied on assignment and when read out of an array
    ''' element through a local variable. Edit the element in place or store the modified copy
    ''' back.
    ''' </summary>
    Private Structure KPROD_T_NODE
        Public bConnected As Boolean
        Public uiAddress As UInt32
        Public ucRange As Byte
        Public ucKNet_Id As Byte
        ''' <summary>
        ''' A String field in a Structure starts as Nothing, not empty, until assigned.
        ''' </summary>
        Public sEUI64 As String
        Public uiInhibitTime_ds As UInt32
        Public bIsAddressConflict As Boolean
        Public bIsEUI64Conflict As Boolean
        Public uiKeepAliveTimer_ds As UInt32
        Public ucExeEstat As Byte
        Public ucExeSubEstat As Byte
        Public bSentUsingFullProtocol As Boolean
        Public uiDataUniqueRetryCnt As UInt32
        Public uiFrameNumber As UInt32
        Public ucOpcode As Byte
        ''' <summary>
        ''' Nothing until assigned, like sEUI64.
        ''' </summary>
        Public sArg As String
        Public uiCmd0Cmd1 As UInt32
        Public cIndexByAddressOrEUI64 As Char
        Public uiExeTmoTimer As UInt32
    End Structure

    ''' <summary>
    ''' Per-product description, including flash programming parameters.
    ''' </summary>
    Private Structure KPROD_T_PRODUCTLIST
        Public sName As String
        Public sEUI64_First24b As String
        Public uiNodeResetTime_ds As UInt32
        Public uiS19_Flash_ProgInsDataSize As UInt32
        Public bS19_Flash_ProgAddress32bitNot16bit As Boolean
        Public ucS19_Flash_NumberOfFlashSlots As Byte
        ''' <summary>
        ''' Array fields in a Structure cannot be declared with a size. These three are Nothing
        ''' until assigned or ReDim'd, so check them before indexing.
        ''' </summary>
        Public uiS19_Flash_AddressINI() As UInt32
        Public uiS19_Flash_AddressFIN() As UInt32
        Public uiS19_Flash_Header_Address() As UInt32
    End Structure
#End Region

End Class
