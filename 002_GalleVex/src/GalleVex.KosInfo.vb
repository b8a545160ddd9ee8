' Turns a raw info string into one readable line. For query 1 or 2 it reads three 4-digit hex
' fields at characters 1, 5 and 9 as instant speed, minimum speed and base time, so "000A00050064"
' gives 10, 5 and 100. Any other query number echoes the raw text. A field that fails to convert
' produces a ParseRuntimeError line that also carries the raw text.
Partial Public Class GalleVex
#Region "Public Interface:Methods"

#Region "Networking"
#Region "Scan"
    Private Function sKOSINFO_Parse(ByVal ucQuery As Byte, ByVal sRawInfo As String) As String
        On Error GoTo L0
        Select Case ucQuery
            Case 1
                sKOSINFO_Parse = "-Query: 1.Speed " & " -InstantSpeed (cycles): " & CInt("&H" & Mid(sRawInfo, 1, 4)) & _
                                "  -MinSpeed (cycles): " & CInt("&H" & Mid(sRawInfo, 5, 4)) & _
                                "  -BaseTime [ms]: " & CInt("&H" & Mid(sRawInfo, 9, 4))
            Case 2
                sKOSINFO_Parse = "-Query: 2.Speed&ResetMin " & " -InstantSpeed (cycles): " & CInt("&H" & Mid(sRawInfo, 1, 4)) & _
                                "  -MinSpeed (cycles): " & CInt("&H" & Mid(sRawInfo, 5, 4)) & _
                                "  -BaseTime [ms]: " & CInt("&H" & Mid(sRawInfo, 9, 4))

            Case Else
                sKOSINFO_Parse = "-Query: " & ucQuery & " RawInfo: " & sRawInfo
        End Select
        Exit Function
L0:     sKOSINFO_Parse = "-Query: " & ucQuery & " ParseRuntimeError RawInfo: " & sRawInfo
    End Function
#End Region
#End Region

#End Region
End Class
