#Region "Options"
Option Strict On
Option Explicit On
Option Infer Off
#End Region

#Region "Imports"
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.Math
Imports ALARM = KBase.Module_ALARM
Imports DEV = KBase.Module_DEV
Imports ERR = KBase.Module_ERR
Imports FRM = KBase.FRM
Imports KLib = KBase.Module_KLib
Imports KLOG = KBase.KLOG
Imports LNG = KBase.Module_LNG
Imports LOG = KBase.Module_LOG
Imports MSG_QUEUE = KBase.Module_MSG_QUEUE
Imports STS = KBase.Module_STS
Imports USR_MSG = KBase.Module_USR_MSG
#End Region


Partial Public Class GalleVex
    Implements IDisposable
    'This class allows an Application to instantiate a GalleVex object and uses it to communicate with KNet Devices.
    '
    '-----------------
    '*** Version ***
    '-----------------


#Region "Property"

#End Region


#Region "Para"


    'Semaphore definition for mutal exclusion while accessing the Queues

    'ManualResetEvent used when inserted in queue

    'ManualResetEvent used inside thread "GalleVexExecution_UpdateNodeFlash"

    'Threads definition

    'Message Queue types

    'Time


#End Region


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Any failure in the teardown below, such as calling Abort on a thread field that is
        ' Nothing, is skipped and the next statement runs. Every later field is still cleared and
        ' disposed is still set.
        On Error Resume Next

        ' Check to see if Dispose has already been called.
        If Not Me.disposed Then
            ' If disposing equals true, dispose all managed
            ' and unmanaged resources.
            If (disposing) Then
                ' Dispose managed resources.
            End If

            'Abort Threads
            m_oThread.Abort()
            ' Mono can lose an abort that lands in one of the worker's On Error handlers; the worker
            ' then waits on its queue for ever and keeps the process alive. Interrupt ends it there.
            If Not m_oThread.Join(1000) Then m_oThread.Interrupt()
            m_oThread = Nothing
            ' Like m_oThread above, each worker thread is ended with Abort, which raises
            ' ThreadAbortException inside that thread. They get no other signal to finish here.
            m_oThread_Event.Abort() : m_oThread_Event = Nothing
            m_oThread_Execution_UpdateNodeFlash.Abort() : m_oThread_Execution_UpdateNodeFlash = Nothing

            ' Both timers are disabled before the port is closed and before their fields are
            ' cleared. Setting a field to Nothing alone does not stop a running
            ' System.Timers.Timer.
            If m_oTimer.Enabled Then m_oTimer.Enabled = False
            If m_oLogTimer.Enabled Then m_oLogTimer.Enabled = False
            m_oKXP.ClosePort()
            ' Waits one minimum slow-scan clock period (PROD_SCAN_SLOW_CLOCK_PERIOD_MIN_ms, 50 ms)
            ' between closing the port and aborting m_oKXP. Keep ClosePort ahead of Abort.
            Thread.Sleep(PROD_SCAN_SLOW_CLOCK_PERIOD_MIN_ms)
            m_oKXP.Abort() : m_oKXP = Nothing

            m_oTimer = Nothing
            m_oLogTimer = Nothing

            m_oSemaphoreQ_Sec = Nothing
            m_oSemaphoreQ_MessageGetPut = Nothing
            m_oSemaphoreQ_MethRetGetPut = Nothing
            m_oSemaphoreQ_EventGetPut = Nothing

            m_oEventQ_Message = Nothing
            m_oEventQ_MethRet = Nothing
            m_oEventQ_Event = Nothing

            m_oEvent_Execution_UpdateNodeFlashTx = Nothing
            m_oEvent_Execution_UpdateNodeFlashRx = Nothing

        End If
        ' This is set outside the If, so a second call finds disposed True and skips the whole
        ' teardown.
        Me.disposed = True
    End Sub 'Dispose

#Region "Tool"

#Region "Log"

    Public Sub SetLogEventEnabled(ByVal bEnabled As Boolean)
        Call LOG_SetLogEvent(bEnabled)
    End Sub
    Public Function GetLogEventEnabled() As Boolean
        Return (bLOG_GetLogEvent())
    End Function

    Public Sub SetLogFileEnabled(ByVal bEnabled As Boolean)
        Call LOG_SetLogFile(bEnabled)
    End Sub
    Public Function GetLogFile() As Boolean
        Return (bLOG_GetLogFile())
    End Function

#End Region

    Public Function GetVersion() As String
        Return (strCTLVER)
    End Function
#End Region


#Region "Function To Control NETWORK SCAN"

    ''' <summary>
    ''' This function opens a COM port to which the KNet Network can be connected.
    ''' Requires successive calls to NetworkScanEnable(),
    ''' to perform a scan of the connected Network, and updating of some Node's Info.
    ''' </summary>
    ''' <param name="uiPortNo">Port Number: COM1, COM2, COM3,...</param>
    ''' <param name="uiBaudRate">Communication Speed in bit/sec</param>
    Public Function OpenPortCom(ByVal uiPortNo As UInteger, Optional ByVal uiBaudRate As UInteger = 19200) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        ' The sequence number goes first in the parameters and is also passed to the wait below,
        ' which ties the reply to this request. Every queued request in this file uses this
        ' layout. As a HEX4_Q field, the default 19200 baud is &H4B00.
        strParameters = HEX4_Q(uiSecNum) & HEX4_Q(uiPortNo) & HEX4_Q(uiBaudRate)
        ' Message type 7 carries this request. A False result means the request was never queued,
        ' and 12 is returned without waiting. A 255 means the wait failed or a runtime error was
        ' raised. Any other value is the code sent back through the queue.
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_OpenPortCom, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            ' strWaitForMsg is cleared first and receives the reply's parameter text. This request
            ' does not read it.
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                OpenPortCom = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        ' Exit Function keeps the success path from running into ERR_HANDLE, whose Return (255)
        ' would replace the returned code.
        Exit Function

ERR_HANDLE:
        Return (255)

    End Function

    ''' <summary>
    ''' This function opens a UDP Client to which the KNet Network can be connected.
    ''' Requires successive calls to NetworkScanEnable(),
    ''' to perform a scan of the connected Node.
    ''' </summary>
    ''' <param name="sIP_RemoteAddress">IP Address of the remote IP Module (for example: "192.168.1.34")</param>
    ''' <param name="sSubNetMask">Subnet Mask it's a string (for example: "255.255.255.0")</param>
    ''' <param name="uiLocalPort">Local Port: it into UInteger 16bit (for example: 6000)</param>
    ''' <param name="uiRemotePort">Remote Port: it into UInteger 16bit (for example: 6000)</param>
    Public Function OpenPortUDP(ByVal sIP_RemoteAddress As String, ByVal sSubNetMask As String, Optional ByVal uiLocalPort As UInteger = 6000, Optional ByVal uiRemotePort As UInteger = 6000) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        ' The two addresses are sent as STR_Q strings and the ports as HEX4_Q fields. 6000 is
        ' &H1770, and any port up to 65535 fits four hex digits.
        strParameters = HEX4_Q(uiSecNum) & STR_Q(sIP_RemoteAddress) & STR_Q(sSubNetMask) & HEX4_Q(uiLocalPort) & HEX4_Q(uiRemotePort)
        ' Message type 8. Replies and error codes follow the same 12 and 255 rules as OpenPortCom.
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_OpenPortUDP, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                OpenPortUDP = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function ClosePort() As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum)
        ' Message type 9. Only the sequence number is sent.
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_ClosePort, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                ClosePort = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function DoFastScan() As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum)
        ' Types 10 here and 11 in StopFastScan carry only the sequence number.
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_DoFastScan, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                DoFastScan = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function StopFastScan() As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_StopFastScan, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                StopFastScan = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanSetLatency(ByVal bLatencyHigh As Boolean) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        ' The latency flag is encoded with BOOL_Q after the sequence number.
        strParameters = HEX4_Q(uiSecNum) & BOOL_Q(bLatencyHigh)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanSetLatency, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanSetLatency = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanSetSlowScanClockPeriod(ByVal uiSlowScanClockPeriod_ms As UInteger) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        ' The period is not checked here against PROD_SCAN_SLOW_CLOCK_PERIOD_MIN_ms (50 ms). It is
        ' queued as given.
        strParameters = HEX4_Q(uiSecNum) & HEX4_Q(uiSlowScanClockPeriod_ms)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanSetSlowScanClockPeriod, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanSetSlowScanClockPeriod = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanSetSlowScanUpperAddress(ByVal uiUpperAddress As UInteger) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum) & HEX4_Q(uiUpperAddress)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanSetSlowScanUpperAddress, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanSetSlowScanUpperAddress = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanSetSlowScanKeepAliveFactor(ByVal ucKeepAliveFactor As Byte) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        ' The factor is a Byte, 0 to 255, sent in a two-digit HEX2_Q field. The getter reads it
        ' back with ucHEX2_Get.
        strParameters = HEX4_Q(uiSecNum) & HEX2_Q(ucKeepAliveFactor)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanSetSlowScanKeepAliveFactor, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanSetSlowScanKeepAliveFactor = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanGetSlowScanClockPeriod(ByRef uiSlowScanClockPeriod_ms As UInteger) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanGetSlowScanClockPeriod, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanGetSlowScanClockPeriod = ucReturnedCode
                ' The output is written whenever the wait succeeds, even if ucReturnedCode is not
                ' 0. On a return of 12 or 255 the caller's variable keeps its old value.
                uiSlowScanClockPeriod_ms = uiHEX4_Get(strWaitForMsg)
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanGetSlowScanUpperAddress(ByRef uiUpperAddress As UInteger) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanGetSlowScanUpperAddress, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanGetSlowScanUpperAddress = ucReturnedCode
                ' The output is written whenever the wait succeeds, whatever ucReturnedCode holds.
                ' On 12 or 255 it is left unchanged.
                uiUpperAddress = uiHEX4_Get(strWaitForMsg)
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanGetSlowScanKeepAliveFactor(ByRef ucKeepAliveFactor As Byte) As Byte
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        strParameters = HEX4_Q(uiSecNum)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_NetworkScanGetSlowScanKeepAliveFactor, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                NetworkScanGetSlowScanKeepAliveFactor = ucReturnedCode
                ' The output is parsed as a two-digit field, matching the HEX2_Q used by the
                ' setter. It is written only when the wait succeeds.
                ucKeepAliveFactor = ucHEX2_Get(strWaitForMsg)
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function NetworkScanGetProductName(ByVal ucKNET_Id As Byte) As String
        'INPUT: Node KNET_Identifier
        'OUTPUT: retrieves the Product Name


        On Error GoTo ERR_HANDLE

        ' An id past the end of m_ProductList, or a list not yet filled, raises an error, and an
        ' empty string is returned.
        Return (m_ProductList(ucKNET_Id).sName)
        Exit Function

ERR_HANDLE:
        Return ("")
    End Function

    ''' <summary>
    ''' 'A' selects the node by numeric address and sends an empty EUI64. The 'E' overload sends
    ''' address 0 together with the EUI64. Every paired address/EUI64 overload in this class follows
    ''' this rule.
    ''' </summary>
    Public Function ChangeNodeAddress(ByVal uiAddressTo As UInteger, ByVal uiAddressNew As UInteger) As Byte
        'This function allows the User to change the address of one Node

        'EXPORTED FUNCTION
        Return (Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", uiAddressNew))

    End Function

    Public Function ChangeNodeAddress(ByVal sEUI64 As String, ByVal uiAddressNew As UInteger) As Byte
        'This function allows the User to change the address of one Node

        'EXPORTED FUNCTION
        Return (Execution_ChangeNodeAddress_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, uiAddressNew))

    End Function

    Public Function SolveAllAddressConflicts(Optional ByVal bDoAddressCompactation As Boolean = True) As Byte
        'This function solves all the Nodes Address Conflict when the K-Net network has failed the AutoAddressing procedure.
        On Error GoTo ERR_HANDLE
        Dim uiSecNum As UInteger
        Dim strMessage As String
        Dim strParameters As String
        Dim strWaitForMsg As String
        Dim ucReturnedCode As Byte
        Dim strReturnedPar As String

        'Release mutual exclusion
        uiSecNum = uiMSG_QUEUE_GetSecNum()
        ' Message type 20. The compaction flag is sent with BOOL_Q, and it defaults to True.
        strParameters = HEX4_Q(uiSecNum) & BOOL_Q(bDoAddressCompactation)
        If bMSG_QUEUE_MessagePutAndSignal(MSG_QUEUE_TYPE_SolveAllAddressConflicts, strParameters) Then
            'Getting response
            strWaitForMsg = ""
            If bMSG_QUEUE_MethRetGetAndWaitSignaled(uiSecNum, ucReturnedCode, strWaitForMsg) Then
                SolveAllAddressConflicts = ucReturnedCode
            Else
                Return (255) 'After WaitingSignal an error occurred
            End If
        Else
            Return (12)
        End If
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    ''' <summary>
    ''' The file name is handed on as given. The same 'A'/'E' selection rule as ChangeNodeAddress
    ''' applies.
    ''' </summary>
    Public Function UpdateNodeFlash(ByVal uiAddressTo As UInteger, ByVal sFileName As String) As Byte
        'This function allows the User to start the Update operation of the Flash of one Node

        'EXPORTED FUNCTION
        Return (Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", sFileName))

    End Function

    Public Function UpdateNodeFlash(ByVal sEUI64 As String, ByVal sFileName As String) As Byte
        'This function allows the User to start the Update operation of the Flash of one Node

        'EXPORTED FUNCTION
        Return (Execution_UpdateNodeFlash_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, sFileName))

    End Function

    ''' <summary>
    ''' sInUseIpAddress is passed ByRef to the helper, which fills it. The return value is only the
    ''' status code.
    ''' </summary>
    Public Function GetNodeInUseIpAddress(ByVal uiAddressTo As UInteger, ByRef sInUseIpAddress As String) As Byte
        'This function allows the User to get the InUse IP Address of a KUDP node

        Return (GetNodeInUseIpAddress_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", sInUseIpAddress))

    End Function

    Public Function GetNodeInUseIpAddress(ByVal sEUI64 As String, ByRef sInUseIpAddress As String) As Byte
        'This function allows the User to get the InUse IP Address of a KUDP node

        Return (GetNodeInUseIpAddress_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, sInUseIpAddress))

    End Function

#End Region

#Region "OBSOLETE - NOT TO USE - KOS COMMANDS"
    ''' <summary>
    ''' Instruction 0 with an empty parameter string. Every instruction call in this class passes
    ''' True, False as the last two arguments, except HotReset, which passes False, False.
    ''' </summary>
    Public Function TestNodeLink(ByVal uiAddressTo As UInteger) As Byte
        Dim sParameter As String

        'This function allows the User to send the BasicCL commad "TEST LINK" and check that the Node is reachable

        sParameter = ""
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_TestNodeLink, sParameter, True, False))

    End Function

    Public Function TestNodeLink(ByVal sEUI64 As String) As Byte
        Dim sParameter As String

        'This function allows the User to send the BasicCL commad "TEST LINK" and check that the Node is reachable

        sParameter = ""
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_TestNodeLink, sParameter, True, False))

    End Function

    Public Function HotReset(ByVal uiAddressTo As UInteger) As Byte
        Dim uiIdxNetwork As Integer
        Dim uiWaitTime_ds As UInteger
        Dim sParameter As String
        Dim ucRet As Byte

        On Error GoTo ERR_HANDLE
        'This function allows the User to send the KOS commad "HOT RESET" and perform a reset of this Node

        sParameter = "FF"
        'EXPORTED FUNCTION
        ucRet = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_HotReset, sParameter, False, False)

        ' The node lookup and the scan suspension run only when the reset command returned 0. The
        ' Boolean result of bSeekFirstNodeConnectedByAddress is not checked, so the wait time
        ' comes from whatever index it leaves in uiIdxNetwork, which starts at 0.
        If ucRet = 0 Then
            Call bSeekFirstNodeConnectedByAddress(uiAddressTo, uiIdxNetwork)
            ' The product's uiNodeResetTime_ds value is passed unchanged to NetworkScan_Suspend.
            ' If the index or the KNet id is out of range, the error handler returns 255 even
            ' though the reset command itself already returned 0.
            uiWaitTime_ds = m_ProductList(m_NodeArray(uiIdxNetwork).ucKNet_Id).uiNodeResetTime_ds
            Call NetworkScan_Suspend(uiWaitTime_ds)
        End If
        Return (ucRet)
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function HotReset(ByVal sEUI64 As String) As Byte
        Dim uiIdxNetwork As Integer
        Dim uiWaitTime_ds As UInteger
        Dim sParameter As String
        Dim ucRet As Byte

        On Error GoTo ERR_HANDLE
        'This function allows the User to send the KOS commad "HOT RESET" and perform a reset of this Node

        sParameter = "FF"
        'EXPORTED FUNCTION
        ucRet = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_HotReset, sParameter, False, False)

        ' Same as the address overload: the seek result is not checked, and an out-of-range index
        ' returns 255 after the reset was already sent.
        If ucRet = 0 Then
            Call bSeekFirstNodeConnectedByEUI64(sEUI64, uiIdxNetwork)
            uiWaitTime_ds = m_ProductList(m_NodeArray(uiIdxNetwork).ucKNet_Id).uiNodeResetTime_ds
            Call NetworkScan_Suspend(uiWaitTime_ds)
        End If
        Return (ucRet)
        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    ''' <summary>
    ''' Instruction 2. The parameter is the flash number followed by the N level, one Hex2 field
    ''' each.
    ''' </summary>
    Public Function GetFwVersion(ByVal uiAddressTo As UInteger, ByVal ucFlashNumber As Byte, ByVal ucNlevel As Byte) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "GET FW VERSION" and read the infos from the eeprom

        sParameter = KLib.Hex2(ucFlashNumber) & KLib.Hex2(ucNlevel)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_GetFwVersion, sParameter, True, False))

    End Function

    Public Function GetFwVersion(ByVal sEUI64 As String, ByVal ucFlashNumber As Byte, ByVal ucNlevel As Byte) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "GET FW VERSION" and read the infos from the eeprom

        sParameter = KLib.Hex2(ucFlashNumber) & KLib.Hex2(ucNlevel)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_GetFwVersion, sParameter, True, False))

    End Function

    ''' <summary>
    ''' Instruction 5. The parameter is eeprom number, start index and length. If Hex2 gives two
    ''' characters and Hex4 four, (1, &amp;H10, 8) is sent as "01" &amp; "0010" &amp; "08".
    ''' </summary>
    Public Function ReadCFG(ByVal uiAddressTo As UInteger, ByVal ucEepromNumber As Byte, ByVal uiStartIdx As UInteger, ByVal ucLen As Byte) As Byte
        Dim sStartIdx_Hex4 As String
        Dim sParameter As String

        'This function allows the User to send the KOS commad "READ CFG" and read the infos from the eeprom

        sParameter = KLib.Hex2(ucEepromNumber) & KLib.Hex4(uiStartIdx) & KLib.Hex2(ucLen)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_ReadCfg, sParameter, True, False))

    End Function

    Public Function ReadCFG(ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiStartIdx As UInteger, ByVal ucLen As Byte) As Byte
        Dim sStartIdx_Hex4 As String
        Dim sParameter As String

        'This function allows the User to send the KOS commad "READ CFG" and read the infos from the eeprom

        sParameter = KLib.Hex2(ucEepromNumber) & KLib.Hex4(uiStartIdx) & KLib.Hex2(ucLen)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_ReadCfg, sParameter, True, False))

    End Function

    ''' <summary>
    ''' Instruction 4 uses the same layout as ReadCFG, with the single value byte in the length
    ''' position.
    ''' </summary>
    Public Function WriteCFG(ByVal uiAddressTo As UInteger, ByVal ucEepromNumber As Byte, ByVal uiParameterIdx As UInteger, ByVal ucParameterValue As Byte) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "WRITE CFG" and write infos on the eeprom

        sParameter = KLib.Hex2(ucEepromNumber) & KLib.Hex4(uiParameterIdx) & KLib.Hex2(ucParameterValue)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_WriteCfg, sParameter, True, False))

    End Function

    Public Function WriteCFG(ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiParameterIdx As UInteger, ByVal ucParameterValue As Byte) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "WRITE CFG" and write infos on the eeprom

        sParameter = KLib.Hex2(ucEepromNumber) & KLib.Hex4(uiParameterIdx) & KLib.Hex2(ucParameterValue)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_WriteCfg, sParameter, True, False))

    End Function

    ''' <summary>
    ''' Instruction 6 sends only the eeprom number.
    ''' </summary>
    Public Function LoadFactoryCFG(ByVal uiAddressTo As UInteger, ByVal ucEepromNumber As Byte) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "LOAD FACTORY CFG" and load the factory setting 
        'on the ram buffer that will be saved in eeprom with STORE CFG command

        sParameter = KLib.Hex2(ucEepromNumber)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_LoadFactoryCFG, sParameter, True, False))

    End Function

    Public Function LoadFactoryCFG(ByVal sEUI64 As String, ByVal ucEepromNumber As Byte) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "LOAD FACTORY CFG" and load the factory setting 
        'on the ram buffer that will be saved in eeprom with STORE CFG command

        sParameter = KLib.Hex2(ucEepromNumber)
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_LoadFactoryCFG, sParameter, True, False))

    End Function

    ''' <summary>
    ''' Instruction 8 with an empty parameter string.
    ''' </summary>
    Public Function StoreCFG(ByVal uiAddressTo As UInteger) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "STORE CFG" and write infos on the eeprom

        sParameter = ""
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_StoreCFG, sParameter, True, False))

    End Function

    Public Function StoreCFG(ByVal sEUI64 As String) As Byte
        Dim sParameter As String

        'This function allows the User to send the KOS commad "STORE CFG" and write infos on the eeprom

        sParameter = ""
        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_StoreCFG, sParameter, True, False))

    End Function

    ''' <summary>
    ''' sQueryPar is appended as given, not hex-encoded, so the caller supplies it already in wire
    ''' format. With the default "" only the query byte is sent.
    ''' </summary>
    Public Function GetKosInfo(ByVal uiAddressTo As UInteger, ByVal ucQuery As Byte, Optional ByVal sQueryPar As String = "") As Byte
        Dim sParameter As String
        'This function allows the User to send the KOS commad "GET INFO" so as to retriev various informations, that cannot be retrieved using other commands
        'it's possible to get a limited number of infos allocated into the "TIPO DI QUERY (ucQuery)"

        sParameter = KLib.Hex2(ucQuery) & sQueryPar

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_GetKosInfo, sParameter, True, False))

    End Function

    Public Function GetKosInfo(ByVal sEUI64 As String, ByVal ucQuery As Byte, Optional ByVal sQueryPar As String = "") As Byte
        Dim sParameter As String
        'This function allows the User to send the KOS commad "GET INFO" so as to retriev various informations, that cannot be retrieved using other commands
        'it's possible to get a limited number of infos allocated into the "TIPO DI QUERY (ucQuery)"

        sParameter = KLib.Hex2(ucQuery) & sQueryPar

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_GetKosInfo, sParameter, True, False))

    End Function
#End Region


#Region "OBSOLETE - NOT TO USE - COMMON APPLICATION COMMANDS"
    Public Function LoopBack(ByVal uiAddressTo As UInteger, ByVal sData As String) As Byte
        Dim sParameter As String
        Dim i As Integer
        Dim ucCode As Byte

        On Error GoTo ERR_HANDLE
        'This function allows the User to send the KOS commad "LOOPBACK" so as to check the feedback with a custom Data string.
        sParameter = KLib.Hex2(0)
        ' Byte 00 comes first, then each character as a Hex2 field. "AB" gives "00" & "41" & "42",
        ' and an empty sData sends only the leading 00.
        For i = 1 To Len(sData)
            ' A character whose Asc code lies outside 0 to 255 makes CByte raise an overflow. The
            ' function then returns 255 without sending anything.
            ucCode = CByte(Asc(Mid(sData, i, 1)))
            sParameter = sParameter & KLib.Hex2(ucCode)
        Next


        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_MyHardware, sParameter, True, False))

        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    Public Function LoopBack(ByVal sEUI64 As String, ByVal sData As String) As Byte
        Dim sParameter As String
        Dim i As Integer
        Dim ucCode As Byte

        On Error GoTo ERR_HANDLE
        'This function allows the User to send the KOS commad "LOOPBACK" so as to check the feedback with a custom Data string.
        sParameter = KLib.Hex2(0)
        For i = 1 To Len(sData)
            ucCode = CByte(Asc(Mid(sData, i, 1)))
            sParameter = sParameter & KLib.Hex2(ucCode)
        Next

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_MyHardware, sParameter, True, False))

        Exit Function

ERR_HANDLE:
        Return (255)
    End Function

    ''' <summary>
    ''' The first parameter byte selects the INOUT sub-command: 1 LED operate, 2 buzzer, 3 relay, 4
    ''' digital input read, 5 LED switch, 6 relay switch. All of them use instruction 17. These
    ''' INOUT functions have no error handler, so a runtime error raised while building or sending
    ''' the request reaches the caller.
    ''' </summary>
    Public Function InOutLedOperate(ByVal uiAddressTo As UInteger, ByVal ucLedNum As Byte, ByVal ucMode As Byte, ByVal ucColor As Byte, ByVal ucTime_ds As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 1

        ' Fields in order: sub-command, LED number, mode, color, time in the caller's ucTime_ds
        ' units.
        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucLedNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucColor) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutLedOperate(ByVal sEUI64 As String, ByVal ucLedNum As Byte, ByVal ucMode As Byte, ByVal ucColor As Byte, ByVal ucTime_ds As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 1

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucLedNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucColor) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutBuzzerOperate(ByVal uiAddressTo As UInteger, ByVal ucBuzzerNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 2

        ' The buzzer layout has no color field. It is sub-command, buzzer number, mode, time.
        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucBuzzerNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutBuzzerOperate(ByVal sEUI64 As String, ByVal ucBuzzerNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 2

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucBuzzerNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutRelayOperate(ByVal uiAddressTo As UInteger, ByVal ucRelayNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 3

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucRelayNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))

    End Function

    Public Function InOutRelayOperate(ByVal sEUI64 As String, ByVal ucRelayNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 3

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucRelayNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutDigitalInputGet(ByVal uiAddressTo As UInteger) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 4

        ' Only the sub-command byte is sent.
        sParameter = KLib.Hex2(ucCommand)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutDigitalInputGet(ByVal sEUI64 As String) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 4

        sParameter = KLib.Hex2(ucCommand)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutLedSwitchOn(ByVal uiAddressTo As UInteger, ByVal ucLedNum As Byte, ByVal ucMode As Byte, ByVal ucColor As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte

        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device

        ucCommand = 5

        ' The fifth byte is fixed at 1 here. InOutLedSwitchOff sends the same layout with mode,
        ' color and this byte all 0.
        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucLedNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucColor) & KLib.Hex2(1)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutLedSwitchOn(ByVal sEUI64 As String, ByVal ucLedNum As Byte, ByVal ucMode As Byte, ByVal ucColor As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte

        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device

        ucCommand = 5

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucLedNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucColor) & KLib.Hex2(1)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutLedSwitchOff(ByVal uiAddressTo As UInteger, ByVal ucLedNum As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        Dim ucColor As Byte
        Dim ucMode As Byte
        Dim ucTime As Byte

        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device

        ucCommand = 5
        ucMode = 0
        ucColor = 0
        ucTime = 0

        ' Same five-field layout as InOutLedSwitchOn, with every field after the LED number set to
        ' 0.
        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucLedNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucColor) & KLib.Hex2(ucTime)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutLedSwitchOff(ByVal sEUI64 As String, ByVal ucLedNum As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        Dim ucColor As Byte
        Dim ucMode As Byte
        Dim ucTime As Byte

        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device

        ucCommand = 5
        ucMode = 0
        ucColor = 0
        ucTime = 0

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucLedNum) & KLib.Hex2(ucMode) & KLib.Hex2(ucColor) & KLib.Hex2(ucTime)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutRelaySwitchOn(ByVal uiAddressTo As UInteger, ByVal ucRelayNum As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        Dim ucStatus As Byte
        Dim ucTime_ds As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 6

        ' These are the status and time values this switch-on sends. InOutRelaySwitchOff sends 0
        ' and 0 in the same positions.
        ucStatus = 1
        ucTime_ds = 1

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucRelayNum) & KLib.Hex2(ucStatus) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutRelaySwitchOn(ByVal sEUI64 As String, ByVal ucRelayNum As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        Dim ucStatus As Byte
        Dim ucTime_ds As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 6

        ucStatus = 1
        ucTime_ds = 1

        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucRelayNum) & KLib.Hex2(ucStatus) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutRelaySwitchOff(ByVal uiAddressTo As UInteger, ByVal ucRelayNum As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        Dim ucStatus As Byte
        Dim ucTime_ds As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 6

        ucStatus = 0
        ucTime_ds = 0


        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucRelayNum) & KLib.Hex2(ucStatus) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function

    Public Function InOutRelaySwitchOff(ByVal sEUI64 As String, ByVal ucRelayNum As Byte) As Byte
        Dim sParameter As String
        Dim ucCommand As Byte
        Dim ucStatus As Byte
        Dim ucTime_ds As Byte
        'This function allows the User to send the KOS commad "INOUT" so as to perform the operation on the device
        ucCommand = 6

        ucStatus = 0
        ucTime_ds = 0


        sParameter = KLib.Hex2(ucCommand) & KLib.Hex2(ucRelayNum) & KLib.Hex2(ucStatus) & KLib.Hex2(ucTime_ds)

        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_InputOutput, sParameter, True, False))
    End Function
#End Region

#Region "RTC COMMON APPLICATION COMMANDS"

    Public Function RtcRead(ByVal uiAddressTo As UInteger) As Byte
        Dim ucCommand As Byte
        Dim sParameter As String

        'This function allows the User to send the Common Application Command "RTC READ" so as to read the infos of the Realtine Cloch

        ucCommand = 2
        ' Instruction 18 with sub-command 2 reads the clock. RtcWrite uses sub-command 1 with the
        ' same instruction.
        sParameter = KLib.Hex2(ucCommand)

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_RealTimeClock, sParameter, True, False))

    End Function

    Public Function RtcRead(ByVal sEUI64 As String) As Byte
        Dim ucCommand As Byte
        Dim sParameter As String

        'This function allows the User to send the Common Application Command "RTC READ" so as to read the infos of the Realtine Cloch

        ucCommand = 2
        sParameter = KLib.Hex2(ucCommand)

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_RealTimeClock, sParameter, True, False))

    End Function

    Public Function RtcWrite(ByVal uiAddressTo As UInteger, ByVal sTime As String) As Byte
        Dim ucCommand As Byte
        Dim sParameter As String

        'This function allows the User to send the Common Application Command "RTC WRITE" so as to set the parameter of the Realtime Clock

        ucCommand = 1
        ' sTime is appended unchanged after the sub-command byte, so its format is up to the
        ' caller. An empty sTime sends only the sub-command byte.
        sParameter = KLib.Hex2(ucCommand) & sTime

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_RealTimeClock, sParameter, True, False))
    End Function


    Public Function RtcWrite(ByVal sEUI64 As String, ByVal sTime As String) As Byte
        Dim ucCommand As Byte
        Dim sParameter As String

        'This function allows the User to send the Common Application Command "RTC WRITE" so as to set the parameter of the Realtime Clock

        ucCommand = 1
        sParameter = KLib.Hex2(ucCommand) & sTime

        'EXPORTED FUNCTION
        Return (Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_RealTimeClock, sParameter, True, False))
    End Function

#End Region


End Class
