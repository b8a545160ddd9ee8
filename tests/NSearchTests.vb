' Exercises frmNSearch through DemoHarness and the NSDK class directly. MarkSdkInstalled decides
' whether the form finds the SDK files. OpenNSearch opens the form from the main window. Identify
' presents a finger on the node, clicks identify and checks the shown result. The module test
' enrols users from node templates. The USB test chooses its finger with the NBIOBSP_FINGER
' variable. The database test calls NSDK with seeded templates, so equal seeds give equal
' fingerprints.
Imports System.Windows.Forms

' The fingerprint window (frmNSearch) and NSDK, with the SDK stand-in and, for the
' module, the stand-in node.
Public Class NSearchTests

    ''' <summary>
    ''' Puts or removes the files by which the window finds the SDK installed: C:\Windows\System32,
    ''' which MONO_IOMAP=all maps into the working folder.
    ''' </summary>
    Private Shared Sub MarkSdkInstalled(ByVal bInstalled As Boolean)
        ' The folder is created first so the writes below have somewhere to go; CreateDirectory
        ' does nothing when it already exists.
        IO.Directory.CreateDirectory("C:/Windows/System32")
        For Each sDll As String In {"NBioBSP.dll", "NSearch.dll"}
            ' Empty files are enough, so only the files' presence is being arranged; File.Delete
            ' does not fail on a file already absent.
            If bInstalled Then IO.File.WriteAllBytes("C:/Windows/System32/" & sDll, {}) Else IO.File.Delete("C:/Windows/System32/" & sDll)
        Next
    End Sub

    Private Shared Function OpenNSearch(ByVal h As DemoHarness, Optional ByVal bSdkInstalled As Boolean = True) As DemoKXP.frmNSearch
        MarkSdkInstalled(bSdkInstalled)
        h.OnUi(Sub() h.Main.cmdNSearch.PerformClick())
        ' The form is polled for rather than assumed; the first open frmNSearch is returned, so a
        ' second one would not be told apart.
        h.WaitUntil(Function() Application.OpenForms.OfType(Of DemoKXP.frmNSearch)().Any(), 15000, "for frmNSearch")
        Return h.OnUi(Function() Application.OpenForms.OfType(Of DemoKXP.frmNSearch)().First())
    End Function

    Private Shared Sub Identify(ByVal h As DemoHarness, ByVal f As DemoKXP.frmNSearch, ByVal sFinger As String, ByVal sExpected As String)
        ' The result is cleared first because the wait below ends on any non-empty text, and an
        ' earlier result would end it at once.
        h.OnUi(Sub() f.txtResult.Text = "")
        ' Sets the finger node 1 will present next; the console's reply line is read and dropped.
        h.Node.Type("1 finger " & sFinger)
        h.OnUi(Sub() f.cmdUserIdentify.PerformClick())
        h.WaitUntil(Function() f.txtResult.Text <> "", 10000, "for the identification")
        Assert.Equal(sExpected, h.OnUi(Function() f.txtResult.Text))
    End Sub

    <Fact>
    Public Sub Module_EnrolsTwoUsersAndIdentifiesThem_ByHandAndAutomatically()
        Using h As New DemoHarness("1:172:0000000001")
            h.OpenAndScan(1)
            Dim f As DemoKXP.frmNSearch = OpenNSearch(h)
            Assert.Equal("0", h.OnUi(Function() f.txtUserNum.Text.Trim()))
            For Each iUser As Integer In {1, 2}
                h.Node.Type("1 finger " & iUser)
                h.OnUi(Sub() f.cmdGetTemplate.PerformClick())
                ' The first capture fills template 1 and its quality while template 2 is still
                ' empty.
                h.WaitUntil(Function() f.m_uiHuellaQ1 <> 0 AndAlso f.m_sHuellaBio2 = "", 10000, "for template 1 and its quality")
                If iUser = 1 Then
                    h.OnUi(Sub() f.cmdAddBio.PerformClick())      ' one slot only: nothing happens
                    Assert.Equal("0", h.OnUi(Function() f.txtUserNum.Text.Trim()))
                End If
                h.OnUi(Sub() f.cmdGetTemplate.PerformClick())
                h.WaitUntil(Function() f.m_uiHuellaQ2 <> 0, 10000, "for template 2 and its quality")
                ' 808 hex characters are 404 bytes, the same length Template makes by default.
                Assert.Equal(808, f.m_sHuellaBio2.Length)
                Assert.Equal({CStr(f.m_uiHuellaQ1), CStr(f.m_uiHuellaQ2)}, h.OnUi(Function() {f.txtQuality1.Text, f.txtQuality2.Text}))
                h.OnUi(Sub() f.txtUserId.Text = "000" & iUser)
                ' ClickAndCloseBox returns the message box's text, which must match exactly.
                Assert.Equal("User added to nSearch DB with sucess!!", h.ClickAndCloseBox(f.cmdAddBio))
                ' The user count is polled because it updates after the box has closed.
                h.WaitUntil(Function() f.txtUserNum.Text.Trim() = CStr(iUser), 5000, "for the count")
            Next
            h.OnUi(Sub() f.tabNSearch.SelectedIndex = 1)
            Identify(h, f, "1", "0001")
            Identify(h, f, "2", "0002")
            ' Finger 3 was never enrolled, so no user is found and "----" is shown.
            Identify(h, f, "3", "----")
            ' With automatic mode on there is no click: the node reporting the finger must trigger
            ' identification by itself.
            h.OnUi(Sub()
                       f.chkModoAuto.Checked = True
                       f.txtResult.Text = ""
                   End Sub)
            h.Node.Type("1 finger 2")                                 ' the node reports the finger
            h.WaitUntil(Function() f.txtResult.Text <> "", 10000, "for the automatic identification")
            Assert.Equal("0002", h.OnUi(Function() f.txtResult.Text))
        End Using
    End Sub

    <Fact>
    Public Sub UsbReader_CapturesWithQualityAddsIdentifiesAndDeletes()
        Using h As New DemoHarness("1:172:0000000001")
            Dim f As DemoKXP.frmNSearch = OpenNSearch(h)
            ' The variable picks the finger the USB reader returns; the Finally below removes it
            ' so later tests do not inherit it.
            Environment.SetEnvironmentVariable("NBIOBSP_FINGER", "5")
            Try
                h.OnUi(Sub() f.cmdHamsterGetTemplate.PerformClick())
                ' The quality shows two values from 1 to 5, one per capture, joined by a dash.
                Assert.Matches("^[1-5]-[1-5]$", h.OnUi(Function() f.txtHamsterQuality.Text))
                h.OnUi(Sub() f.txtUserId.Text = "0007")
                Assert.Equal("User added to nSearch Data Base!", h.ClickAndCloseBox(f.cmdHamsterAddUser))
                h.WaitUntil(Function() f.txtUserNum.Text.Trim() = "1", 5000, "for the count")
                h.OnUi(Sub()
                           f.tabNSearch.SelectedIndex = 1
                           f.cmdHamsterIdentify.PerformClick()
                       End Sub)
                Assert.Equal("0007", h.OnUi(Function() f.txtResult.Text))
                ' Finger 6 is not enrolled, so identification finds nobody.
                Environment.SetEnvironmentVariable("NBIOBSP_FINGER", "6")
                h.OnUi(Sub() f.cmdHamsterIdentify.PerformClick())
                Assert.Equal("----", h.OnUi(Function() f.txtResult.Text))
                h.OnUi(Sub()
                           f.tabNSearch.SelectedIndex = 0
                           f.txtUserId.Text = "0007"
                           f.cmdUserDel.PerformClick()
                       End Sub)
                Assert.Equal("0", h.OnUi(Function() f.txtUserNum.Text.Trim()))
            Finally
                ' Setting Nothing removes the variable from the process environment.
                Environment.SetEnvironmentVariable("NBIOBSP_FINGER", Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NoSdk_LeavesEveryButtonOff()
        Using h As New DemoHarness("1:172:0000000001")
            h.OpenAndScan(1)
            ' Without the SDK files both capture buttons must stay disabled and the info box says
            ' so.
            Dim f As DemoKXP.frmNSearch = OpenNSearch(h, False)
            Assert.Equal("NITGEN SDK NOT INSTALLED!!", h.OnUi(Function() f.txtInfo.Text))
            Assert.Equal({False, False}, h.OnUi(Function() {f.cmdHamsterGetTemplate.Enabled, f.cmdGetTemplate.Enabled}))
        End Using
    End Sub

    ''' <summary>
    ''' Builds iBytes random bytes as hex, two characters each. A fixed seed repeats the same bytes,
    ''' so Template(12) here equals the template enrolled for user 12.
    ''' </summary>
    Private Shared Function Template(ByVal iSeed As Integer, Optional ByVal iBytes As Integer = 404) As String
        Dim r As New Random(iSeed)
        Return String.Concat(Enumerable.Range(0, iBytes).Select(Function(i) r.Next(256).ToString("X2")))
    End Function

    <Fact>
    Public Sub Database_SaveClearLoadDeleteAndBadTemplates()
        ' Uses NSDK alone, with no form or node.
        Dim oNSDK As New DemoKXP.NSDK
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "nsearch-test.fdb")
        For Each iUser As Short In {11S, 12S}
            ' AddBio returns 1 when the user is added; 346 shows 0 when it is not.
            Assert.Equal(1, CInt(oNSDK.NSDK_AddBio(iUser, Template(iUser), Template(iUser))))
        Next
        Assert.Equal(2S, oNSDK.NSDK_GetNumDB())
        Assert.Equal(0, CInt(oNSDK.NSDK_SaveDB(sFile)))
        Assert.Equal(0, CInt(oNSDK.NSDK_DelAll()))
        Assert.Equal(0S, oNSDK.NSDK_GetNumDB())
        ' The count going 2, 0, 2 across save, clear and load shows the file restores both users.
        Assert.Equal(0, CInt(oNSDK.NSDK_LoadDB(sFile)))
        Assert.Equal(2S, oNSDK.NSDK_GetNumDB())
        Dim oFIR As NITGEN.SDK.NBioBSP.NBioAPI.Type.HFIR = Nothing
        ' An empty second template is accepted, and seed 12 reproduces user 12's bytes, so
        ' identification returns "12".
        Assert.Equal(0, CInt(oNSDK.NDSK_FIM2NSearchFP(Template(12), "", oFIR)))
        Assert.Equal("12", oNSDK.NDSK_IdentifyUser(oFIR, 5))
        Assert.Equal(0, CInt(oNSDK.NSDK_DelUser(11S)))
        Assert.Equal(1S, oNSDK.NSDK_GetNumDB())
        Assert.Equal(1, CInt(oNSDK.NDSK_FIM2NSearchFP(Template(13, 300), "", oFIR)))      ' wrong length
        Assert.Equal(1, CInt(oNSDK.NDSK_FIM2NSearchFP(Template(13), Template(13, 400), oFIR)))   ' lengths differ
        Assert.Equal(0, CInt(oNSDK.NSDK_AddBio(13S, Template(13, 300), "")))      ' not added: the form shows no success
        Assert.Equal(1S, oNSDK.NSDK_GetNumDB())
        IO.File.Delete(sFile)
    End Sub

End Class
