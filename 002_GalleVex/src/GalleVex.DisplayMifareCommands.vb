' Builds argument strings for display, Mifare and FIM commands and hands each one to
' Execution_Instruction_Start_QUEUE_AND_WAIT, together with a command group constant and a target.
' Every public command comes as a pair of overloads. One addresses the target by a numeric
' address, passing "A"c and an empty EUI64 string. The other passes "E"c, address 0 and the EUI64
' string. Both pass True and False as the last two arguments and return the executor's Byte result
' unchanged. Each argument string is a chain of KLib hex fields led by a sub-instruction code,
' built from the call's parameters alone, and caller-supplied key, data and template strings are
' appended exactly as given.
Imports System.IO.Ports

Partial Public Class GalleVex
    Implements IDisposable

#Region "Constants: Instruction IDs"

#End Region

#Region "Constants for Data Sizes"

#End Region

#Region "Display TFT CalcArg functions"
    ''' <summary>
    ''' Layout is sub-instruction 2, then the backlight time, then an optional type byte and the
    ''' character codes of the text. Only sText0 given: type 0 follows. Only sText1 given: type 1
    ''' follows. Both given with equal lengths: no type byte, and the codes of sText0 come before
    ''' those of sText1. Both given with different lengths: a literal "X" follows the time. Neither
    ''' given: only the first two fields. Nothing compares equal to "" in VB and Len(Nothing) is 0,
    ''' so a Nothing line behaves like an empty one.
    ''' </summary>
    Private Function CalcArg_DisplayWrite(ByVal sText0 As String, ByVal sText1 As String, ByVal ucBacklitTime_ds As Byte) As String

        Dim index As Integer

        ' Assigning to the function name sets the return value; starting from "" lets every later
        ' += build on a defined string.
        CalcArg_DisplayWrite = ""

        CalcArg_DisplayWrite += KLib.Hex2(CByte(&H2))    ' Sub Instruction
        ' The time byte is passed through unchanged; both DisplayWrite overloads default it to 0
        ' when the caller omits it.
        CalcArg_DisplayWrite += KLib.Hex2(ucBacklitTime_ds)

        If sText0 = "" And sText1 = "" Then
            CalcArg_DisplayWrite = CalcArg_DisplayWrite
        ElseIf sText0 <> "" And sText1 = "" Then
            ' Worked example: sText0 = "AB", sText1 = "" and time 5 give Hex2 of 2, 5, 0, 65 and
            ' 66 in that order, since Asc("A") is 65 and Asc("B") is 66.
            CalcArg_DisplayWrite += KLib.Hex2(CByte(&H0))   ' Type Write
            For index = 1 To Len(sText0)
                ' Mid is 1-based, so the loop runs from 1 to Len. Each character becomes its Asc
                ' code. A character whose Asc value lies outside 0 to 255 makes CByte throw an
                ' OverflowException, so only single-byte characters can be sent.
                CalcArg_DisplayWrite += KLib.Hex2(CByte(Asc(Mid(sText0, index, 1))))
            Next
        ElseIf sText0 = "" And sText1 <> "" Then
            ' Mirror of the single-line case above, but type 1 marks that the text came from
            ' sText1 rather than sText0.
            CalcArg_DisplayWrite += KLib.Hex2(CByte(&H1))   ' Type Write
            For index = 1 To Len(sText1)
                CalcArg_DisplayWrite += KLib.Hex2(CByte(Asc(Mid(sText1, index, 1))))
            Next
        ElseIf sText0 <> "" And sText1 <> "" Then
            ' Worked example: "AB" and "CD" give Hex2 of 2, the time, 65, 66, 67 and 68, with no
            ' type field between the time and the text. "AB" with "C" fails the length test and
            ' takes the Else branch.
            If Len(sText0) = Len(sText1) Then
                For index = 1 To Len(sText0)
                    CalcArg_DisplayWrite += KLib.Hex2(CByte(Asc(Mid(sText0, index, 1))))
                Next
                For index = 1 To Len(sText1)
                    CalcArg_DisplayWrite += KLib.Hex2(CByte(Asc(Mid(sText1, index, 1))))
                Next
            Else
                ' "X" is not a hex digit, so the string handed to the executor no longer consists
                ' purely of hex fields. The command is still queued; what happens next depends on
                ' the executor.
                CalcArg_DisplayWrite += "X"
            End If
        End If

    End Function

    ''' <summary>
    ''' Numeric-address overload; all text rules, including the unequal-length case, come from
    ''' CalcArg_DisplayWrite.
    ''' </summary>
    Public Function DisplayWrite(ByVal uiAddressTo As UInt32, ByVal sText0 As String, ByVal sText1 As String, Optional ByVal ucBacklitTime_ds As Byte = 0) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayWrite(sText0, sText1, ucBacklitTime_ds)
        ' Sends "A"c with the numeric address and an empty EUI64 string under the display command
        ' constant.
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    ''' <summary>
    ''' EUI64 overload; it builds the identical argument string and differs only in the target
    ''' fields it passes.
    ''' </summary>
    Public Function DisplayWrite(ByVal sEUI64 As String, ByVal sText0 As String, ByVal sText1 As String, Optional ByVal ucBacklitTime_ds As Byte = 0) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayWrite(sText0, sText1, ucBacklitTime_ds)
        ' Sends "E"c, address 0 and the EUI64 string, so the same text reaches the device
        ' identified by its EUI64.
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    ''' <summary>
    ''' The clear argument is a single field, type 1, with nothing after it.
    ''' </summary>
    Private Function CalcArg_DisplayClear() As String
        Dim ucType As Byte
        CalcArg_DisplayClear = ""
        ucType = &H1
        CalcArg_DisplayClear += KLib.Hex2(ucType)
    End Function

    Public Function DisplayClear(ByVal uiAddressTo As UInt32) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayClear()
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    Public Function DisplayClear(ByVal sEUI64 As String) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayClear()
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    ''' <summary>
    ''' The backlight argument is sub-instruction 3 followed by the mode byte. The public wrappers
    ''' pass 1 for on and 0 for off; no other value is used here.
    ''' </summary>
    Private Function CalcArg_DisplayBacklitSwitch(ByVal ucMode As Byte) As String
        Dim ucType As Byte
        CalcArg_DisplayBacklitSwitch = ""
        ucType = &H3
        CalcArg_DisplayBacklitSwitch += KLib.Hex2(ucType)
        CalcArg_DisplayBacklitSwitch += KLib.Hex2(ucMode)
    End Function

    ''' <summary>
    ''' Both On overloads use mode 1; the result is the sub-instruction 3 field followed by the mode
    ''' 1 field.
    ''' </summary>
    Public Function DisplayBacklitSwitchOn(ByVal uiAddressTo As UInt32) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayBacklitSwitch(1)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    Public Function DisplayBacklitSwitchOn(ByVal sEUI64 As String) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayBacklitSwitch(1)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    ''' <summary>
    ''' Both Off overloads use mode 0; they differ from the On overloads only in this one byte.
    ''' </summary>
    Public Function DisplayBacklitSwitchOff(ByVal uiAddressTo As UInt32) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayBacklitSwitch(0)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

    Public Function DisplayBacklitSwitchOff(ByVal sEUI64 As String) As Byte
        Dim arguments As String
        arguments = CalcArg_DisplayBacklitSwitch(0)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Display, arguments, True, False)
    End Function

#End Region

#Region "Mifare/SC CalcArg functions"
    ''' <summary>
    ''' Every Mifare method sends under PROD_EXE_CMD_0_Mifare and is told apart by its sub-command
    ''' number. This one uses 4 and sends that field alone.
    ''' </summary>
    Public Function MifareATQA_UID_Get(ByVal uiAddressTo As UInt32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 4
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareATQA_UID_Get(ByVal sEUI64 As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 4
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 6, with no further fields.
    ''' </summary>
    Public Function MifareHalt(ByVal uiAddressTo As UInt32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 6
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareHalt(ByVal sEUI64 As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 6
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 7, with no further fields.
    ''' </summary>
    Public Function MifareWakeUp(ByVal uiAddressTo As UInt32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 7
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareWakeUp(ByVal sEUI64 As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 7
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 8, then the block number and the key selector byte, then sKey appended verbatim.
    ''' There is no length or hex check, so an empty sKey sends only the three fixed fields.
    ''' </summary>
    Public Function MifareLogin(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte, ByVal ucKeyAB As Byte, ByVal sKey As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 8
        Dim arguments As String
        ' Field order is fixed as sub-command, block, key selector, key; the key string must
        ' already be encoded as the receiver reads it.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.Hex2(ucKeyAB) + sKey

        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareLogin(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal ucKeyAB As Byte, ByVal sKey As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 8
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.Hex2(ucKeyAB) + sKey

        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 9 followed by the block number.
    ''' </summary>
    Public Function MifareBlockRead(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 9
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareBlockRead(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 9
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 10 and the block number, then sData appended verbatim, whatever its length.
    ''' </summary>
    Public Function MifareBlockWrite(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte, ByVal sData As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 10
        Dim arguments As String
        ' No check on sData here; the caller is responsible for its length and for it being hex
        ' text.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + sData
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareBlockWrite(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal sData As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 10
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + sData
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 11 with the source block first and the destination block second, in parameter
    ''' order.
    ''' </summary>
    Public Function MifareBlockBackUp(ByVal uiAddressTo As UInt32, ByVal ucBlockNumberFrom As Byte, ByVal ucBlockNumberTo As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 11
        Dim arguments As String
        ' Swapping ucBlockNumberFrom and ucBlockNumberTo swaps their positions in the argument
        ' string, since nothing reorders them.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumberFrom) + KLib.Hex2(ucBlockNumberTo)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareBlockBackUp(ByVal sEUI64 As String, ByVal ucBlockNumberFrom As Byte, ByVal ucBlockNumberTo As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 11
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumberFrom) + KLib.Hex2(ucBlockNumberTo)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 12, with the same shape as a block read: a single block number.
    ''' </summary>
    Public Function MifareSectorRead(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 12
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareSectorRead(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 12
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 13, a block number, then sData verbatim, mirroring the block-write layout.
    ''' </summary>
    Public Function MifareSectorWrite(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte, ByVal sData As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 13
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + sData
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareSectorWrite(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal sData As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 13
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + sData
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 14 followed by the block number.
    ''' </summary>
    Public Function MifareValueRead(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 14
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareValueRead(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 14
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 15, then the block number, the 32-bit value and finally ucAddress.
    ''' </summary>
    Public Function MifareValueWrite(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte, ByVal i32Value As Int32, ByVal ucAddress As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 15
        Dim arguments As String
        ' The value goes through SignedInt32ToHex8TwosComplement, so negative Int32 values are
        ' accepted. It sits between the block and address fields.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.SignedInt32ToHex8TwosComplement(i32Value) + KLib.Hex2(ucAddress)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareValueWrite(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal i32Value As Int32, ByVal ucAddress As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 15
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.SignedInt32ToHex8TwosComplement(i32Value) + KLib.Hex2(ucAddress)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function
    ''' <summary>
    ''' Sub-command 16 with a signed delta, encoded the same way as the value in MifareValueWrite.
    ''' </summary>
    Public Function MifareValueIncrement(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte, ByVal i32Delta As Int32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 16
        Dim arguments As String
        ' The delta is sent as given; a negative delta is not rejected or changed here.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.SignedInt32ToHex8TwosComplement(i32Delta)

        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareValueIncrement(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal i32Delta As Int32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 16
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.SignedInt32ToHex8TwosComplement(i32Delta)

        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 17 has the same layout as the increment. The delta is not negated, so the
    ''' receiver alone decides the direction of the change.
    ''' </summary>
    Public Function MifareValueDecrement(ByVal uiAddressTo As UInt32, ByVal ucBlockNumber As Byte, ByVal i32Delta As Int32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 17
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.SignedInt32ToHex8TwosComplement(i32Delta)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareValueDecrement(ByVal sEUI64 As String, ByVal ucBlockNumber As Byte, ByVal i32Delta As Int32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 17
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumber) + KLib.SignedInt32ToHex8TwosComplement(i32Delta)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function
    ''' <summary>
    ''' Sub-command 18 with the source block first and the destination block second, matching the
    ''' backup layout.
    ''' </summary>
    Public Function MifareValueRestore(ByVal uiAddressTo As UInt32, ByVal ucBlockNumberFrom As Byte, ByVal ucBlockNumberTo As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 18
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumberFrom) + KLib.Hex2(ucBlockNumberTo)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareValueRestore(ByVal sEUI64 As String, ByVal ucBlockNumberFrom As Byte, ByVal ucBlockNumberTo As Byte) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = 18
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucBlockNumberFrom) + KLib.Hex2(ucBlockNumberTo)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function
    ''' <summary>
    ''' The security-level and key methods reuse the same Mifare constant with low sub-commands 1, 2
    ''' and 3. This read sends only sub-command 1.
    ''' </summary>
    Public Function MifareSecurityLevelRead(ByVal uiAddressTo As UInt32) As Byte
        Dim ucSubCommand As Byte
        ' &H1 is the same value as 1; this group is written in hex notation while the sub-commands
        ' above are written in decimal.
        ucSubCommand = &H1
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareSecurityLevelRead(ByVal sEUI64 As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H1
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    ''' <summary>
    ''' Sub-command 2, then the level byte, the key number byte and sKey appended verbatim.
    ''' </summary>
    Public Function MifareSecurityLevelWrite(ByVal uiAddressTo As UInt32, ByVal ucSecurityLevel As Byte, ByVal ucKeyNumber As Byte, ByVal sKey As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H2
        Dim arguments As String
        ' An empty sKey leaves only the three fixed fields; the key is not checked here.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucSecurityLevel) + KLib.Hex2(ucKeyNumber) + sKey
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareSecurityLevelWrite(ByVal sEUI64 As String, ByVal ucSecurityLevel As Byte, ByVal ucKeyNumber As Byte, ByVal sKey As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H2
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucSecurityLevel) + KLib.Hex2(ucKeyNumber) + sKey
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function
    ''' <summary>
    ''' Sub-command 3, then the key number and the key string, unchecked.
    ''' </summary>
    Public Function MifareKeyWrite(ByVal uiAddressTo As UInt32, ByVal ucKeyNumber As Byte, ByVal sKey As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H3
        Dim arguments As String
        ' The key number always precedes the key text.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucKeyNumber) + sKey
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function

    Public Function MifareKeyWrite(ByVal sEUI64 As String, ByVal ucKeyNumber As Byte, ByVal sKey As String) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H3
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucKeyNumber) + sKey
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_Mifare, arguments, True, False)
    End Function
#End Region

#Region "FIM CalcArg functions"

    ''' <summary>
    ''' General FIM pass-through using sub-instruction 2. The layout is the FIM number, then Hex8
    ''' fields for command, param 1, param 2 and error code, then a Hex4 expected receive size, then
    ''' the hex data.
    ''' </summary>
    Public Function FimTransceive(ByVal uiAddressTo As UInt32, ByVal ucFimNum As Byte, ByVal uiFimCommand As UInt32, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32, ByVal uiFimErrorCode As UInt32, ByVal sFimHexData As String, ByVal uiRxExpectedDataSize As UInt32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H2
        Dim arguments As String
        ' The receive size is placed before sFimHexData even though it is the last parameter. The
        ' CalcArg_Fim helpers below build this same field order with sub-instruction 3.
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucFimNum) + KLib.Hex8(uiFimCommand) + KLib.Hex8(uiFimParam1) + KLib.Hex8(uiFimParam2) + KLib.Hex8(uiFimErrorCode) + KLib.Hex4(uiRxExpectedDataSize) + sFimHexData
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    Public Function FimTransceive(ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimCommand As UInt32, ByVal uiFimParam1 As UInt32, ByVal uiFimParam2 As UInt32, ByVal uiFimErrorCode As UInt32, ByVal sFimHexData As String, ByVal uiRxExpectedDataSize As UInt32) As Byte
        Dim ucSubCommand As Byte
        ucSubCommand = &H2
        Dim arguments As String
        arguments = KLib.Hex2(ucSubCommand) + KLib.Hex2(ucFimNum) + KLib.Hex8(uiFimCommand) + KLib.Hex8(uiFimParam1) + KLib.Hex8(uiFimParam2) + KLib.Hex8(uiFimErrorCode) + KLib.Hex4(uiRxExpectedDataSize) + sFimHexData
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    ''' <summary>
    ''' Template request: sub-instruction 3, FIM command &amp;H16, zero parameters and error code,
    ''' expected receive size 500 and no data. Only the ucFimNum byte changes between calls.
    ''' </summary>
    Private Function CalcArg_FimGetTemplate(ByVal ucFimNum As Byte) As String
        Const uiFimCommand As UInt32 = &H16
        Const uiFimParam1 As UInt32 = 0
        Const uiFimParam2 As UInt32 = 0
        Const uiFimErrorCode As UInt32 = 0
        Const sFimHexData As String = ""
        ' This is the only CalcArg_Fim helper that asks for reply data; the others send 0 in this
        ' field.
        Const uiRxExpectedDataSize As UInt32 = 500

        CalcArg_FimGetTemplate = ""

        ' This assignment replaces the "" set just before it, so the sub-instruction field always
        ' leads.
        CalcArg_FimGetTemplate = KLib.Hex2(CByte(&H3))
        CalcArg_FimGetTemplate = CalcArg_FimGetTemplate + _
                                 KLib.Hex2(ucFimNum) + _
                                 KLib.Hex8(uiFimCommand) + _
                                 KLib.Hex8(uiFimParam1) + _
                                 KLib.Hex8(uiFimParam2) + _
                                 KLib.Hex8(uiFimErrorCode) + _
                                 KLib.Hex4(uiRxExpectedDataSize) + _
                                 sFimHexData
    End Function

    Public Function FimGetTemplate(ByVal uiAddressTo As UInt32, ByVal ucFimNum As Byte) As Byte
        Dim arguments As String
        arguments = CalcArg_FimGetTemplate(ucFimNum)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    Public Function FimGetTemplate(ByVal sEUI64 As String, ByVal ucFimNum As Byte) As Byte
        Dim arguments As String
        arguments = CalcArg_FimGetTemplate(ucFimNum)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function


    ''' <summary>
    ''' Matching request: sub-instruction 3, FIM command &amp;H15, zero parameters, error code and
    ''' receive size. The caller's template string takes the place of the data and is appended
    ''' without any check.
    ''' </summary>
    Private Function CalcArg_FimInstantMatching(ByVal ucFimNum As Byte, ByVal sFimTemplate As String) As String
        Const uiFimCommand As UInt32 = &H15
        Const uiFimParam1 As UInt32 = 0
        Const uiFimParam2 As UInt32 = 0
        Const uiFimErrorCode As UInt32 = 0
        Const uiRxExpectedDataSize As UInt32 = 0

        CalcArg_FimInstantMatching = ""

        CalcArg_FimInstantMatching = KLib.Hex2(CByte(&H3))
        ' The field order matches CalcArg_FimGetTemplate; only the command value, the receive size
        ' and the trailing data differ.
        CalcArg_FimInstantMatching = CalcArg_FimInstantMatching + _
                                 KLib.Hex2(ucFimNum) + _
                                 KLib.Hex8(uiFimCommand) + _
                                 KLib.Hex8(uiFimParam1) + _
                                 KLib.Hex8(uiFimParam2) + _
                                 KLib.Hex8(uiFimErrorCode) + _
                                 KLib.Hex4(uiRxExpectedDataSize) + _
                                 sFimTemplate
    End Function

    Public Function FimInstantMatching(ByVal uiAddressTo As UInt32, ByVal ucFimNum As Byte, ByVal sFimTemplate As String) As Byte
        Dim arguments As String
        arguments = CalcArg_FimInstantMatching(ucFimNum, sFimTemplate)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    Public Function FimInstantMatching(ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal sFimTemplate As String) As Byte
        Dim arguments As String
        arguments = CalcArg_FimInstantMatching(ucFimNum, sFimTemplate)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    ''' <summary>
    ''' Delete-all request: sub-instruction 3, FIM command &amp;H23, no data and no reply size.
    ''' Param 1 is derived from the flag in the opposite sense.
    ''' </summary>
    Private Function CalcArg_FimDeleteAllUsers(ByVal ucFimNum As Byte, ByVal bFimIncludeMaster As Boolean) As String
        Const uiFimCommand As UInt32 = &H23
        Dim uiFimParam1 As UInt32
        Const uiFimParam2 As UInt32 = 0
        Const uiFimErrorCode As UInt32 = 0
        Const sFimHexData As String = ""
        Const uiRxExpectedDataSize As UInt32 = 0

        ' Worked example: bFimIncludeMaster = True gives param 1 = 0, while False gives param 1 =
        ' 1. Flipping this mapping would change which choice the receiver sees.
        If bFimIncludeMaster Then
            uiFimParam1 = 0
        Else
            uiFimParam1 = 1
        End If

        CalcArg_FimDeleteAllUsers = ""

        CalcArg_FimDeleteAllUsers = KLib.Hex2(CByte(&H3))
        CalcArg_FimDeleteAllUsers = CalcArg_FimDeleteAllUsers + _
                                 KLib.Hex2(ucFimNum) + _
                                 KLib.Hex8(uiFimCommand) + _
                                 KLib.Hex8(uiFimParam1) + _
                                 KLib.Hex8(uiFimParam2) + _
                                 KLib.Hex8(uiFimErrorCode) + _
                                 KLib.Hex4(uiRxExpectedDataSize) + _
                                 sFimHexData
    End Function

    ''' <summary>
    ''' The flag is optional and defaults to False, so a caller that omits it sends param 1 = 1.
    ''' </summary>
    Public Function FimDeleteAllUsers(ByVal uiAddressTo As UInt32, ByVal ucFimNum As Byte, Optional ByVal bFimIncludeMaster As Boolean = False) As Byte
        Dim arguments As String
        arguments = CalcArg_FimDeleteAllUsers(ucFimNum, bFimIncludeMaster)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    Public Function FimDeleteAllUsers(ByVal sEUI64 As String, ByVal ucFimNum As Byte, Optional ByVal bFimIncludeMaster As Boolean = False) As Byte
        Dim arguments As String
        arguments = CalcArg_FimDeleteAllUsers(ucFimNum, bFimIncludeMaster)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    ''' <summary>
    ''' Delete-one request: sub-instruction 3, FIM command &amp;H22 and zero parameters. The
    ''' identity string is turned into character codes, checked, and terminated before it becomes
    ''' the data field.
    ''' </summary>
    Private Function CalcArg_FimDeleteUser(ByVal ucFimNum As Byte, ByVal sFimUserIdent As String) As String
        Dim index As Integer
        Const uiFimCommand As UInt32 = &H22
        Const uiFimParam1 As UInt32 = 0
        Const uiFimParam2 As UInt32 = 0
        Const uiFimErrorCode As UInt32 = 0
        Dim sFimHexData As String
        Const uiRxExpectedDataSize As UInt32 = 0

        sFimHexData = ""

        'Try to convert ident string to hex string
        For index = 1 To Len(sFimUserIdent)
            ' This uses the same per-character Asc conversion as the display text, so a character
            ' outside 0 to 255 throws an OverflowException here.
            sFimHexData += KLib.Hex2(CByte(Asc(Mid(sFimUserIdent, index, 1))))
        Next

        ' The converted string and the number 20 go to KLib.ChkHexString. The converted identity
        ' is kept only when that call returns True.
        If (KLib.ChkHexString(sFimHexData, 20) = True) Then
            'Ending zero
            sFimHexData += "00"
        Else
            ' On rejection, "zzz" replaces the data. These are not hex digits, yet the request is
            ' still built and sent with the fixed fields ahead of it.
            sFimHexData = "zzz"
        End If

        ' This is assigned directly, without a prior "", because nothing has been added to the
        ' return value yet.
        CalcArg_FimDeleteUser = KLib.Hex2(CByte(&H3))
        CalcArg_FimDeleteUser = CalcArg_FimDeleteUser + _
                                 KLib.Hex2(ucFimNum) + _
                                 KLib.Hex8(uiFimCommand) + _
                                 KLib.Hex8(uiFimParam1) + _
                                 KLib.Hex8(uiFimParam2) + _
                                 KLib.Hex8(uiFimErrorCode) + _
                                 KLib.Hex4(uiRxExpectedDataSize) + _
                                 sFimHexData
    End Function

    ''' <summary>
    ''' Both overloads send under PROD_EXE_CMD_0_FIM and inherit every identity-handling rule from
    ''' CalcArg_FimDeleteUser.
    ''' </summary>
    Public Function FimDeleteUser(ByVal uiAddressTo As UInt32, ByVal ucFimNum As Byte, ByVal sFimUserIdent As String) As Byte
        Dim arguments As String
        arguments = CalcArg_FimDeleteUser(ucFimNum, sFimUserIdent)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("A"c, uiAddressTo, "", PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function

    Public Function FimDeleteUser(ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal sFimUserIdent As String) As Byte
        Dim arguments As String
        arguments = CalcArg_FimDeleteUser(ucFimNum, sFimUserIdent)
        Return Execution_Instruction_Start_QUEUE_AND_WAIT("E"c, 0, sEUI64, PROD_EXE_CMD_0_FIM, arguments, True, False)
    End Function
#End Region

End Class
