' Turns an S-record flash file into in-memory images of four flash ranges (B2, B3, A3, B4). Each
' range is held as a byte array plus a parallel Boolean array that marks which addresses the file
' defined, indexed by address minus the range's start address. Loading goes line by line through
' the parser, which checks each record's byte count and checksum, then routes every data byte
' through WriteImage into the range that fully contains its line. After loading, a range's 32-byte
' header is checked field by field, and its CRC16 settings and version texts go into
' m_UpdateFlashHandler, which also holds the range limits, header addresses and current
' programming window that all these methods share. Programming then takes one gap-free chunk at a
' time, kept either inside or outside the header, as address-plus-data text, while the handler's
' start, length and CRC fields are updated; the image arrays must span each range before loading,
' and FreeImage shrinks them back to one element.
Partial Public Class GalleVex
    Implements IDisposable

#Region "QUEUE, EXECUTION AND LOG THREADS DEFINITION"


#Region "QUEUE VARIABLES"

    ' MSG_QUEUE_TYPE constant definition.

#End Region

#End Region

#Region "EXECUTION VARIABLE DEFINITION"

#Region "EXECUTION UPDATE NODE FLASH"

    ' This variables are located as part of the GalleVex class.
#End Region

#End Region

#Region "EXECUTION UPDATE NODE FLASH"

    ''' <summary>
    ''' Shrinks each of the eight image arrays to a single element (index 0), dropping the loaded
    ''' image; any later WriteImage or image read at an offset above 0 falls outside the arrays
    ''' until they are sized again.
    ''' </summary>
    Private Sub Execution_UpdateNodeFlash_FreeImage()

        ReDim m_UpdateFlashHandler.bpS19_B2ImageFlag(0)
        ReDim m_UpdateFlashHandler.ipS19_B2ImageByte(0)

        ReDim m_UpdateFlashHandler.bpS19_B3ImageFlag(0)
        ReDim m_UpdateFlashHandler.ipS19_B3ImageByte(0)

        ReDim m_UpdateFlashHandler.bpS19_A3ImageFlag(0)
        ReDim m_UpdateFlashHandler.ipS19_A3ImageByte(0)

        ReDim m_UpdateFlashHandler.bpS19_B4ImageFlag(0)
        ReDim m_UpdateFlashHandler.ipS19_B4ImageByte(0)

    End Sub


    ' PARSES ONE S19/A19 LINE. RETURNS FALSE ONLY IF A DATA LINE IS CORRUPTED (NOT HEXA, WRONG LENGTH OR WRONG CHECKSUM).
    ' LINES THAT ARE TOO SHORT OR OF ANOTHER TYPE ARE ACCEPTED WITHOUT DATA.
    Private Function bExecution_UpdateNodeFlash_S19LineParser(ByVal sS19Line As String, ByRef chLineType_S19orA19 As Char, ByRef uiStartAddress As UInteger, ByRef sData As String) As Boolean

        ' Works on the text only: after the two-character record type, the rest must be an
        ' even-length hex chain of count byte, address, data and checksum. Output parameters are
        ' cleared first, so a skipped or rejected line always leaves type Chr(0), address 0 and
        ' empty data. Example: "S1051000ABCD72" has count 05 (two address bytes, two data bytes,
        ' one checksum); 05+10+00+AB+CD = 0x18D, low byte 0x8D, and 0xFF-0x8D = 0x72, so it is
        ' accepted with address 0x1000 and data "ABCD".
        Dim bS19LineAccepted As Boolean         'ABSTRACTION OF S19 STRUCTURE VALID
        Dim chS19LoadType As Char
        Dim chS19LoadReadType As Char

        Dim sLineInputType As String

        Dim ucS19CheckSumAtLine As Byte
        Dim ucTempHEXByte As Byte
        Dim iParseNBYTES As Integer
        Dim iTempData As Integer
        Dim iPtrParse As Integer


        ' Starts as rejected; only the paths that reach an accepted assignment turn it True, so
        ' every GoTo FunctionEnd returns False.
        bS19LineAccepted = False
        chLineType_S19orA19 = Chr(0)
        uiStartAddress = 0
        sData = ""

        ' The shortest line that can carry a data byte has 12 characters (type, count, two address
        ' bytes, one data byte, checksum), so shorter lines, such as blank lines or an S1 record
        ' with no data, pass as accepted with no data.
        If Len(sS19Line) < 12 Then
            bS19LineAccepted = True
        Else

            ' The one-character Mid results go into Char variables: the letter (S or A) later
            ' picks the A3 range or the B ranges in the loader, and the digit picks the address
            ' width.
            chS19LoadType = Mid(sS19Line, 1, 1)
            chS19LoadReadType = Mid(sS19Line, 2, 1)
            sLineInputType = chS19LoadType & chS19LoadReadType

            '_____________________________________________________
            'CHECK TYPE OF LINE. Valid Types: S1,S2,S3,A1,A2,A3
            '_____________________________________________________
            If (sLineInputType <> "S1") And (sLineInputType <> "S2") And (sLineInputType <> "S3") And (sLineInputType <> "A1") And (sLineInputType <> "A2") And (sLineInputType <> "A3") Then
                ' Records with other prefixes, for example S0, S5, S7 or S9, are skipped without
                ' error, so they never stop a file load.
                bS19LineAccepted = True
            Else
                sS19Line = Mid(sS19Line, 3)          'Reduce S19 line to its HEXA character chain (w/o SX)

                '_____________________________________________________
                'GET CHECK SUM - CALCULATE AND COMPARE
                '_____________________________________________________
                'check that sDAta has correct lenght and is a Hexastring

                If KLib.ChkHexString(sS19Line, Len(sS19Line)) = False Then
                    ' Any non-hex character marks the line as corrupted, which aborts the whole
                    ' load in the caller.
                    GoTo FunctionEnd
                End If

                'check the header
                If (2 * (Len(sS19Line) \ 2)) <> Len(sS19Line) Then
                    ' An odd number of hex characters cannot form whole bytes, e.g. "05100" would
                    ' leave half a byte.
                    GoTo FunctionEnd
                End If


                ' The last byte is the record checksum; it is cut off so that the remaining text
                ' is count byte, address and data, which is exactly what the checksum covers.
                ucS19CheckSumAtLine = CByte("&H" & Mid(sS19Line, Len(sS19Line) - 1, 2))
                sS19Line = Mid(sS19Line, 1, Len(sS19Line) - 2)
                iParseNBYTES = CInt("&H" & Mid(sS19Line, 1, 2))

                ' The count byte counts address, data and checksum bytes; with the checksum
                ' removed, the count byte itself takes its place, so the remaining text must hold
                ' exactly 2 × count characters. For "051000ABCD" the count is 5 and the text has
                ' 10 characters.
                If Len(sS19Line) <> (2 * iParseNBYTES) Then
                    GoTo FunctionEnd
                End If

                'calculate checksum
                iTempData = 0
                ' Sums every remaining byte, count byte included, keeping only the low 8 bits at
                ' each step.
                For iPtrParse = 1 To (Len(sS19Line) / 2)
                    ucTempHEXByte = CByte("&H" & Mid(sS19Line, 2 * iPtrParse - 1, 2))
                    iTempData = (iTempData + ucTempHEXByte) Mod 256
                Next

                ' The stored checksum is the one's complement of that low byte, so 0xFF minus the
                ' sum must equal it; a sum of 0x8D needs checksum 0x72.
                iTempData = &HFF - iTempData
                If iTempData <> ucS19CheckSumAtLine Then      'CHECK IF CHECKSUM IS OK
                    GoTo FunctionEnd
                End If

                '_____________________________________________________
                'PARSE DEPENDING TYPE OF ADDRESS
                '_____________________________________________________
                Select Case chS19LoadReadType
                    ' The digit gives the address width: 2, 3 or 4 bytes (4, 6 or 8 hex
                    ' characters) after the count byte, with the data starting right after it.
                    ' S2/A2 and S3/A3 records therefore allow addresses above 0xFFFF.
                    Case "1"c           'S1 - A1 Line
                        chLineType_S19orA19 = chS19LoadType
                        sData = Mid(sS19Line, 7)
                        uiStartAddress = CUInt("&H" & Mid(sS19Line, 3, 4))
                    Case "2"c           'S2 - A2 Line
                        chLineType_S19orA19 = chS19LoadType
                        sData = Mid(sS19Line, 9)
                        uiStartAddress = CUInt("&H" & Mid(sS19Line, 3, 6))
                    Case "3"c           'S3 - A3 Line
                        chLineType_S19orA19 = chS19LoadType
                        sData = Mid(sS19Line, 11)
                        uiStartAddress = CUInt("&H" & Mid(sS19Line, 3, 8))
                End Select

                ' Also reached for S1-S3 or A1-A3 lines with a valid checksum but no data bytes,
                ' e.g. a 12-character S2 record; the caller then stores nothing.
                bS19LineAccepted = True
            End If
        End If

FunctionEnd:
        bExecution_UpdateNodeFlash_S19LineParser = bS19LineAccepted


    End Function


    ' THIS FUNCTION PARSES S19 BINARY IMAGE AND FILLS THE BUFFERS "bpS19_B2ImageFlag,ipS19_B2ImageByte,bpS19_B3ImageFlag,ipS19_B3ImageByte,bpS19_A3ImageFlag,ipS19_A3ImageByte,bpS19_B4ImageFlag,ipS19_B4ImageByte"
    ' WHICH WILL CONTAIN ALL THE IMAGE DATA,ONLY FOR ADDRESS IN SCOPE "uiPL_FlashAddressINI-uiPL_FlashAddressFIN"
    ' NOTICE THAT USING BOOLEAN ARRAYS FOR FLAG ALLOWS CONTIGUOUS ADDRESS AND A FAST COMPARISON FOR READBACK PHASE
    ' RETURNS TRUE IF PROPER LOAD AND PARSING OR FALSE IF NOT.
    '
    Private Function bExecution_UpdateNodeFlash_S19_TO_Image(ByVal sFileName As String) As Boolean
        ' Until the file is open, any run-time error jumps straight to a False return. A later
        ' line that defines an address already filled overwrites it, so the last duplicate record
        ' wins. The first rejected line, or the first data line not fully inside a range, stops
        ' the load with False, but bytes from earlier lines stay in the image and their ranges
        ' stay marked present.
        On Error GoTo errProc

        Dim bResultFailOrSuccess As Boolean
        Dim iS19FILE As Integer
        Dim sDataLine As String
        Dim chS19OrA19 As Char
        Dim ucHeaderTypeByte As Byte
        Dim sData As String ' data characters of the line as they appear in S19
        Dim uiStartAddress As UInteger
        Dim iDataLineNBYTES As Integer

        ' Starts as success and only turns False on a failing line, so an empty file, or one
        ' holding only non-data records, returns True with nothing loaded.
        bResultFailOrSuccess = True
        ' Dir returns an empty string when no file matches the name, so a missing file returns
        ' False without touching the image.
        If Dir(sFileName) <> "" Then
            ' FreeFile gives an unused file number for the FileOpen, LineInput and FileClose
            ' calls.
            iS19FILE = FreeFile()

            FileOpen(iS19FILE, sFileName, OpenMode.Input)
            ' From here on, any error, including an index outside the image arrays raised inside
            ' WriteImage, closes the file before returning False.
            On Error GoTo errorreadinglog
            Do While EOF(iS19FILE) = False
                sDataLine = LineInput(iS19FILE)
                uiStartAddress = 0
                sData = ""
                chS19OrA19 = Chr(0)
                If bExecution_UpdateNodeFlash_S19LineParser(sDataLine, chS19OrA19, uiStartAddress, sData) Then

                    'STORE DATA LINE INTO HEXADECIMAL IMAGE
                    If Len(sData) > 0 Then

                        ' 'A' lines can only go to the A3 range, and the whole line, from its
                        ' start address to start + bytes - 1, must lie within the range limits or
                        ' the load fails. Example: 16 data bytes at 0x2000 need INI <= 0x2000 and
                        ' 0x200F <= FIN.
                        If chS19OrA19 = "A"c Then       'Access to A3 Flash Range
                            If (uiStartAddress >= m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(FLASH_HEADER_TYPE_A3_ADDRESS))) And ((uiStartAddress + (Len(sData) \ 2) - 1) <= m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(FLASH_HEADER_TYPE_A3_ADDRESS))) Then
                                ucHeaderTypeByte = FLASH_HEADER_TYPE_A3_ADDRESS
                            Else
                                bResultFailOrSuccess = False
                                Exit Do
                            End If
                        Else                                'Access to B2,B3,B4 Flash Ranges
                            ' Other letters are tried against B2, then B3, then B4, and the first
                            ' range that holds the entire line wins. If ranges overlap, B2 takes
                            ' precedence, and a line that straddles two ranges matches none and
                            ' fails the load.
                            If (uiStartAddress >= m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(FLASH_HEADER_TYPE_B2_ADDRESS))) And ((uiStartAddress + (Len(sData) \ 2) - 1) <= m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(FLASH_HEADER_TYPE_B2_ADDRESS))) Then
                                ucHeaderTypeByte = FLASH_HEADER_TYPE_B2_ADDRESS
                            ElseIf (uiStartAddress >= m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(FLASH_HEADER_TYPE_B3_ADDRESS))) And ((uiStartAddress + (Len(sData) \ 2) - 1) <= m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(FLASH_HEADER_TYPE_B3_ADDRESS))) Then
                                ucHeaderTypeByte = FLASH_HEADER_TYPE_B3_ADDRESS
                            ElseIf (uiStartAddress >= m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(FLASH_HEADER_TYPE_B4_ADDRESS))) And ((uiStartAddress + (Len(sData) \ 2) - 1) <= m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(FLASH_HEADER_TYPE_B4_ADDRESS))) Then
                                ucHeaderTypeByte = FLASH_HEADER_TYPE_B4_ADDRESS
                            Else
                                bResultFailOrSuccess = False
                                Exit Do
                            End If
                        End If

                        ' The n-th byte goes to address start + (n - 1) and is taken from the hex
                        ' pair at text position 2n-1.
                        For iDataLineNBYTES = 1 To Len(sData) \ 2
                            WriteImage(ucHeaderTypeByte, CUInt(uiStartAddress + iDataLineNBYTES - 1), CByte("&H" & Mid(sData, 2 * iDataLineNBYTES - 1, 2)))       'data read from S19 (Info of each line in S19)
                        Next
                        ' Marks the range as present in the file once a data line lands there;
                        ' ranges the file never touches keep whatever value this flag had before.
                        m_UpdateFlashHandler.bS19_IsFlashPresentInS19(ucFLIDX(ucHeaderTypeByte)) = True

                    End If


                Else
                    ' A corrupted data line aborts the load at once, so lines after it are not
                    ' read.
                    bResultFailOrSuccess = False
                    Exit Do
                End If

            Loop
            ' Exit Do from a failing line also lands here, so the file is closed on both success
            ' and failure.
            FileClose(iS19FILE)


        Else
            Return False
        End If


        Return bResultFailOrSuccess

' Error path: this label closes the file, then falls through to the shared False return.
errorreadinglog:
        FileClose(iS19FILE)
errProc:

        Return False


    End Function

    ''' <summary>
    ''' Turns an absolute address into an array index by subtracting the range's start address: with
    ''' INI 0x8000, address 0x8010 goes to element 16. Setting the flag along with the byte is what
    ''' later lets the header checks and chunk searches tell defined bytes from gaps. Callers keep
    ''' the address within INI to FIN, as the loader checks before calling, and a header type that
    ''' matches no case writes nothing.
    ''' </summary>
    Private Sub WriteImage(ByVal ucHeaderType As Byte, ByVal uiAddress As UInteger, ByVal ucData As Byte)

        Dim iRelativeAddressToArrayElement As Integer

        iRelativeAddressToArrayElement = uiAddress - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType))

        Select Case ucHeaderType
            Case FLASH_HEADER_TYPE_B2_ADDRESS
                m_UpdateFlashHandler.bpS19_B2ImageFlag(iRelativeAddressToArrayElement) = True
                m_UpdateFlashHandler.ipS19_B2ImageByte(iRelativeAddressToArrayElement) = ucData
            Case FLASH_HEADER_TYPE_B3_ADDRESS
                m_UpdateFlashHandler.bpS19_B3ImageFlag(iRelativeAddressToArrayElement) = True
                m_UpdateFlashHandler.ipS19_B3ImageByte(iRelativeAddressToArrayElement) = ucData

            Case FLASH_HEADER_TYPE_A3_ADDRESS
                m_UpdateFlashHandler.bpS19_A3ImageFlag(iRelativeAddressToArrayElement) = True
                m_UpdateFlashHandler.ipS19_A3ImageByte(iRelativeAddressToArrayElement) = ucData
            Case FLASH_HEADER_TYPE_B4_ADDRESS
                m_UpdateFlashHandler.bpS19_B4ImageFlag(iRelativeAddressToArrayElement) = True
                m_UpdateFlashHandler.ipS19_B4ImageByte(iRelativeAddressToArrayElement) = ucData
        End Select

    End Sub


    ''' <summary>
    ''' Reads a byte back with the same offset rule as WriteImage. It does not check the flag, so a
    ''' gap returns whatever the byte array holds there, and an unknown header type returns 0, the
    ''' default of a Byte function that ends without Return.
    ''' </summary>
    Private Function ucReadImageByte(ByVal ucHeaderType As Byte, ByVal uiAddress As UInteger) As Byte

        Dim iRelativeAddressToArrayElement As Integer

        iRelativeAddressToArrayElement = uiAddress - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType))
        Select Case ucHeaderType
            Case FLASH_HEADER_TYPE_B2_ADDRESS
                Return m_UpdateFlashHandler.ipS19_B2ImageByte(iRelativeAddressToArrayElement)
            Case FLASH_HEADER_TYPE_B3_ADDRESS
                Return m_UpdateFlashHandler.ipS19_B3ImageByte(iRelativeAddressToArrayElement)
            Case FLASH_HEADER_TYPE_A3_ADDRESS
                Return m_UpdateFlashHandler.ipS19_A3ImageByte(iRelativeAddressToArrayElement)
            Case FLASH_HEADER_TYPE_B4_ADDRESS
                Return m_UpdateFlashHandler.ipS19_B4ImageByte(iRelativeAddressToArrayElement)
        End Select

    End Function


    ''' <summary>
    ''' Uses the same offset rule and returns True only where a file record defined that byte; a
    ''' header type that matches no case gives False.
    ''' </summary>
    Private Function bReadImageFlag(ByVal ucHeaderType As Byte, ByVal uiAddress As UInteger) As Boolean

        Dim iRelativeAddressToArrayElement As Integer

        iRelativeAddressToArrayElement = uiAddress - m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType))
        Select Case ucHeaderType
            Case FLASH_HEADER_TYPE_B2_ADDRESS
                Return m_UpdateFlashHandler.bpS19_B2ImageFlag(iRelativeAddressToArrayElement)
            Case FLASH_HEADER_TYPE_B3_ADDRESS
                Return m_UpdateFlashHandler.bpS19_B3ImageFlag(iRelativeAddressToArrayElement)
            Case FLASH_HEADER_TYPE_A3_ADDRESS
                Return m_UpdateFlashHandler.bpS19_A3ImageFlag(iRelativeAddressToArrayElement)
            Case FLASH_HEADER_TYPE_B4_ADDRESS
                Return m_UpdateFlashHandler.bpS19_B4ImageFlag(iRelativeAddressToArrayElement)
        End Select

    End Function


    ' IN UPDATE NODE PROCESS, THIS FUNCTION PARSES THE FLASH AREA DEFINED IN THE S19 TO SEARCH FOR SPECIFIC HEADER INFO AND CALCULATES IF PARSING FROM S19 TO HEADER IS OK
    ' RESULTS ARE STORED IN THE UPDATE FLASH HANDLER.
    '
    Private Function bExecution_UpdateNodeFlash_ParseHeaderToHandler(ByVal ucHeaderType As Byte) As Boolean

        ' The checks run as a fixed chain, and each failure logs its reason and stops the chain:
        ' header byte defined, byte 0 equal to the type code, all 32 header bytes defined, byte 28
        ' repeating byte 0, the byte-29 marker, byte 31 as the complement of byte 30, the CRC16
        ' field at bytes 24-27, byte 30 equal to the sum of bytes 0-29, and finally the CRC16
        ' range and value. The result is the And of all these flags, so it is True only when every
        ' step passed.
        Dim bHeaderPresentInFlash As Boolean        'ABSTRACTION OF HEADER TYPE PRESENT IN S19
        Dim bHeaderTypeOK As Boolean                'ABSTRACTION OF S19 STRUCTURE VALID
        Dim bHeaderComplete As Boolean              'SUPPORT BOOLEAN UPDATE NODE FLASH
        Dim bHeaderTypeRedundancyOK As Boolean      'ABSTRACTION OF HEADER TYPE REDUNDANCY
        Dim bAppLibMarkerOK As Boolean              'ABSTARCTION S19 APPLICATION MARKER OK
        Dim bHeaderCRC8_OK As Boolean               'ABSTRACTION IF HEADER CRC8 REDUNDANCY OK
        Dim bHeaderCRC16_OK As Boolean              'ABSTRACTION OF HEADER CRC16 REDUNDANCY OK
        Dim bHeaderCRC8Calculated As Boolean        'SUPPORT BOOLEAN UPDATE NODE FLASH
        Dim bHeaderCRC16Calculated As Boolean       'SUPPORT BOOLEAN UPDATE NODE FLASH

        Dim bProgBitIniHeaderpresentInFLASH As Boolean 'SUPPORT BOOLEAN UPDATE NODE FLASH
        Dim bIsCRC16Present As Boolean
        Dim bCRC16CalculatedPresent As Boolean
        Dim ucFlashSlotsAvailable As Byte

        Dim uiHeaderAddress As UInteger                  'RECEIVES ADDRESS OF FLASH HEADER TYPE
        Dim iHeaderCRC8S19 As Integer                    'TO STORE CRC8 READ FROM S19, MUST BE EQUAL TO iSimpleCRC8_readFromS19

        Dim uiPTRAddress As UInteger                    'POINTER TO ADDRESS FROM FLASH HEADERtYPE TO FLASH HEADER + 32
        Dim uiMinAddress As UInteger                    'TO CONTAIN MIN ADDRESS OF FLASH ADDRESS ON S19 IE  uiMinAddress =  uiPL_FlashAddressINI(FLASH_HEADER_TYPE_A3_ADDRESS)
        Dim uiMaxAddress As UInteger                    'TO CONTAIN MAX ADDRESS OF FLASH ADDRESS ON S19 IE  uiMaxAddress =  uiPL_FlashAddressFIN(FLASH_HEADER_TYPE_A3_ADDRESS)

        Dim iSimpleCRC8_readFromS19 As Integer                'TO STORE CRC8 CALCUALTED READING S19
        Dim ucTempDataFromS19 As Byte                        'TO TEMPORALLY STORE THE READING OF S19
        Dim iTempDataFromS19 As Integer                      'TO TEMPORALLY STORE A WORD READ FROM S19
        Dim iHeaderCRC16_readFromS19 As Integer                 'STORE CRC16 CALCULATED FROM S19
        Dim uiHeaderCRC16CalculatedStartAddress_Readfrom19 As UInteger         'STORE CONTROL LINE OF CRC16 FOUND IN S19 FILE
        Dim uiHeaderCRC16EndAddressS19 As UInteger           'STORE CONTROL LINE OF CRC16 IN HEADER
        Dim iHeaderCRC16S19 As Integer                       'STORE CRC16 IN HEADER

        '_____________________________________________________
        'INITIALIZE VARIABLES AND  ASSOCIATE PARAMETERS
        '_____________________________________________________

        bExecution_UpdateNodeFlash_ParseHeaderToHandler = False
        bHeaderPresentInFlash = False
        bHeaderTypeOK = False
        bHeaderComplete = False
        bHeaderTypeRedundancyOK = False
        bAppLibMarkerOK = False
        bHeaderCRC8_OK = False
        bHeaderCRC16_OK = False
        bHeaderCRC8Calculated = False
        bHeaderCRC16Calculated = False

        ' All addresses below are absolute: the header sits at uiHeaderAddress inside INI..FIN,
        ' and the data after it may wrap from FIN back to INI.
        uiHeaderAddress = m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(ucHeaderType))
        uiMinAddress = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType))
        uiMaxAddress = m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(ucHeaderType))
        ' The number of flash slots decides which byte-29 marker each header type must carry; see
        ' the marker check below.
        ucFlashSlotsAvailable = m_UpdateFlashHandler.ucPL_NumberOfFlashSlots

        '_____________________________________________________
        'CHECK IF HEADER TYPE IS PRESENT IN S19
        '_____________________________________________________
        If bReadImageFlag(ucHeaderType, uiHeaderAddress) = True Then

            bHeaderPresentInFlash = True

            '_____________________________________________________
            'CHECK HEADER TYPE AT BYTE 0 OF FLASH  (STEP0) AGAINST REQUESTED HEADER TYPE
            '_____________________________________________________
            If ucReadImageByte(ucHeaderType, uiHeaderAddress) = ucHeaderType Then
                bHeaderTypeOK = True

                '_____________________________________________________
                'CHECK FIRST 32 BYTES ARE PRESENT IN S19 MAX SIZE OF HEADER,IF NOT USER MUST SE ALL 0xFF !
                '_____________________________________________________
                iSimpleCRC8_readFromS19 = 0                 'USED FOR SIMPLE CRC8
                bHeaderComplete = True

                ' A single pass over the 32 header bytes checks that each one is defined and sums
                ' bytes 0 to 29 mod 256. Bytes 30 and 31 are left out because they hold the CRC8
                ' and its complement. Example: bytes 0-29 summing to 0x3A7 give 0xA7, which byte
                ' 30 must equal.
                For uiPTRAddress = 0 To 31
                    'CHECK ALL DEFINED DATA
                    If bReadImageFlag(ucHeaderType, uiHeaderAddress + uiPTRAddress) = False Then bHeaderComplete = False

                    If uiPTRAddress < 30 Then
                        ucTempDataFromS19 = ucReadImageByte(ucHeaderType, uiHeaderAddress + uiPTRAddress)
                        iSimpleCRC8_readFromS19 = (iSimpleCRC8_readFromS19 + ucTempDataFromS19) Mod &H100
                    End If

                Next

                If bHeaderComplete = True Then

                    '_____________________________________________________
                    'CHECK HEADER TYPE REDUNDANCY ON S19 FILE + MARKER
                    '_____________________________________________________
                    If ucReadImageByte(ucHeaderType, uiHeaderAddress + 28) = ucReadImageByte(ucHeaderType, uiHeaderAddress) Then
                        ' Byte 28 repeats the header type stored at byte 0.
                        bHeaderTypeRedundancyOK = True

                        ' Byte 29 equal to 0xFF counts as the marker being set; any other value
                        ' counts as not set.
                        bProgBitIniHeaderpresentInFLASH = ucReadImageByte(ucHeaderType, uiHeaderAddress + 29) = &HFF

                        ' With exactly 2 slots, every header type needs byte 29 = 0xFF. With more
                        ' than 2, B2 and A3 need a value other than 0xFF while B3 and B4 need
                        ' 0xFF. With fewer than 2 slots, no header passes.
                        If ((ucFlashSlotsAvailable = 2) And (bProgBitIniHeaderpresentInFLASH = True)) Or ((ucFlashSlotsAvailable > 2) And (((ucHeaderType = FLASH_HEADER_TYPE_B2_ADDRESS) And (bProgBitIniHeaderpresentInFLASH = False)) Or ((ucHeaderType = FLASH_HEADER_TYPE_A3_ADDRESS) And (bProgBitIniHeaderpresentInFLASH = False)) Or ((ucHeaderType = FLASH_HEADER_TYPE_B3_ADDRESS) And (bProgBitIniHeaderpresentInFLASH = True)) Or ((ucHeaderType = FLASH_HEADER_TYPE_B4_ADDRESS) And (bProgBitIniHeaderpresentInFLASH = True)))) Then

                            bAppLibMarkerOK = True

                            ' Not on a Byte is the bitwise complement, so byte 31 must mirror byte
                            ' 30: a CRC8 of 0xA7 needs 0x58 next to it.
                            If ((ucReadImageByte(ucHeaderType, uiHeaderAddress + 30) = Not ucReadImageByte(ucHeaderType, uiHeaderAddress + 30 + 1))) Then
                                bHeaderCRC8_OK = True

                                'CHECK IF CRC16 FIELD IS EMPTY (ALL IN FF)
                                If ((ucReadImageByte(ucHeaderType, uiHeaderAddress + 24) = &HFF) And (ucReadImageByte(ucHeaderType, uiHeaderAddress + 24 + 1) = &HFF) And (ucReadImageByte(ucHeaderType, uiHeaderAddress + 24 + 2) = &HFF) And (ucReadImageByte(ucHeaderType, uiHeaderAddress + 24 + 3) = &HFF)) Then
                                    bIsCRC16Present = False
                                Else
                                    bIsCRC16Present = True
                                End If

                                ' When a CRC16 is configured, bytes 26-27 must be the complement
                                ' of bytes 24-25 byte for byte, e.g. 0x12 0x34 followed by 0xED
                                ' 0xCB; an unconfigured field skips this test.
                                If (bIsCRC16Present = False) Or ((ucReadImageByte(ucHeaderType, uiHeaderAddress + 24) = Not ucReadImageByte(ucHeaderType, uiHeaderAddress + 24 + 2)) And (ucReadImageByte(ucHeaderType, uiHeaderAddress + 24 + 1) = Not ucReadImageByte(ucHeaderType, uiHeaderAddress + 24 + 2 + 1))) Then
                                    bHeaderCRC16_OK = True
                                    iHeaderCRC8S19 = ucReadImageByte(ucHeaderType, uiHeaderAddress + 30)
                                    ' The stored CRC8 must equal the sum computed over bytes 0-29
                                    ' above.
                                    If ((iHeaderCRC8S19 = iSimpleCRC8_readFromS19)) Then

                                        bHeaderCRC8Calculated = True

                                        'CALCULATE CRC16 FROM FLASH CONTENT
                                        uiPTRAddress = uiHeaderAddress + 32
                                        ' The CRC16 area runs from the first byte after the header
                                        ' to a computed end address, which this variable holds
                                        ' from here on.
                                        uiHeaderCRC16CalculatedStartAddress_Readfrom19 = uiPTRAddress
                                        ' Walks once around the range in circular order, from
                                        ' header + 32 up to FIN, then from INI up to just before
                                        ' the header, and keeps the last defined address it meets.
                                        ' If no byte after the header is defined, the end stays at
                                        ' header + 32; the header bytes themselves are never
                                        ' visited.
                                        Do

                                            If bReadImageFlag(ucHeaderType, uiPTRAddress) = True Then
                                                uiHeaderCRC16CalculatedStartAddress_Readfrom19 = uiPTRAddress
                                            End If

                                            uiPTRAddress = uiPTRAddress + 1
                                            If uiPTRAddress > uiMaxAddress Then
                                                uiPTRAddress = uiMinAddress

                                            End If

                                        Loop While uiPTRAddress <> uiHeaderAddress

                                        ' Moves the end forward, wrapping at FIN, until the eighth
                                        ' character of its KLib.Hex8 text is "F". Read as an
                                        ' eight-digit hex text, that is the lowest digit, so the
                                        ' end is rounded up to the last byte of a 16-byte block,
                                        ' e.g. 0x00012345 becomes 0x0001234F.
                                        Do While Mid(KLib.Hex8(uiHeaderCRC16CalculatedStartAddress_Readfrom19), 8, 1) <> "F"
                                            uiHeaderCRC16CalculatedStartAddress_Readfrom19 = uiHeaderCRC16CalculatedStartAddress_Readfrom19 + 1
                                            If uiHeaderCRC16CalculatedStartAddress_Readfrom19 > uiMaxAddress Then
                                                uiHeaderCRC16CalculatedStartAddress_Readfrom19 = uiMinAddress
                                            End If
                                        Loop

                                        bCRC16CalculatedPresent = False          'SO FAR NOT FOUND ADDRESS STOP
                                        iHeaderCRC16_readFromS19 = 0
                                        uiPTRAddress = uiHeaderAddress + 32      'REMOVING HEADER ADDRESS
                                        Do

                                            ' Sums big-endian 16-bit words, with the byte at the
                                            ' pointer as the high byte, mod 0x10000; e.g. words
                                            ' 0x1234 and 0xABCD give 0xBE01. Bytes in gaps count
                                            ' with whatever the byte array holds there.
                                            iTempDataFromS19 = 256 * ucReadImageByte(ucHeaderType, uiPTRAddress) + ucReadImageByte(ucHeaderType, uiPTRAddress + 1)
                                            iHeaderCRC16_readFromS19 = (iHeaderCRC16_readFromS19 + iTempDataFromS19) Mod &H10000

                                            ' The sum stops after the word whose second byte is
                                            ' the end address; otherwise the pointer moves on two
                                            ' bytes, wrapping back to INI whenever it passes FIN.
                                            If (uiPTRAddress + 1) = uiHeaderCRC16CalculatedStartAddress_Readfrom19 Then

                                                bCRC16CalculatedPresent = True

                                            Else

                                                uiPTRAddress = uiPTRAddress + 1
                                                If uiPTRAddress > uiMaxAddress Then
                                                    uiPTRAddress = uiMinAddress

                                                End If

                                                uiPTRAddress = uiPTRAddress + 1
                                                If uiPTRAddress > uiMaxAddress Then
                                                    uiPTRAddress = uiMinAddress

                                                End If

                                            End If

                                        Loop While bCRC16CalculatedPresent = False

                                        ' Bytes 20-23 hold, big-endian, the end address the header
                                        ' expects for the CRC16 area, and bytes 24-25 hold the
                                        ' expected CRC16.
                                        uiHeaderCRC16EndAddressS19 = 16777216UI * ucReadImageByte(ucHeaderType, (uiHeaderAddress + 20)) + 65536UI * ucReadImageByte(ucHeaderType, (uiHeaderAddress + 20 + 1)) + 256UI * ucReadImageByte(ucHeaderType, (uiHeaderAddress + 20 + 2)) + ucReadImageByte(ucHeaderType, (uiHeaderAddress + 20 + 3))
                                        iHeaderCRC16S19 = 256 * ucReadImageByte(ucHeaderType, (uiHeaderAddress + 24)) + ucReadImageByte(ucHeaderType, (uiHeaderAddress + 24 + 1))

                                        ' A configured CRC16 passes only if both the end address
                                        ' and the sum match; the range, value and active flag are
                                        ' then stored in the handler. A mismatch leaves those
                                        ' handler fields untouched and fails the header.
                                        If (bIsCRC16Present = True) Then
                                            If ((uiHeaderCRC16EndAddressS19 = uiHeaderCRC16CalculatedStartAddress_Readfrom19) And (iHeaderCRC16S19 = iHeaderCRC16_readFromS19)) Then
                                                bHeaderCRC16Calculated = True
                                                m_UpdateFlashHandler.bs19_FlashHeader_CRC16_ActiveAndValid(ucFLIDX(ucHeaderType)) = True
                                                m_UpdateFlashHandler.uis19_FlashHeader_CRC16_Value(ucFLIDX(ucHeaderType)) = iHeaderCRC16S19
                                                m_UpdateFlashHandler.uis19_FlashHeader_CRC16_StartAddress(ucFLIDX(ucHeaderType)) = uiHeaderAddress + 32 'FIRST BYTE AFTER HEADER
                                                m_UpdateFlashHandler.uis19_FlashHeader_CRC16_EndAddress(ucFLIDX(ucHeaderType)) = uiHeaderCRC16EndAddressS19

                                            Else
                                                LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " CRC16 Control line address must be: " & Hex(uiHeaderCRC16CalculatedStartAddress_Readfrom19) & " (in Header: " & Hex(uiHeaderCRC16EndAddressS19) & ")  and CRC16 must be: " & Hex(iHeaderCRC16_readFromS19) & " (in Header: " & Hex(iHeaderCRC16S19) & ")")
                                            End If
                                        Else
                                            ' An unconfigured CRC16 never fails the header: it is
                                            ' marked inactive, and if the header fields differ
                                            ' from the computed ones, the log gives the values
                                            ' that would activate it.
                                            bHeaderCRC16Calculated = True
                                            m_UpdateFlashHandler.bs19_FlashHeader_CRC16_ActiveAndValid(ucFLIDX(ucHeaderType)) = False
                                            If ((uiHeaderCRC16EndAddressS19 = uiHeaderCRC16CalculatedStartAddress_Readfrom19) And (iHeaderCRC16S19 = iHeaderCRC16_readFromS19)) Then
                                            Else
                                                LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " CRC16 Control is deactivated. To activate it set address line to: " & Hex(uiHeaderCRC16CalculatedStartAddress_Readfrom19) & " (now in Header: " & Hex(uiHeaderCRC16EndAddressS19) & ")  and CRC16 to: " & Hex(iHeaderCRC16_readFromS19) & " (now in Header: " & Hex(iHeaderCRC16S19) & ")")
                                            End If
                                        End If

                                    Else
                                        LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " Header CRC8 must be: " & KLib.Hex2(CByte(iSimpleCRC8_readFromS19)) & " ( in Header: " & KLib.Hex2(CByte(iHeaderCRC8S19)) & " )")

                                    End If

                                Else
                                    LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " Header CRC16 redundancy check failed. CRC16 Field must be CRC16+!CRC16 ")
                                End If

                            Else
                                LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " Header CRC8 redundancy check failed. CRC8 Field must be CRC8+!CRC8 ")

                            End If

                        Else
                            LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " AppLib Marker Check Failed ")

                        End If

                    Else
                        LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " HeaderType Redundancy Chechk Failed ")
                    End If

                Else
                    LOG_SaveLog("HeaderType: " & Hex(ucHeaderType) & " Header Not Completed ")
                End If

            Else
                LOG_SaveLog("HeaderType value in S19 is not the expected one")
            End If

        Else
            LOG_SaveLog("HeaderType value not defined in S19 file")

        End If

        ' The version texts are stored whatever the checks gave, even when the header is missing:
        ' bytes 1-3, 5-7 and 9-11, each written as KLib.Hex2 text and joined in address order.
        m_UpdateFlashHandler.sS19_FlashHeaderFWVER(ucFLIDX(ucHeaderType)) = KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1)) & KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 1)) & KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 2))
        m_UpdateFlashHandler.s19_FlashHeader_NmenysU_FWVER(ucFLIDX(ucHeaderType)) = KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 4)) & KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 4 + 1)) & KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 4 + 2))
        m_UpdateFlashHandler.s19_FlashHeader_NmenysDOS_FWVER(ucFLIDX(ucHeaderType)) = KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 8)) & KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 8 + 1)) & KLib.Hex2(ucReadImageByte(ucHeaderType, uiHeaderAddress + 1 + 8 + 2))
        bExecution_UpdateNodeFlash_ParseHeaderToHandler = bHeaderPresentInFlash And bHeaderTypeOK And bHeaderComplete And bHeaderTypeRedundancyOK And bAppLibMarkerOK And bHeaderCRC8_OK And bHeaderCRC16_OK And bHeaderCRC8Calculated And bHeaderCRC16Calculated

    End Function

    ''' <summary>
    ''' Builds one programming chunk from the handler's current window, uiProgCurrentStartAddress to
    ''' uiProgCurrentAreaUpperAddress. The first defined byte of the selected part (header or body)
    ''' opens the chunk, which then extends over defined bytes without gaps, up to
    ''' uiPL_ProgInsDataSize bytes or the window's upper end. Returns the address as KLib.Hex4 or
    ''' Hex8 text followed by each byte's KLib.Hex2 text, or an empty string when the window is
    ''' outside the range, reversed, or holds no defined byte of that part.
    ''' </summary>
    Private Function sExecution_UpdateNodeFlash_GetProgInsArgumentsDataToProgram(ByVal ucHeaderType As Byte, ByVal bSelectHeaderNotBody As Boolean, ByVal bProgAddress32bitNot16bit As Boolean) As String

        Dim sProgInsArguments As String             'PROGINS LINE ARGUMENTS (STRUCTURE ADDRESS 16 or 32 bit + DATA (UNTIL 32 HEXA CHARCATERS)

        Dim uiAuxAddress As UInteger                     'SUPPORT VARIABLE TO STORE THE LAST ADDRESS OF DATA TO PROGRAM
        Dim uiAuxLenght As UInteger                      'MAXIMUM LENGHT PROGRAM TO BE PROGRMMED EXPECTING NO GAPS, DEPENDING ON REGISTER MODEL
        Dim iPtr As UInteger                             'POINTER TO ADDRESS WHILE PARSING
        Dim uiFlashTypeAddressWrap As UInteger           'LAST ADDRESS OF THIS FLASHTYPE
        Dim uiCheckEndAddressFlash As UInteger           'FIRST ADDRESS OF THIS FLASHTYPE
        Dim ucTempByte As Byte                           'SUPPORT VARIABLE TO CALCULATE SIMPLE CRC
        Dim iTempCRC As Integer                          'ALLOWS TO PROCESS THE 0X100 MOD IN SIMPLE CRC
        Dim uiFirstDefinedDataAddress As UInteger        'FIRST ADDRESS IN S19 FOR THIS FLASHTYPE (RESULT OF bExecution_UpdateNodeFlash_SeekFirstDefinedData)
        Dim uiLastDefinedDataAddress As UInteger         'LAST ADDRESS S19 FOR THIS FLASHTYPE (RESULT OF bExecution_UpdateNodeFlash_SeekLastDefinedData)

        sExecution_UpdateNodeFlash_GetProgInsArgumentsDataToProgram = ""
        uiCheckEndAddressFlash = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType))
        uiFlashTypeAddressWrap = m_UpdateFlashHandler.uiPL_FlashAddressFIN(ucFLIDX(ucHeaderType))
        uiAuxLenght = m_UpdateFlashHandler.uiPL_ProgInsDataSize
        ' A start outside INI..FIN matches this branch, whose body is empty, so control drops to
        ' the end with the empty result.
        If (m_UpdateFlashHandler.uiProgCurrentStartAddress < uiCheckEndAddressFlash) Or (m_UpdateFlashHandler.uiProgCurrentStartAddress > uiFlashTypeAddressWrap) Then        'VERIFIES THAT ACTUAL ADDRESS REQUESTED FROM STEP1 IS IN RANGE OF ACTUAL FLASH SLOT
            'EXIT IF OUT OF RANGE ADDRESS
        ElseIf (m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress < uiCheckEndAddressFlash) Or (m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress > uiFlashTypeAddressWrap) Then        'VERIFIES THAT ACTUAL Upper ADDRESS REQUESTED FROM STEP1 IS IN RANGE OF ACTUAL FLASH SLOT
            GoTo FunctionEnd
        ElseIf (m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress < m_UpdateFlashHandler.uiProgCurrentStartAddress) Then
            GoTo FunctionEnd
        ElseIf (bExecution_UpdateNodeFlash_SeekFirstDefinedData(ucHeaderType, bSelectHeaderNotBody, m_UpdateFlashHandler.uiProgCurrentStartAddress, m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress, uiFirstDefinedDataAddress) = False) Then                'VERIFIES FIRST DATA EXISTS
            GoTo FunctionEnd
        Else

            ' The chunk ends at the window's upper address when the rest of the window fits in one
            ' instruction, otherwise after exactly uiPL_ProgInsDataSize bytes. Example: first
            ' 0x1000, upper 0x10FF, size 64: 256 bytes do not fit, so the end is 0x1000 + 64 - 1 =
            ' 0x103F.
            If ((m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress - uiFirstDefinedDataAddress) + 1) <= uiAuxLenght Then
                uiAuxAddress = m_UpdateFlashHandler.uiProgCurrentAreaUpperAddress
            Else
                uiAuxAddress = uiFirstDefinedDataAddress + uiAuxLenght - 1
            End If

            ' The chunk is then cut back to the first gap or header boundary, so the bytes sent
            ' are contiguous and all defined.
            If (bExecution_UpdateNodeFlash_SeekLastDefinedData(ucHeaderType, bSelectHeaderNotBody, uiFirstDefinedDataAddress, uiAuxAddress, uiLastDefinedDataAddress) = False) Then                'VERIFIES LAST DATA EXISTS
                GoTo FunctionEnd
            End If


            'READS AND STORES WITH CRC IN STEP1
            If bProgAddress32bitNot16bit = False Then
                sProgInsArguments = KLib.Hex4(uiFirstDefinedDataAddress)
            Else
                sProgInsArguments = KLib.Hex8(uiFirstDefinedDataAddress)
            End If

            'READ IMAGE UP TO SIZE OF uiPL_ProgInsDataSize VALUE
            iTempCRC = 0
            ' Simple CRC of the chunk: the sum of its bytes mod 256, e.g. bytes 0x80 and 0x90 give
            ' 0x10.
            For iPtr = uiFirstDefinedDataAddress To uiLastDefinedDataAddress
                ucTempByte = ucReadImageByte(ucHeaderType, iPtr)
                sProgInsArguments = sProgInsArguments & KLib.Hex2(ucTempByte)
                iTempCRC = (iTempCRC + ucTempByte) Mod &H100

            Next

            '_____________________________________________________
            'STORE TO GLOBAL VARIABLES 
            '_____________________________________________________
            'uiProgCurrentStartAddress,ucProgCRC,uiProgCurrentLength
            m_UpdateFlashHandler.uiProgCurrentStartAddress = uiFirstDefinedDataAddress      '(Note: Specific for each step of Flash process)
            ' Start, CRC and length are written together so that they describe exactly the
            ' returned bytes, with the start moved forward past any undefined bytes the window
            ' began with. A length of 8 means addresses first to first + 7.
            m_UpdateFlashHandler.ucProgCRC = CByte(iTempCRC)
            m_UpdateFlashHandler.uiProgCurrentLength = (uiLastDefinedDataAddress - uiFirstDefinedDataAddress) + 1
            sExecution_UpdateNodeFlash_GetProgInsArgumentsDataToProgram = sProgInsArguments
        End If

FunctionEnd:


    End Function

    ''' <summary>
    ''' True for the 32 addresses from the header address to header + 31; the chunk searches compare
    ''' this with bSelectHeaderNotBody to keep header bytes and body bytes in separate chunks.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_IsAddressInHeader(ByVal ucHeaderType As Byte, ByVal uiAddress As UInteger) As Boolean

        Return (uiAddress >= m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(ucHeaderType))) And (uiAddress <= (m_UpdateFlashHandler.uiPL_FlashHeaderAddress(ucFLIDX(ucHeaderType)) + 32) - 1)

    End Function


    ''' <summary>
    ''' Scans upward from uiAddressA to uiAddressZ and stops at the first address that is defined
    ''' and lies in the selected part (the header when bSelectHeaderNotBody is True, the body
    ''' otherwise). Returns False with address 0 when no address qualifies, including when A is
    ''' above Z.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_SeekFirstDefinedData(ByVal ucHeaderType As Byte, ByVal bSelectHeaderNotBody As Boolean, ByVal uiAddressA As UInteger, ByVal uiAddressZ As UInteger, ByRef uiDefinedDataAddress As UInteger) As Boolean

        bExecution_UpdateNodeFlash_SeekFirstDefinedData = False                         'INITIALIZE RESULT
        uiDefinedDataAddress = 0
        Dim uiPtr As UInteger
        For uiPtr = uiAddressA To uiAddressZ    'CAREFULL THIS FORCES PTR TO BE CONTIGUOUS

            If bExecution_UpdateNodeFlash_IsAddressInHeader(ucHeaderType, uiPtr) = bSelectHeaderNotBody Then
                If bReadImageFlag(ucHeaderType, uiPtr) = True Then
                    uiDefinedDataAddress = uiPtr
                    bExecution_UpdateNodeFlash_SeekFirstDefinedData = True
                    GoTo FunctionEnd

                End If
            End If

        Next


FunctionEnd:

    End Function


    ''' <summary>
    ''' On failure the result keeps the range's start address as its default. The search fails
    ''' unless uiAddressA itself is defined and in the selected part; otherwise it extends from A
    ''' while addresses stay defined and in that part, stopping at Z. Example: bytes defined from
    ''' 0x1000 to 0x1007, a gap at 0x1008 and Z = 0x103F give 0x1007.
    ''' </summary>
    Private Function bExecution_UpdateNodeFlash_SeekLastDefinedData(ByVal ucHeaderType As Byte, ByVal bSelectHeaderNotBody As Boolean, ByVal uiAddressA As UInteger, ByVal uiAddressZ As UInteger, ByRef uiDefinedDataAddress As UInteger) As Boolean

        uiDefinedDataAddress = m_UpdateFlashHandler.uiPL_FlashAddressINI(ucFLIDX(ucHeaderType))                'TAKES Flash Start address as default if Address A Empty or Not from bSelectHeaderNotBody Selection
        bExecution_UpdateNodeFlash_SeekLastDefinedData = False
        If (bReadImageFlag(ucHeaderType, uiAddressA) = True) And (bExecution_UpdateNodeFlash_IsAddressInHeader(ucHeaderType, uiAddressA) = bSelectHeaderNotBody) Then
            Dim uiPtr As UInteger
            For uiPtr = uiAddressA To uiAddressZ    'CAREFULL THIS FORCES PTR TO BE CONTIGUOUS
                If (bReadImageFlag(ucHeaderType, uiPtr) = True) And (bExecution_UpdateNodeFlash_IsAddressInHeader(ucHeaderType, uiPtr)) = bSelectHeaderNotBody Then
                    uiDefinedDataAddress = uiPtr
                Else
                    Exit For
                End If
            Next
            bExecution_UpdateNodeFlash_SeekLastDefinedData = True
        Else
            GoTo FunctionEnd
        End If

FunctionEnd:


    End Function


#End Region

#Region "QUEUES VARIABLES FUNCTIONS"

#End Region


End Class
