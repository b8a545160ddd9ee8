' STAND-IN (part of KxpNode): a node's flash memory and its answers to the firmware update
' instructions: versions and boot mode (GetFwVersion), boot mode change (HotReset with an argument),
' EraseFlash (12), ProgramAndVerifyFlash (13) and GetCRC16Flash (15). The flash areas are those
' GalleVex's product list gives the node's product; each area starts with a 32-byte header whose
' bytes 1-3 are the firmware version, 5-6 and 9-10 the versions it needs of the others.
Partial Public Class Node

    Private Structure FlashArea
        Public ucType As Byte
        Public uiIni As UInteger
        Public uiFin As UInteger
        Public uiHeader As UInteger
    End Structure

    ' Boot mode byte, and the flash image (an address not here holds FF).
    Private m_ucBootMode As Byte = 3
    Private ReadOnly m_dFlash As New Dictionary(Of UInteger, Byte)
    Private m_lAreas As List(Of FlashArea)

    Private Function Areas() As List(Of FlashArea)
        If m_lAreas Is Nothing Then
            m_lAreas = New List(Of FlashArea)
            Select Case ucKnetId
                Case 161 : m_lAreas.Add(New FlashArea With {.ucType = &HB2, .uiIni = &H3200, .uiFin = &H9FFF, .uiHeader = &H3200})
                Case 162, 163 : m_lAreas.Add(New FlashArea With {.ucType = &HB2, .uiIni = &H1900, .uiFin = &H9FFF, .uiHeader = &H3200})
                Case 160, 164, 165, 166, 172, 174
                    m_lAreas.Add(New FlashArea With {.ucType = &HB2, .uiIni = &HC000, .uiFin = &H17FFF, .uiHeader = &HC000})
                    m_lAreas.Add(New FlashArea With {.ucType = &HB3, .uiIni = &H18000, .uiFin = &H31FFF, .uiHeader = &H18000})
                    m_lAreas.Add(New FlashArea With {.ucType = &HB4, .uiIni = &H32000, .uiFin = &H3BFFF, .uiHeader = &H32000})
            End Select
            ' The factory firmware: version 1.00.00 in every area, needing nothing of the others.
            For Each a As FlashArea In m_lAreas
                m_dFlash(a.uiHeader) = a.ucType
                m_dFlash(a.uiHeader + 1UI) = 1 : m_dFlash(a.uiHeader + 2UI) = 0 : m_dFlash(a.uiHeader + 3UI) = 0
            Next
        End If
        Return m_lAreas
    End Function

    Private Function bAddress32() As Boolean
        Return Areas().Any(Function(a) a.uiFin > &HFFFFUI)
    End Function

    Private Function ucFlash(ByVal uiAddress As UInteger) As Byte
        Dim uc As Byte
        If m_dFlash.TryGetValue(uiAddress, uc) Then Return uc
        Return &HFF
    End Function

    Private Function sFlashBytes(ByVal uiAddress As UInteger, ByVal iCount As Integer) As String
        Return HexOf(Enumerable.Range(0, iCount).Select(Function(i) ucFlash(uiAddress + CUInt(i))))
    End Function

    ''' <summary>
    ''' Header bytes of the area of that type, or FF's when the node has no such firmware.
    ''' </summary>
    Private Function sHeaderBytes(ByVal ucType As Byte, ByVal iOffset As Integer, ByVal iCount As Integer) As String
        For Each a As FlashArea In Areas()
            If ucFlash(a.uiHeader) = ucType Then Return sFlashBytes(a.uiHeader + CUInt(iOffset), iCount)
        Next
        Return New String("F"c, 2 * iCount)
    End Function

    ''' <summary>
    ''' Boot mode set by HotReset's argument: 00 gives 00h, 01 25h, 02 12h, 03 03h.
    ''' </summary>
    Private Sub SetBootMode(ByVal ucArg As Byte)
        Select Case ucArg
            Case 0 : m_ucBootMode = 0
            Case 1 : m_ucBootMode = &H25
            Case 2 : m_ucBootMode = &H12
            Case 3 : m_ucBootMode = 3
        End Select
    End Sub

    ''' <summary>
    ''' GetFwVersion. With flash# and N: flash#, N, the three version bytes of F1 (A3), F2 (B2),
    ''' F3 (B3) or F4 (B4), boot mode. With no argument: the four versions, F3's two needs, F4's
    ''' need, boot mode.
    ''' </summary>
    Private Function sFwVersion(ByVal sArg As String) As String
        Dim aTypes As Byte() = {&HA3, &HB2, &HB3, &HB4}
        If sArg = "" Then
            Return String.Concat(aTypes.Select(Function(t) sHeaderBytes(t, 1, 3))) & sHeaderBytes(&HB3, 5, 2) & sHeaderBytes(&HB3, 9, 2) & sHeaderBytes(&HB4, 5, 2) & H2(m_ucBootMode)
        End If
        Dim ucFlashNumber As Byte = CByte("&H" & sArg.Substring(0, 2))
        Dim sVersion As String = If(ucFlashNumber >= 1 AndAlso ucFlashNumber <= 4, sHeaderBytes(aTypes(ucFlashNumber - 1), 1, 3), "FFFFFF")
        Return sArg.Substring(0, 4) & sVersion & H2(m_ucBootMode)
    End Function

    Private Function sFlash(ByVal ucOpcode As Byte, ByVal sArg As String) As String
        Dim iWidth As Integer = If(bAddress32(), 8, 4)
        Dim sAns As String = H2(ucOpcode Or &H80)
        Dim uiStart As UInteger = Convert.ToUInt32(sArg.Substring(0, iWidth), 16)
        Dim sAddr As String = sArg.Substring(0, iWidth)
        Select Case ucOpcode
            Case 12     ' erase: 00 the whole area that starts there, 01 from there to the end of its 512-byte page
                Dim oArea As FlashArea = Areas().FirstOrDefault(Function(a) uiStart >= a.uiIni AndAlso uiStart <= a.uiFin)
                If oArea.uiFin = 0 Then Return sAns & "FF"
                Dim uiUpper As UInteger = If(sArg.Substring(iWidth, 2) = "00", oArea.uiFin, Math.Min(oArea.uiFin, uiStart Or &H1FFUI))
                If sArg.Substring(iWidth, 2) = "00" Then uiStart = oArea.uiIni
                For Each uiKey As UInteger In m_dFlash.Keys.Where(Function(k) k >= uiStart AndAlso k <= uiUpper).ToList()
                    m_dFlash.Remove(uiKey)
                Next
                Return sAns & uiStart.ToString(If(iWidth = 8, "X8", "X4")) & uiUpper.ToString(If(iWidth = 8, "X8", "X4"))
            Case 13     ' program and verify: address, data; 00 + checksum, or 02 where not erased
                Dim aData As Byte() = Bytes(sArg.Substring(iWidth))
                For i As Integer = 0 To aData.Length - 1
                    Dim uc As Byte = ucFlash(uiStart + CUInt(i))
                    If uc <> &HFF AndAlso uc <> aData(i) Then Return sAns & "02"
                Next
                For i As Integer = 0 To aData.Length - 1
                    m_dFlash(uiStart + CUInt(i)) = aData(i)
                Next
                Return sAns & "00" & H2(aData.Sum(Function(b) CInt(b)))
            Case 15     ' CRC16: sum of the big-endian words from start to end
                Dim uiEnd As UInteger = Convert.ToUInt32(sArg.Substring(iWidth, iWidth), 16)
                Dim iSum As Integer = 0
                Dim uiAt As UInteger = uiStart
                While uiAt < uiEnd
                    iSum = (iSum + 256 * ucFlash(uiAt) + ucFlash(uiAt + 1UI)) Mod &H10000
                    uiAt += 2UI
                End While
                Return sAns & sAddr & sArg.Substring(iWidth, iWidth) & H4(iSum)
        End Select
        Return sAns & "FF"
    End Function

End Class
