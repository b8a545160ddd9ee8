' Wraps a System.IO.Ports.SerialPort behind byte status codes and a string event. Connect parses a
' comma-separated settings string through SetComConfig, then applies fixed handshake, encoding and
' timeout values and opens the port. SendData and Disconnect return 1 while the port is closed.
' Incoming bytes are read as text in the port's DataReceived handler and raised again as this
' class's DataReceived event, so subscribers run on the thread the SerialPort uses for that event.
Option Strict On

Friend Class SerialCom

    Private Const strCTLVER As String = "VER 1.00"

    Private m_iMaxCharSend As Integer

    Private WithEvents m_oSerial As System.IO.Ports.SerialPort

    Public Event DataReceived(ByVal sData As String)
    Public Sub New()
        MyBase.New()
        ' Largest number of characters passed to one Write call; SendData splits longer strings
        ' into pieces of this size.
        m_iMaxCharSend = 250
        m_oSerial = New System.IO.Ports.SerialPort()
    End Sub
    Public Function GetVersion() As String
        Return strCTLVER
    End Function

    ''' <summary>
    ''' Returns 0 on success, &amp;HFB if already open, the nonzero code from SetComConfig (&amp;HFC
    ''' for a malformed string, &amp;HFF if applying a value threw), or &amp;HFD if a fixed setting
    ''' or Open threw.
    ''' </summary>
    Public Function Connect(ByVal sParam As String) As Byte
        Dim iRes As Byte
        Try
            If m_oSerial.IsOpen Then
                Return &HFB 'Ya esta abierto
            End If
            iRes = SetComConfig(sParam)
            If iRes <> 0 Then
                Return iRes
            End If
            m_oSerial.Handshake = System.IO.Ports.Handshake.None
            m_oSerial.DtrEnable = False
            m_oSerial.RtsEnable = False
            ' Encoding.Default converts both the strings written by SendData and the text returned
            ' by ReadExisting.
            m_oSerial.Encoding = System.Text.Encoding.Default
            ' A write that cannot finish within 500 ms throws, and SendData reports that as &HFF.
            m_oSerial.ReadTimeout = 500
            m_oSerial.WriteTimeout = 500

            m_oSerial.Open()

        Catch ex As Exception
            Return &HFD 'Error al intentar abrir el puerto
        End Try
        Return 0
    End Function

    Public Function Disconnect() As Byte

        Try
            If m_oSerial Is Nothing Then
                Return 1
            End If
            If Not m_oSerial.IsOpen Then
                Return 1
            End If

            m_oSerial.Close()

            System.Threading.Thread.Sleep(150)


        Catch ex As Exception
            Return &HFF
        End Try
        Return 0
    End Function
    Public Function SendData(ByVal sData As String) As Byte

        Dim i As Integer
        Try
            If m_oSerial Is Nothing Then
                Return 1
            End If
            If Not m_oSerial.IsOpen Then
                Return 1
            End If

            ' Walks the string in steps of m_iMaxCharSend: a 600-character string is written as
            ' characters 1-250, 251-500 and 501-600. An empty string writes nothing and still
            ' returns 0.
            For i = 1 To Len(sData) Step m_iMaxCharSend
                m_oSerial.Write(Mid(sData, i, m_iMaxCharSend))

            Next
        Catch ex As Exception
            Return &HFF
        End Try
        Return 0

    End Function

    Public Function IsOpen() As Boolean
        Return m_oSerial.IsOpen
    End Function

    Private Sub m_oSerial_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles m_oSerial.DataReceived
        ' If ReadExisting fails, sRes stays Nothing and the event is still raised with it.
        On Error Resume Next
        Dim sRes As String

        sRes = m_oSerial.ReadExisting()

        RaiseEvent DataReceived(sRes)

    End Sub
    ''' <summary>
    ''' Expects "port,baud,parity,databits,stopbits". For "1,9600,n,8,1" the commas sit at 2, 7, 9
    ''' and 11, giving COM1, 9600 baud, parity n, 8 data bits and one stop bit. Returns &amp;HFC
    ''' when four commas are not found in order, because InStr yields 0 for a missing one and the
    ''' chain of comparisons fails. Returns &amp;HFF if assigning a value throws.
    ''' </summary>
    Private Function SetComConfig(ByVal sParam As String) As Byte
        Dim iPos1 As Integer
        Dim iPos2 As Integer
        Dim iPos3 As Integer
        Dim iPos4 As Integer
        Dim sSubStr As String

        SetComConfig = &HFF

        Try
            iPos1 = InStr(1, sParam, ",")
            iPos2 = InStr(iPos1 + 1, sParam, ",")
            iPos3 = InStr(iPos2 + 1, sParam, ",")
            iPos4 = InStr(iPos3 + 1, sParam, ",")

            If iPos1 < iPos2 And iPos2 < iPos3 And iPos3 < iPos4 Then
                sSubStr = Mid(sParam, 1, iPos2 - 1)

                m_oSerial.PortName = "COM" & Mid(sParam, 1, iPos1 - 1)

                sSubStr = Mid(sParam, iPos1 + 1, iPos2 - iPos1 - 1)

                m_oSerial.BaudRate = CType(Val(sSubStr), Integer)

                sSubStr = Mid(sParam, iPos2 + 1, 1)
                ' Only lowercase letters match; any other character falls back to no parity.
                If sSubStr = "n" Then
                    m_oSerial.Parity = System.IO.Ports.Parity.None
                ElseIf sSubStr = "e" Then
                    m_oSerial.Parity = System.IO.Ports.Parity.Even
                ElseIf sSubStr = "o" Then
                    m_oSerial.Parity = System.IO.Ports.Parity.Odd
                ElseIf sSubStr = "s" Then
                    m_oSerial.Parity = System.IO.Ports.Parity.Space
                ElseIf sSubStr = "m" Then
                    m_oSerial.Parity = System.IO.Ports.Parity.Mark
                Else
                    m_oSerial.Parity = System.IO.Ports.Parity.None
                End If

                ' Only the single character after the third comma is read, so a two-digit value is
                ' cut to its first digit.
                sSubStr = Mid(sParam, iPos3 + 1, 1)
                m_oSerial.DataBits = CType(Val(sSubStr), Int32)

                sSubStr = Mid(sParam, iPos4 + 1)
                ' Everything after the fourth comma is compared, so "1.5" is recognised; unknown
                ' text falls back to one stop bit.
                If sSubStr = "0" Then
                    m_oSerial.StopBits = System.IO.Ports.StopBits.None
                ElseIf sSubStr = "1" Then
                    m_oSerial.StopBits = System.IO.Ports.StopBits.One
                ElseIf sSubStr = "1.5" Then
                    m_oSerial.StopBits = System.IO.Ports.StopBits.OnePointFive
                ElseIf sSubStr = "2" Then
                    m_oSerial.StopBits = System.IO.Ports.StopBits.Two
                Else
                    m_oSerial.StopBits = System.IO.Ports.StopBits.One
                End If
                SetComConfig = 0


            Else
                SetComConfig = &HFC
            End If
        Catch
        End Try

    End Function

End Class
