' Builds device command argument strings and hands each one to
' Execution_Instruction_Start_QUEUE_AND_WAIT, returning that call's byte result unchanged. Every
' operation comes as a pair of public overloads: one targets a numeric address with mode "A" and
' an empty EUI64, the other targets an EUI64 string with mode "E" and address 0. Fingerprint
' commands are assembled by private CalcArg_ helpers into a fixed header followed by a payload;
' reader, UART, open-frame and offline commands build a short prefix inline instead. The TOC
' wrappers delegate to TOC.TOC_CalSectorsForFIM, and several wrappers trap runtime errors and
' return &HFF.
Partial Public Class GalleVex
    Implements IDisposable




#Region "FingerPrint"
    ''' <summary>
    ''' Builds the argument string for command &amp;H2F with first argument 2. The payload is the
    ''' device password constant, hex-encoded one character at a time and closed with a 00
    ''' terminator.
    ''' </summary>
    Private Function CalcArg_FimEnterMasterMode2(ByVal ucFimNum As Byte) As String
        Dim uiCommandCode As UInt32 = &H2F
        Dim uiArg1 As UInt32 = 2
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sPassword As String = ""
        Dim sArgs As String = ""

        ' Each character's Asc code goes through Hex2, so the payload grows by one Hex2 field per
        ' password character.
        For j As Integer = 1 To Len(PROD_NITGEN_DEVICE_PASSWORD_STRING)
            sPassword &= Hex2(Asc(Mid(PROD_NITGEN_DEVICE_PASSWORD_STRING, j, 1)))
        Next
        ' ChkHexString with limit 30 gates the password payload. When the check fails, the payload
        ' becomes the literal "zzz" instead, and that text is what goes into the frame.
        If ChkHexString(sPassword, 30) Then
            sArgs &= sPassword & "00"
        Else
            sArgs = "zzz"
        End If

        ' The offset field is 0 for this command, whereas CalcArg_FimGetNumberOfUsers uses 2 and
        ' CalcArg_FimIdentifyUser uses 12.
        Dim uiArgs As UInt32 = 0

        ' The field order is shared by all fingerprint helpers: the leading 3, the module number,
        ' the command code, three arguments, the offset field and then the payload. Changing the
        ' order here would put it out of step with the other CalcArg_ functions.
        CalcArg_FimEnterMasterMode2 = Hex2(3) _
            & Hex2(ucFimNum) _
            & Hex8(uiCommandCode) _
            & Hex8(uiArg1) _
            & Hex8(uiArg2) _
            & Hex8(uiArg3) _
            & Hex4(uiArgs) _
            & sArgs
    End Function

    ''' <summary>
    ''' Sends to a numeric address. Its sixth argument is True, as in every wrapper in this class
    ''' except OpenSend.
    ''' </summary>
    Public Function FimEnterMasterMode2(ByVal uiAddressTo As UInteger, ByVal ucFimNum As Byte) As Byte
        Dim arg As String = CalcArg_FimEnterMasterMode2(ucFimNum)
        FimEnterMasterMode2 = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arg, True, False)
    End Function
    ''' <summary>
    ''' Addresses the target by EUI64 string, so the numeric address is passed as 0.
    ''' </summary>
    Public Function FimEnterMasterMode2(ByVal sEUI64 As String, ByVal ucFimNum As Byte) As Byte
        Dim arg As String = CalcArg_FimEnterMasterMode2(ucFimNum)
        FimEnterMasterMode2 = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arg, True, False)
    End Function

    ''' <summary>
    ''' Builds command &amp;H26 with all three arguments 0. sPassword stays empty, so only the
    ''' header is produced, with no payload and no terminator, unlike the enter-master command.
    ''' </summary>
    Private Function CalcArg_FimLeaveMasterMode(ByVal ucFimNum As Byte) As String
        Dim uiCommandCode As UInt32 = &H26
        Dim uiArg1 As UInt32 = 0
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sPassword As String = ""

        Dim uiArgs As UInt32 = 0

        CalcArg_FimLeaveMasterMode = Hex2(3) _
            & Hex2(ucFimNum) _
            & Hex8(uiCommandCode) _
            & Hex8(uiArg1) _
            & Hex8(uiArg2) _
            & Hex8(uiArg3) _
            & Hex4(uiArgs) _
            & sPassword
    End Function
    ''' <summary>
    ''' Both overloads share CalcArg_FimLeaveMasterMode, so the header is identical whichever way
    ''' the target is addressed.
    ''' </summary>
    Public Function FimLeaveMasterMode(ByVal uiAddressTo As UInteger, ByVal ucFimNum As Byte) As Byte
        Dim arg As String = CalcArg_FimLeaveMasterMode(ucFimNum)
        FimLeaveMasterMode = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arg, True, False)
    End Function
    Public Function FimLeaveMasterMode(ByVal sEUI64 As String, ByVal ucFimNum As Byte) As Byte
        Dim arg As String = CalcArg_FimLeaveMasterMode(ucFimNum)
        FimLeaveMasterMode = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arg, True, False)
    End Function


    ''' <summary>
    ''' Builds command &amp;H35 (first argument &amp;H20). The payload is a fixed prefix, a master
    ''' flag, the null-terminated user identity, reserved zeros and filler bytes, a local timestamp,
    ''' the two template sizes, more reserved zeros, and then both templates verbatim.
    ''' </summary>
    Private Function CalcArg_FimAddUser(ByVal ucFimNum As Byte, ByVal bSaveAsMaster As Boolean, ByVal sFimUserIdent As String, ByVal sFimTemplate0 As String, ByVal sFimTemplate1 As String) As String
        Dim uiCommandCode As UInt32 = &H35
        Dim uiArg1 As UInt32 = &H20
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sArgs As String
        Dim sU2 As String
        Dim dtNow As Date

        'swap password
        sArgs = "C3000000"
        ' One flag byte follows the fixed prefix: 01 when saving as master, 00 otherwise.
        If bSaveAsMaster Then
            sArgs &= "01"
        Else
            sArgs &= "00"
        End If

        'swap the user identity string
        sU2 = ""
        ' Encodes the identity one character at a time through Asc and Hex2. For example, "AB"
        ' gives the Hex2 forms of 65 and 66, followed by the 00 added below.
        For j As Integer = 1 To Len(sFimUserIdent)
            sU2 &= Hex2(Asc(Mid(sFimUserIdent, j, 1)))
        Next
        ' If the identity fails ChkHexString with limit 20, sArgs is reset to "zzz". That drops
        ' the prefix and flag already appended, while every later field is still added after the
        ' marker.
        If ChkHexString(sU2, 20) Then
            sArgs &= sU2 & "00"
        Else
            sArgs = "zzz"
        End If

        'swap refserded identifier and timestamp
        sU2 = ""
        ' Thirty-two zero characters fill the reserved identifier field.
        sU2 &= "00000000000000000000000000000000"
        sArgs &= sU2
        sArgs &= "FF" 'add dummy user
        sArgs &= "FF" 'finger id
        sArgs &= "FFFFFFFFFFFF"  'no longer used
        ' Now is read once so every date and time field comes from the same instant. Separate
        ' calls could straddle a second or minute rollover and mix values.
        dtNow = Now
        ' Each part is left-padded and cut to width; for example, month 7 becomes "007" and then
        ' "07". These 14 decimal digits are inserted directly into the payload text, without an
        ' Asc/Hex2 step.
        sU2 = Right("0000" & Year(dtNow), 4)        'timestamp -> ASCII -> YYYY-MM-DD HH:mm:ss
        sU2 &= Right("00" & Month(dtNow), 2)
        sU2 &= Right("00" & DateAndTime.Day(dtNow), 2)
        sU2 &= Right("00" & Hour(dtNow), 2)
        sU2 &= Right("00" & Minute(dtNow), 2)
        sU2 &= Right("00" & Second(dtNow), 2)
        sU2 &= "00"                  'date setting time zone -> system machine identifier from default MC Tool
        sArgs &= sU2
        sU2 = ""
        ' The size is the template's character count halved with integer division. An
        ' 800-character template gives 400, and an odd 801 also gives 400.
        sU2 &= Hex4(Len(sFimTemplate0) \ 2)    'size of bio template step 1
        sU2 &= Hex4(Len(sFimTemplate1) \ 2)    'size of bio template step 2
        sU2 &= "00000000000000000000000000000000"  'no longer used
        sArgs &= sU2
        'swap empty template + some flags not used + additional fields not used
        sArgs &= sFimTemplate0 'size depends on sensor
        sArgs &= sFimTemplate1 'size depends on sensor

        ' The offset field stays 0 for this command, even though the payload is long.
        Dim uiArgs_TOTAL_Offset As UInt32 = 0

        CalcArg_FimAddUser = Hex2(3) _
             & Hex2(ucFimNum) _
             & Hex8(uiCommandCode) _
             & Hex8(uiArg1) _
             & Hex8(uiArg2) _
             & Hex8(uiArg3) _
             & Hex4(uiArgs_TOTAL_Offset) _
             & sArgs
    End Function
    ''' <summary>
    ''' bSaveAsMaster is fixed to False, so the flag byte sent is always 00. sFimTemplate1 defaults
    ''' to empty, which gives a zero second size.
    ''' </summary>
    Public Function FimAddUser( _
        ByVal uiAddressTo As UInteger, _
        ByVal ucFimNum As Byte, _
        ByVal sFimUserIdent As String, _
        ByVal sFimTemplate0 As String, _
        Optional ByVal sFimTemplate1 As String = "") As Byte
        ' bio template always retrurned by sensor; do not save as master if template is for remote verification: the remote verification token does not need time of execution overhead to seach for user in sd memory by the template; save as master if template is orginal to make admin data on uart
        Dim bSaveAsMaster As Boolean = False
        ' The argument string is built inline and then queued for the numeric address.
        FimAddUser = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, CalcArg_FimAddUser(ucFimNum, bSaveAsMaster, sFimUserIdent, sFimTemplate0, sFimTemplate1), True, False)
    End Function
    ''' <summary>
    ''' Same as the address overload, but routed by EUI64 with address 0.
    ''' </summary>
    Public Function FimAddUser( _
        ByVal sEUI64 As String, _
        ByVal ucFimNum As Byte, _
        ByVal sFimUserIdent As String, _
        ByVal sFimTemplate0 As String, _
        Optional ByVal sFimTemplate1 As String = "") As Byte
        ' bio template always retrurned by sensor; do not save as master if template is for remote verification: the remote verification token does not need time of execution overhead to seach for user in sd memory by the template; save as master if template is orginal to make admin data on uart
        Dim bSaveAsMaster As Boolean = False
        FimAddUser = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, CalcArg_FimAddUser(ucFimNum, bSaveAsMaster, sFimUserIdent, sFimTemplate0, sFimTemplate1), True, False)
    End Function

    ''' <summary>
    ''' Command &amp;H30 with first argument 1 and offset field 2. It carries no payload, so the
    ''' frame is the header alone.
    ''' </summary>
    Private Function CalcArg_FimGetNumberOfUsers(ByVal ucFimNum As Byte) As String
        Dim uiCommandCode As UInt32 = &H30
        Dim uiArg1 As UInt32 = 1
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sArgs As String = ""
        Dim uiArgs_TOTAL_Offset As UInt32 = 2

        CalcArg_FimGetNumberOfUsers = Hex2(3) _
             & Hex2(ucFimNum) _
             & Hex8(uiCommandCode) _
             & Hex8(uiArg1) _
             & Hex8(uiArg2) _
             & Hex8(uiArg3) _
             & Hex4(uiArgs_TOTAL_Offset) _
             & sArgs
    End Function
    ''' <summary>
    ''' Sends the header-only frame to a numeric address.
    ''' </summary>
    Public Function FimGetNumberOfUsers( _
        ByVal uiAddressTo As UInteger, _
        ByVal ucFimNum As Byte) As Byte
        FimGetNumberOfUsers = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, CalcArg_FimGetNumberOfUsers(ucFimNum), True, False)
    End Function
    Public Function FimGetNumberOfUsers( _
        ByVal sEUI64 As String, _
        ByVal ucFimNum As Byte) As Byte
        FimGetNumberOfUsers = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, CalcArg_FimGetNumberOfUsers(ucFimNum), True, False)
    End Function

    ''' <summary>
    ''' Chooses between two command codes depending on whether an identity is given. Both paths use
    ''' first argument 1 and offset field 12.
    ''' </summary>
    Private Function CalcArg_FimIdentifyUser(ByVal ucFimNum As Byte, ByVal sFimUserIdent As String) As String
        Dim uiCommandCode As UInt32
        Dim uiArg1 As UInt32 = 1
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sArgs As String
        Dim uiArgs_TOTAL_Offset As UInt32
        Dim sU2 As String

        ' With an empty identity the command is &H12 and the payload is empty. This is also what
        ' happens through the optional default on the public overloads.
        If sFimUserIdent = "" Then
            uiCommandCode = &H12

            'swap empty template + some flags not used + additional fields not used

            sArgs = ""
        Else
            ' With an identity the command is &H13, and the identity follows, encoded per
            ' character with a 00 terminator.
            uiCommandCode = &H13

            'swap empty template + some flags not used + additional fields not used
            sArgs = ""
            sU2 = ""
            For j As Integer = 1 To Len(sFimUserIdent)
                sU2 &= Hex2(Asc(Mid(sFimUserIdent, j, 1)))
            Next
            ' An identity that fails ChkHexString with limit 20 is sent as "zzz" instead.
            If ChkHexString(sU2, 20) Then
                sArgs &= sU2 & "00"
            Else
                sArgs = "zzz"
            End If
        End If

        ' The offset is set after the branch, so both command codes carry 12.
        uiArgs_TOTAL_Offset = 12

        CalcArg_FimIdentifyUser = Hex2(3) _
             & Hex2(ucFimNum) _
             & Hex8(uiCommandCode) _
             & Hex8(uiArg1) _
             & Hex8(uiArg2) _
             & Hex8(uiArg3) _
             & Hex4(uiArgs_TOTAL_Offset) _
             & sArgs
    End Function
    ''' <summary>
    ''' Leaving sFimUserIdent at its empty default selects command &amp;H12 rather than &amp;H13.
    ''' </summary>
    Public Function FimIdentifyUser(ByVal uiAddressTo As UInteger, ByVal ucFimNum As Byte, Optional ByVal sFimUserIdent As String = "") As Byte
        FimIdentifyUser = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, CalcArg_FimIdentifyUser(ucFimNum, sFimUserIdent), True, False)
    End Function
    Public Function FimIdentifyUser(ByVal sEUI64 As String, ByVal ucFimNum As Byte, Optional ByVal sFimUserIdent As String = "") As Byte
        FimIdentifyUser = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, CalcArg_FimIdentifyUser(ucFimNum, sFimUserIdent), True, False)
    End Function

    ''' <summary>
    ''' Command &amp;H18 with all arguments 0. The payload is the null-terminated identity followed
    ''' directly by the template text.
    ''' </summary>
    Private Function CalcArg_FimVerifyUser(ByVal ucFimNum As Byte, ByVal sFimUserIdent As String, ByVal sFimTemplate As String) As String
        Dim uiCommandCode As UInt32 = &H18
        Dim uiArg1 As UInt32 = 0
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sArgs As String
        Dim sU2 As String
        Dim uiArgs_TOTAL_Offset As UInt32 = 0

        sArgs = ""
        sU2 = ""
        For j As Integer = 1 To Len(sFimUserIdent)
            sU2 &= Hex2(Asc(Mid(sFimUserIdent, j, 1)))
        Next
        ' On a failed identity check the payload starts with "zzz", and the template is still
        ' appended after it.
        If ChkHexString(sU2, 20) Then
            sArgs &= sU2 & "00"
        Else
            sArgs = "zzz"
        End If
        ' The template is appended as-is after the 00 terminator, so the caller's string must
        ' already be in payload form.
        sArgs &= sFimTemplate


        CalcArg_FimVerifyUser = Hex2(3) _
             & Hex2(ucFimNum) _
             & Hex8(uiCommandCode) _
             & Hex8(uiArg1) _
             & Hex8(uiArg2) _
             & Hex8(uiArg3) _
             & Hex4(uiArgs_TOTAL_Offset) _
             & sArgs
    End Function
    Public Function FimVerifyUser(ByVal uiAddressTo As UInteger, ByVal ucFimNum As Byte, ByVal sFimUserIdent As String, ByVal sFimTemplate As String) As Byte
        FimVerifyUser = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, CalcArg_FimVerifyUser(ucFimNum, sFimUserIdent, sFimTemplate), True, False)
    End Function
    Public Function FimVerifyUser(ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal sFimUserIdent As String, ByVal sFimTemplate As String) As Byte
        FimVerifyUser = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, CalcArg_FimVerifyUser(ucFimNum, sFimUserIdent, sFimTemplate), True, False)
    End Function
 
    ''' <summary>
    ''' Command &amp;H4 with zero arguments, zero offset and no payload.
    ''' </summary>
    Private Function CalcArg_FimGetFirmwareVersion(ByVal ucFimNum As Byte) As String
        Dim uiCommandCode As UInt32 = &H4
        Dim uiArg1 As UInt32 = 0
        Dim uiArg2 As UInt32 = 0
        Dim uiArg3 As UInt32 = 0
        Dim sArgs As String = ""
        Dim uiArgs_TOTAL_Offset As UInt32 = 0

        CalcArg_FimGetFirmwareVersion = Hex2(3) _
             & Hex2(ucFimNum) _
             & Hex8(uiCommandCode) _
             & Hex8(uiArg1) _
             & Hex8(uiArg2) _
             & Hex8(uiArg3) _
             & Hex4(uiArgs_TOTAL_Offset) _
             & sArgs
    End Function
    ''' <summary>
    ''' Both overloads send the same header-only frame and differ only in addressing.
    ''' </summary>
    Public Function FimGetFirmwareVersion(ByVal uiAddressTo As UInteger, ByVal ucFimNum As Byte) As Byte
        FimGetFirmwareVersion = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, CalcArg_FimGetFirmwareVersion(ucFimNum), True, False)
    End Function
    Public Function FimGetFirmwareVersion(ByVal sEUI64 As String, ByVal ucFimNum As Byte) As Byte
        FimGetFirmwareVersion = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, CalcArg_FimGetFirmwareVersion(ucFimNum), True, False)
    End Function

    ''' <summary>
    ''' Command 5, built inline with literal zeros and an empty payload, following the same field
    ''' order as the other helpers.
    ''' </summary>
    Private Function CalcArg_FimGetDeviceInfo(ByVal ucFimNum As Byte) As String
        ' [1 byte: IDX] [1 byte:CMD] [18 byte: EUI64][8 byte: VERSTRING: MMM.mm.rr]

        CalcArg_FimGetDeviceInfo = Hex2(3) _
                                   & Hex2(ucFimNum) _
                                   & Hex8(5) _
                                   & Hex8(0) _
                                   & Hex8(0) _
                                   & Hex8(0) _
                                   & Hex4(0) _
                                   & ""
    End Function
    ''' <summary>
    ''' Queues the device-info request to a numeric address and returns the call's byte result.
    ''' </summary>
    Public Function FimGetDeviceInfo(ByVal uiAddressTo As UInteger, ByVal ucFimNum As Byte) As Byte
        FimGetDeviceInfo = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, CalcArg_FimGetDeviceInfo(ucFimNum), True, False)
    End Function
    Public Function FimGetDeviceInfo(ByVal sEUI64 As String, ByVal ucFimNum As Byte) As Byte
        FimGetDeviceInfo = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, CalcArg_FimGetDeviceInfo(ucFimNum), True, False)
    End Function
#End Region

#Region "RdTrack"
    ''' <summary>
    ''' Builds its argument inline, without a CalcArg_ helper: a leading 2 and then the reader
    ''' number, sent under PROD_EXE_CMD_0_RD.
    ''' </summary>
    Public Function RdTrackGet( _
                        ByVal uiAddressTo As UInteger, _
                        ByVal ucRdNumber As Byte _
                        ) As Byte
        Dim sArg As String

        sArg = Hex2(2) & Hex2(ucRdNumber)
        RdTrackGet = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                            "A"c, _
                            uiAddressTo, _
                            "", _
                            PROD_EXE_CMD_0_RD, _
                            sArg, _
                            True, _
                            False)
    End Function
    ''' <summary>
    ''' The EUI64 form of RdTrackGet, building the same two-field argument.
    ''' </summary>
    Public Function RdTrackGet( _
                        ByVal sEUI64 As String, _
                        ByVal ucRdNumber As Byte) As Byte
        Dim sArg As String

        sArg = Hex2(2) & Hex2(ucRdNumber)
        RdTrackGet = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                        "E"c, _
                        0, _
                        sEUI64, _
                        PROD_EXE_CMD_0_RD, _
                        sArg, _
                        True, _
                        False)
    End Function

#End Region

#Region "Uart"
    ''' <summary>
    ''' Argument is a leading 2, the UART number, and then each character of sData as Hex2 of its
    ''' Asc code. An empty sData sends only those two fields.
    ''' </summary>
    Public Function UartSend(ByVal uiAddressTo As UInteger, _
                        ByVal ucUartNum As Byte, _
                        ByVal sData As String) As Byte
        Dim sArg As String
        Dim uiPos As Integer
        ' The error trap covers both the encoding loop and the queued call, so any runtime error
        ' there makes the function return &HFF.
        On Error GoTo L0
        sArg = Hex2(2) & Hex2(ucUartNum)
        For uiPos = 1 To Len(sData)
            sArg &= Hex2(Asc(Mid(sData, uiPos, 1)))
        Next uiPos
        UartSend = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Uart, sArg, True, False)
        ' Exit Function keeps a successful call from falling into L0, where the result would be
        ' overwritten with &HFF.
        Exit Function
L0:
        UartSend = &HFF
        Exit Function
    End Function

    ''' <summary>
    ''' Same encoding as the address overload, routed by EUI64 with address 0.
    ''' </summary>
    Public Function UartSend(ByVal sEUI64 As String, _
                        ByVal ucUartNum As Byte, _
                        ByVal sData As String) As Byte
        Dim sArg As String
        Dim uiPos As Integer
        On Error GoTo L0
        sArg = Hex2(2) & Hex2(ucUartNum)
        For uiPos = 1 To Len(sData)
            sArg &= Hex2(Asc(Mid(sData, uiPos, 1)))
        Next uiPos
        UartSend = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Uart, sArg, True, False)
        Exit Function
L0:
        UartSend = &HFF
        Exit Function
    End Function

#End Region

#Region "Channel 8"
    ''' <summary>
    ''' Argument is a leading 2 followed by sOpenFrame verbatim, with no per-character encoding. The
    ''' caller must pass the frame already in the argument string's text form.
    ''' </summary>
    Public Function OpenTransceive( _
        ByVal uiAddressTo As UInteger, _
        ByVal sOpenFrame As String) As Byte
        Dim sArg As String
        On Error GoTo L0
        sArg = Hex2(2) & sOpenFrame
        OpenTransceive = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Open, sArg, True, False)
        Exit Function
L0:
        OpenTransceive = &HFF
        Exit Function
    End Function
    ''' <summary>
    ''' EUI64 form of OpenTransceive. Errors are likewise mapped to &amp;HFF.
    ''' </summary>
    Public Function OpenTransceive( _
        ByVal sEUI64 As String, _
        ByVal sOpenFrame As String) As Byte
        Dim sArg As String

        On Error GoTo L0
        sArg = Hex2(2) & sOpenFrame
        OpenTransceive = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Open, sArg, True, False)
        Exit Function
L0:
        OpenTransceive = &HFF
        Exit Function
    End Function

    ''' <summary>
    ''' Uses a leading 3 instead of 2. It is the only call in this class that passes False as the
    ''' sixth argument to Execution_Instruction_Start_QUEUE_AND_WAIT.
    ''' </summary>
    Public Function OpenSend( _
        ByVal uiAddressTo As UInteger, _
        ByVal sOpenFrame As String) As Byte
        Dim sArg As String

        On Error GoTo L0
        sArg = Hex2(3) & sOpenFrame
        OpenSend = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Open, sArg, False, False)
        Exit Function
L0:
        OpenSend = &HFF
        Exit Function
    End Function
    ''' <summary>
    ''' EUI64 form of OpenSend, with the same leading 3 and False sixth argument.
    ''' </summary>
    Public Function OpenSend( _
        ByVal sEUI64 As String, _
        ByVal sOpenFrame As String) As Byte
        Dim sArg As String

        On Error GoTo L0
        sArg = Hex2(3) & sOpenFrame
        OpenSend = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Open, sArg, False, False)
        Exit Function
L0:
        OpenSend = &HFF
        Exit Function
    End Function
#End Region

#Region "Toc"

    ''' <summary>
    ''' Fills the ten ByRef strings s0 to s9 from TOC.TOC_CalSectorsForFIM using the NORMAL type,
    ''' the fixed "0000" argument and an empty template. Any runtime error returns &amp;HFF.
    ''' </summary>
    Public Function TocCalcSectorsFIM_NoTemplate( _
       ByVal sUserId As String, _
       ByRef s0 As String, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String, ByRef s5 As String, ByRef s6 As String, ByRef s7 As String, ByRef s8 As String, ByRef s9 As String) As Byte
        On Error GoTo L0

        TocCalcSectorsFIM_NoTemplate = TOC.TOC_CalSectorsForFIM(TOC.TOC_SECTORS_FIM_TYPE_NORMAL, sUserId, "0000", "", s0, s1, s2, s3, s4, s5, s6, s7, s8, s9)
        Exit Function
L0:
        TocCalcSectorsFIM_NoTemplate = &HFF
        Exit Function
    End Function
    ''' <summary>
    ''' Identical to the no-template form except that the FAKE type constant is passed.
    ''' </summary>
    Public Function TocCalcSectorsFIM_Fake( _
        ByVal sUserId As String, _
        ByRef s0 As String, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String, ByRef s5 As String, ByRef s6 As String, ByRef s7 As String, ByRef s8 As String, ByRef s9 As String) As Byte
        On Error GoTo L0

        TocCalcSectorsFIM_Fake = TOC.TOC_CalSectorsForFIM(TOC.TOC_SECTORS_FIM_TYPE_FAKE, sUserId, "0000", "", s0, s1, s2, s3, s4, s5, s6, s7, s8, s9)
        Exit Function
L0:
        TocCalcSectorsFIM_Fake = &HFF
        Exit Function
    End Function
    ''' <summary>
    ''' The only TOC wrapper that forwards a caller-supplied template, using the BIO type constant.
    ''' </summary>
    Public Function TocCalcSectorsFIM_Bio( _
        ByVal sUserId As String, _
        ByVal sTemplate As String, _
        ByRef s0 As String, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String, ByRef s5 As String, ByRef s6 As String, ByRef s7 As String, ByRef s8 As String, ByRef s9 As String) As Byte
        On Error GoTo L0

        TocCalcSectorsFIM_Bio = TOC.TOC_CalSectorsForFIM(TOC.TOC_SECTORS_FIM_TYPE_BIO, sUserId, "0000", sTemplate, s0, s1, s2, s3, s4, s5, s6, s7, s8, s9)
        Exit Function
L0:
        TocCalcSectorsFIM_Bio = &HFF
        Exit Function
    End Function


#End Region

#Region "Offline"
    ''' <summary>
    ''' Sends only the subcommand byte under PROD_EXE_CMD_0_Offline. The offline wrappers have no
    ''' error trap, so exceptions from the queued call reach the caller.
    ''' </summary>
    Public Function OfflineUserNum( _
            ByVal uiAddressTo As UInteger) As Byte
        Dim sArg As String

        ' The offline subcommands of &H1D are 16 to 21 for users and 32 to 35 for the log.
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserNum) 'subcommand
        OfflineUserNum = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                            "A"c, _
                            uiAddressTo, _
                            "", _
                            PROD_EXE_CMD_0_Offline, _
                            sArg, _
                            True, _
                            False)
    End Function
    Public Function OfflineUserNum( _
                ByVal sEUI64 As String) As Byte
        Dim sArg As String

        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserNum) 'subcommand
        OfflineUserNum = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                        "E"c, _
                        0, _
                        sEUI64, _
                        PROD_EXE_CMD_0_Offline, _
                        sArg, _
                        True, _
                        False)
    End Function

    ''' <summary>
    ''' Argument is the user-get subcommand followed by the user id formatted with Hex4.
    ''' </summary>
    Public Function OfflineUserGet(ByVal uiAddressTo As UInteger, _
                                   ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserGet) & Hex4(uiUserId) 'subcommand
        OfflineUserGet = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function

    Public Function OfflineUserGet(ByVal sEUI64 As String, _
                                ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserGet) & Hex4(uiUserId) 'subcommand
        OfflineUserGet = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function
    ''' <summary>
    ''' Same layout as OfflineUserGet, but with the user-check subcommand.
    ''' </summary>
    Public Function OfflineUserCheck(ByVal uiAddressTo As UInteger, _
                                ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserChk) & Hex4(uiUserId)
        OfflineUserCheck = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function
    Public Function OfflineUserCheck(ByVal sEUI64 As String, _
                            ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserChk) & Hex4(uiUserId)
        OfflineUserCheck = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function


    ''' <summary>
    ''' Subcommand for adding, followed by the Hex4 user id.
    ''' </summary>
    Public Function OfflineUserAdd(ByVal uiAddressTo As UInteger, _
                                   ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserAdd) & Hex4(uiUserId)
        OfflineUserAdd = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Offline, sArg, True, False)

    End Function
    Public Function OfflineUserAdd(ByVal sEUI64 As String, _
                                ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserAdd) & Hex4(uiUserId)
        OfflineUserAdd = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Offline, sArg, True, False)

    End Function

    ''' <summary>
    ''' Subcommand for deleting, followed by the Hex4 user id.
    ''' </summary>
    Public Function OfflineUserDel(ByVal uiAddressTo As UInteger, _
                                   ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserDel) & Hex4(uiUserId)
        OfflineUserDel = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function
    Public Function OfflineUserDel(ByVal sEUI64 As String, _
                                   ByVal uiUserId As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(PROD_EXE_CMD_1_Offline_UserDel) & Hex4(uiUserId)
        OfflineUserDel = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function

    ''' <summary>
    ''' Uses the literal 21 rather than a named constant. No user id is sent, so the request covers
    ''' all users.
    ''' </summary>
    Public Function OfflineUserDelAll(ByVal uiAddressTo As UInteger) As Byte
        Dim sArg As String
        sArg = Hex2(21) 'subcommand
        OfflineUserDelAll = Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function
    Public Function OfflineUserDelAll(ByVal sEUI64 As String) As Byte
        Dim sArg As String
        sArg = Hex2(21) 'subcommand
        OfflineUserDelAll = Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Offline, sArg, True, False)
    End Function

    ''' <summary>
    ''' Literal subcommand 32, sent with no further argument.
    ''' </summary>
    Public Function OfflineLogGetNumber( _
            ByVal uiAddressTo As UInteger) As Byte
        Dim sArg As String

        sArg = Hex2(32) 'subcommand
        OfflineLogGetNumber = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                            "A"c, _
                            uiAddressTo, _
                            "", _
                            PROD_EXE_CMD_0_Offline, _
                            sArg, _
                            True, _
                            False)
    End Function
    Public Function OfflineLogGetNumber( _
            ByVal sEUI64 As String) As Byte
        Dim sArg As String

        sArg = Hex2(32) 'subcommand
        OfflineLogGetNumber = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                        "E"c, _
                        0, _
                        sEUI64, _
                        PROD_EXE_CMD_0_Offline, _
                        sArg, _
                        True, _
                        False)
    End Function

    ''' <summary>
    ''' Literal subcommand 33, sent with no further argument.
    ''' </summary>
    Public Function OfflineLogGotoFirst( _
            ByVal uiAddressTo As UInteger) As Byte
        Dim sArg As String

        sArg = Hex2(33) 'subcommand
        OfflineLogGotoFirst = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                            "A"c, _
                            uiAddressTo, _
                            "", _
                            PROD_EXE_CMD_0_Offline, _
                            sArg, _
                            True, _
                            False)
    End Function
    Public Function OfflineLogGotoFirst( _
            ByVal sEUI64 As String) As Byte
        Dim sArg As String

        sArg = Hex2(33) 'subcommand
        OfflineLogGotoFirst = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                        "E"c, _
                        0, _
                        sEUI64, _
                        PROD_EXE_CMD_0_Offline, _
                        sArg, _
                        True, _
                        False)
    End Function

    ''' <summary>
    ''' Literal subcommand 34, sent with no further argument.
    ''' </summary>
    Public Function OfflineLogRead( _
            ByVal uiAddressTo As UInteger) As Byte
        Dim sArg As String

        sArg = Hex2(34) 'subcommand
        OfflineLogRead = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                            "A"c, _
                            uiAddressTo, _
                            "", _
                            PROD_EXE_CMD_0_Offline, _
                            sArg, _
                            True, _
                            False)
    End Function
    Public Function OfflineLogRead( _
            ByVal sEUI64 As String) As Byte
        Dim sArg As String

        sArg = Hex2(34) 'subcommand
        OfflineLogRead = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                        "E"c, _
                        0, _
                        sEUI64, _
                        PROD_EXE_CMD_0_Offline, _
                        sArg, _
                        True, _
                        False)
    End Function

    ''' <summary>
    ''' Literal subcommand 35, sent with no further argument.
    ''' </summary>
    Public Function OfflineLogEraseAll( _
            ByVal uiAddressTo As UInteger) As Byte
        Dim sArg As String

        sArg = Hex2(35) 'subcommand
        OfflineLogEraseAll = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                            "A"c, _
                            uiAddressTo, _
                            "", _
                            PROD_EXE_CMD_0_Offline, _
                            sArg, _
                            True, _
                            False)
    End Function
    Public Function OfflineLogEraseAll( _
            ByVal sEUI64 As String) As Byte
        Dim sArg As String

        sArg = Hex2(35) 'subcommand
        OfflineLogEraseAll = Execution_Instruction_Start_QUEUE_AND_WAIT( _
                        "E"c, _
                        0, _
                        sEUI64, _
                        PROD_EXE_CMD_0_Offline, _
                        sArg, _
                        True, _
                        False)
    End Function

#End Region

#Region "Transact"

    ''' <summary>
    ''' Maps header type &amp;HB2, &amp;HB3, &amp;HA3 and &amp;HB4 to indices 0, 1, 2 and 3
    ''' respectively.
    ''' </summary>
    Private Function ucFLIDX(ByVal ucHeaderType As Byte) As Byte
        Dim ud As Byte = 0
        ' Any other header type leaves ud at its initial 0, so an unknown type returns the same
        ' index as &HB2.
        Select Case ucHeaderType
            Case &HB2
                ud = 0
            Case &HB3
                ud = 1
            Case &HA3
                ud = 2
            Case &HB4
                ud = 3
        End Select
        Return (ud)
    End Function

#End Region

End Class
