' Converts between hex text, characters and numbers, builds a compact timestamp string, sums hex
' bytes into a 16-bit check value, and packs date-times into 32-bit words. Hex2, Hex4 and Hex8 pad
' and trim, and the string converters and CalcCRC2 are built on them. CompressDateTime and
' DecompressDateTime share one bit layout and must change together.
Imports Microsoft.VisualBasic.FileIO
Module EvvetiaLib01
    ''' <summary>
    ''' Needs exactly lngLen characters, each 0-9 or uppercase A-F, so "1A2F" with length 4 passes
    ''' but "1a2f" fails.
    ''' </summary>
    Public Function ChkValHex(ByVal strNum As String, ByVal lngLen As Integer) As Boolean
        ' Valida si es un string con bytes Hex 

        Dim i As Integer
        Dim sCtar As String

        ChkValHex = False
        If Len(strNum) <> lngLen Then Exit Function
        For i = 1 To lngLen
            sCtar = Mid(strNum, i, 1)
            If sCtar >= "0" AndAlso sCtar <= "9" Then GoTo ChkValHex1
            If sCtar >= "A" AndAlso sCtar <= "F" Then GoTo ChkValHex1

            Exit Function
ChkValHex1:
        Next
        ChkValHex = True
    End Function
    ''' <summary>
    ''' Right keeps only the last two digits, so &amp;H1AB gives "AB". Hex4 and Hex8 trim the same
    ''' way.
    ''' </summary>
    Public Function Hex2(ByRef bytB As UInt32) As String
        Return Right("00" & Hex(bytB), 2)
    End Function
    Public Function Hex4(ByRef uiValue As UInt32) As String

        Return Right("0000" & Hex(uiValue), 4)

    End Function
    Public Function Hex8(ByRef uiValue As UInt32) As String

        Return Right("00000000" & Hex(uiValue), 8)

    End Function
    ''' <summary>
    ''' Each character becomes two hex digits from its Asc code, e.g. "A" gives "41".
    ''' </summary>
    Public Function StrByte2StrHex(ByRef sStrByte As String) As String
        Dim i As Int16

        StrByte2StrHex = ""
        For i = 1 To Len(sStrByte)
            StrByte2StrHex = StrByte2StrHex & Hex2(Asc(Mid(sStrByte, i, 1)))
        Next
    End Function
    Public Function StrHex2Byte(ByRef sStrHex As String) As Byte
        ' Reads only the first two characters, and Val stops at the first non-hex character, so
        ' "G1" yields 0.
        StrHex2Byte = Val("&H" & Mid(sStrHex, 1, 2))
    End Function
    Public Function StrHex2StrByte(ByRef sStrHex As String) As String
        Dim i As Int16

        StrHex2StrByte = ""
        For i = 1 To Len(sStrHex) Step 2
            StrHex2StrByte = StrHex2StrByte & Chr(StrHex2Byte(Mid(sStrHex, i, 2)))
        Next
    End Function
    ''' <summary>
    ''' Pads with spaces and then cuts to 20 characters. Because the parameter is ByRef, a shorter
    ''' caller string is padded in place.
    ''' </summary>
    Public Function StringLen20(ByRef StrString As String) As String
        Do While Len(StrString) < 20
            StrString = StrString & " "
        Loop
        Return Left(StrString, 20)
    End Function
    ''' <summary>
    ''' Keeps the last two decimal digits, so 7 gives "07" and 123 gives "23".
    ''' </summary>
    Public Function Dec2(ByRef bytB As Byte) As String

        Return Right("00" & CType(bytB, String), 2)
    End Function
    Public Function GetTimeInfo() As String

        GetTimeInfo = ""

        Dim dtNow As Object = Now()
        GetTimeInfo += Right("00" & LTrim(Str(Year(dtNow))), 2)
        GetTimeInfo += Right("00" & LTrim(Str(Month(dtNow))), 2)
        GetTimeInfo += Right("00" & LTrim(Str(DateAndTime.Day(dtNow))), 2)
        GetTimeInfo += Right("00" & LTrim(Str(Hour(dtNow))), 2)    'Hour
        GetTimeInfo += Right("00" & LTrim(Str(Minute(dtNow))), 2)  'Minutes
        GetTimeInfo += Right("00" & LTrim(Str(Second(dtNow))), 2)  'Seconds
        ' Weekday with Monday first returns 1 to 7, and subtracting 1 makes Monday "00" and Sunday
        ' "06".
        GetTimeInfo += Right("00" & LTrim(Str(Weekday(dtNow, FirstDayOfWeek.Monday) - 1)), 2)    'WeekDay

    End Function
    ''' <summary>
    ''' Adds each two-digit hex pair and wraps at 65536, so "01FF" sums 1+255=256 and gives "0100".
    ''' </summary>
    Public Function CalcCRC2(ByRef sTrama As String) As String
        Dim lngCRC As Integer
        Dim i As Integer
        Dim uiData As UInt32

        lngCRC = 0
        For i = 1 To Len(sTrama) Step 2

            lngCRC = (lngCRC + Val("&H" & Mid(sTrama, i, 2))) Mod 65536
        Next
        uiData = lngCRC
        CalcCRC2 = Hex4(uiData)
        lngCRC = uiData

    End Function
    Public Function DecompressDateTime(ByVal uiData As UInt32) As DateTime
        'Year - Month - Day - Hour - Minutes
        Dim dtDateTime As DateTime
        Dim iYear As Integer
        Dim iMonth As Integer
        Dim iDay As Integer
        Dim iHour As Integer
        Dim iMinute As Integer

        ' Masks each field and divides by its multiplier, undoing CompressDateTime. Seconds are
        ' not stored, and a field the DateTime constructor rejects, such as month 0, makes it
        ' throw.
        iYear = CInt(1970 + ((uiData And &HFFC00000) / &H40_0000))
        iMonth = CInt((uiData And &H3C0000) / &H4_0000)
        iDay = CInt((uiData And &H3_E000) / &H2000)
        iHour = CInt((uiData And &H1F00) / &H100)
        iMinute = CInt((uiData And &HFC) / &H4)

        dtDateTime = New DateTime(iYear, iMonth, iDay, iHour, iMinute, 0)

        Return dtDateTime

    End Function
    ''' <summary>
    ''' Minute goes in bits 2-7, hour in 8-12, day in 13-17, month in 18-21 and years since 1970 in
    ''' 22-31. For example, minute 30 gives 30*4=&amp;H78.
    ''' </summary>
    Public Function CompressDateTime(ByVal dtDateTime As DateTime) As UInt32
        CompressDateTime = dtDateTime.Minute * &H4S
        CompressDateTime = CompressDateTime + (dtDateTime.Hour * &H100)
        CompressDateTime = CompressDateTime + (dtDateTime.Day * &H2000)
        CompressDateTime = CompressDateTime + (dtDateTime.Month * &H4_0000)
        CompressDateTime = CompressDateTime + ((dtDateTime.Year - 1970) * &H40_0000)

    End Function
    ''' <summary>
    ''' Hour and minute sit in the same bits as in CompressDateTime, and day and month are left
    ''' zero.
    ''' </summary>
    Public Function CompressTime(ByVal dtDateTime As DateTime) As UInt32

        CompressTime = dtDateTime.Minute * &H4S
        CompressTime = CompressTime + (dtDateTime.Hour * &H100)

    End Function

End Module
