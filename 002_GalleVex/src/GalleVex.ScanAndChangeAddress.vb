' Runs the periodic network scan, tracks connected nodes through keep-alive countdowns, and drives
' a tick-based state machine that moves one node at a time to a new address. A move is started
' either on request or to clear address conflicts, optionally compacting addresses afterwards.
' NetworkScan_OnTimer issues either broadcast scans or one-address-at-a-time localizes, and
' answers come back through NetworkScan_OnAnsOk, which refreshes or fills slots in m_NodeArray and
' reports conflicts. While the address-change machine in m_ChgAddrHandler runs, it renews a scan
' suspension on every tick and lets only its target node's keep-alive keep counting. It advances
' on callbacks from OnAnsOk and from the send-completed and send-aborted handlers. The start
' functions return a numeric code where 0 means accepted, and a job ends through RaiseDone or
' RaiseCancel, both of which clear bExe.
Option Explicit On

Partial Public Class GalleVex : Implements IDisposable







    '*****************************************************************************************
    '* Network Scan
    '*****************************************************************************************
    Private Sub NetworkScan_OnTimer()
        ' The suspension counts down by one per tick; while it is nonzero the scan block below is
        ' skipped and keep-alives count only for the exception node.
        If m_ScanHandler.uiScanSuspendTimer_ds > 0 Then
            m_ScanHandler.uiScanSuspendTimer_ds -= 1
        End If

        ' When the suspension ends, any keep-alive exception is dropped, so a later suspension
        ' starts with no node exempted until NetworkScan_KeepAliveExceptionWhileSuspend is called
        ' again.
        If m_ScanHandler.uiScanSuspendTimer_ds = 0 Then
            m_ScanHandler.uiKeepAliveExceptionTimer_ds = 0
        ElseIf m_ScanHandler.uiKeepAliveExceptionTimer_ds > 0 Then
            m_ScanHandler.uiKeepAliveExceptionTimer_ds -= 1
        End If

        ' A stop request forces the counter to 2, so the completion block just below fires on this
        ' same tick instead of waiting for two scan periods.
        If m_ScanHandler.bStopFastScan = True And m_ScanHandler.bFastScanCompletedEventRaised = False Then
            m_ScanHandler.bStopFastScan = False
            m_ScanHandler.bFastScanCycleCounter = 2
        End If

        ' bFastScanCompletedEventRaised latches, so auto-range and the FastScanCompleted event
        ' happen once; from 0 the counter reaches 2 after two scan-period expiries. Both start
        ' functions refuse with code 17 until this latch is set.
        If m_ScanHandler.bFastScanCycleCounter > 1 And m_ScanHandler.bFastScanCompletedEventRaised = False Then
            m_ScanHandler.bFastScanCompletedEventRaised = True
            NetworkScan_DoAddressAutoRange()
            RaiseEvent_FastScanCompleted(bAreThereAddressConflicts(), bAreThereEUI64Conflicts())
        End If

        ' A scan timer already at 0 is never reloaded here, so scanning only runs while
        ' uiScanTimer_ds holds a nonzero value.
        If m_ScanHandler.uiScanSuspendTimer_ds = 0 Then
            If m_ScanHandler.uiScanTimer_ds > 0 Then
                m_ScanHandler.uiScanTimer_ds -= 1
                If m_ScanHandler.uiScanTimer_ds = 0 Then
                    ' The reload converts the period to ticks: a 2000 ms period gives 20 ticks
                    ' between scan cycles.
                    m_ScanHandler.uiScanTimer_ds = CUInt(m_ScanHandler.uiScanPeriod_ms \ 100)
                    If m_ScanHandler.bDoBroadcastScan = True Then
                        ' Broadcast mode covers addresses 0 through the user upper address with a
                        ' single request per cycle.
                        m_oKXP.NetworkScan(0, m_ScanHandler.uiUserCFG_UpperAddress, False, 3, m_ScanHandler.uiInterDemuxTime_ms)

                    Else
                        ' Non-broadcast mode only arms the sub-timer here; it counts down in the
                        ' Else branch below, that is, only on ticks where the scan timer is still
                        ' running.
                        m_ScanHandler.uiScanSubTimer_ds = m_ScanHandler.uiInterLocalizeTime_ds
                    End If
                    ' The counter stops at 2, which is the value the fast-scan completion check
                    ' waits for.
                    If m_ScanHandler.bFastScanCycleCounter <= 1 Then
                        m_ScanHandler.bFastScanCycleCounter += 1
                    End If

                Else
                    If m_ScanHandler.bDoBroadcastScan = False Then
                        If m_ScanHandler.uiScanSubTimer_ds > 0 Then
                            m_ScanHandler.uiScanSubTimer_ds -= 1
                            If m_ScanHandler.uiScanSubTimer_ds = 0 Then
                                m_ScanHandler.uiScanSubTimer_ds = m_ScanHandler.uiInterLocalizeTime_ds
                                ' Each sub-timer expiry localizes one address and re-arms the
                                ' sub-timer, so addresses are walked round-robin and the position
                                ' carries over between cycles: with an upper address of 3 the
                                ' order is 0, 1, 2, 3, 0, 1 and so on.
                                m_oKXP.NetworkLocalize(m_ScanHandler.uiScanCurrentAddress, False, 3, False)
                                If m_ScanHandler.uiScanCurrentAddress >= m_ScanHandler.uiUserCFG_UpperAddress Then
                                    m_ScanHandler.uiScanCurrentAddress = 0
                                Else
                                    m_ScanHandler.uiScanCurrentAddress += 1
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    '*****************************************************************************************
    '* Network Scan / KeepAlive management
    '*****************************************************************************************
    Private Sub NetworkScan_OnTimerForConnectedNodes(ByVal uiNodeIdx As Integer)

        ' The inhibit time is taken from uiTime in each answer and counts down here;
        ' Execution_ChangeNodeAddress_Start refuses with code 8 while it is nonzero.
        If m_NodeArray(uiNodeIdx).uiInhibitTime_ds > 0 Then
            m_NodeArray(uiNodeIdx).uiInhibitTime_ds -= 1
        End If

        ' During a scan suspension only the exception node keeps counting, so other nodes are not
        ' dropped just because their answers stopped while scanning paused.
        If NetworkScan_IsAllowedToDiscountKeepAlive(uiNodeIdx) = True Then
            If m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds > 0 Then
                m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds -= 1
                ' Reaching zero means OnAnsOk did not reload the timer within the keep-alive
                ' window; the slot is freed before the execution layer is told about the
                ' disconnection.
                If m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds = 0 Then
                    NetworkScan_DisconnectNode(uiNodeIdx)
                    Execution_Instruction_OnNodeDisconnected(uiNodeIdx)
                End If
            End If
        End If
    End Sub

    Private Sub NetworkScan_OnAnsOk(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64_Last40b As String, ByVal uiTime As UInteger)
        Dim bAddressConflict As Boolean
        Dim bAddressConflictOccurrence As Boolean
        Dim bEUI64Conflict As Boolean
        Dim bEUI64ConflictOccurrence As Boolean
        Dim sEUI64 As String
        Dim uiNodeIdx As Integer

        ' The full EUI64 is the product-list prefix for the reported KNET id followed by the
        ' 40-bit suffix from the answer; ucKNET_Id indexes m_ProductList directly.
        sEUI64 = m_ProductList(ucKNET_Id).sEUI64_First24b + sEUI64_Last40b

        ' A node that is already known (same address, range and EUI64) only gets its keep-alive
        ' and inhibit time refreshed, and it may confirm the address-change localize phase.
        If bSeekNodeConnected(uiAddressFrom, ucRange, sEUI64, uiNodeIdx) Then
            m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds = NetworkScan_GetMaxKeepAliveTime()
            m_NodeArray(uiNodeIdx).uiInhibitTime_ds = uiTime
            Execution_ChangeNodeAddress_OnNodeAlreadyConnectedConfirmation(uiNodeIdx)

        Else

            ' If this answer is the address-change target replying from its new address, its old
            ' slot is freed first. That keeps the node from being flagged as its own EUI64
            ' conflict and lets its new entry reuse the slot.
            If bExecution_ChangeNodeAddress_OnNodeConnected_IsExpectedReconnection(uiAddressFrom, sEUI64) Then
                uiNodeIdx = uiExecution_ChangeNodeAddress_GetNodeIdxOld()
                NetworkScan_DisconnectNode(uiNodeIdx)
            End If

            bAddressConflict = False
            bAddressConflictOccurrence = False

            ' Only the first connected node with the same address is marked. The occurrence flag
            ' is set only when that node was not already marked, so AddressConflictDetected fires
            ' when a conflict first appears rather than on every answer.
            If bSeekFirstNodeConnectedByAddress(uiAddressFrom, uiNodeIdx) Then
                bAddressConflict = True
                If m_NodeArray(uiNodeIdx).bIsAddressConflict = False Then
                    m_NodeArray(uiNodeIdx).bIsAddressConflict = True
                    bAddressConflictOccurrence = True
                End If
            End If

            bEUI64Conflict = False
            bEUI64ConflictOccurrence = False

            ' The same rule applies to EUI64 conflicts, which raises EUI64ConflictDetected once
            ' per newly marked node.
            If bSeekFirstNodeConnectedByEUI64(sEUI64, uiNodeIdx) Then
                bEUI64Conflict = True
                If m_NodeArray(uiNodeIdx).bIsEUI64Conflict = False Then
                    m_NodeArray(uiNodeIdx).bIsEUI64Conflict = True
                    bEUI64ConflictOccurrence = True
                End If
            End If

            ' The new slot inherits the conflict flags, so both nodes of a conflicting pair end up
            ' marked; ucExeEstat 0 marks it as idle for the busy checks in the start functions.
            If bSeekNodeEmpty(uiNodeIdx) Then
                m_NodeArray(uiNodeIdx).uiAddress = uiAddressFrom
                m_NodeArray(uiNodeIdx).ucRange = ucRange
                m_NodeArray(uiNodeIdx).ucKNet_Id = ucKNET_Id
                m_NodeArray(uiNodeIdx).sEUI64 = sEUI64
                m_NodeArray(uiNodeIdx).uiInhibitTime_ds = uiTime
                m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds = NetworkScan_GetMaxKeepAliveTime()
                m_NodeArray(uiNodeIdx).bIsAddressConflict = bAddressConflict
                m_NodeArray(uiNodeIdx).bIsEUI64Conflict = bEUI64Conflict
                m_NodeArray(uiNodeIdx).ucExeEstat = 0
                m_NodeArray(uiNodeIdx).bConnected = True
                RaiseEvent_NodeConnected(uiAddressFrom, ucRange, ucKNET_Id, sEUI64)

                If bAddressConflict = True And bAddressConflictOccurrence = True Then
                    RaiseEvent_AddressConflictDetected(uiAddressFrom)
                End If
                If bEUI64Conflict = True And bEUI64ConflictOccurrence = True Then
                    RaiseEvent_EUI64ConflictDetected(sEUI64)
                End If

            Else
                ' With no free slot, the answer is only reported and nothing is stored for this
                ' node.
                RaiseEvent_NodeConnectionOverflow(uiAddressFrom, ucRange, ucKNET_Id, sEUI64)
            End If

        End If

    End Sub

    Private Function NetworkScan_GetMaxKeepAliveTime() As UInteger
        ' The keep-alive length in ticks is the factor times the scan period in ms, divided by
        ' 100: a factor of 3 with 2000 ms gives 60 ticks, which is three 20-tick scan periods.
        Return CUInt((m_ScanHandler.ucUserCFG_KeepAliveFactor * m_ScanHandler.uiScanPeriod_ms) \ 100)
    End Function

    Private Sub NetworkScan_ReloadAllKeepAliveTimers()
        Dim uiKeepAliveTimer_ds As UInteger
        Dim uiNodeIdx As Integer

        ' The value is computed once; only connected slots are reloaded and empty slots keep
        ' whatever they hold.
        uiKeepAliveTimer_ds = NetworkScan_GetMaxKeepAliveTime()

        For uiNodeIdx = 0 To PROD_NODE_ARRAY_SIZE - 1
            If m_NodeArray(uiNodeIdx).bConnected = True Then
                m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds = uiKeepAliveTimer_ds
            End If
        Next uiNodeIdx

    End Sub

#Region "Keep Alive Suspension"

    Private Sub NetworkScan_Suspend(ByVal uiScanSuspendTime_ds As UInteger)
        ' The argument is a tick count that NetworkScan_OnTimer decrements; the address-change
        ' machine renews it with 5 on every tick it runs.
        m_ScanHandler.uiScanSuspendTimer_ds = uiScanSuspendTime_ds
    End Sub

    Private Sub NetworkScan_Resume()
        ' Scanning resumes on the next NetworkScan_OnTimer tick, which also clears the keep-alive
        ' exception timer because the suspension is now 0.
        m_ScanHandler.uiScanSuspendTimer_ds = 0
    End Sub

    Private Sub NetworkScan_KeepAliveExceptionWhileSuspend(ByVal uiKeepAliveExceptionTimer_ds As Integer, ByVal uiNodeIdx As Integer)
        ' A call made outside a suspension is ignored. Passing 0 removes the exemption, so while
        ' suspended no node's keep-alive counts at all.
        If m_ScanHandler.uiScanSuspendTimer_ds > 0 Then
            m_ScanHandler.uiKeepAliveExceptionTimer_ds = uiKeepAliveExceptionTimer_ds
            m_ScanHandler.uiKeepAliveExceptionNodeIdx = uiNodeIdx
        End If
    End Sub

    Private Function NetworkScan_IsAllowedToDiscountKeepAlive(ByVal uiNodeIdx As Integer) As Boolean
        ' Not suspended: every node counts down. Suspended: only the exception node counts, and
        ' only while the exception timer is above 0.
        If m_ScanHandler.uiScanSuspendTimer_ds > 0 Then
            If m_ScanHandler.uiKeepAliveExceptionTimer_ds = 0 Then
                Return False
            Else
                If m_ScanHandler.uiKeepAliveExceptionNodeIdx = uiNodeIdx Then
                    Return True
                Else
                    Return False
                End If
            End If

        Else
            Return True
        End If
    End Function

#End Region



    '*****************************************************************************************
    '* ExeChgAddr (Node address change for KNET ProductList compatible nodes)
    '*****************************************************************************************
    Private Sub Execution_ChangeNodeAddress_Initiate()
        ' Clears the running flag without raising any done or cancel event.
        m_ChgAddrHandler.bExe = False
    End Sub

    Private Function Execution_SolveAllAddressConflicts_Start(ByVal bDoAddressCompactation As Boolean) As Byte

        ' The checks run in this order, and the first one that fails decides the code: 2 link
        ' closed, 17 fast scan not finished, 7 EUI64 conflicts, 9 busy nodes, 13 address change
        ' running, 14 flash update running.
        If m_oKXP.IsOpen = False Then
            Return 2
        End If

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            Return 17
        End If

        If bAreThereEUI64Conflicts() = True Then
            Return 7
        End If

        If bAreThereBusyNodes() = True Then
            Return 9
        End If

        If m_ChgAddrHandler.bExe = True Then
            Return 13
        End If

        If m_UpdateFlashHandler.bExe = True Then
            Return 14
        End If

        ' Mode 4 selects the solve-all path. The per-node fields are filled in later by the state
        ' machine, once for each node it decides to move.
        m_ChgAddrHandler.bExe = True
        m_ChgAddrHandler.ucExeEstat = 4
        m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_START
        m_ChgAddrHandler.uiExeTmoTimer = PROD_EXE_TMO_DEF
        m_ChgAddrHandler.uiExeEfficiencyTmoTimer = 0
        m_ChgAddrHandler.bDoAddressCompactation = bDoAddressCompactation

        Return 0

    End Function

    ''' <summary>
    ''' A cIndexByAddressOrEUI64 of "A" looks up by uiAddressTo and any other character looks up by
    ''' sEUI64. The parameter that was not used for the lookup is overwritten from the slot that was
    ''' found.
    ''' </summary>
    Private Function Execution_ChangeNodeAddress_Start(ByVal cIndexByAddressOrEUI64 As Char, ByVal uiAddressTo As UInteger, ByVal sEUI64 As String, ByVal uiAddressNew As UInteger) As Byte
        Dim uiNodeIdxOld As Integer
        Dim uiNodeIdxNew As Integer
        Dim ucRet As Byte

        ucRet = 0

        If m_oKXP.IsOpen = False Then
            ucRet = 2
            GoTo L_Exit
        End If

        If m_ScanHandler.bFastScanCompletedEventRaised = False Then
            ucRet = 17
            GoTo L_Exit
        End If

        If cIndexByAddressOrEUI64 = "A"c Then
            If bSeekFirstNodeConnectedByAddress(uiAddressTo, uiNodeIdxOld) = True Then
                sEUI64 = m_NodeArray(uiNodeIdxOld).sEUI64
            Else
                ucRet = 5
                GoTo L_Exit
            End If
        Else
            If bSeekFirstNodeConnectedByEUI64(sEUI64, uiNodeIdxOld) = True Then
                uiAddressTo = m_NodeArray(uiNodeIdxOld).uiAddress
            Else
                ucRet = 5
                GoTo L_Exit
            End If
        End If

        If m_NodeArray(uiNodeIdxOld).bIsEUI64Conflict = True Then
            ucRet = 7
            GoTo L_Exit
        End If

        ' An address conflict is refused only for lookups by address, because the address then
        ' matches more than one node. A lookup by EUI64 is unambiguous, so a node in an address
        ' conflict can still be moved that way.
        If cIndexByAddressOrEUI64 = "A"c Then
            If m_NodeArray(uiNodeIdxOld).bIsAddressConflict = True Then
                ucRet = 6
                GoTo L_Exit
            End If
        Else
            'none
        End If

        If m_NodeArray(uiNodeIdxOld).uiInhibitTime_ds <> 0 Then
            ucRet = 8
            GoTo L_Exit
        End If

        If m_NodeArray(uiNodeIdxOld).ucExeEstat <> 0 Then
            ucRet = 9
            GoTo L_Exit
        End If

        If m_ChgAddrHandler.bExe = True Then
            ucRet = 13
            GoTo L_Exit
        End If

        If m_UpdateFlashHandler.bExe = True Then
            ucRet = 14
            GoTo L_Exit
        End If

        ' The new address must lie within 1 to PROD_SCAN_UPPER_ADDRESS_MAX (0 gives 15) and must
        ' not belong to any connected node (otherwise 16).
        If uiAddressNew < 1 Or uiAddressNew > PROD_SCAN_UPPER_ADDRESS_MAX Then
            ucRet = 15
            GoTo L_Exit
        End If

        If bSeekFirstNodeConnectedByAddress(uiAddressNew, uiNodeIdxNew) = True Then
            ucRet = 16
            GoTo L_Exit
        End If

        ' Mode 3 is the single-node path. The node slot is given the same mode as a busy mark, and
        ' its keep-alive is refreshed so it is not dropped just as the job begins.
        m_ChgAddrHandler.bExe = True
        m_ChgAddrHandler.ucExeEstat = 3
        m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_START
        m_ChgAddrHandler.uiExeTmoTimer = PROD_EXE_TMO_DEF
        m_ChgAddrHandler.uiExeEfficiencyTmoTimer = 0
        m_ChgAddrHandler.bDoAddressCompactation = False
        m_ChgAddrHandler.uiAddressOld = uiAddressTo
        m_ChgAddrHandler.uiAddressNew = uiAddressNew
        m_ChgAddrHandler.sEUI64 = sEUI64
        m_ChgAddrHandler.uiNodeIdxOld = uiNodeIdxOld
        m_NodeArray(uiNodeIdxOld).ucExeEstat = m_ChgAddrHandler.ucExeEstat
        m_NodeArray(uiNodeIdxOld).uiKeepAliveTimer_ds = NetworkScan_GetMaxKeepAliveTime()

' Every refusal jumps here; the handler and node are left untouched unless the code is 0.
L_Exit:
        Return ucRet

    End Function

    Private Sub Execution_ChangeNodeAddress_OnTimer()
        Dim sEUI64_Last40b As String
        Dim sPayload As String
        Dim uiAddressNew As UInteger
        Dim uiAddressHighest As UInteger
        Dim uiNodeIdx As Integer
        Dim bExe_ChangeNodeAddress_Send As Boolean

        ' The machine advances one step per call and only while a job is running.
        If m_ChgAddrHandler.bExe = False Then
            Exit Sub
        End If

        ' The overall timeout is reloaded at each phase start and on localize confirmation; when
        ' it expires, the job is cancelled with code 2.
        If m_ChgAddrHandler.uiExeTmoTimer > 0 Then
            m_ChgAddrHandler.uiExeTmoTimer -= 1
            If m_ChgAddrHandler.uiExeTmoTimer = 0 Then
                Execution_ChangeNodeAddress_RaiseCancel(2)
                LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: uiExeTmoTimer timeout")
            End If
        End If

        ' This timer is armed only after a solve-all move finishes (200 ticks), so each following
        ' move must complete within that time or the whole job is cancelled with code 2.
        If m_ChgAddrHandler.uiExeEfficiencyTmoTimer > 0 Then
            m_ChgAddrHandler.uiExeEfficiencyTmoTimer -= 1
            If m_ChgAddrHandler.uiExeEfficiencyTmoTimer = 0 Then
                Execution_ChangeNodeAddress_RaiseCancel(2)
                LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: uiExeEfficiencyTmoTimer timeout")
            End If
        End If

        If m_ChgAddrHandler.uiAuxTimer > 0 Then
            m_ChgAddrHandler.uiAuxTimer -= 1
        End If

        ' Renewing a 5-tick suspension on every tick keeps the normal scan off while the job runs
        ' and for 5 more ticks after it ends.
        NetworkScan_Suspend(5)


        Select Case m_ChgAddrHandler.ucExeSubEstat
            Case PROD_EXE_SUBESTAT_CHGADDR_START

                Select Case m_ChgAddrHandler.ucExeEstat

                    Case 4

                        If bAreThereEUI64Conflicts() = False Then
                            ' In solve-all mode, each pass takes the first node with an address
                            ' conflict and moves it to the lowest free address; running out of
                            ' free addresses cancels with code 7.
                            If bGetNodeIdxOfFirstAddressConflictOccurrence(uiNodeIdx) = True Then
                                If bGetLowestFreeAddress(uiAddressNew) = True Then
                                    m_ChgAddrHandler.ucExeSubEstat = 4
                                    m_ChgAddrHandler.uiAddressOld = m_NodeArray(uiNodeIdx).uiAddress
                                    m_ChgAddrHandler.uiAddressNew = uiAddressNew
                                    m_ChgAddrHandler.sEUI64 = m_NodeArray(uiNodeIdx).sEUI64
                                    m_ChgAddrHandler.uiNodeIdxOld = uiNodeIdx
                                    m_ChgAddrHandler.uiExeTmoTimer = PROD_EXE_TMO_DEF
                                    ' This allows three retries after the first send, shared by
                                    ' immediate send failures and aborted frames, for up to four
                                    ' send attempts.
                                    m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter = 3
                                    m_NodeArray(uiNodeIdx).ucExeEstat = m_ChgAddrHandler.ucExeEstat
                                Else
                                    Execution_ChangeNodeAddress_RaiseCancel(7)
                                    LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_START, KConst.EVENTRET_CANCEL_NOFREEADDRESSESLEFT")
                                End If
                            Else
                                ' Without compaction, finding no conflicts left ends the job
                                ' successfully.
                                If m_ChgAddrHandler.bDoAddressCompactation = False Then

                                    Execution_ChangeNodeAddress_RaiseDone()
                                Else
                                    'visto que nao ha EUI64conflicts, posso fazer o compacting, 
                                    'como soh eh possivel mover 1 node ao mesmo tempo precisaremos rodar
                                    'varias vezes para fazer todos os movimentos possiveis e necessarios
                                    If bGetLowestFreeAddress(uiAddressNew) = True And bGetHighestUsedAddress(uiAddressHighest) = True Then
                                        ' If the lowest free address is 3 and the highest used is
                                        ' 5, the node at 5 moves to 3. Passes continue until the
                                        ' lowest free address is no longer below the highest used
                                        ' one.
                                        If uiAddressNew < uiAddressHighest Then
                                            bSeekFirstNodeConnectedByAddress(uiAddressHighest, uiNodeIdx)
                                            m_ChgAddrHandler.ucExeSubEstat = 4
                                            m_ChgAddrHandler.uiAddressOld = m_NodeArray(uiNodeIdx).uiAddress
                                            m_ChgAddrHandler.uiAddressNew = uiAddressNew
                                            m_ChgAddrHandler.sEUI64 = m_NodeArray(uiNodeIdx).sEUI64
                                            m_ChgAddrHandler.uiNodeIdxOld = uiNodeIdx
                                            m_ChgAddrHandler.uiExeTmoTimer = PROD_EXE_TMO_DEF
                                            m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter = 3
                                            m_NodeArray(uiNodeIdx).ucExeEstat = m_ChgAddrHandler.ucExeEstat
                                        Else
                                            Execution_ChangeNodeAddress_RaiseDone()
                                        End If
                                    Else
                                        Execution_ChangeNodeAddress_RaiseDone()
                                    End If
                                End If
                            End If
                        Else
                            Execution_ChangeNodeAddress_RaiseCancel(6)
                            LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_START, KConst.EVENTRET_CANCEL_EUI64UNICITYLOST")
                        End If


                    Case 3
                        ' The single-node path already knows its node from Start; here it only
                        ' rechecks EUI64 uniqueness across the network.
                        If bAreThereEUI64Conflicts() = False Then
                            m_ChgAddrHandler.ucExeSubEstat = 4
                            m_ChgAddrHandler.uiExeTmoTimer = PROD_EXE_TMO_DEF
                            m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter = 3
                            uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld
                            m_NodeArray(uiNodeIdx).ucExeEstat = m_ChgAddrHandler.ucExeEstat
                        Else
                            Execution_ChangeNodeAddress_RaiseCancel(6)
                            LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_START, KConst.EVENTRET_CANCEL_EUI64UNICITYLOST")
                        End If

                End Select


            Case 4
                uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld

                ' The target gets 30 ticks to answer. The 36-tick exception lets its keep-alive
                ' count during the suspension, so a silent target is disconnected, and
                ' PREPAREBURST then sees that.
                m_NodeArray(uiNodeIdx).uiKeepAliveTimer_ds = 30
                NetworkScan_KeepAliveExceptionWhileSuspend(36, uiNodeIdx)

                m_ChgAddrHandler.uiAuxTimer = 0
                m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST

            Case PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST
                uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld

                ' The loop waits here between bursts until uiAuxTimer reaches 0. Meanwhile, a
                ' matching answer through OnNodeAlreadyConnectedConfirmation jumps straight to the
                ' send state.
                If m_NodeArray(uiNodeIdx).bConnected = True Then
                    If m_NodeArray(uiNodeIdx).bIsEUI64Conflict = False Then
                        If m_ChgAddrHandler.uiAuxTimer = 0 Then
                            m_ChgAddrHandler.uiAuxCounter = 3
                            m_ChgAddrHandler.ucExeSubEstat = 6
                        End If
                    Else
                        Execution_ChangeNodeAddress_RaiseCancel(6)
                        LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST, KConst.EVENTRET_CANCEL_EUI64UNICITYLOST")
                    End If
                Else
                    ' Losing the target cancels a single-node job with code 1, while solve-all
                    ' goes back to START to pick a node again.
                    Select Case m_ChgAddrHandler.ucExeEstat
                        Case 3
                            Execution_ChangeNodeAddress_RaiseCancel(1)
                            LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST, KConst.EVENTRET_CANCEL_DISCONNECTION")

                        Case 4
                            m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_START
                    End Select
                End If

            Case 6
                ' Three inhibit frames are sent, one per tick, followed by a localize of the
                ' node's address; the 6-tick aux timer makes PREPAREBURST wait before the next
                ' burst.
                If m_ChgAddrHandler.uiAuxCounter > 0 Then
                    m_ChgAddrHandler.uiAuxCounter -= 1
                    uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld
                    ' Characters 7 to 16 are the suffix that OnAnsOk appended after the
                    ' product-list prefix, provided that prefix is six characters long.
                    sEUI64_Last40b = Mid(m_NodeArray(uiNodeIdx).sEUI64, 7, 10)
                    m_oKXP.NodeInhibit(m_NodeArray(uiNodeIdx).uiAddress, False, 3, m_NodeArray(uiNodeIdx).ucKNet_Id, sEUI64_Last40b, PROD_CHGADDR_INHIBIT_DURATION_ds)
                Else
                    uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld
                    m_oKXP.NetworkLocalize(m_NodeArray(uiNodeIdx).uiAddress, True, m_NodeArray(uiNodeIdx).ucRange, True)

                    m_ChgAddrHandler.uiAuxTimer = 6
                    m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST
                End If

            Case PROD_EXE_SUBESTAT_CHGADDR_CHANGENODEADDRESS_SEND
                uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld

                NetworkScan_KeepAliveExceptionWhileSuspend(0, uiNodeIdx)   'do not allow keepalive reduction while sending, since this is a reliable phase

                ' A fresh frame number is saved on the node's slot and passed to SendFrame along
                ' with the payload.
                GenerateNewFrameNumber()

                m_NodeArray(uiNodeIdx).uiFrameNumber = m_uiFrameNumber
                ' The payload is the value 3 followed by the new address, formatted by KLib.Hex2
                ' and KLib.Hex4.
                sPayload = KLib.Hex2(CByte(3)) + KLib.Hex4(m_ChgAddrHandler.uiAddressNew)
                If m_oKXP.SendFrame(m_NodeArray(uiNodeIdx).uiAddress, True, m_NodeArray(uiNodeIdx).ucRange, sPayload, m_NodeArray(uiNodeIdx).uiFrameNumber, bExe_ChangeNodeAddress_Send, True) = True Then
                    ' Sub-state 8 waits for OnSendFrameCompleted or OnSendFrameAborted.
                    m_ChgAddrHandler.ucExeSubEstat = 8
                Else
                    '!!!WARNING: KXP overloaded or eventreturned an error

                    If m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter > 0 Then
                        ' A retry goes back through sub-state 4, so the keep-alive window and the
                        ' inhibit/localize burst are redone before the next send.
                        m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter -= 1
                        m_ChgAddrHandler.ucExeSubEstat = 4
                    Else
                        ' Once retries are exhausted, solve-all returns to START and a single-node
                        ' job is cancelled with code 5.
                        Select Case m_ChgAddrHandler.ucExeEstat
                            Case 4
                                m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_START

                            Case 3
                                Execution_ChangeNodeAddress_RaiseCancel(5)
                                LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_CHANGENODEADDRESS_SEND, KConst.EVENTRET_CANCEL_TXRETRYEXHAUSTED")
                        End Select
                    End If
                End If


            Case 9
                ' After the node reset wait set in OnSendFrameCompleted, the new address is
                ' localized every 2 ticks until
                ' bExecution_ChangeNodeAddress_OnNodeConnected_IsExpectedReconnection sees the
                ' node there and moves to 10.
                If m_ChgAddrHandler.uiAuxTimer = 0 Then
                    m_ChgAddrHandler.uiAuxTimer = 2
                    uiNodeIdx = m_ChgAddrHandler.uiNodeIdxOld

                    m_oKXP.NetworkLocalize(m_ChgAddrHandler.uiAddressNew, True, m_NodeArray(uiNodeIdx).ucRange, True)
                End If

            Case 10
                ' A single localize is sent to the old address, followed by a 3-tick wait in
                ' sub-state 11.
                m_oKXP.NetworkLocalize(m_ChgAddrHandler.uiAddressOld, False, 3, False)
                m_ChgAddrHandler.uiAuxTimer = 3
                m_ChgAddrHandler.ucExeSubEstat = 11

            Case 11
                If m_ChgAddrHandler.uiAuxTimer = 0 Then
                    ' A single-node job finishes here, while solve-all arms the efficiency timer
                    ' and returns to START for its next move.
                    If m_ChgAddrHandler.ucExeEstat = 3 Then
                        Execution_ChangeNodeAddress_RaiseDone()
                    End If
                    If m_ChgAddrHandler.ucExeEstat = 4 Then
                        m_ChgAddrHandler.uiExeEfficiencyTmoTimer = 200
                        m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_START
                    End If
                End If

        End Select

    End Sub

    Private Sub Execution_ChangeNodeAddress_OnTimerForConnectedNodes(ByVal uiNodeIdx As Integer)
        If m_ChgAddrHandler.bExe = False Then
            ' With no job running, leftover 3 or 4 marks are cleared on each tick; RaiseDone and
            ' solve-all cancels leave these marks on the slots, and any other ucExeEstat value is
            ' left untouched.
            If m_NodeArray(uiNodeIdx).ucExeEstat = 3 Or m_NodeArray(uiNodeIdx).ucExeEstat = 4 Then
                m_NodeArray(uiNodeIdx).ucExeEstat = 0
            End If
        End If
    End Sub

    Private Sub Execution_ChangeNodeAddress_OnSendFrameCompleted(ByVal uiNodeIdx As Integer)
        If m_ChgAddrHandler.bExe = True Then
            If m_ChgAddrHandler.ucExeEstat = 3 Or m_ChgAddrHandler.ucExeEstat = 4 Then
                If m_ChgAddrHandler.ucExeSubEstat = 8 Then
                    ' The reset wait comes from the product entry for the node's KNET id; the
                    ' callback is ignored outside sub-state 8.
                    m_ChgAddrHandler.uiAuxTimer = m_ProductList(m_NodeArray(uiNodeIdx).ucKNet_Id).uiNodeResetTime_ds
                    m_ChgAddrHandler.ucExeSubEstat = 9
                End If
            End If
        End If
    End Sub

    Private Sub Execution_ChangeNodeAddress_OnSendFrameAborted(ByVal uiNodeIdx As Integer, ucErrCode As Byte)

        If m_ChgAddrHandler.bExe = True Then
            ' An abort uses the same retry counter as immediate send failures; when exhausted, a
            ' single-node job is cancelled with the error code from the abort.
            If m_ChgAddrHandler.ucExeSubEstat = 8 Then

                If m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter > 0 Then
                    m_ChgAddrHandler.uiSENDCHANGEADDRESS_RetryCounter -= 1
                    m_ChgAddrHandler.ucExeSubEstat = 4
                Else
                    Select Case m_ChgAddrHandler.ucExeEstat
                        Case 4
                            m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_START

                        Case 3
                            Execution_ChangeNodeAddress_RaiseCancel(ucErrCode)
                            LOG_SaveLog("Execution_ChangeNodeAddress_OnTimer: PROD_EXE_SUBESTAT_CHGADDR_CHANGENODEADDRESS_SEND, KConst.EVENTRET_CANCEL_TXRETRYEXHAUSTED")

                    End Select
                End If

            End If
        End If
    End Sub

    Private Sub Execution_ChangeNodeAddress_OnNodeAlreadyConnectedConfirmation(ByVal uiNodeIdx As Integer)
        If m_ChgAddrHandler.bExe = True Then
            ' This applies only during the inhibit/localize loop, and the node must answer from
            ' the old address with the target EUI64; the job then moves to the send state with a
            ' fresh timeout.
            If m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST Or m_ChgAddrHandler.ucExeSubEstat = 6 Then
                If m_NodeArray(uiNodeIdx).sEUI64 = m_ChgAddrHandler.sEUI64 And m_NodeArray(uiNodeIdx).uiAddress = m_ChgAddrHandler.uiAddressOld Then
                    m_ChgAddrHandler.ucExeSubEstat = PROD_EXE_SUBESTAT_CHGADDR_CHANGENODEADDRESS_SEND
                    m_ChgAddrHandler.uiExeTmoTimer = PROD_EXE_TMO_DEF
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This has a side effect: a match in sub-state 9 advances the machine to 10, and True is
    ''' returned only then, so OnAnsOk frees the old slot once; a match in any other sub-state
    ''' returns False.
    ''' </summary>
    Private Function bExecution_ChangeNodeAddress_OnNodeConnected_IsExpectedReconnection(ByVal uiAddressFrom As UInteger, ByVal sEUI64 As String) As Boolean
        Dim bIsExpectedReconnection As Boolean
        bIsExpectedReconnection = False
        If m_ChgAddrHandler.bExe = True Then
            If sEUI64 = m_ChgAddrHandler.sEUI64 And uiAddressFrom = m_ChgAddrHandler.uiAddressNew Then
                Select Case m_ChgAddrHandler.ucExeSubEstat
                    Case 9
                        m_ChgAddrHandler.ucExeSubEstat = 10
                        bIsExpectedReconnection = True
                End Select
            End If
        End If

        Return bIsExpectedReconnection

    End Function

    Private Sub Execution_ChangeNodeAddress_RaiseDone()

        ' Both modes clear bExe and re-run auto-range, because the set of used addresses has
        ' changed; any other mode value leaves everything unchanged.
        Select Case m_ChgAddrHandler.ucExeEstat
            Case 3
                m_ChgAddrHandler.bExe = False
                NetworkScan_DoAddressAutoRange()
                RaiseEvent_ChangeNodeAddressDone()

            Case 4
                m_ChgAddrHandler.bExe = False
                NetworkScan_DoAddressAutoRange()
                RaiseEvent_SolveAllAddressConflictsDone()

        End Select

    End Sub

    Private Sub Execution_ChangeNodeAddress_RaiseCancel(ucErrCode As Byte)

        ' Single-node mode also clears the target's busy mark if it is still connected, while
        ' solve-all leaves its marks to the per-node sweep in OnTimerForConnectedNodes.
        Select Case m_ChgAddrHandler.ucExeEstat
            Case 3
                m_ChgAddrHandler.bExe = False
                If m_NodeArray(m_ChgAddrHandler.uiNodeIdxOld).bConnected = True Then
                    m_NodeArray(m_ChgAddrHandler.uiNodeIdxOld).ucExeEstat = 0
                End If
                RaiseEvent_ChangeNodeAddressCancelled(ucErrCode)

            Case 4
                m_ChgAddrHandler.bExe = False
                RaiseEvent_SolveAllAddressConflictsCancelled(ucErrCode)

        End Select

    End Sub

    Private Function uiExecution_ChangeNodeAddress_GetNodeIdxOld() As Integer
        ' NetworkScan_OnAnsOk uses this to find the slot to free when the target reappears at its
        ' new address.
        Return m_ChgAddrHandler.uiNodeIdxOld
    End Function

End Class
