Option Strict On

Namespace Global.KBase

    ''' <summary>
    ''' Hex text helpers used by the frame builders and parsers. Every value travels as upper-case,
    ''' zero-padded hex text of a fixed width.
    ''' </summary>
    Friend Module Module_KLib

        Public Function Hex2(ByVal ucValue As Byte) As String
            Return ucValue.ToString("X2")
        End Function

        ''' <summary>
        ''' The low 16 bits only.
        ''' </summary>
        Public Function Hex4(ByVal uiValue As UInt32) As String
            Return (uiValue And &HFFFFUI).ToString("X4")
        End Function

        Public Function Hex8(ByVal uiValue As UInt32) As String
            Return uiValue.ToString("X8")
        End Function

        ''' <summary>
        ''' True when s holds exactly iLength characters and every one is a hex digit.
        ''' </summary>
        Public Function ChkHexString(ByVal s As String, ByVal iLength As Integer) As Boolean
            If s Is Nothing OrElse s.Length <> iLength Then Return False
            For Each c As Char In s
                If Not Uri.IsHexDigit(c) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' True when s holds exactly iLength characters and every one is a decimal digit.
        ''' </summary>
        Public Function ChkDecString(ByVal s As String, ByVal iLength As Integer) As Boolean
            If s Is Nothing OrElse s.Length <> iLength Then Return False
            For Each c As Char In s
                If c < "0"c OrElse c > "9"c Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' -2 gives "FFFFFFFE".
        ''' </summary>
        Public Function SignedInt32ToHex8TwosComplement(ByVal iValue As Int32) As String
            Return iValue.ToString("X8")
        End Function

        ''' <summary>
        ''' The inverse of SignedInt32ToHex8TwosComplement: "FFFFFFFE" gives -2.
        ''' </summary>
        Public Function Hex8TwosComplementToSignedInt32(ByVal sHex8 As String) As Int32
            Return Int32.Parse(sHex8, Globalization.NumberStyles.HexNumber)
        End Function

        ''' <summary>
        ''' Each pair of hex digits becomes one character: "414243" gives "ABC".
        ''' </summary>
        Public Function sAsciiHex2String(ByVal sAsciiHex As String) As String
            Dim sb As New System.Text.StringBuilder
            For i As Integer = 0 To Len(sAsciiHex) - 2 Step 2
                sb.Append(Chr(CInt("&H" & sAsciiHex.Substring(i, 2))))
            Next
            Return sb.ToString()
        End Function

    End Module

End Namespace
