#Region " Imports "

Imports System
Imports System.IO.Ports
Imports System.Collections
Imports System.Collections.Queue
Imports System.Threading

#End Region

Partial Public Class GalleVex
  Implements IDisposable

#Region " Thread: Procedure "

  'procedimenti del Thread chiamati in seguito ad evento ad esso accodato tramite bMSG_QUEUE_EventPutAndSignal

  Private Sub KProd_Thread_Event_NodeConnected(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, ucRange As Byte, ucKNET_Id As Byte, sEUI64 As String
    ' Fields are read back in the order the sender packed them: address, range, KNET id, then
    ' EUI64. Every getter is called on the same message string, so moving or dropping one call
    ' shifts every later field.
    uiAddress = uiHEX4_Get(sMsgArg)
    ucRange = ucHEX2_Get(sMsgArg)
    ucKNET_Id = ucHEX2_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ' RaiseEvent runs the subscribers synchronously on this worker thread. A subscriber that
    ' touches UI controls must marshal to the UI thread itself, and an exception thrown by a
    ' subscriber comes out of this Sub.
    RaiseEvent NodeConnected(uiAddress, ucRange, ucKNET_Id, sEUI64)
  End Sub

  ''' <summary>
  ''' Runs on the caller's thread and only queues the data. Subscribers see the event later, when
  ''' the worker takes code 1002 off the queue. The layout built here must match the one read back
  ''' in KProd_Thread_Event_NodeDisconnected.
  ''' </summary>
  Private Sub RaiseEvent_NodeDisconnected(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    ' Same four-field layout as the connect and overflow events, so only the event code tells them
    ' apart. The codes must stay distinct for each one to reach its own handler.
    sMsg = HEX4_Q(uiAddress) + HEX2_Q(ucRange) + HEX2_Q(ucKNET_Id) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_NodeDisconnected, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_NodeDisconnected(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, ucRange As Byte, ucKNET_Id As Byte, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    ucRange = ucHEX2_Get(sMsgArg)
    ucKNET_Id = ucHEX2_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent NodeDisconnected(uiAddress, ucRange, ucKNET_Id, sEUI64)
  End Sub

  ''' <summary>
  ''' Queued under code 1003. The payload is the same as for connect and disconnect, so a code
  ''' mix-up would raise the wrong event with plausible data.
  ''' </summary>
  Private Sub RaiseEvent_NodeConnectionOverflow(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + HEX2_Q(ucRange) + HEX2_Q(ucKNET_Id) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_NodeConnectionOverflow, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_NodeConnectionOverflow(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, ucRange As Byte, ucKNET_Id As Byte, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    ucRange = ucHEX2_Get(sMsgArg)
    ucKNET_Id = ucHEX2_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent NodeConnectionOverflow(uiAddress, ucRange, ucKNET_Id, sEUI64)
  End Sub

  ''' <summary>
  ''' The conflict events carry only the address. The reader takes exactly one HEX4 field, so
  ''' anything appended here would be ignored.
  ''' </summary>
  Private Sub RaiseEvent_AddressConflictDetected(ByVal uiAddress As UInt32)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AddressConflictDetected, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AddressConflictDetected(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32
    uiAddress = uiHEX4_Get(sMsgArg)
    RaiseEvent AddressConflictDetected(uiAddress)
  End Sub

  Private Sub RaiseEvent_AddressConflictSolved(ByVal uiAddress As UInt32)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AddressConflictSolved, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AddressConflictSolved(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32
    uiAddress = uiHEX4_Get(sMsgArg)
    RaiseEvent AddressConflictSolved(uiAddress)
  End Sub

  ''' <summary>
  ''' EUI64 conflicts carry the EUI64 string alone, with no address field before it. This differs
  ''' from the answer events, which all start with the address.
  ''' </summary>
  Private Sub RaiseEvent_EUI64ConflictDetected(ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_EUI64ConflictDetected, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_EUI64ConflictDetected(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim sEUI64 As String
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent EUI64ConflictDetected(sEUI64)
  End Sub

  Private Sub RaiseEvent_EUI64ConflictSolved(ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_EUI64ConflictSolved, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_EUI64ConflictSolved(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim sEUI64 As String
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent EUI64ConflictSolved(sEUI64)
  End Sub

  ''' <summary>
  ''' Both flags are Booleans. Swapping their order here or in the reader would not fail; it would
  ''' silently exchange the address-conflict and EUI64-conflict results.
  ''' </summary>
  Private Sub RaiseEvent_FastScanCompleted(ByVal bAddressConflictsDetected As Boolean, ByVal bEUI64ConflictsDetected As Boolean)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = BOOL_Q(bAddressConflictsDetected) + BOOL_Q(bEUI64ConflictsDetected)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_FastScanCompleted, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_FastScanCompleted(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim bAddressConflictsDetected As Boolean, bEUI64ConflictsDetected As Boolean
    ' Read the address-conflict flag first and the EUI64 flag second, matching the packing order.
    bAddressConflictsDetected = bBOOL_Get(sMsgArg)
    bEUI64ConflictsDetected = bBOOL_Get(sMsgArg)
    RaiseEvent FastScanCompleted(bAddressConflictsDetected, bEUI64ConflictsDetected)
  End Sub

  Private Sub RaiseEvent_InstructionCancelled(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String, ByVal ucErrCode As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    ' The string sits between fields, so its encoding must mark its own end for the reader to find
    ' ucErrCode after it. The error code is packed last and must be read last.
    sMsg = HEX4_Q(uiAddress) + HEX2_Q(ucRange) + HEX2_Q(ucKNET_Id) + STR_Q(sEUI64) + HEX2_Q(ucErrCode)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_InstructionCancelled, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_InstructionCancelled(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, ucRange As Byte, ucKNET_Id As Byte, sEUI64 As String, ucErrCode As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    ucRange = ucHEX2_Get(sMsgArg)
    ucKNET_Id = ucHEX2_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucErrCode = ucHEX2_Get(sMsgArg)
    RaiseEvent InstructionCancelled(uiAddress, ucRange, ucKNET_Id, sEUI64, ucErrCode)
  End Sub

  ''' <summary>
  ''' The Done events have an empty payload. Their readers never look at sMsgArg, so nothing may be
  ''' appended here unless the matching handler starts reading it.
  ''' </summary>
  Private Sub RaiseEvent_ChangeNodeAddressDone()
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = ""
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_ChangeNodeAddressDone, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_ChangeNodeAddressDone(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    RaiseEvent ChangeNodeAddressDone()
  End Sub

  ''' <summary>
  ''' The Cancelled events carry a single error byte. The value is passed through unchanged and is
  ''' not checked on either side.
  ''' </summary>
  Private Sub RaiseEvent_ChangeNodeAddressCancelled(ByVal ucErrCode As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX2_Q(ucErrCode)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_ChangeNodeAddressCancelled, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_ChangeNodeAddressCancelled(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim ucErrCode As Byte
    ucErrCode = ucHEX2_Get(sMsgArg)
    RaiseEvent ChangeNodeAddressCancelled(ucErrCode)
  End Sub

  Private Sub RaiseEvent_SolveAllAddressConflictsDone()
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = ""
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_SolveAllAddressConflictsDone, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_SolveAllAddressConflictsDone(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    RaiseEvent SolveAllAddressConflictsDone()
  End Sub

  Private Sub RaiseEvent_SolveAllAddressConflictsCancelled(ByVal ucErrCode As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX2_Q(ucErrCode)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_SolveAllAddressConflictsCancelled, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_SolveAllAddressConflictsCancelled(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim ucErrCode As Byte
    ucErrCode = ucHEX2_Get(sMsgArg)
    RaiseEvent SolveAllAddressConflictsCancelled(ucErrCode)
  End Sub

  ''' <summary>
  ''' The percentage travels as one byte. No 0 to 100 range is enforced here or in the reader, so
  ''' subscribers see whatever value was passed in.
  ''' </summary>
  Private Sub RaiseEvent_UpdateNodeFlashProgress(ByVal ucPercentageDone As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX2_Q(ucPercentageDone)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_UpdateNodeFlashProgress, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_UpdateNodeFlashProgress(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim ucPercentageDone As Byte
    ucPercentageDone = ucHEX2_Get(sMsgArg)
    RaiseEvent UpdateNodeFlashProgress(ucPercentageDone)
  End Sub

  Private Sub RaiseEvent_UpdateNodeFlashDone()
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = ""
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_UpdateNodeFlashDone, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_UpdateNodeFlashDone(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    RaiseEvent UpdateNodeFlashDone()
  End Sub

  Private Sub RaiseEvent_UpdateNodeFlashCancelled(ByVal ucErrCode As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX2_Q(ucErrCode)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_UpdateNodeFlashCancelled, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_UpdateNodeFlashCancelled(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim ucErrCode As Byte
    ucErrCode = ucHEX2_Get(sMsgArg)
    RaiseEvent UpdateNodeFlashCancelled(ucErrCode)
  End Sub

  ''' <summary>
  ''' ucCMD_0 and ucCMD_1 are both single bytes, and their relative position is the only thing that
  ''' keeps them apart when read back. ucErrorType must stay after both.
  ''' </summary>
  Private Sub RaiseEvent_AnsError(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucCMD_0 As Byte, ByVal ucCMD_1 As Byte, ByVal ucErrorType As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucCMD_0) + HEX2_Q(ucCMD_1) + HEX2_Q(ucErrorType)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsError, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsError(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucCMD_0 As Byte, ucCMD_1 As Byte, ucErrorType As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucCMD_0 = ucHEX2_Get(sMsgArg)
    ucCMD_1 = ucHEX2_Get(sMsgArg)
    ucErrorType = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsError(uiAddress, sEUI64, ucCMD_0, ucCMD_1, ucErrorType)
  End Sub

  ''' <summary>
  ''' Two strings in a row, so the EUI64 encoding must end cleanly for sFrame to be read whole. The
  ''' frame is passed on as text and never parsed here.
  ''' </summary>
  Private Sub RaiseEvent_OnGenericEvent(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sFrame As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + STR_Q(sFrame)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnGenericEvent, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_OnGenericEvent(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, sFrame As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    sFrame = sSTR_Get(sMsgArg)
    RaiseEvent OnGenericEvent(uiAddress, sEUI64, sFrame)
  End Sub

  ''' <summary>
  ''' Many answer events share this address-plus-EUI64 layout, as do the link test, hot reset,
  ''' store, RTC write and the display answers. Each is told apart only by its event code.
  ''' </summary>
  Private Sub RaiseEvent_AnsTestNodeLink(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsTestNodeLink, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsTestNodeLink(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsTestNodeLink(uiAddress, sEUI64)
  End Sub

  Private Sub RaiseEvent_AnsHotReset(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsHotReset, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsHotReset(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsHotReset(uiAddress, sEUI64)
  End Sub

  Private Sub RaiseEvent_AnsGetFwVersion(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFlashNumber As Byte, ByVal ucNLevel As Byte, ByVal sVersion As String, ByVal ucBootModeIndex As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    ' The version string sits between byte fields. The boot mode index is read only after the
    ' version, so the order address, EUI64, flash number, level, version, boot mode must match the
    ' reader exactly.
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucFlashNumber) + HEX2_Q(ucNLevel) + STR_Q(sVersion) + HEX2_Q(ucBootModeIndex)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsGetFwVersion, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsGetFwVersion(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucFlashNumber As Byte, ucNLevel As Byte, sVersion As String, ucBootModeIndex As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucFlashNumber = ucHEX2_Get(sMsgArg)
    ucNLevel = ucHEX2_Get(sMsgArg)
    sVersion = sSTR_Get(sMsgArg)
    ucBootModeIndex = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsGetFwVersion(uiAddress, sEUI64, ucFlashNumber, ucNLevel, sVersion, ucBootModeIndex)
  End Sub

  Private Sub RaiseEvent_AnsReadCFG(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiStartIdx As UInt32, ByVal sParameters As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    ' The parameter block is carried as one string after the start index. The reader takes it as a
    ' whole and does not split it into single parameters.
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucEepromNumber) + HEX4_Q(uiStartIdx) + STR_Q(sParameters)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsReadCFG, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsReadCFG(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucEepromNumber As Byte, uiStartIdx As UInt32, sParameters As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucEepromNumber = ucHEX2_Get(sMsgArg)
    uiStartIdx = uiHEX4_Get(sMsgArg)
    sParameters = sSTR_Get(sMsgArg)
    RaiseEvent AnsReadCFG(uiAddress, sEUI64, ucEepromNumber, uiStartIdx, sParameters)
  End Sub

  Private Sub RaiseEvent_AnsWriteCFG(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiParameterIdx As UInt32)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    ' Layout is address, EUI64, EEPROM number, parameter index. The reader takes both HEX4 fields
    ' with the same getter, so swapping them would not be detected.
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucEepromNumber) + HEX4_Q(uiParameterIdx)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsWriteCFG, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsWriteCFG(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucEepromNumber As Byte, uiParameterIdx As UInt32
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucEepromNumber = ucHEX2_Get(sMsgArg)
    uiParameterIdx = uiHEX4_Get(sMsgArg)
    RaiseEvent AnsWriteCFG(uiAddress, sEUI64, ucEepromNumber, uiParameterIdx)
  End Sub

  ''' <summary>
  ''' Queued under code 1024, with the EEPROM number as the only field after the address and EUI64.
  ''' </summary>
  Private Sub RaiseEvent_AnsLoadFactoryCFG(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucEepromNumber)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsLoadFactoryCFG, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsLoadFactoryCFG(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucEepromNumber As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucEepromNumber = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsLoadFactoryCFG(uiAddress, sEUI64, ucEepromNumber)
  End Sub

  Private Sub RaiseEvent_AnsStoreCFG(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsStoreCFG, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsStoreCFG(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsStoreCFG(uiAddress, sEUI64)
  End Sub

  ''' <summary>
  ''' The query byte comes before the info string. Subscribers get the info as text and must
  ''' interpret it according to that query value.
  ''' </summary>
  Private Sub RaiseEvent_AnsGetKosInfo(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucQuery As Byte, ByVal sInfo As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucQuery) + STR_Q(sInfo)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsGetKosInfo, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsGetKosInfo(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucQuery As Byte, sInfo As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucQuery = ucHEX2_Get(sMsgArg)
    sInfo = sSTR_Get(sMsgArg)
    RaiseEvent AnsGetKosInfo(uiAddress, sEUI64, ucQuery, sInfo)
  End Sub

  Private Sub RaiseEvent_AnsMyHardwareLoopBack(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sData As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + STR_Q(sData)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMyHardwareLoopBack, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsMyHardwareLoopBack(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sData As String, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    sData = sSTR_Get(sMsgArg)
    RaiseEvent AnsMyHardwareLoopBack(uiAddress, sEUI64, sData)
  End Sub

  ''' <summary>
  ''' Color is packed before time. Both are bytes, so a mismatch with the reader would silently swap
  ''' them.
  ''' </summary>
  Private Sub RaiseEvent_AnsInOutLedOperate(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucLedNum As Byte, ByVal ucMode As Byte, ByVal ucColor As Byte, ByVal ucTime_ds As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucLedNum) + HEX2_Q(ucMode) + HEX2_Q(ucColor) + HEX2_Q(ucTime_ds)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutLedOperate, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutLedOperate(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucLedNum As Byte, ucMode As Byte, ucTime_ds As Byte, ucColor As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucLedNum = ucHEX2_Get(sMsgArg)
    ucMode = ucHEX2_Get(sMsgArg)
    ' Color is read before time to match the packing order above. This holds even though the Dim
    ' line lists them the other way round; only the getter call order counts.
    ucColor = ucHEX2_Get(sMsgArg)
    ucTime_ds = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutLedOperate(uiAddress, sEUI64, ucLedNum, ucMode, ucColor, ucTime_ds)
  End Sub

  ''' <summary>
  ''' The buzzer and relay operate answers have identical layouts. Only codes 1029 and 1030 route
  ''' them to different handlers.
  ''' </summary>
  Private Sub RaiseEvent_AnsInOutBuzzerOperate(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucBuzzerNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucBuzzerNum) + HEX2_Q(ucMode) + HEX2_Q(ucTime_ds)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutBuzzerOperate, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutBuzzerOperate(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucBuzzerNum As Byte, ucMode As Byte, ucTime_ds As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucBuzzerNum = ucHEX2_Get(sMsgArg)
    ucMode = ucHEX2_Get(sMsgArg)
    ucTime_ds = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutBuzzerOperate(uiAddress, sEUI64, ucBuzzerNum, ucMode, ucTime_ds)
  End Sub

  Private Sub RaiseEvent_AnsInOutRelayOperate(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucRelayNum As Byte, ByVal ucMode As Byte, ByVal ucTime_ds As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucRelayNum) + HEX2_Q(ucMode) + HEX2_Q(ucTime_ds)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutRelayOperate, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutRelayOperate(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucRelayNum As Byte, ucMode As Byte, ucTime_ds As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucRelayNum = ucHEX2_Get(sMsgArg)
    ucMode = ucHEX2_Get(sMsgArg)
    ucTime_ds = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutRelayOperate(uiAddress, sEUI64, ucRelayNum, ucMode, ucTime_ds)
  End Sub

  Private Sub RaiseEvent_AnsInOutDigitalInputGet(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucDinValue As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucDinValue)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutDigitalInputGet, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutDigitalInputGet(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucDinValue As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucDinValue = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutDigitalInputGet(uiAddress, sEUI64, ucDinValue)
  End Sub

  ''' <summary>
  ''' Same layout as the plain digital input answer. The distinct code 1032 is what sends it to the
  ''' echo handler instead of AnsInOutDigitalInputGet.
  ''' </summary>
  Private Sub RaiseEvent_OnInOutDigitalInputGetEcho(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucDinValue As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucDinValue)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_OnInOutDigitalInputGetEcho, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_OnInOutDigitalInputGetEcho(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucDinValue As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucDinValue = ucHEX2_Get(sMsgArg)
    RaiseEvent OnInOutDigitalInputGetEcho(uiAddress, sEUI64, ucDinValue)
  End Sub

  ''' <summary>
  ''' The LED and relay switch answers all use address, EUI64 and one index byte. They are
  ''' distinguished only by codes 1033 to 1036.
  ''' </summary>
  Private Sub RaiseEvent_AnsInOutLedSwitchOn(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucLedNum As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucLedNum)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutLedSwitchOn, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutLedSwitchOn(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucLedNum As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucLedNum = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutLedSwitchOn(uiAddress, sEUI64, ucLedNum)
  End Sub

  Private Sub RaiseEvent_AnsInOutLedSwitchOff(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucLedNum As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucLedNum)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutLedSwitchOff, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutLedSwitchOff(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucLedNum As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucLedNum = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutLedSwitchOff(uiAddress, sEUI64, ucLedNum)
  End Sub

  Private Sub RaiseEvent_AnsInOutRelaySwitchOn(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucRelayNum As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucRelayNum)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutRelaySwitchOn, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutRelaySwitchOn(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucRelayNum As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucRelayNum = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutRelaySwitchOn(uiAddress, sEUI64, ucRelayNum)
  End Sub

  Private Sub RaiseEvent_AnsInOutRelaySwitchOff(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucRelayNum As Byte)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucRelayNum)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsInOutRelaySwitchOff, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsInOutRelaySwitchOff(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, ucRelayNum As Byte
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    ucRelayNum = ucHEX2_Get(sMsgArg)
    RaiseEvent AnsInOutRelaySwitchOff(uiAddress, sEUI64, ucRelayNum)
  End Sub

  Private Sub RaiseEvent_AnsRtcWrite(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsRtcWrite, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsRtcWrite(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsRtcWrite(uiAddress, sEUI64)
  End Sub

  ''' <summary>
  ''' The time travels as an opaque string. No date parsing or validation happens in either
  ''' direction.
  ''' </summary>
  Private Sub RaiseEvent_AnsRtcRead(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sTime As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + STR_Q(sTime)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsRtcRead, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsRtcRead(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String, sTime As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    sTime = sSTR_Get(sMsgArg)
    RaiseEvent AnsRtcRead(uiAddress, sEUI64, sTime)
  End Sub

#If 1 Then
  ''' <summary>
  ''' The display answer codes run from 1078 to 1081, separate from the 1002 to 1039 block. Each one
  ''' must map to its own handler on the worker side.
  ''' </summary>
  Private Sub RaiseEvent_AnsDisplayWrite(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsDisplayWrite, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsDisplayWrite(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsDisplayWrite(uiAddress, sEUI64)
  End Sub

  Private Sub RaiseEvent_AnsDisplayClear(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsDisplayClear, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsDisplayClear(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsDisplayClear(uiAddress, sEUI64)
  End Sub

  Private Sub RaiseEvent_AnsDisplayBacklitSwitchOn(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsDisplayBacklitSwitchOn, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsDisplayBacklitSwitchOn(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsDisplayBacklitSwitchOn(uiAddress, sEUI64)
  End Sub

  Private Sub RaiseEvent_AnsDisplayBacklitSwitchOff(ByVal uiAddress As UInt32, ByVal sEUI64 As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsDisplayBacklitSwitchOff, sMsg)
  End Sub
  Private Sub KProd_Thread_Event_AnsDisplayBacklitSwitchOff(ByVal sMsgArg As String)
    'Thread: Read Thread Events Message 
    Dim uiAddress As UInt32, sEUI64 As String
    uiAddress = uiHEX4_Get(sMsgArg)
    sEUI64 = sSTR_Get(sMsgArg)
    RaiseEvent AnsDisplayBacklitSwitchOff(uiAddress, sEUI64)
  End Sub
#End If

  ''' <summary>
  ''' Three strings are interleaved with byte fields. The reader for code 1039 must take them back
  ''' in exactly this order: address, EUI64, error code, ATQA, card type, SAK, data.
  ''' </summary>
  Private Sub RaiseEvent_AnsMifareATQA_UID_Get(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucErrCode As Byte, ByVal sATQA As String, ByVal ucCardType As Byte, ByVal ucSAK As Byte, ByVal sData As String)
    'aggiunge l'evento con i dati accodato nella queue cio' che necessita
    Dim sMsg As String
    sMsg = HEX4_Q(uiAddress) + STR_Q(sEUI64) + HEX2_Q(ucErrCode) + STR_Q(sATQA) + HEX2_Q(ucCardType) + HEX2_Q(ucSAK) + STR_Q(sData)
    bMSG_QUEUE_EventPutAndSignal(MSG_QUEUE_TYPE_AnsMifareATQA_UID_Get, sMsg)
  End Sub

#End Region

End Class
