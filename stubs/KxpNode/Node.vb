' STAND-IN (part of KxpNode): the state of one played node and its answers to GalleVex's
' instructions. Answers are hex text: the opcode Or &H80 first, then what the decoder in
' 002_GalleVex/src/GalleVex.Answers.vb reads.
Partial Public Class Node

    Public uiAddress As UInteger
    Public ucKnetId As Byte
    Public sEUI64_Last40b As String
    Public ucRange As Byte
    Public uiLastFrame As UInteger = UInteger.MaxValue

    ''' <summary>Deciseconds a hot reset keeps the node silent.</summary>
    Public Const RESET_TIME_ds As Integer = 8

    Private m_bOff As Boolean
    Private m_dtQuietUntil As DateTime = DateTime.MinValue
    Private m_dtInhibitUntil As DateTime = DateTime.MinValue
    ' Configuration memory: working values, and the stored copy a reset reloads.
    Private m_dCfg As New Dictionary(Of Integer, Byte)
    Private m_dCfgStored As New Dictionary(Of Integer, Byte)
    Private m_uiKosMinSpeed As UInteger = UInteger.MaxValue
    Private m_uiKosCycles As UInteger

    Public Shared Function Parse(ByVal sSpec As String) As Node
        Dim f As String() = sSpec.Split(":"c)
        Return New Node With {.uiAddress = CUInt(f(0)), .ucKnetId = CByte(f(1)), .sEUI64_Last40b = f(2).ToUpperInvariant(),
                              .ucRange = If(f.Length > 3, CByte(f(3)), CByte(0))}
    End Function

    Public Overrides Function ToString() As String
        Return "node " & uiAddress & " id " & ucKnetId & " EUI64 ..." & sEUI64_Last40b & " range " & ucRange
    End Function

    Public Function bAnswers() As Boolean
        Return Not m_bOff AndAlso DateTime.Now >= m_dtQuietUntil
    End Function

    Public Function uiInhibitLeft_ds() As UInteger
        Return CUInt(Math.Max(0, Math.Ceiling((m_dtInhibitUntil - DateTime.Now).TotalMilliseconds / 100)))
    End Function

    Public Sub Inhibit(ByVal uiTime_ds As UInteger)
        m_dtInhibitUntil = DateTime.Now.AddMilliseconds(uiTime_ds * 100)
    End Sub

    ''' <summary>
    ''' Silent for the reset time; the configuration comes back from its stored copy.
    ''' </summary>
    Private Sub Reset()
        m_dtQuietUntil = DateTime.Now.AddMilliseconds(RESET_TIME_ds * 100)
        m_dCfg = New Dictionary(Of Integer, Byte)(m_dCfgStored)
        m_uiKosMinSpeed = UInteger.MaxValue
    End Sub

    ''' <summary>
    ''' Factory value of a configuration parameter (eeprom 1, parameters 1 to 9, hold the minimum
    ''' firmware versions the node accepts, major then minor: B2, B2lib, A3lib and B3 01.00, and
    ''' B4user major 01).
    ''' </summary>
    Private Shared Function ucFactory(ByVal ucEeprom As Byte, ByVal iIdx As Integer) As Byte
        If ucEeprom = 1 AndAlso (iIdx = 1 OrElse iIdx = 3 OrElse iIdx = 5 OrElse iIdx = 7 OrElse iIdx = 9) Then Return 1
        Return 0
    End Function

    Private Function ucCfg(ByVal ucEeprom As Byte, ByVal iIdx As Integer) As Byte
        Dim uc As Byte
        If m_dCfg.TryGetValue(ucEeprom * 65536 + iIdx, uc) Then Return uc
        Return ucFactory(ucEeprom, iIdx)
    End Function

    Private Shared Function H2(ByVal i As Integer) As String
        Return (i And &HFF).ToString("X2")
    End Function

    Private Shared Function H4(ByVal i As Integer) As String
        Return (i And &HFFFF).ToString("X4")
    End Function

    ''' <summary>
    ''' The answer to one instruction frame, or "" when it has none.
    ''' </summary>
    Public Function Execute(ByVal sFrame As String) As String
        Dim ucOpcode As Byte = CByte("&H" & sFrame.Substring(0, 2))
        Dim sArg As String = sFrame.Substring(2)
        Dim sAns As String = H2(ucOpcode Or &H80)
        m_uiKosCycles += 1UI
        Select Case ucOpcode
            Case 0      ' TestNodeLink
                Return sAns
            Case 1      ' HotReset: no answer; "00" to "03" also set the boot mode
                If sArg <> "FF" Then SetBootMode(CByte("&H" & sArg))
                Reset()
                Return ""
            Case 3      ' ChangeMyAddress: Hex4 new address; no answer, the node restarts there
                uiAddress = CUInt("&H" & sArg.Substring(0, 4))
                Reset()
                Return ""
            Case 2      ' GetFwVersion
                Return sAns & sFwVersion(sArg)
            Case 4      ' WriteCFG: eeprom, Hex4 index, value
                Dim ucEeprom As Byte = CByte("&H" & sArg.Substring(0, 2))
                Dim iIdx As Integer = CInt("&H" & sArg.Substring(2, 4))
                m_dCfg(ucEeprom * 65536 + iIdx) = CByte("&H" & sArg.Substring(6, 2))
                Return sAns & sArg.Substring(0, 6) & "00"
            Case 5      ' ReadCFG: eeprom, Hex4 index, length
                Dim ucEeprom As Byte = CByte("&H" & sArg.Substring(0, 2))
                Dim iIdx As Integer = CInt("&H" & sArg.Substring(2, 4))
                sAns &= sArg.Substring(0, 6)
                For i As Integer = 0 To CInt("&H" & sArg.Substring(6, 2)) - 1
                    sAns &= H2(ucCfg(ucEeprom, iIdx + i))
                Next
                Return sAns
            Case 6      ' LoadFactoryCFG: eeprom
                Dim ucEeprom As Byte = CByte("&H" & sArg.Substring(0, 2))
                For Each iKey As Integer In m_dCfg.Keys.Where(Function(k) k \ 65536 = ucEeprom).ToList()
                    m_dCfg.Remove(iKey)
                Next
                Return sAns & sArg.Substring(0, 2) & "00"
            Case 7      ' GetKosInfo: query
                Dim ucQuery As Byte = CByte("&H" & sArg.Substring(0, 2))
                If ucQuery = 1 OrElse ucQuery = 2 Then
                    Dim uiInstant As UInteger = 1000UI + m_uiKosCycles Mod 100UI
                    If ucQuery = 2 Then m_uiKosMinSpeed = UInteger.MaxValue
                    m_uiKosMinSpeed = Math.Min(m_uiKosMinSpeed, uiInstant)
                    Return sAns & H2(ucQuery) & H4(uiInstant) & H4(m_uiKosMinSpeed) & H4(10)
                End If
                Return sAns & H2(ucQuery)
            Case 8      ' StoreCFG
                m_dCfgStored = New Dictionary(Of Integer, Byte)(m_dCfg)
                Return sAns
            Case 16     ' MyHardware loopback: "00" + data comes back
                Return sAns & sArg
            Case 12 To 15
                Return sFlash(ucOpcode, sArg)
            Case Else
                If ucOpcode >= 17 AndAlso sArg.Length >= 2 Then
                    Dim sAnswer As String = sApplication(ucOpcode, sArg.Substring(0, 2), sArg.Substring(2))
                    If sAnswer Is Nothing Then Return ""
                    Return sAns & sArg.Substring(0, 2) & sAnswer
                End If
        End Select
        Return sAns & "FF"
    End Function

    ''' <summary>
    ''' A typed console command for this node. sFrame receives an unsolicited frame to send.
    ''' </summary>
    Public Function Command(ByVal sCommand As String, ByVal sArgs As String, ByRef sFrame As String) As String
        Select Case sCommand
            Case "off" : m_bOff = True
            Case "on" : m_bOff = False
            Case Else : Return sEventCommand(sCommand, sArgs.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries), sFrame)
        End Select
        Return "ok"
    End Function

End Class
