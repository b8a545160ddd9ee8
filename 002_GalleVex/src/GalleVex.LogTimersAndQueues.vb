' Moves work between threads through three string-encoded queues and buffers log output for a
' file. Timer ticks and KXP callbacks encode their arguments into the message queue, which
' KProd_Thread drains one record at a time and dispatches by type. KProd_Thread_Event drains the
' event queue and starts a thread per record. The method-return queue holds replies tagged with
' numbers from uiMSG_QUEUE_GetSecNum. Each queue has its own semaphore and a manual-reset event
' that stays set while records remain, and MSG_QUEUE_Init must run before any put or get. Log
' lines collect in memory, and a timer appends them to a file, rotating it when it grows too
' large.
Imports System.Threading
Imports System.IO
Partial Public Class GalleVex
#Region "Private methods which are executes into main GalleVex thread (call just ""KProd Thread"" from here)"
    
#Region "Log"
    'Properties----------------------------------------------------------------
    'private Log Context
    Private ReadOnly m_oLogLock As New Object()

    'Methods-------------------------------------------------------------------
    Private Sub LOG_Initiate()
        'INITIATE LOG STRUCTURE
        m_LogHandler.bLogEventEnabled = False
        ' With both flags false, LOG_SaveLog only formats the line and drops it until one of the
        ' setters below turns an output on.
        m_LogHandler.bLogFileEnabled = False
        m_LogHandler.sLog = ""
    End Sub

    Private Sub LOG_SetLogEvent(ByVal bEnabled As Boolean)
        m_LogHandler.bLogEventEnabled = bEnabled
    End Sub

    Private Function bLOG_GetLogEvent() As Boolean
        bLOG_GetLogEvent = m_LogHandler.bLogEventEnabled
    End Function

    Private Sub LOG_SetLogFile(ByVal bEnabled As Boolean)
        m_LogHandler.bLogFileEnabled = bEnabled
    End Sub

    Private Function bLOG_GetLogFile() As Boolean
        bLOG_GetLogFile = m_LogHandler.bLogFileEnabled
    End Function

    ''' <summary>
    ''' The timestamp is prefixed once, before either output, so the file buffer and the Log event
    ''' carry the same text.
    ''' </summary>
    Private Sub LOG_SaveLog(ByVal sInfo As String)
        'FORMAT "DD-MM-YYYY HH:MM:SS - MSG"
        sInfo = Format(Now, "dd-MM-yyyy HH:mm:ss") & " - " & sInfo

        If m_LogHandler.bLogFileEnabled Then
            ' m_oLogLock guards only sLog, because LOG_SaveLog may run on any callback thread
            ' while LOG_OnTimer trims the same buffer; the enable flags are read without it.
            SyncLock m_oLogLock
                m_LogHandler.sLog = m_LogHandler.sLog & sInfo & Environment.NewLine
            End SyncLock
        End If

        If m_LogHandler.bLogEventEnabled Then
            RaiseEvent_Log(sInfo)
        End If
    End Sub

    ''' <summary>
    ''' Takes a snapshot of the buffer under the lock and does the file I/O outside it, so callers
    ''' of LOG_SaveLog are not held up by a slow write. Any error jumps to L0 and leaves the buffer
    ''' untouched, so the same text is tried again on the next tick. Lines buffered before file
    ''' logging was turned off stay in memory until it is on again.
    ''' </summary>
    Private Sub LOG_OnTimer()
        On Error GoTo L0
        Dim sPending As String
        Monitor.Enter(m_oLogLock)
        sPending = m_LogHandler.sLog
        Monitor.Exit(m_oLogLock)
        If m_LogHandler.bLogFileEnabled And sPending <> "" Then
            ' The path is built from the current directory at each tick, so the file follows any
            ' change of current directory.
            Dim sFilePath As String = My.Computer.FileSystem.CurrentDirectory & "\" & "GALLEVEXLOG.txt"
            If File.Exists(sFilePath) Then
                Dim fiFileInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(sFilePath)
                ' Rotation: once the file passes LOG_FILE_SIZE_IN_BYTES, the previous backup is
                ' deleted and the current file is renamed to LOG_FILENAMEOLD, so the append below
                ' starts a fresh file and at most one backup is kept.
                If fiFileInfo.Length > LOG_FILE_SIZE_IN_BYTES Then
                    Dim sFilePathOld As String = My.Computer.FileSystem.CurrentDirectory & "\" & LOG_FILENAMEOLD
                    If File.Exists(sFilePathOld) Then
                        File.Delete(sFilePathOld)
                    End If
                    My.Computer.FileSystem.RenameFile(sFilePath, LOG_FILENAMEOLD)

                End If
            End If
            ' The third argument True appends to the file, or creates it if it was just renamed
            ' away.
            My.Computer.FileSystem.WriteAllText(sFilePath, sPending, True)
            Monitor.Enter(m_oLogLock)
            ' Removes only the written prefix, because lines may have been added since the
            ' snapshot. For example, a snapshot "AB" followed by an append of "C" leaves
            ' Mid("ABC", 3) = "C".
            m_LogHandler.sLog = Mid(m_LogHandler.sLog, Len(sPending) + 1)
            Monitor.Exit(m_oLogLock)
        End If
L0:
    End Sub
#End Region

#Region "Config"
    'Properties----------------------------------------------------------------
    'private Config Context
    'Methods-------------------------------------------------------------------
    Private Sub CFG_Initiate()
        m_CfgHandler.uiExecutionTimeout = 100
    End Sub
#End Region

#Region "KXP"
    ''' <summary>
    ''' KXP log lines go through the same path, so they get the timestamp and obey the same two
    ''' flags, on whatever thread raises the event.
    ''' </summary>
    Private Sub m_oKXP_Log(ByVal sInfo As String) Handles m_oKXP.Log
        LOG_SaveLog(sInfo)
    End Sub
#End Region

#Region "LOG TIMER"
    Private Sub m_oLogTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_oLogTimer.Elapsed
        ' The timer is disabled during the write so ticks cannot overlap on a slow file operation.
        ' LOG_OnTimer traps its own errors, so the re-enable below is always reached.
        m_oLogTimer.Enabled = False
        LOG_OnTimer()
        m_oLogTimer.Enabled = True
    End Sub
#End Region

#Region "TIMER"
    Private Sub m_oTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_oTimer.Elapsed
        On Error Resume Next
        ' The tick does no work on the timer thread; it posts a TIMER message with an empty
        ' argument so that KProd_Thread_TIMER runs on the worker, in order with the other
        ' messages. If the queue is over its limit the tick is dropped without notice.
        bMSG_QUEUE_MessagePutAndSignal(KProdThread_MessageType.MSG_QUEUE_TYPE_TIMER, "")
    End Sub

#End Region

#Region "Thread Callbacks"
    Private Sub m_oKXP_AnsNetwork_Ok(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64_Last40b As String, ByVal uiTime As UInteger) Handles m_oKXP.AnsNetwork_Ok
        On Error Resume Next
        Dim sMsgArg As String
        ' The field order here is the order the worker handler must read back with uiHEX4_Get,
        ' ucHEX2_Get and sSTR_Get: address (4 hex), range (2), KNET id (2), length-prefixed EUI
        ' text, time (4).
        sMsgArg = HEX4_Q(uiAddressFrom) & _
                  HEX2_Q(ucRange) & _
                  HEX2_Q(ucKNET_Id) & _
                  STR_Q(sEUI64_Last40b) & _
                  HEX4_Q(uiTime)
        bMSG_QUEUE_MessagePutAndSignal(KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_ANSNETWORKOK, sMsgArg)

    End Sub

    Private Sub m_oKXP_AnsNetwork_Fail(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64_Last40b As String, ByVal uiTime As UInteger) Handles m_oKXP.AnsNetwork_Fail
        On Error Resume Next
        Dim sMsgArg As String
        ' Same layout as the Ok callback with a different message type, so one decoding sequence
        ' fits both.
        sMsgArg = HEX4_Q(uiAddressFrom) & _
                  HEX2_Q(ucRange) & _
                  HEX2_Q(ucKNET_Id) & _
                  STR_Q(sEUI64_Last40b) & _
                  HEX4_Q(uiTime)
        bMSG_QUEUE_MessagePutAndSignal(KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_ANSNETWORKFAIL, sMsgArg)

    End Sub

    Private Sub m_oKXP_SendFrameCompleted(ByVal uiAddressTo As UInteger, ByVal uiFrameNumber As UInteger) Handles m_oKXP.SendFrameCompleted
        On Error Resume Next
        Dim sMsgArg As String
        ' The argument is two 4-digit hex fields, 8 characters in total: destination address, then
        ' frame number.
        sMsgArg = HEX4_Q(uiAddressTo) & _
                  HEX4_Q(uiFrameNumber)
        bMSG_QUEUE_MessagePutAndSignal(KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_SENDFRAMECOMPLETED, sMsgArg)

    End Sub

    Private Sub m_oKXP_SendFrameAborted(ByVal uiAddressTo As UInteger, ByVal uiFrameNumber As UInteger, ByVal ucErrCode As Byte) Handles m_oKXP.SendFrameAborted
        On Error Resume Next
        Dim sMsgArg As String
        ' As SendFrameCompleted, followed by the 2-digit hex error code.
        sMsgArg = HEX4_Q(uiAddressTo) & _
                  HEX4_Q(uiFrameNumber) & _
                  HEX2_Q(ucErrCode)
        bMSG_QUEUE_MessagePutAndSignal(KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_SENDFRAMEABORTED, sMsgArg)

    End Sub

    Private Sub m_oKXP_ReceiveFrame(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal bRxBCast As Boolean, ByVal bHandshake As Boolean, ByVal sFrame As String) Handles m_oKXP.ReceiveFrame
        On Error Resume Next
        Dim sMsgArg As String
        ' The booleans become "00" or "FF" through BOOL_Q, and the frame is length-prefixed, so
        ' frame text longer than 65535 characters is cut by STR_Q.
        sMsgArg = HEX4_Q(uiAddressFrom) & _
                  HEX2_Q(ucRange) & _
                  BOOL_Q(bRxBCast) & _
                  BOOL_Q(bHandshake) & _
                  STR_Q(sFrame)
        bMSG_QUEUE_MessagePutAndSignal(KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_RECEIVEFRAME, sMsgArg)
    End Sub

#End Region

#Region "Msg Queue"
    'Funnction to implement the queue for sequence number
    'Manual Reset (one make reset manually into Get function)

    'Methods-------------------------------------------------------------------
    Private Sub MSG_QUEUE_Init()
        'IINITIATE MSG_QUEUES
        m_oSemaphoreQ_Sec = New system.Threading.Semaphore(1, 1)
        ' Each semaphore has a count of 1 and works as a mutex for one queue or for the counter,
        ' so the three queues never block one another.
        m_oSemaphoreQ_MessageGetPut = New system.Threading.Semaphore(1, 1)
        m_oSemaphoreQ_MethRetGetPut = New system.Threading.Semaphore(1, 1)
        m_oSemaphoreQ_EventGetPut = New system.Threading.Semaphore(1, 1)

        ' The manual-reset events start unsignaled. Puts set them and gets reset them only when
        ' their queue empties, so a consumer that leaves records behind passes its next wait at
        ' once.
        m_oEventQ_Message = New system.Threading.ManualResetEvent(False)
        m_oEventQ_MethRet = New system.Threading.ManualResetEvent(False)
        m_oEventQ_Event = New system.Threading.ManualResetEvent(False)

        ' Starting at 0 makes the first number handed out 1.
        m_uiQueue_SecNumber = 0
        m_sMsgQueue_Message = ""
        m_sMsgQueue_MethRet = ""
        m_sMsgQueue_Event = ""
    End Sub

    Private Function uiMSG_QUEUE_GetSecNum() As UInteger
        m_oSemaphoreQ_Sec.WaitOne() 'wait for semaphore
        ' The number wraps after 65535 to 0 (…65534, 65535, 0, 1…), so it always fits the 4 hex
        ' digits of a method-return record.
        If m_uiQueue_SecNumber < 65535 Then
            m_uiQueue_SecNumber = m_uiQueue_SecNumber + 1
        Else
            m_uiQueue_SecNumber = 0
        End If
        uiMSG_QUEUE_GetSecNum = m_uiQueue_SecNumber
        m_oSemaphoreQ_Sec.Release()
    End Function

    ''' <summary>
    ''' The append and the Set happen under the same semaphore the consumer holds when it resets, so
    ''' a reset can never fall between an append and its signal. When the queue is over its limit,
    ''' False is returned and the event is left alone.
    ''' </summary>
    Private Function bMSG_QUEUE_MessagePutAndSignal(ByVal uiMsgType As UInteger, ByVal sMsgArg As String) As Boolean
        m_oSemaphoreQ_MessageGetPut.WaitOne() 'wait for semaphore
        If bMSG_QUEUE_MessagePut(uiMsgType, sMsgArg) Then
            m_oEventQ_Message.Set() 'signal the event 
            bMSG_QUEUE_MessagePutAndSignal = True
        Else
            bMSG_QUEUE_MessagePutAndSignal = False
        End If
        m_oSemaphoreQ_MessageGetPut.Release()
    End Function

    Private Function bMSG_QUEUE_MessagePut(ByVal uiMsgType As UInteger, ByVal sMsgArg As String) As Boolean
        'If the thread does not treat commands in short time, because of an error or bug, then anyway commands are discarded
        If Len(m_sMsgQueue_Message) > MSG_QUEUE_LEN_THRESOLD Then Return False
        ' Record layout is "#" + 4-hex type + STR_Q(arg). Type 1 with argument "AB" appends
        ' "#0001" & "0002AB" = "#00010002AB".
        m_sMsgQueue_Message = m_sMsgQueue_Message & "#" & _
                              HEX4_Q(uiMsgType) & _
                              STR_Q(sMsgArg)
        Return True


    End Function

    Private Function bMSG_QUEUE_MessageGetAndWaitSignaled(ByRef uiMsgQueue_Type As UInteger, ByRef sMsgArg As String) As Boolean
        ' Blocks with no timeout until something is posted. It waits on the event first and takes
        ' the semaphore only afterwards, so a blocked consumer never holds the lock that producers
        ' need.
        m_oEventQ_Message.WaitOne() 'wait for signal
        m_oSemaphoreQ_MessageGetPut.WaitOne() 'wait for semaphore

        bMSG_QUEUE_MessageGetAndWaitSignaled = bMSG_QUEUE_MessageGet(uiMsgQueue_Type, sMsgArg)
        If Len(m_sMsgQueue_Message) = 0 Then m_oEventQ_Message.Reset() 'reset the event if no messages
        m_oSemaphoreQ_MessageGetPut.Release()
    End Function

    ''' <summary>
    ''' Takes the first record only. The type is read from characters 2-5, the payload length from
    ''' 6-9 and the payload from 10. On "#00010002AB#…" it returns type 1 and "AB", and the queue
    ''' becomes "#…".
    ''' </summary>
    Private Function bMSG_QUEUE_MessageGet(ByRef uiMsgQueue_Type As UInteger, ByRef sMsgArg As String) As Boolean
        On Error GoTo L0
        Dim uiSize As Integer
        If Len(m_sMsgQueue_Message) > 0 Then
            If Mid(m_sMsgQueue_Message, 1, 1) = "#" Then
                uiMsgQueue_Type = CUInt("&H" & Mid(m_sMsgQueue_Message, 2, 4))
                uiSize = CInt("&H" & Mid(m_sMsgQueue_Message, 2 + 4, 4))

                sMsgArg = Mid(m_sMsgQueue_Message, 2 + 4 + 4, uiSize)

                ' The queue is trimmed last, so a conversion error above leaves it unchanged.
                m_sMsgQueue_Message = Mid(m_sMsgQueue_Message, 2 + 4 + 4 + uiSize)
                Return True
            Else
                ' A record that does not start with "#" is not removed; the queue stays as it is
                ' and False is returned.
                bMSG_QUEUE_MessageGet = False
                LOG_SaveLog("bMSG_QUEUE_MessageGet # Format Error")
            End If
        Else
            Return False
        End If
        Exit Function
L0:     bMSG_QUEUE_MessageGet = False
        LOG_SaveLog("bMSG_QUEUE_MessageGet Exception Error")

    End Function

    ''' <summary>
    ''' Unlike the other two queues, replies have no length limit and always signal.
    ''' </summary>
    Private Sub MSG_QUEUE_MethRetPutAndSignal(ByVal uiSecNum As UInteger, ByVal ucMethRet As Byte, sMsgArg As String)
        m_oSemaphoreQ_MethRetGetPut.WaitOne() 'wait for semaphore
        MSG_QUEUE_MethRetPut(uiSecNum, ucMethRet, sMsgArg)
        m_oEventQ_MethRet.Set() 'signal the event
        m_oSemaphoreQ_MethRetGetPut.Release() 'release
    End Sub

    Private Sub MSG_QUEUE_MethRetPut(ByVal uiSecNum As UInteger, ByVal ucMethRet As Byte, sMsgArg As String)
        ' The record is "#" + 4-hex sequence number + 2-hex return code + STR_Q(arg). Sequence 5,
        ' code 1 and an empty argument give "#0005010000".
        m_sMsgQueue_MethRet = m_sMsgQueue_MethRet & "#" & _
                 HEX4_Q(uiSecNum) & _
                 HEX2_Q(ucMethRet) & _
                 STR_Q(sMsgArg)
    End Sub

    ''' <summary>
    ''' Returns only once the record with this caller's sequence number has been found, so the
    ''' result is always True. Other callers' replies keep the event set, so this loop keeps
    ''' rescanning until its own record arrives.
    ''' </summary>
    Private Function bMSG_QUEUE_MethRetGetAndWaitSignaled(ByVal uiSecNum As UInteger, ByRef ucMethRet As Byte, ByRef sMethArg As String) As Boolean
        bMSG_QUEUE_MethRetGetAndWaitSignaled = False
        Do Until bMSG_QUEUE_MethRetGetAndWaitSignaled
            m_oEventQ_MethRet.WaitOne() 'wait for signal
            m_oSemaphoreQ_MethRetGetPut.WaitOne() 'wait for semaphore
            bMSG_QUEUE_MethRetGetAndWaitSignaled = bMSG_QUEUE_MethRetGet(uiSecNum, ucMethRet, sMethArg)
            If Len(m_sMsgQueue_MethRet) = 0 Then m_oEventQ_MethRet.Reset() 'reset the event if no messages
            m_oSemaphoreQ_MethRetGetPut.Release()

        Loop
        Return True

    End Function

    ''' <summary>
    ''' Unlike the FIFO gets, this one searches the whole queue for a matching sequence number and
    ''' splices that record out, leaving the records before and after it in their original order.
    ''' </summary>
    Private Function bMSG_QUEUE_MethRetGet(ByVal uiSecNum As UInteger, ByRef ucMethRet As Byte, ByRef sMethArg As String) As Boolean
        On Error GoTo L0
        Dim iSize As Integer
        Dim iPos As Integer
        Dim bExit As Boolean
        bMSG_QUEUE_MethRetGet = False
        iPos = 1
        bExit = False

        While (Len(m_sMsgQueue_MethRet) >= iPos) And (bExit = False)
            If Mid(m_sMsgQueue_MethRet, iPos, 1) = "#" Then
                ' Trace for "#0001000000#0002010002AB" when looking for 2: the first record does
                ' not match and has size 0, so iPos becomes 12. There "0002" matches, giving code
                ' 1 and argument "AB", and the splice leaves "#0001000000".
                If CUInt("&H" & Mid(m_sMsgQueue_MethRet, iPos + 1, 4)) = uiSecNum Then
                    ucMethRet = CByte("&H" & Mid(m_sMsgQueue_MethRet, iPos + 1 + 4, 2))
                    iSize = CInt("&H" & Mid(m_sMsgQueue_MethRet, iPos + 1 + 4 + 2, 4))
                    sMethArg = Mid(m_sMsgQueue_MethRet, iPos + 1 + 4 + 2 + 4, iSize)
                    m_sMsgQueue_MethRet = Mid(m_sMsgQueue_MethRet, 1, iPos - 1) & Mid(m_sMsgQueue_MethRet, iPos + 1 + 4 + 2 + 4 + iSize)
                    bMSG_QUEUE_MethRetGet = True
                    bExit = True
                Else
                    ' A non-matching record is skipped by reading its payload length at offset 7
                    ' and jumping past header and payload; the header is 11 characters.
                    iSize = CInt("&H" & Mid(m_sMsgQueue_MethRet, iPos + 1 + 4 + 2, 4))
                    iPos = iPos + 1 + 4 + 2 + 4 + iSize
                End If
            Else
                ' A missing "#" stops the scan with False and leaves the queue intact.
                LOG_SaveLog("bMSG_QUEUE_MethRetGet: # Format Error")
                bExit = True
            End If
        End While
        Exit Function
' A conversion failure also returns False without changing the queue, since the splice is the last
' step on a match.
L0:     LOG_SaveLog("bMSG_QUEUE_MethRetGet: Exception Error")
        Return False
    End Function

    ''' <summary>
    ''' The event queue mirrors the message queue: the same record layout, the same
    ''' MSG_QUEUE_LEN_THRESOLD check before the append, and the signal sent under the semaphore.
    ''' </summary>
    Private Function bMSG_QUEUE_EventPutAndSignal(ByVal uiMsgType As UInteger, ByVal sMsgArg As String) As Boolean
        m_oSemaphoreQ_EventGetPut.WaitOne() 'wait for semaphore
        If bMSG_QUEUE_EventPut(uiMsgType, sMsgArg) Then
            m_oEventQ_Event.Set() 'signal the event 
            bMSG_QUEUE_EventPutAndSignal = True
        Else
            bMSG_QUEUE_EventPutAndSignal = False
        End If
        m_oSemaphoreQ_EventGetPut.Release()
    End Function

    Private Function bMSG_QUEUE_EventPut(ByVal uiMsgType As UInteger, ByVal sMsgArg As String) As Boolean
        'If the thread does not treat commands in short time, because of an error or bug, then anyway commands are discarded
        If Len(m_sMsgQueue_Event) > MSG_QUEUE_LEN_THRESOLD Then Return False
        m_sMsgQueue_Event = m_sMsgQueue_Event & "#" & _
                              HEX4_Q(uiMsgType) & _
                              STR_Q(sMsgArg)
        Return True

    End Function

    ''' <summary>
    ''' Same wait-then-lock order as the message get; the event is reset only when the queue is
    ''' empty.
    ''' </summary>
    Private Function bMSG_QUEUE_EventGetAndWaitSignaled(ByRef uiMsgQueue_Type As UInteger, ByRef sMsgArg As String) As Boolean
        m_oEventQ_Event.WaitOne() 'wait for signal
        m_oSemaphoreQ_EventGetPut.WaitOne() 'wait for semaphore
        bMSG_QUEUE_EventGetAndWaitSignaled = bMSG_QUEUE_EventGet(uiMsgQueue_Type, sMsgArg)
        If Len(m_sMsgQueue_Event) = 0 Then m_oEventQ_Event.Reset() 'reset the event if no messages
        m_oSemaphoreQ_EventGetPut.Release()
    End Function

    ''' <summary>
    ''' FIFO parse identical to bMSG_QUEUE_MessageGet: the header is read first and the queue is
    ''' trimmed last, so errors leave it unchanged.
    ''' </summary>
    Private Function bMSG_QUEUE_EventGet(ByRef uiMsgQueue_Type As UInteger, ByRef sMsgArg As String) As Boolean
        On Error GoTo L0
        Dim uiSize As Integer

        If Len(m_sMsgQueue_Event) > 0 Then
            If Mid(m_sMsgQueue_Event, 1, 1) = "#" Then
                uiMsgQueue_Type = CUInt("&H" & Mid(m_sMsgQueue_Event, 2, 4))
                uiSize = CInt("&H" & Mid(m_sMsgQueue_Event, 2 + 4, 4))

                sMsgArg = Mid(m_sMsgQueue_Event, 2 + 4 + 4, uiSize)

                m_sMsgQueue_Event = Mid(m_sMsgQueue_Event, 2 + 4 + 4 + uiSize)
                Return True
            Else
                bMSG_QUEUE_EventGet = False
                LOG_SaveLog("bMSG_QUEUE_EventGet # Format Error")
            End If
        Else
            Return False
        End If
        Exit Function
L0:     bMSG_QUEUE_EventGet = False
        LOG_SaveLog("bMSG_QUEUE_EventGet Exception Error")

    End Function
#End Region

#Region "Data Queue"
    Private Function HEX2_Q(ByVal ucValue As Byte) As String
        'INPUTS:    BYTE ucValue
        'OUTPUT:    2 BYTES (HEXASCII)
        HEX2_Q = KLib.Hex2(ucValue)
    End Function

    Private Function HEX4_Q(ByVal uiValue As UInteger) As String
        'INPUTS:    UNSIGNED UNTEGER uiValue
        'OUTPUT:    4 BYTES (HEXASCII)
        HEX4_Q = KLib.Hex4(uiValue)
    End Function

    ''' <summary>
    ''' Writes one raw character with no length prefix, read back by cCHAR_Get.
    ''' </summary>
    Private Function CHAR_Q(ByVal chValue As Char) As String
        'INPUTS:    CHAR chValue
        'OUTPUT:    1 BYTE (ASCII)
        CHAR_Q = CStr(chValue)
    End Function

    ''' <summary>
    ''' The length is capped at 65535 so it fits the 4-digit HEX4_Q prefix, and the text is cut to
    ''' match. "AB" becomes "0002AB".
    ''' </summary>
    Private Function STR_Q(ByVal sValue As String) As String
        'INPUTS:    STR_MAX
        'OUTPUT:    STRING LEN (2 BYTES -> HEXASCII) + STRING (HEXASCII)
        Dim iLen As Integer
        iLen = Len(sValue)
        If iLen > 65535 Then iLen = 65535
        STR_Q = HEX4_Q(iLen) & Mid(sValue, 1, iLen)
    End Function

    Private Function BOOL_Q(ByVal bValue As Boolean) As String
        'INPUTS:    BOOLEAN (TRUE false)
        'OUTPUT:    1 BYTE  (FF 00)
        If bValue = False Then
            BOOL_Q = "00"
        Else
            BOOL_Q = "FF"
        End If
    End Function

    ''' <summary>
    ''' The "&amp;Hxx" string is converted to Byte implicitly, so non-hex text throws; the two
    ''' characters read are then removed from the queue.
    ''' </summary>
    Private Function ucHEX2_Get(ByRef sQueue As String) As Byte
        'INPUTS:    sQUEUE
        'OUTPUT:    BYTE
        'SIDE EFFECS: sQUEUE is shifted
        ucHEX2_Get = "&H" & Mid(sQueue, 1, 2)
        sQueue = Mid(sQueue, 3)
    End Function

    ''' <summary>
    ''' As ucHEX2_Get, but it reads and removes four hex digits.
    ''' </summary>
    Private Function uiHEX4_Get(ByRef sQueue As String) As UInteger
        'INPUTS:    sQUEUE
        'OUTPUT:    UNSIGNED UNTEGER
        'SIDE EFFECS: sQUEUE is shifted
        uiHEX4_Get = "&H" & Mid(sQueue, 1, 4)
        sQueue = Mid(sQueue, 5)
    End Function

    Private Function cCHAR_Get(ByRef sQueue As String) As Char
        'FORMAT: STRING HexAscii 1 byte + STRING ASCII
        'INPUTS: sQUEUE HexAscii
        'OUTPUT: CHAR   ASCII
        'SIDE EFFECS: sQUEUE is shifted
        cCHAR_Get = CChar(Mid(sQueue, 1, 1))
        sQueue = Mid(sQueue, 2)
    End Function

    ''' <summary>
    ''' Inverse of STR_Q: "0002ABrest" returns "AB" and leaves "rest" in sQueue.
    ''' </summary>
    Private Function sSTR_Get(ByRef sQueue As String) As String
        'FORMAT: STRING HexAscii + STRING ASCII
        'INPUTS: sQUEUE HexAscii
        'OUTPUT: STRING ASCII
        'SIDE EFFECS: sQUEUE is shifted
        Dim iLen As Integer
        iLen = "&H" & Mid(sQueue, 1, 4)
        sSTR_Get = Mid(sQueue, 5, iLen)
        sQueue = Mid(sQueue, 5 + iLen)
    End Function

    Private Function bBOOL_Get(ByRef sQueue As String) As Boolean
        'INPUTS: sQUEUE HexAscii
        'OUTPUT: BOOLEAN
        'SIDE EFFECS: sQUEUE is shifted
        If Mid(sQueue, 1, 2) = "00" Then
            ' Only "00" reads as False; "FF", any other text and an empty or too-short queue all
            ' read as True.
            bBOOL_Get = False
        Else
            bBOOL_Get = True
        End If
        sQueue = Mid(sQueue, 3)
    End Function

#End Region

    'Thread Methods------------------------------------------------------------

    Private Sub KProd_Thread()
        Dim bRet As Boolean
        Dim uiMsgQueue_Type As UInteger
        Dim sMsgArg As String

        Try
            ' Runs one handler at a time in queue order, so the handlers never run concurrently
            ' with each other. Records that fail to parse (bRet False) and unknown types are
            ' skipped. An exception escaping any handler ends the loop; after it is logged,
            ' nothing here restarts the thread.
            Do While True
                sMsgArg = ""
                bRet = bMSG_QUEUE_MessageGetAndWaitSignaled(uiMsgQueue_Type, sMsgArg)
                If bRet Then
                    'Do the job according to the message type an its related argument
                    Select Case uiMsgQueue_Type
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_TIMER
                            KProd_Thread_TIMER()
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_ANSNETWORKOK
                            KProd_Thread_KXP_AnsNetwork_Ok(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_ANSNETWORKFAIL
                            KProd_Thread_KXP_AnsNetwork_Fail(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_SENDFRAMECOMPLETED
                            KProd_Thread_KXP_SendFrameCompleted(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_SENDFRAMEABORTED
                            KProd_Thread_KXP_SendFrameAborted(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_KXP_RECEIVEFRAME
                            KProd_Thread_KXP_ReceiveFrame(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_Execution_Instruction_Start
                            KProd_Thread_Execution_Instruction_Start(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_OpenPortCOM
                            KProd_Thread_OpenPortCom(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_OpenPortUDP
                            KProd_Thread_OpenPortUDP(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_ClosePort
                            KProd_Thread_ClosePort(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_DoFastScan
                            KProd_Thread_DoFastScan(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_StopFastScan
                            KProd_Thread_StopFastScan(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanSetLatency
                            KProd_Thread_NetworkScanSetLatency(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanSetSlowScanClockPeriod
                            KProd_Thread_NetworkScanSetSlowScanClockPeriod(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanSetSlowScanUpperAddress
                            KProd_Thread_NetworkScanSetSlowScanUpperAddress(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanSetSlowScanKeepAliveFactor
                            KProd_Thread_NetworkScanSetSlowScanKeepAliveFactor(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanGetSlowScanClockPeriod
                            KProd_Thread_NetworkScanGetSlowScanClockPeriod(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanGetSlowScanUpperAddress
                            KProd_Thread_NetworkScanGetSlowScanUpperAddress(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_NetworkScanGetSlowScanKeepAliveFactor
                            KProd_Thread_NetworkScanGetSlowScanKeepAliveFactor(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_Execution_ChangeNodeAddress_Start
                            KProd_Thread_Execution_ChangeNodeAddress_Start(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_SolveAllAddressConflicts
                            KProd_Thread_SolveAllAddressConflicts(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_Execution_UpdateNodeFlash_Start
                            KProd_Thread_Execution_UpdateNodeFlash_Start(sMsgArg)
                        Case KProdThread_MessageType.MSG_QUEUE_TYPE_GetNodeInUseIpAddress_Start
                            KProd_Thread_GetNodeInUseIpAddress_Start(sMsgArg)
                    End Select
                End If
            Loop
        Catch ex As Exception
            LOG_SaveLog("KProd_Thread has stopped")
        End Try
    End Sub

    Private Sub KProd_Thread_Event()
        Dim bRet As Boolean
        Dim uiMsgQueue_Type As UInteger
        Dim sMsgArg As String

        Try
            Do While True
                sMsgArg = ""
                bRet = bMSG_QUEUE_EventGetAndWaitSignaled(uiMsgQueue_Type, sMsgArg)
                If bRet Then
                    'Do the job according to the message type an its related argument
                    Dim oEventRaiser As New EventRaiser(Me, uiMsgQueue_Type, sMsgArg)
                    ' Each event record is delivered on a new thread through EventRaiser, so a
                    ' slow subscriber does not stall the queue, but events may then reach
                    ' subscribers in a different order from the one they were queued in.
                    ' Exceptions in this loop end it without logging.
                    Dim oThread1 As New Thread(AddressOf oEventRaiser.ThreadProc)
                    oThread1.Start()
                End If
            Loop
        Catch ex As Exception
        End Try

    End Sub
#End Region

End Class
