Option Strict On
Option Explicit On

Imports System.Threading

' KXP is the transport between GalleVex and the nodes, over UDP (UDPClient) or a serial line
' (SerialCom). The stand-in node in stubs/ speaks the same.
'
' Wire format: plain ASCII packets, one a line, fields separated by commas, each line ended by LF.
' Numbers are decimal; flags are 0 or 1; <hex> is the frame's hex text.
'   host -> nodes
'     S,<from>,<to>,<strict>,<range>,<interdemux ms>   scan: each node with an address in from..to
'                                   answers N, (address - from) x interdemux ms after the scan
'     L,<address>,<strict>,<range>,<ack>               localize: the node(s) at that address answer N
'     I,<address>,<strict>,<range>,<knetId>,<eui40>,<time ds>   inhibit: every node at that address
'                                   whose id or EUI64 differs stays quiet for that time
'     D,<address>,<strict>,<range>,<frame#>,<full>,<frag#>,<frags>,<hex>   a frame or one fragment
'   nodes -> host
'     N,<address>,<range>,<knetId>,<eui40>,<time ds>   answer to S or L (time: inhibit time left)
'     A,<address>,<frame#>                             acknowledges a full-protocol frame once all
'                                   its fragments arrived; sent before any answer to that frame
'     D,<address>,<range>,<bcast>,<handshake>,<frame#>,<frag#>,<frags>,<hex>   a frame from a node
' Strict: only nodes of exactly that range answer; otherwise nodes of that range or lower.
' A frame longer than KXP_FRAG_LEN hex characters goes in fragments (frag# from 0), joined again
' by KXPFragContainer. Short frames go fire-and-forget; a frame that is forced to the full protocol
' or that needs fragments is resent every KXP_RETRY_ms until acknowledged, KXP_RETRIES times at
' most, then SendFrameAborted(KXP_ERR_NOACK).

Namespace Global.KOSCommon

    Friend Class KXP

        Public Const KXP_FRAG_LEN As Integer = 900
        Public Const KXP_RETRY_ms As Integer = 300
        Public Const KXP_RETRIES As Integer = 4
        Public Const KXP_ERR_NOACK As Byte = 3

        Public Event Log(ByVal sInfo As String)
        Public Event AnsNetwork_Ok(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64_Last40b As String, ByVal uiTime As UInteger)
        Public Event AnsNetwork_Fail(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64_Last40b As String, ByVal uiTime As UInteger)
        Public Event SendFrameCompleted(ByVal uiAddressTo As UInteger, ByVal uiFrameNumber As UInteger)
        Public Event SendFrameAborted(ByVal uiAddressTo As UInteger, ByVal uiFrameNumber As UInteger, ByVal ucErrCode As Byte)
        Public Event ReceiveFrame(ByVal uiAddressFrom As UInteger, ByVal ucRange As Byte, ByVal bRxBCast As Boolean, ByVal bHandshake As Boolean, ByVal sFrame As String)

        Private Class PendingFrame
            Public uiAddress As UInteger
            Public uiFrameNumber As UInteger
            Public lPackets As List(Of String)
            Public iTries As Integer
        End Class

        Private WithEvents m_oUDP As Global.GalleVex.UDPClient
        Private WithEvents m_oSerial As Global.GalleVex.SerialCom
        Private ReadOnly m_oLock As New Object
        Private ReadOnly m_lRemote As New List(Of String)
        Private ReadOnly m_dPending As New Dictionary(Of String, PendingFrame)
        Private ReadOnly m_dInUseIp As New Dictionary(Of UInteger, String)
        Private ReadOnly m_oFrags As New KXPFragContainer
        Private m_sSerialBuffer As String = ""
        Private m_oRetryTimer As Timer

        Public Sub New()
            m_oRetryTimer = New Timer(AddressOf OnRetryTimer, Nothing, KXP_RETRY_ms, KXP_RETRY_ms)
        End Sub

        Public Function IsOpen() As Boolean
            Return (m_oUDP IsNot Nothing AndAlso m_oUDP.IsOpen()) OrElse (m_oSerial IsNot Nothing AndAlso m_oSerial.IsOpen())
        End Function

        ''' <summary>
        ''' Returns SerialCom's code: 0, &amp;HFB if a port is already open, &amp;HFD if it cannot open.
        ''' </summary>
        Public Function OpenPortCom(ByVal uiPortNumber As UInteger, ByVal uiBaudRate As UInteger) As Byte
            If IsOpen() Then Return &HFB
            m_oSerial = New Global.GalleVex.SerialCom
            m_sSerialBuffer = ""
            Dim ucRet As Byte = m_oSerial.Connect(uiPortNumber & "," & uiBaudRate & ",n,8,1")
            RaiseEvent Log("KXP OpenPortCom COM" & uiPortNumber & " " & uiBaudRate & ": " & ucRet)
            Return ucRet
        End Function

        ''' <summary>
        ''' Returns UDPClient's code: 0, &amp;HFB if a port is already open, &amp;HFC or &amp;HFD.
        ''' </summary>
        Public Function OpenPortUDP(ByVal sRemoteIp As String, ByVal sSubNetMask As String, ByVal uiLocalPort As UInteger, ByVal uiRemotePort As UInteger) As Byte
            If IsOpen() Then Return &HFB
            m_oUDP = New Global.GalleVex.UDPClient
            m_lRemote.Clear()
            m_lRemote.Add(sRemoteIp)
            Dim ucRet As Byte = m_oUDP.ConnectSmart(Global.GalleVex.UDPClient.UDP_CLI_REMOTEADDRESSLISTMODE_UNICAST, m_lRemote, sSubNetMask, CInt(uiRemotePort), CInt(uiLocalPort))
            RaiseEvent Log("KXP OpenPortUDP " & sRemoteIp & ":" & uiRemotePort & " local " & uiLocalPort & ": " & ucRet)
            Return ucRet
        End Function

        ''' <summary>
        ''' Returns the port's Disconnect code, or 1 when no port is open.
        ''' </summary>
        Public Function ClosePort() As Byte
            Dim ucRet As Byte = 1
            If m_oUDP IsNot Nothing AndAlso m_oUDP.IsOpen() Then ucRet = m_oUDP.Disconnect()
            If m_oSerial IsNot Nothing AndAlso m_oSerial.IsOpen() Then ucRet = m_oSerial.Disconnect()
            SyncLock m_oLock
                m_dPending.Clear()
            End SyncLock
            Return ucRet
        End Function

        Public Sub Abort()
            If m_oRetryTimer IsNot Nothing Then m_oRetryTimer.Dispose()
            m_oRetryTimer = Nothing
            ClosePort()
        End Sub

        Public Sub NetworkScan(ByVal uiFrom As UInteger, ByVal uiTo As UInteger, ByVal bRangeStrict As Boolean, ByVal ucRange As Byte, ByVal uiInterDemuxTime_ms As UInteger)
            If Not bSend("S," & uiFrom & "," & uiTo & "," & Flag(bRangeStrict) & "," & ucRange & "," & uiInterDemuxTime_ms) Then
                RaiseEvent AnsNetwork_Fail(uiFrom, ucRange, 0, "", 0)
            End If
        End Sub

        Public Sub NetworkLocalize(ByVal uiAddress As UInteger, ByVal bRangeStrict As Boolean, ByVal ucRange As Byte, ByVal bAck As Boolean)
            If Not bSend("L," & uiAddress & "," & Flag(bRangeStrict) & "," & ucRange & "," & Flag(bAck)) Then
                RaiseEvent AnsNetwork_Fail(uiAddress, ucRange, 0, "", 0)
            End If
        End Sub

        Public Sub NodeInhibit(ByVal uiAddress As UInteger, ByVal bRangeStrict As Boolean, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64_Last40b As String, ByVal uiTime_ds As UInteger)
            bSend("I," & uiAddress & "," & Flag(bRangeStrict) & "," & ucRange & "," & ucKNET_Id & "," & sEUI64_Last40b & "," & uiTime_ds)
        End Sub

        ''' <summary>
        ''' False when no port is open or the first send fails. With the full protocol, one
        ''' SendFrameCompleted or SendFrameAborted follows for uiFrameNumber.
        ''' </summary>
        Public Function SendFrame(ByVal uiAddressTo As UInteger, ByVal bRangeStrict As Boolean, ByVal ucRange As Byte, ByVal sFrame As String, ByVal uiFrameNumber As UInteger, ByRef bSentUsingFullProtocol As Boolean, ByVal bForceFullProtocol As Boolean) As Boolean
            If Not IsOpen() Then Return False
            Dim iFrags As Integer = Math.Max(1, (Len(sFrame) + KXP_FRAG_LEN - 1) \ KXP_FRAG_LEN)
            Dim bFull As Boolean = bForceFullProtocol OrElse iFrags > 1
            Dim oPending As New PendingFrame With {.uiAddress = uiAddressTo, .uiFrameNumber = uiFrameNumber, .lPackets = New List(Of String), .iTries = 1}
            For i As Integer = 0 To iFrags - 1
                oPending.lPackets.Add("D," & uiAddressTo & "," & Flag(bRangeStrict) & "," & ucRange & "," & uiFrameNumber & "," & Flag(bFull) & "," & i & "," & iFrags & "," & Mid(sFrame, i * KXP_FRAG_LEN + 1, KXP_FRAG_LEN))
            Next
            bSentUsingFullProtocol = bFull
            SyncLock m_oLock
                If bFull Then m_dPending(uiAddressTo & "," & uiFrameNumber) = oPending
                For Each sPacket As String In oPending.lPackets
                    If Not bSend(sPacket) Then
                        m_dPending.Remove(uiAddressTo & "," & uiFrameNumber)
                        Return False
                    End If
                Next
            End SyncLock
            Return True
        End Function

        Public Sub GetNodeInUseIpAddress(ByVal uiAddress As UInteger, ByRef sInUseIpAddress As String)
            SyncLock m_oLock
                If Not m_dInUseIp.TryGetValue(uiAddress, sInUseIpAddress) Then sInUseIpAddress = ""
            End SyncLock
        End Sub

        Private Shared Function Flag(ByVal b As Boolean) As String
            Return If(b, "1", "0")
        End Function

        Private Function bSend(ByVal sPacket As String) As Boolean
            If m_oUDP IsNot Nothing AndAlso m_oUDP.IsOpen() Then Return m_oUDP.bSendDataSmart(sPacket & vbLf, m_lRemote)
            If m_oSerial IsNot Nothing AndAlso m_oSerial.IsOpen() Then Return m_oSerial.SendData(sPacket & vbLf) = 0
            Return False
        End Function

        Private Sub OnRetryTimer(ByVal oState As Object)
            Dim lAborted As New List(Of PendingFrame)
            SyncLock m_oLock
                For Each oPending As PendingFrame In New List(Of PendingFrame)(m_dPending.Values)
                    If oPending.iTries >= KXP_RETRIES Then
                        m_dPending.Remove(oPending.uiAddress & "," & oPending.uiFrameNumber)
                        lAborted.Add(oPending)
                    Else
                        oPending.iTries += 1
                        For Each sPacket As String In oPending.lPackets
                            bSend(sPacket)
                        Next
                    End If
                Next
            End SyncLock
            For Each oPending As PendingFrame In lAborted
                RaiseEvent Log("KXP frame " & oPending.uiFrameNumber & " to " & oPending.uiAddress & " not acknowledged")
                RaiseEvent SendFrameAborted(oPending.uiAddress, oPending.uiFrameNumber, KXP_ERR_NOACK)
            Next
        End Sub

        Private Sub m_oUDP_DataReceived(ByVal sData As String, ByVal sSourceIpAddress As String, ByVal uiSourcePort As Integer) Handles m_oUDP.DataReceived
            For Each sLine As String In sData.Split(ControlChars.Lf)
                If sLine <> "" Then OnPacket(sLine.TrimEnd(ControlChars.Cr), sSourceIpAddress)
            Next
        End Sub

        Private Sub m_oSerial_DataReceived(ByVal sData As String) Handles m_oSerial.DataReceived
            m_sSerialBuffer &= sData
            Dim iEnd As Integer = m_sSerialBuffer.IndexOf(ControlChars.Lf)
            While iEnd >= 0
                Dim sLine As String = m_sSerialBuffer.Substring(0, iEnd).TrimEnd(ControlChars.Cr)
                m_sSerialBuffer = m_sSerialBuffer.Substring(iEnd + 1)
                If sLine <> "" Then OnPacket(sLine, "")
                iEnd = m_sSerialBuffer.IndexOf(ControlChars.Lf)
            End While
        End Sub

        ''' <summary>
        ''' Runs on the port's receive thread, so the events of one port keep the order of the packets:
        ''' an acknowledgement's SendFrameCompleted comes before the ReceiveFrame of the answer.
        ''' </summary>
        Private Sub OnPacket(ByVal sPacket As String, ByVal sSourceIp As String)
            Dim f() As String = sPacket.Split(","c)
            Try
                Dim uiAddress As UInteger = CUInt(f(1))
                SyncLock m_oLock
                    If sSourceIp <> "" Then m_dInUseIp(uiAddress) = sSourceIp
                End SyncLock
                Select Case f(0)
                    Case "N"
                        RaiseEvent AnsNetwork_Ok(uiAddress, CByte(f(2)), CByte(f(3)), f(4), CUInt(f(5)))
                    Case "A"
                        Dim bFound As Boolean
                        SyncLock m_oLock
                            bFound = m_dPending.Remove(uiAddress & "," & f(2))
                        End SyncLock
                        If bFound Then RaiseEvent SendFrameCompleted(uiAddress, CUInt(f(2)))
                    Case "D"
                        Dim sFrame As String = m_oFrags.Add(uiAddress & "," & f(5), CInt(f(6)), CInt(f(7)), f(8))
                        If sFrame IsNot Nothing Then RaiseEvent ReceiveFrame(uiAddress, CByte(f(2)), f(3) = "1", f(4) = "1", sFrame)
                    Case Else
                        RaiseEvent Log("KXP unknown packet: " & sPacket)
                End Select
            Catch ex As Exception
                RaiseEvent Log("KXP malformed packet: " & sPacket)
            End Try
        End Sub

    End Class

End Namespace
