' TOC card sectors.
Public Class TocTests

    ''' <summary>
    ''' The helper picks the calculation by kind, and Case Else covers "NoTemplate" and any other
    ''' kind. It returns that call's result code and hands back the ten sector strings through s.
    ''' </summary>
    Private Shared Function Sectors(ByVal sKind As String, ByVal sUserId As String, ByVal sTemplate As String, ByRef s As String()) As Byte
        ' A new ten-slot array is made on every call, so a refused call leaves its slots Nothing.
        s = New String(9) {}
        Using oGV As New GalleVex.GalleVex
            Select Case sKind
                Case "Bio" : Return oGV.TocCalcSectorsFIM_Bio(sUserId, sTemplate, s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7), s(8), s(9))
                Case "Fake" : Return oGV.TocCalcSectorsFIM_Fake(sUserId, s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7), s(8), s(9))
                Case Else : Return oGV.TocCalcSectorsFIM_NoTemplate(sUserId, s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7), s(8), s(9))
            End Select
        End Using
    End Function

    <Fact>
    Public Sub Bio_PutsUserIdPinAndTemplateInTenSectors()
        ' The template is 404 bytes counting 00 to FF and wrapping, so it is 808 hex characters
        ' long.
        Dim sTemplate As String = String.Concat(Enumerable.Range(0, 404).Select(Function(i) (i Mod 256).ToString("X2")))
        Dim s As String() = Nothing
        Assert.Equal(0, CInt(Sectors("Bio", "0102030405", sTemplate, s)))
        Assert.StartsWith("4B10" & "0102030405" & "01" & "00FFFFFF" & "30303030", s(0))
        ' Sectors 1 to 9 hold 9 × 96 = 864 characters, and only the first 808 are checked against
        ' the template.
        Assert.Equal(String.Concat(s.Skip(1)).Substring(0, 808), sTemplate)
        Assert.All(s.Skip(1), Sub(x) Assert.Equal(96, x.Length))
    End Sub

    <Fact>
    Public Sub NoTemplateAndFake_UseAnEmptyTemplateAndTheirOwnType()
        Dim s As String() = Nothing
        Assert.Equal(0, CInt(Sectors("NoTemplate", "0A0B0C0D0E", "", s)))
        ' Offset 14 comes after the 4-character prefix and the 10-character user ID. That is the
        ' slot holding "01" for Bio, "00" here and "80" for Fake.
        Assert.Equal("00", s(0).Substring(14, 2))
        Assert.Equal(New String("0"c, 96), s(1))
        Assert.Equal(0, CInt(Sectors("Fake", "0A0B0C0D0E", "", s)))
        Assert.Equal("80", s(0).Substring(14, 2))
    End Sub

    <Fact>
    Public Sub BadUserIdOrTemplate_IsRefused()
        Dim s As String() = Nothing
        ' A user ID of 8 hex characters (4 bytes) is refused with &H12.
        Assert.Equal(&H12, CInt(Sectors("NoTemplate", "01020304", "", s)))
        ' A non-hex character in an otherwise well-sized ID is refused the same way.
        Assert.Equal(&H12, CInt(Sectors("NoTemplate", "010203040G", "", s)))
        Assert.Equal(&H12, CInt(Sectors("Bio", "0102030405", "ABCD", s)))
        ' This checks the refused Bio call just above, which left sector 0 unset.
        Assert.Null(s(0))
    End Sub

End Class
