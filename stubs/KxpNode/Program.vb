' STAND-IN: plays one or more field devices ("nodes") on UDP at 127.0.0.1 for GalleVex to talk to.
' The real nodes are hardware and are not rebuilt; this program speaks the KXP wire format described
' at the top of 002_GalleVex/src/KOSCommon/KXP.vb and answers each instruction from the little state
' each node keeps (Node.vb).
'
'   mono KxpNode.exe <udp port> <address>:<knet id>:<eui64 last 40 bits>[:<range>] ...
'   e.g. mono KxpNode.exe 6000 1:172:0000000001 2:164:0000000002
'
' Lines typed on its console: "<address> <command> [arguments]" (see Node.Command), or "quit".
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Private Const FRAG_LEN As Integer = 900

    Private m_oSocket As Socket
    Private m_oHost As EndPoint
    Private ReadOnly m_oLock As New Object
    Private ReadOnly m_lNodes As New List(Of Node)
    Private ReadOnly m_dFrags As New Dictionary(Of String, String())
    Private m_uiFrameNumber As UInteger

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: KxpNode.exe <udp port> <address>:<knet id>:<eui64 last 40 bits>[:<range>] ...")
            Return 2
        End If
        For Each sSpec As String In args.Skip(1)
            m_lNodes.Add(Node.Parse(sSpec))
        Next
        m_oSocket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        m_oSocket.Bind(New IPEndPoint(IPAddress.Loopback, CInt(args(0))))
        Dim oReader As New Thread(AddressOf ReadSocket) With {.IsBackground = True}
        oReader.Start()
        Console.WriteLine("KxpNode on 127.0.0.1:" & args(0) & ": " & String.Join(", ", m_lNodes.Select(Function(n) n.ToString())))
        Do
            Dim sLine As String = Console.ReadLine()
            If sLine Is Nothing Then
                Thread.Sleep(Timeout.Infinite)   ' no console: run until stopped
            ElseIf sLine.Trim() = "quit" Then
                Exit Do
            ElseIf sLine.Trim() <> "" Then
                Console.WriteLine(Command(sLine.Trim()))
            End If
        Loop
        m_oSocket.Close()
        Return 0
    End Function

    ''' <summary>
    ''' "&lt;address&gt; &lt;command&gt; [arguments]": handed to every node at that address.
    ''' </summary>
    Private Function Command(ByVal sLine As String) As String
        Dim f As String() = sLine.Split(New Char() {" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
        Dim uiAddress As UInteger
        If f.Length < 2 OrElse Not UInteger.TryParse(f(0), uiAddress) Then Return "?"
        Dim sResult As String = "no node at " & uiAddress
        SyncLock m_oLock
            For Each n As Node In m_lNodes.Where(Function(x) x.uiAddress = uiAddress).ToList()
                Dim sFrame As String = ""
                sResult = n.Command(f(1), If(f.Length > 2, f(2), ""), sFrame)
                If sFrame <> "" Then SendFrame(n, sFrame)
            Next
        End SyncLock
        Return sResult
    End Function

    Private Sub ReadSocket()
        Dim aBuffer(65535) As Byte
        Do
            Dim oFrom As EndPoint = New IPEndPoint(IPAddress.Any, 0)
            Dim iRead As Integer
            Try
                iRead = m_oSocket.ReceiveFrom(aBuffer, oFrom)
            Catch ex As SocketException
                Continue Do
            Catch ex As ObjectDisposedException
                Exit Do
            End Try
            SyncLock m_oLock
                m_oHost = oFrom
                For Each sLine As String In Text.Encoding.ASCII.GetString(aBuffer, 0, iRead).Split(ControlChars.Lf)
                    If sLine.Trim() <> "" Then
                        Try
                            OnPacket(sLine.Trim().Split(","c))
                        Catch ex As Exception
                            Console.WriteLine("bad packet: " & sLine)
                        End Try
                    End If
                Next
            End SyncLock
        Loop
    End Sub

    Private Sub Send(ByVal sPacket As String)
        If m_oHost Is Nothing Then Return
        Dim aBytes As Byte() = Text.Encoding.ASCII.GetBytes(sPacket & vbLf)
        m_oSocket.SendTo(aBytes, m_oHost)
    End Sub

    Private Function RangeOk(ByVal n As Node, ByVal sStrict As String, ByVal sRange As String) As Boolean
        Return If(sStrict = "1", n.ucRange = CByte(sRange), n.ucRange <= CByte(sRange))
    End Function

    Private Sub SendNetworkAnswer(ByVal n As Node)
        Send("N," & n.uiAddress & "," & n.ucRange & "," & n.ucKnetId & "," & n.sEUI64_Last40b & "," & n.uiInhibitLeft_ds())
    End Sub

    ''' <summary>
    ''' A frame from the node, split in fragments where it is longer than one packet carries.
    ''' </summary>
    Private Sub SendFrame(ByVal n As Node, ByVal sFrame As String)
        m_uiFrameNumber += 1UI
        Dim iFrags As Integer = Math.Max(1, (sFrame.Length + FRAG_LEN - 1) \ FRAG_LEN)
        For i As Integer = 0 To iFrags - 1
            Send("D," & n.uiAddress & "," & n.ucRange & ",0,0," & m_uiFrameNumber & "," & i & "," & iFrags & "," & Mid(sFrame, i * FRAG_LEN + 1, FRAG_LEN))
        Next
    End Sub

    Private Sub OnPacket(ByVal f As String())
        Select Case f(0)
            Case "S"   ' S,from,to,strict,range,interdemux
                Dim uiFrom As UInteger = CUInt(f(1)), uiTo As UInteger = CUInt(f(2)), uiDemux As UInteger = CUInt(f(5))
                For Each n As Node In m_lNodes
                    n.uiLastFrame = UInteger.MaxValue   ' a scan starts a new session: frame numbers begin again
                    If n.bAnswers() AndAlso n.uiAddress >= uiFrom AndAlso n.uiAddress <= uiTo AndAlso RangeOk(n, f(3), f(4)) Then
                        Dim oNode As Node = n
                        Dim oTimer As Timer = Nothing
                        oTimer = New Timer(Sub()
                                               SyncLock m_oLock
                                                   If oNode.bAnswers() Then SendNetworkAnswer(oNode)
                                               End SyncLock
                                               oTimer.Dispose()
                                           End Sub, Nothing, CInt((n.uiAddress - uiFrom) * uiDemux), Timeout.Infinite)
                    End If
                Next
            Case "L"   ' L,address,strict,range,ack
                For Each n As Node In m_lNodes
                    If n.uiAddress = CUInt(f(1)) AndAlso n.bAnswers() AndAlso RangeOk(n, f(2), f(3)) Then SendNetworkAnswer(n)
                Next
            Case "I"   ' I,address,strict,range,knetid,eui40,time
                For Each n As Node In m_lNodes
                    If n.uiAddress = CUInt(f(1)) AndAlso RangeOk(n, f(2), f(3)) AndAlso (n.ucKnetId <> CByte(f(4)) OrElse n.sEUI64_Last40b <> f(5)) Then n.Inhibit(CUInt(f(6)))
                Next
            Case "D"   ' D,address,strict,range,frame#,full,frag#,frags,hex
                Dim uiAddress As UInteger = CUInt(f(1))
                Dim sFrame As String = sJoin(f(1) & "," & f(4), CInt(f(6)), CInt(f(7)), f(8))
                If sFrame Is Nothing Then Return
                For Each n As Node In m_lNodes.ToList()
                    If (n.uiAddress = uiAddress OrElse uiAddress = 1023) AndAlso n.bAnswers() AndAlso n.uiInhibitLeft_ds() = 0 AndAlso RangeOk(n, f(2), f(3)) Then
                        If f(5) = "1" Then Send("A," & n.uiAddress & "," & f(4))
                        If f(5) = "1" AndAlso n.uiLastFrame = CUInt(f(4)) Then Continue For   ' a resend: acknowledged again only
                        n.uiLastFrame = CUInt(f(4))
                        Dim sAnswer As String = n.Execute(sFrame)
                        If sAnswer <> "" Then SendFrame(n, sAnswer)
                    End If
                Next
        End Select
    End Sub

    Private Function sJoin(ByVal sKey As String, ByVal iIndex As Integer, ByVal iCount As Integer, ByVal sPart As String) As String
        If iCount <= 1 Then Return sPart
        Dim aParts As String() = Nothing
        If Not m_dFrags.TryGetValue(sKey, aParts) OrElse aParts.Length <> iCount Then
            aParts = New String(iCount - 1) {}
            m_dFrags(sKey) = aParts
        End If
        aParts(iIndex) = sPart
        If Array.IndexOf(aParts, Nothing) >= 0 Then Return Nothing
        m_dFrags.Remove(sKey)
        Return String.Concat(aParts)
    End Function

End Module
