Imports System.Net

''' <summary>
''' Owns one socket and one receiving thread. DataReceived is raised on that thread, not the
''' caller's.
''' </summary>
Friend Class UDPClient

    Private Const strCTLVER As String = "VER 2.02"

    'Valores de observación llamada UDP_Open.
    'El protocolo devuelve las tramas que recoge por el puerto SourcePort.
    Public Const UDP_CLI_REMOTEADDRESSLISTMODE_UNICAST As Byte = 0
    Public Const UDP_CLI_REMOTEADDRESSLISTMODE_MULTICAST As Byte = 1
    Public Const UDP_CLI_REMOTEADDRESSLISTMODE_BROADCAST As Byte = 2
    'Esta opción permitir multibroadcast con máscara
    Public Const UDP_CLI_REMOTEADDRESSLISTMODE_MULTIBROADCAST As Byte = 3
    Public Const UDP_CLI_REMOTEADDRESSLISTMODE_ERROR As Byte = 255

    Private m_bIsOpen As Boolean
    Private m_iMaxLonDatagrama As Integer
    Private m_oSocket As Net.Sockets.Socket
    Private m_iRemPort As Integer
    Private m_oThread As System.Threading.Thread
    Public Event DataReceived(ByVal sData As String, ByVal sSourceIpAddress As String, ByVal uiSourcePort As Integer)
    Public Event UDPClose()
    Public Sub New()
        MyBase.New()

        m_bIsOpen = False
        m_iMaxLonDatagrama = 1050
    End Sub
    Public Function GetVersion() As String
        Return strCTLVER
    End Function

    ' Name:         ConnectSmart
    ' Notes:        Opens the communication port endpoint
    ' Parameters:   ucRemListMode -> The API can accept three different modes for remote adresses list
    '                                when receiving an UDP Datagram.
    '                                      UDP_CLI_REMOTEADDRESSLISTMODE_UNICAST: Only the first adress in the list is accepted.
    '                                      UDP_CLI_REMOTEADDRESSLISTMODE_MULTICAST: The API joins all the adresses in the list as a MULTICAST GROUP to receive UDP Datagrams.
    '                                      UDP_CLI_REMOTEADDRESSLISTMODE_BROADCAST: The API opens a socket to receive any UDP BROADCAST datagram
    '                                                              from the current local IP Subnet. NOTE that the range of the BROADCAST depends on the
    '                                                               adapater 's subnetmask, so only datagrams from matching network ids will be received by this socket.
    '               uclRemIPList ->String list containing the IP addresses ipv4 to be procesed like source addresses in received datagrams, separated with commas.
    '                      If NO source addresses are specified, any IP address is accepted (ANY).
    '               iRemPort -> remote host opened port
    '               iLocalPort -> local host port where the communications will be established
    ' Returns:      errNO, errArg
    Public Function ConnectSmart(ByVal ucRemListMode As Byte, ByVal uclRemIPList As List(Of String), ByVal sSubNetMask As String, ByVal iRemPort As Integer, ByVal iLocalPort As Integer) As Byte
        Dim sStatus As String

        ' Returns 0, &HFB if already open, &HFC for an unknown mode or an empty address list, or
        ' &HFD when socket setup throws, including a malformed address or mask in unicast mode.
        If m_bIsOpen Then
            Return &HFB 'Ya esta abierto
        End If

        If (ucRemListMode <> UDP_CLI_REMOTEADDRESSLISTMODE_UNICAST And _
            ucRemListMode <> UDP_CLI_REMOTEADDRESSLISTMODE_MULTICAST And _
            ucRemListMode <> UDP_CLI_REMOTEADDRESSLISTMODE_BROADCAST And _
            ucRemListMode <> UDP_CLI_REMOTEADDRESSLISTMODE_MULTIBROADCAST) Then
            Return &HFC 'Error numero de argumentos
        End If
        ' The list is required in every mode, but only unicast reads it, and only its first entry.
        If uclRemIPList.Count = 0 Then
            Return &HFC 'Error numero de argumentos
        End If
        Try
            m_iRemPort = iRemPort
            ' Broadcast and multibroadcast build the same socket, bound to every local address
            ' with broadcast enabled. Multicast binds to every address without that option.
            If ucRemListMode = UDP_CLI_REMOTEADDRESSLISTMODE_BROADCAST Then
                m_oSocket = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
                m_oSocket.Bind(New IPEndPoint(IPAddress.Any, iLocalPort))
                m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, System.Net.Sockets.SocketOptionName.Broadcast, True)
                m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.IP, Net.Sockets.SocketOptionName.PacketInformation, True)
            End If
            If ucRemListMode = UDP_CLI_REMOTEADDRESSLISTMODE_UNICAST Then
                ' Unicast binds to the local IPv4 address on the remote's subnet, so datagrams
                ' leave from that address. With no match it binds to any address.
                sStatus = GetIPv4MatchingAddress(uclRemIPList(0), sSubNetMask)

                If sStatus = "" Then
                    'El equipo remoto no esta a tiro con ninguna de nuestras IPs
                    'Necesitamos sacar por relacion de vecinos al equipo
                    m_oSocket = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)

                    m_oSocket.Bind(New IPEndPoint(IPAddress.Any, iLocalPort))
                    m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.IP, Net.Sockets.SocketOptionName.PacketInformation, True)

                Else
                    m_oSocket = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
                    m_oSocket.Bind(New IPEndPoint(System.Net.IPAddress.Parse(sStatus), iLocalPort))
                    m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.IP, Net.Sockets.SocketOptionName.PacketInformation, True)
                End If
            End If
            If ucRemListMode = UDP_CLI_REMOTEADDRESSLISTMODE_MULTICAST Then
                m_oSocket = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
                m_oSocket.Bind(New IPEndPoint(IPAddress.Any, iLocalPort))
                m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.IP, Net.Sockets.SocketOptionName.PacketInformation, True)
            End If
            If ucRemListMode = UDP_CLI_REMOTEADDRESSLISTMODE_MULTIBROADCAST Then
                m_oSocket = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
                m_oSocket.Bind(New IPEndPoint(IPAddress.Any, iLocalPort))
                m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, System.Net.Sockets.SocketOptionName.Broadcast, True)
                m_oSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.IP, Net.Sockets.SocketOptionName.PacketInformation, True)
            End If

            ' The thread is not marked background, so it keeps the process alive until Disconnect
            ' aborts it. m_bIsOpen is set only after the thread starts.
            m_oThread = New System.Threading.Thread(AddressOf ReadSocket)
            m_oThread.Start()

            m_bIsOpen = True
        Catch ex As Exception
            Return &HFD 'Error al intentar abrir el puerto
        End Try
        Return 0
    End Function
    ' Name:         Disconnect
    ' Notes:        Close connection endpoint
    ' Returns:      errNO
    Public Function Disconnect() As Byte

        Try
            If Not m_oThread Is Nothing Then
                ' Abort does not wait for the thread, and closing the socket afterwards ends its
                ' blocking receive. Both paths clear m_bIsOpen and wait 150 ms.
                m_oThread.Abort()
                m_oThread = Nothing
            End If
            If Not m_oSocket Is Nothing Then
                m_oSocket.Close()
                m_oSocket = Nothing

            End If
        Catch ex As Exception
            m_bIsOpen = False
            System.Threading.Thread.Sleep(150)
            Return &HFF
        End Try
        m_bIsOpen = False
        System.Threading.Thread.Sleep(150)

        Return 0

    End Function
    ' Name:         SendDataSmart
    ' Notes:        Writes information to the already open connection endpoint
    ' Parameters:   Datos -> generated message to be sent to the previously established remote host
    '               uclRemHost -> list of destination ips, used in different modes of socket
    Public Function bSendDataSmart(ByVal Datos As String, ByVal uclRemHost As List(Of String)) As Boolean
        Dim bResOk As Boolean
        Dim i As Integer

        bResOk = True

        ' Every host is tried even after a failure. The result is False if any send failed, and
        ' True for an empty list.
        For i = 0 To uclRemHost.Count - 1
            If Not bSendData(Datos, uclRemHost.Item(i)) Then
                bResOk = False
            End If

        Next
        Return bResOk
    End Function
    ' Name:         ConnectionIsOpen
    ' Notes:        Query about whether the connection has already been opened
    ' Output:       Query connection
    '                       False: Connection closed
    '                       True: Connection open
    Public Function IsOpen() As Boolean

        Return m_bIsOpen

    End Function
    ' Name:         bSendData
    ' Notes:        Writes information to the already open connection endpoint
    ' Parameters:   Datos -> message to send to via the previously established remote host
    '               sRemHost-> IP de la maquina a la que se envian los datos
    ' Output:             Communications status
    '                       True: correct 
    '                       False: error
    Private Function bSendData(ByVal Datos As String, ByVal sRemHost As String) As Boolean
        Dim [sByte]() As Byte
        Dim local As System.Net.IPEndPoint

        If Not m_bIsOpen Then
            Return False
        End If

        Try
            ' sRemHost must be a literal IPv4 address, since a host name makes Parse throw and the
            ' send return False. The port is the one given to ConnectSmart.
            local = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(sRemHost), m_iRemPort)

            [sByte] = System.Text.Encoding.Default.GetBytes(Datos)
            If Not m_oSocket Is Nothing Then
                m_oSocket.SendTo([sByte], [sByte].Length, System.Net.Sockets.SocketFlags.None, local)
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Private Sub ReadSocket()
        Dim sRes As String
        Dim aByte() As Byte
        Dim iRead As Integer


        Dim sourceEndpoint As New IPEndPoint(IPAddress.Any, 0)

        On Error Resume Next
        ' Disconnect clears m_oSocket, which ends the loop where Abort alone does not (Mono).
        While m_oSocket IsNot Nothing

            Dim cause As Net.Sockets.SocketError = Net.Sockets.SocketError.Success
            ' The upper bound is 1050, so the buffer holds 1051 bytes, and a new buffer is
            ' allocated for each datagram.
            ReDim aByte(m_iMaxLonDatagrama)
            ' A failed receive (the socket closed by Disconnect) raises no data.
            Err.Clear()
            iRead = m_oSocket.ReceiveFrom(aByte, sourceEndpoint)
            If Err.Number <> 0 Then Continue While


            Dim sEndpoint As String = sourceEndpoint.ToString()
            Dim IpConv As String
            Dim Port As Integer
            IpConv = Mid(sEndpoint, 1, sEndpoint.IndexOf(":"))
            Port = CInt(sEndpoint.Substring(sEndpoint.IndexOf(":") + 1))


            ' Decodes only the iRead bytes received, using the machine's default code page, as
            ' bSendData does when encoding.
            sRes = System.Text.Encoding.Default.GetString(aByte, 0, iRead)
            RaiseEvent DataReceived(sRes, IpConv, Port)
        End While

    End Sub

    ''' <summary>
    ''' Returns the first IPv4 address of this host, as listed by DNS, that is on the same subnet as
    ''' sRemIP, or "" if there is none.
    ''' </summary>
    Private Function GetIPv4MatchingAddress(ByVal sRemIP As String, ByVal sSubNetMask As String) As String
        Dim ipv4Addresses As String = String.Empty
        Dim strIPHostName As String
        Dim ipHostInformation As Net.IPHostEntry
        strIPHostName = Dns.GetHostName()
        ipHostInformation = Dns.GetHostEntry(strIPHostName)
        Dim arrayIpAddresses() As Net.IPAddress
        arrayIpAddresses = ipHostInformation.AddressList
        For Each strIpAddress As Net.IPAddress In arrayIpAddresses
            If strIpAddress.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                ipv4Addresses = strIpAddress.ToString()

                If StrComp(sGetSubNetAddress(ipv4Addresses, sSubNetMask), sGetSubNetAddress(sRemIP, sSubNetMask)) = 0 Then
                    Return ipv4Addresses
                End If
            End If
        Next
        Return ""
    End Function

    Private Function sGetSubNetAddress(ByVal sIP_RemoteAddress As String, ByVal sSubNetMask As String) As String
        Dim sAddressElementOctect() As String
        Dim S_SubNetMaskOctet() As String
        Dim i As Integer
        ' Five elements are allocated, but only indexes 0 to 3 are used.
        Dim aIP As Byte() = New Byte(4) {}
        Dim aSubNetMask As Byte() = New Byte(4) {}
        Dim aSubNetAddress As Byte() = New Byte(4) {}
        Dim sSubNetAddress_Octect_I As String
        Dim sSubNetAddress As String

        ' Both strings must be dotted quads of 0 to 255. Fewer parts or larger values throw.
        sAddressElementOctect = sIP_RemoteAddress.Split(CChar((".")))

        For i = 0 To 3
            aIP(i) = CByte(sAddressElementOctect(i))
        Next

        S_SubNetMaskOctet = sSubNetMask.Split(CChar("."))
        For i = 0 To 3
            aSubNetMask(i) = CByte(S_SubNetMaskOctet(i))
        Next

        For i = 0 To 3
            aSubNetAddress(i) = CByte(aIP(i) And aSubNetMask(i))
        Next
        sSubNetAddress = ""
        For i = 0 To 3
            sSubNetAddress_Octect_I = CStr(aSubNetAddress(i))
            sSubNetAddress = sSubNetAddress + sSubNetAddress_Octect_I
            If i < 3 Then sSubNetAddress = sSubNetAddress + "."
        Next
        Return sSubNetAddress


    End Function


End Class
