' Builds the ten hex-string sectors of an identification record. The header sector s0 holds user
' id, type, PIN and body size. The nine 96-character sectors s1 to s9 carry a 404-byte template
' padded to 430 bytes. Arguments are checked first, and any failure returns &H12 without touching
' the outputs. Each part ends with a CalcCRC4 sum of its own bytes.
Option Strict On

Module TOC

    ''' <summary>
    ''' PIN length in characters; the user id check also reuses it as 4*2+2 = 10 hex characters.
    ''' </summary>
    Private Const TOC_PIN_SIZE As UInt32 = 4
    Private Const TOC_TEMPLATE_FIM_SIZE As UInt32 = 404
    Private Const TOC_TEMPLATE_FIM_BODY_SIZE As UInt32 = 430
    ' Identification types of TOC_CalSectorsForFIM: only BIO takes a template.
    Public Const TOC_SECTORS_FIM_TYPE_NORMAL As Byte = &H0
    Public Const TOC_SECTORS_FIM_TYPE_BIO As Byte = &H1
    Public Const TOC_SECTORS_FIM_TYPE_FAKE As Byte = &H80
    Public Function TOC_CalSectorsForFIM(ByVal ucIdType As Byte, ByVal sUserId As String, ByVal sUserPin As String, ByVal sTemplate As String _
                                        , ByRef s0 As String _
                                        , ByRef s1 As String _
                                        , ByRef s2 As String _
                                        , ByRef s3 As String _
                                        , ByRef s4 As String _
                                        , ByRef s5 As String _
                                        , ByRef s6 As String _
                                        , ByRef s7 As String _
                                        , ByRef s8 As String _
                                        , ByRef s9 As String) As Byte

        Dim sT As String
        Dim s As String
        Dim j As UInt32
        Dim ulFimSize As UInt32
        ' Only types 0, 1 and &H80 are accepted; any other value returns &H12 before the strings
        ' are checked.
        Select Case ucIdType
            Case &H0
            Case &H1

            Case &H80
                'there should be no template
            Case Else
                TOC_CalSectorsForFIM = &H12
                Exit Function
        End Select

        'Checking arguments
        If Not ChkHexString(sUserId, TOC_PIN_SIZE * 2 + 2) Then
            TOC_CalSectorsForFIM = &H12
            Exit Function
        End If

        If Not ChkDecString(sUserPin, TOC_PIN_SIZE) Then
            TOC_CalSectorsForFIM = &H12
            Exit Function
        End If

        'Filling template for no template case
        Select Case ucIdType
            ' Types 0 and &H80 ignore sTemplate and use 808 zero characters; type 1 must supply
            ' 808 hex characters (404 bytes).
            Case &H0
                sTemplate = TOC_FillEmptyTemplateFIM()
            Case &H1
                If Not ChkHexString(sTemplate, TOC_TEMPLATE_FIM_SIZE * 2) Then
                    TOC_CalSectorsForFIM = &H12
                    Exit Function
                End If
            Case &H80
                sTemplate = TOC_FillEmptyTemplateFIM()
        End Select

        'Inicio
        s0 = "4B10" & sUserId & Hex2(ucIdType) & "00FFFFFF" & TOC_ConvertPin_CharToAsciiHex(sUserPin) & "20202020202020202020202020202020FFFFFFFFFFFFFFFFFFFFFFFF" & Hex4(TOC_TEMPLATE_FIM_BODY_SIZE)
        s0 &= CalcCRC4(s0)

        'FIM Template Sectors
        s = sTemplate

        ' Pads with 430 - 404 = 26 bytes of FF, so the body is 860 hex characters. Adding the
        ' 4-character sum gives 864 = 9 x 96, exactly the nine sectors below.
        For j = 1 To TOC_TEMPLATE_FIM_BODY_SIZE - TOC_TEMPLATE_FIM_SIZE
            s &= "FF"
        Next

        s &= CalcCRC4(s)

        s1 = Mid(s, 1, 96)
        s2 = Mid(s, 97, 96)
        s3 = Mid(s, 193, 96)
        s4 = Mid(s, 289, 96)
        s5 = Mid(s, 385, 96)
        s6 = Mid(s, 481, 96)
        s7 = Mid(s, 577, 96)
        s8 = Mid(s, 673, 96)
        s9 = Mid(s, 769, 96)


        ' No success path assigns the function name, so this returns the Byte default 0.
        Return TOC_CalSectorsForFIM
    End Function
    Private Function TOC_FillEmptyTemplateFIM() As String
        Dim s As String
        Dim j As UInt32

        s = ""
        For j = 1 To TOC_TEMPLATE_FIM_SIZE
            s &= "00"
        Next

        Return s
    End Function
    Private Function TOC_ConvertPin_CharToAsciiHex(ByVal sUserPin As String) As String
        Dim s As String
        Dim j As UInt32
        s = ""
        For j = 1 To TOC_PIN_SIZE
            ' Each PIN character becomes its character code, so "1234" gives the bytes &H31 to
            ' &H34.
            s &= Hex2(CType(Asc(Mid(sUserPin, CType(j, Integer), 1)), Byte))
        Next
        Return s
    End Function
    'Name:         CalcCRC4
    'Notes:        calculates CRC. Sums up the complete trama passed by parameter and the output includes a CRC16
    'Parameters:   stTrama  string with the hex content
    '              iCRC: returns the CRC
    'Output:        Crc as an string
    Private Function CalcCRC4(ByRef sTrama As String, Optional ByRef iCRC As Integer = 0) As String

        Dim i As Integer

        ' Adds each two-character hex pair as a byte, wrapping at 65536: "0102FF" sums 1 + 2 + 255
        ' = 258 (&H102). The ByRef iCRC lets a caller pass a starting sum and read back the final
        ' one; the calls here start it at 0.
        For i = 1 To Len(sTrama) Step 2
            iCRC = CType(((iCRC + Val("&H" & Mid(sTrama, i, 2))) Mod 65536), Integer)
        Next
        Return Hex4(CType(iCRC, UInt32))
    End Function


End Module
