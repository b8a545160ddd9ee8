' Runs one instruction at a time per connected node: it validates the node, sends a frame made of
' the opcode and argument, and tracks progress in the node's ucExeEstat and ucExeSubEstat fields.
' Execution_Instruction_Start arms this state only after SendFrame succeeds. The send-completed,
' send-aborted, receive, timer-tick and disconnect callbacks then move the state forward or end
' it. Each path that ends the instruction raises either answer/done or cancelled. Frames sent
' without full protocol get a third of the configured timeout per attempt and are resent from the
' timer.
Option Explicit On
Option Strict On

Imports KXP_ns
Imports System.Collections.Concurrent

Partial Public Class GalleVex : Implements IDisposable

#Region "Variables for managing the whole adapter functionality"

#End Region

    ''' <summary>
    ''' Returns 0 once the frame is sent and the node's state is armed. Otherwise it returns the
    ''' code of the first failed check, in this order: port open, fast scan done, node found, node
    ''' flags, change-address handler, product support, send.
    ''' </summary>
    Private Function Execution_Instruction_Start(ByVal cIndexByAddressOrEUI64 As Char, ByVal uiAddressTo As UInteger, ByVal sEUI64 As String, ByVal ucOpcode As Byte, ByVal sArg As String, ByVal bAnswerExpected As Boolean, Optional ByVal bForceFullProtocol As Boolean = False) As Byte
        Dim bArgSupported As Boolean
        Dim bOpcodeSupported As Boolean
        Dim bSentUsingFullProtocol As Boolean
        Dim iNodeIdx As Integer
        Dim ucResult As Byte = 0
        Dim sFrame As String

        If Not m_oKXP.IsOpen() Then
            ucResult = 2
        ElseIf Not m_ScanHandler.bFastScanCompletedEventRaised Then
            ucResult = 17
        Else
            ' Any character other than "A" selects lookup by EUI64, and that branch overwrites
            ' uiAddressTo with the found node's address so the send targets it.
            If cIndexByAddressOrEUI64 = "A"c Then
                If Not bSeekFirstNodeConnectedByAddress(uiAddressTo, iNodeIdx) Then
                    ' Returns at once, unlike the other failures, which fall through to the final
                    ' Return.
                    Return 5
                End If
            Else
                If bSeekFirstNodeConnectedByEUI64(sEUI64, iNodeIdx) Then
                    uiAddressTo = m_NodeArray(iNodeIdx).uiAddress
                Else
                    Return 5
                End If
            End If

            If m_NodeArray(iNodeIdx).bIsAddressConflict Then
                ucResult = 6
            ElseIf m_NodeArray(iNodeIdx).bIsEUI64Conflict Then
                ucResult = 7
            ElseIf m_NodeArray(iNodeIdx).uiInhibitTime_ds <> 0 Then
                ucResult = 8
            ElseIf m_NodeArray(iNodeIdx).ucExeEstat <> 0 Then
                ucResult = 9
            ElseIf m_ChgAddrHandler.bExe Then
                ucResult = 13
            Else
                ProductList_InstructionSupported(ucOpcode, m_NodeArray(iNodeIdx).ucKNet_Id, sArg, bOpcodeSupported, bArgSupported)
                If Not bOpcodeSupported Then
                    ucResult = 10
                ElseIf Not bArgSupported Then
                    ucResult = 11
                Else
                    ' This retry budget is consumed by the timer only for frames not sent with
                    ' full protocol. Starting at 3, each timeout subtracts 1: 2 and 1 lead to
                    ' resends, and 0 cancels, giving the first send plus two resends.
                    m_NodeArray(iNodeIdx).uiDataUniqueRetryCnt = 3UI
                    If Not bAnswerExpected Then bForceFullProtocol = True
                    GenerateNewFrameNumber()
                    ' The frame text is the opcode formatted by KLib.Hex2, followed directly by
                    ' sArg; the resend rebuilds the same text from the stored fields.
                    sFrame = KLib.Hex2(ucOpcode) & sArg
                    If Not m_oKXP.SendFrame(uiAddressTo, True, m_NodeArray(iNodeIdx).ucRange, sFrame, m_uiFrameNumber, bSentUsingFullProtocol, bForceFullProtocol) Then
                        ucResult = 12
                    Else
                        If bAnswerExpected Then
                            ' State 1 waits for a matching reply frame, while state 2 ends as soon
                            ' as the send completes.
                            m_NodeArray(iNodeIdx).ucExeEstat = 1
                        Else
                            m_NodeArray(iNodeIdx).ucExeEstat = 2
                        End If
                        ' Sub-state 1 means sent but not yet completed; the completion and abort
                        ' handlers act only from this sub-state.
                        m_NodeArray(iNodeIdx).ucExeSubEstat = 1
                        m_NodeArray(iNodeIdx).bSentUsingFullProtocol = bSentUsingFullProtocol
                        m_NodeArray(iNodeIdx).uiCmd0Cmd1 = uiExecutionInstruction_CalculateCmd0Cmd1ForSendFrame(ucOpcode, sArg)
                        m_NodeArray(iNodeIdx).ucOpcode = ucOpcode
                        m_NodeArray(iNodeIdx).sArg = sArg
                        m_NodeArray(iNodeIdx).uiFrameNumber = m_uiFrameNumber
                        m_NodeArray(iNodeIdx).cIndexByAddressOrEUI64 = cIndexByAddressOrEUI64
                        If Not bSentUsingFullProtocol Then
                            ' Each attempt gets a third of the configured timeout. For example, 30
                            ' ticks gives 10, and 31 gives 10.33, which CUInt rounds to 10.
                            m_NodeArray(iNodeIdx).uiExeTmoTimer = CUInt(m_CfgHandler.uiExecutionTimeout / 3)
                        Else
                            m_NodeArray(iNodeIdx).uiExeTmoTimer = m_CfgHandler.uiExecutionTimeout
                        End If
                        ' Completion is applied right away here, so in state 2 the done event is
                        ' raised before this function returns 0.
                        If Not bSentUsingFullProtocol Then Execution_Instruction_OnSendFrameCompleted(iNodeIdx)
                    End If
                End If
            End If
        End If

        Return ucResult
    End Function

    ''' <summary>
    ''' Resends the stored opcode and argument under the original frame number without forcing full
    ''' protocol. It then applies completion immediately and restarts the per-attempt timer at a
    ''' third of the configured timeout.
    ''' </summary>
    Private Sub Execution_Instruction_Resend_DataUniqueInstruction(ByVal uiNodeIdx As Integer)
        Dim bSentUsingFullProtocol As Boolean = False
        Dim sFrame As String = KLib.Hex2(m_NodeArray(uiNodeIdx).ucOpcode) & m_NodeArray(uiNodeIdx).sArg
        m_oKXP.SendFrame(m_NodeArray(uiNodeIdx).uiAddress, True, m_NodeArray(uiNodeIdx).ucRange, sFrame, m_NodeArray(uiNodeIdx).uiFrameNumber, bSentUsingFullProtocol, False)
        m_NodeArray(uiNodeIdx).ucExeSubEstat = 1
        Execution_Instruction_OnSendFrameCompleted(uiNodeIdx)
        m_NodeArray(uiNodeIdx).uiExeTmoTimer = CUInt(m_CfgHandler.uiExecutionTimeout / 3)
    End Sub

    ''' <summary>
    ''' Counts the timer down only while an instruction is active and the timer is nonzero. At zero,
    ''' a full-protocol frame is cancelled with code 2 at once; otherwise the retry count decides
    ''' between resending and cancelling.
    ''' </summary>
    Private Sub Execution_Instruction_OnTimerForConnectedNodes(ByVal uiNodeIdx As Integer)
        If (m_NodeArray(uiNodeIdx).ucExeEstat = 1 Or m_NodeArray(uiNodeIdx).ucExeEstat = 2) And m_NodeArray(uiNodeIdx).uiExeTmoTimer > 0 Then
            m_NodeArray(uiNodeIdx).uiExeTmoTimer = CUInt(m_NodeArray(uiNodeIdx).uiExeTmoTimer - 1)
            If m_NodeArray(uiNodeIdx).uiExeTmoTimer = 0 Then
                If Not m_NodeArray(uiNodeIdx).bSentUsingFullProtocol Then
                    m_NodeArray(uiNodeIdx).uiDataUniqueRetryCnt = CUInt(m_NodeArray(uiNodeIdx).uiDataUniqueRetryCnt - 1)
                    If m_NodeArray(uiNodeIdx).uiDataUniqueRetryCnt = 0 Then
                        m_NodeArray(uiNodeIdx).ucExeEstat = 0
                        RaiseEvent_InstructionCancelled(m_NodeArray(uiNodeIdx).uiAddress, m_NodeArray(uiNodeIdx).ucRange, m_NodeArray(uiNodeIdx).ucKNet_Id, m_NodeArray(uiNodeIdx).sEUI64, 2)
                    Else
                        Execution_Instruction_Resend_DataUniqueInstruction(uiNodeIdx)
                    End If
                Else
                    m_NodeArray(uiNodeIdx).ucExeEstat = 0
                    RaiseEvent_InstructionCancelled(m_NodeArray(uiNodeIdx).uiAddress, m_NodeArray(uiNodeIdx).ucRange, m_NodeArray(uiNodeIdx).ucKNet_Id, m_NodeArray(uiNodeIdx).sEUI64, 2)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In state 1 this moves the sub-state to 2 so that replies can be matched. In state 2 it ends
    ''' the instruction and reports done, passing the stored uiCmd0Cmd1 value formatted by KLib.Hex4
    ''' in place of a reply frame.
    ''' </summary>
    Private Sub Execution_Instruction_OnSendFrameCompleted(ByVal uiNodeIdx As Integer)
        Select Case m_NodeArray(uiNodeIdx).ucExeEstat
            Case 1
                If m_NodeArray(uiNodeIdx).ucExeSubEstat = 1 Then m_NodeArray(uiNodeIdx).ucExeSubEstat = 2
            Case 2
                If m_NodeArray(uiNodeIdx).ucExeSubEstat = 1 Then
                    m_NodeArray(uiNodeIdx).ucExeEstat = 0
                    Execution_Instruction_RaiseAnswerOrDone(uiNodeIdx, KLib.Hex4(m_NodeArray(uiNodeIdx).uiCmd0Cmd1))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' An abort cancels the instruction with the caller's error code only while the frame is still
    ''' in sub-state 1; an abort arriving after completion is ignored.
    ''' </summary>
    Private Sub Execution_Instruction_OnSendFrameAborted(ByVal uiNodeIdx As Integer, ByVal ucErrCode As Byte)
        If m_NodeArray(uiNodeIdx).ucExeEstat = 1 Or m_NodeArray(uiNodeIdx).ucExeEstat = 2 Then
            If m_NodeArray(uiNodeIdx).ucExeSubEstat = 1 Then
                m_NodeArray(uiNodeIdx).ucExeEstat = 0
                RaiseEvent_InstructionCancelled(m_NodeArray(uiNodeIdx).uiAddress, m_NodeArray(uiNodeIdx).ucRange, m_NodeArray(uiNodeIdx).ucKNet_Id, m_NodeArray(uiNodeIdx).sEUI64, ucErrCode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A frame counts as the instruction's answer only in state 1, after send completion, and when
    ''' bExecution_Instruction_IsExpectedOpcode accepts it. Every other frame, including those
    ''' arriving while idle or in state 2, goes to Execution_Instruction_RaiseEvent.
    ''' </summary>
    Private Sub Execution_Instruction_OnReceiveFrame(ByVal uiNodeIdx As Integer, ByVal bRxBCast As Boolean, ByVal bHandshake As Boolean, ByVal sFrame As String)
        Select Case m_NodeArray(uiNodeIdx).ucExeEstat
            Case 0
                Execution_Instruction_RaiseEvent(uiNodeIdx, sFrame)
            Case 1
                If m_NodeArray(uiNodeIdx).ucExeSubEstat = 2 Then
                    If bExecution_Instruction_IsExpectedOpcode(uiNodeIdx, sFrame) Then
                        m_NodeArray(uiNodeIdx).ucExeEstat = 0
                        Execution_Instruction_RaiseAnswerOrDone(uiNodeIdx, sFrame)
                    Else
                        Execution_Instruction_RaiseEvent(uiNodeIdx, sFrame)
                    End If
                Else
                    Execution_Instruction_RaiseEvent(uiNodeIdx, sFrame)
                End If
            Case 2
                Execution_Instruction_RaiseEvent(uiNodeIdx, sFrame)
        End Select
    End Sub

    ''' <summary>
    ''' An active instruction, in state 1 or 2, is reported cancelled with code 1.
    ''' </summary>
    Private Sub Execution_Instruction_OnNodeDisconnected(ByVal uiNodeIdx As Integer)
        If m_NodeArray(uiNodeIdx).ucExeEstat = 1 Or m_NodeArray(uiNodeIdx).ucExeEstat = 2 Then
            RaiseEvent_InstructionCancelled(m_NodeArray(uiNodeIdx).uiAddress, m_NodeArray(uiNodeIdx).ucRange, m_NodeArray(uiNodeIdx).ucKNet_Id, m_NodeArray(uiNodeIdx).sEUI64, 1)
        End If
    End Sub

End Class
