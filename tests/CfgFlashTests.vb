' Drives the demo's configuration window and its network dialog as a user would, pressing buttons
' and typing into the numbered parameter boxes. DemoHarness runs each step on the UI thread with
' OnUi and polls with WaitUntil. Every test scans for node 1, product 172, and opens frmCfgFlash,
' whose read button is enabled once it has read the node. Changes are checked both on screen and
' on the node, through the main window's GalleVex object and its answer flags.
Imports System.Windows.Forms

' The configuration window (frmCfgFlash) and the network settings dialog (frmCfgIP),
' through the forms' own controls, against the stand-in node.
Public Class CfgFlashTests

    Private Shared Function Box(ByVal f As Form, ByVal iBox As Integer) As TextBox
        ' Boxes are form fields named by a two-digit number, so box 5 is fetched late-bound as
        ' eParCfg_05. The box of parameter p is p + 1: WriteCFG(…, 3, 10, …) lands in box 11, and
        ' ReadCFG(…, 1, 4, …) reads box 5.
        Return CType(CallByName(f, "eParCfg_" & iBox.ToString("00"), CallType.Get), TextBox)
    End Function

    Private Shared Function SetButton(ByVal f As Form, ByVal iBox As Integer) As Button
        Return CType(CallByName(f, "cmdSetCfg_" & iBox.ToString("00"), CallType.Get), Button)
    End Function

    ''' <summary>
    ''' Opens the configuration window from the main window and waits until it has read the node.
    ''' </summary>
    Private Shared Function OpenCfg(ByVal h As DemoHarness) As DemoKXP.frmCfgFlash
        h.OnUi(Sub() h.Main.cmdCfgFlash.PerformClick())
        h.WaitUntil(Function() Application.OpenForms.OfType(Of DemoKXP.frmCfgFlash)().Any(Function(f) f.cmdReadCFG.Enabled), 30000, "for frmCfgFlash")
        Return h.OnUi(Function() Application.OpenForms.OfType(Of DemoKXP.frmCfgFlash)().First())
    End Function

    <Fact>
    Public Sub ReadsAllPagesWritesFactoryAndReset()
        Using h As New DemoHarness("1:172:0000000001")
            h.OpenAndScan(1)
            Assert.Equal(0, CInt(h.Main.m_oGalleVex.WriteCFG(1UI, 3, 10, &H3C)))   ' parameter 10 of page 3 is box 11
            h.WaitUntil(Function() h.Main.m_bAnsWriteCFG, 5000, "for the write")
            Dim f As DemoKXP.frmCfgFlash = OpenCfg(h)
            Assert.Equal(3, h.OnUi(Function() f.TabControl1.TabCount))
            Assert.Equal("&H01", h.OnUi(Function() Box(f, 2).Text))
            ' Index 2 is page 3, where the value written before opening shows in box 11.
            h.OnUi(Sub() f.TabControl1.SelectedIndex = 2)
            Assert.Equal({"&H3C", "&H00"}, h.OnUi(Function() {Box(f, 11).Text, Box(f, 63).Text}))
            ' Loading the factory configuration and reading again brings box 11 back to &H00; the
            ' messages checked below hold each call's result code.
            h.OnUi(Sub() f.cmdFacCfg.PerformClick())
            h.OnUi(Sub() f.cmdReadCFG.PerformClick())
            Assert.Equal("&H00", h.OnUi(Function() Box(f, 11).Text))
            h.OnUi(Sub() f.cmdHotReset.PerformClick())
            h.OnUi(Sub() f.cmdStoreCFG.PerformClick())
            Dim sMessages As String = h.OnUi(Function() h.Main.txtMessages.Text)
            Assert.Contains("LoadFactoryCFG(3): 0", sMessages)
            Assert.Contains("HotReset(): 0", sMessages)
            Assert.Contains("StoreCFG(): 10", sMessages)    ' product 172 has no StoreCFG
        End Using
    End Sub

    <Fact>
    Public Sub SetButton_WritesTheParameterAndBlackensTheBox_OrShowsTheError()
        Using h As New DemoHarness("1:172:0000000001")
            h.OpenAndScan(1)
            Dim f As DemoKXP.frmCfgFlash = OpenCfg(h)
            ' Typing turns the box red until its value is written. The set button writes it and
            ' turns it black, and reading parameter 4 of page 1 back gives 7B.
            h.OnUi(Sub() Box(f, 5).Text = "&H7B")
            Assert.Equal(Drawing.Color.Red, h.OnUi(Function() Box(f, 5).ForeColor))
            h.OnUi(Sub() SetButton(f, 5).PerformClick())
            Assert.Equal(Drawing.Color.Black, h.OnUi(Function() Box(f, 5).ForeColor))
            Assert.Equal(0, CInt(h.Main.m_oGalleVex.ReadCFG(1UI, 1, 4, 1)))
            h.WaitUntil(Function() h.Main.m_bAnsReadCFG AndAlso h.Main.m_sAnsRead = "7B", 5000, "for the parameter")

            ' 300 does not fit in a byte, so the click throws out of OnUi and the set buttons are
            ' left enabled.
            h.OnUi(Sub() Box(f, 7).Text = "300")                      ' no byte: refused, the buttons stay on
            Assert.ThrowsAny(Of Exception)(Sub() h.OnUi(Sub() SetButton(f, 7).PerformClick()))
            Assert.True(h.OnUi(Function() SetButton(f, 6).Enabled))

            ' With node 1 off the write is not confirmed: the message box text is returned as the
            ' box closes, and the parameter box stays red.
            h.Node.Type("1 off")                                       ' the node confirms no more
            h.OnUi(Sub() Box(f, 6).Text = "&H11")
            Assert.Equal("El nodo no ha confirmado la escritura del parámetro.", h.ClickAndCloseBox(SetButton(f, 6)))
            Assert.Equal(Drawing.Color.Red, h.OnUi(Function() Box(f, 6).ForeColor))
        End Using
    End Sub

    <Fact>
    Public Sub NetworkDialog_RoundTripOfTheNetworkPage()
        Using h As New DemoHarness("1:172:0000000001")
            h.OpenAndScan(1)
            Dim f As DemoKXP.frmCfgFlash = OpenCfg(h)
            h.OnUi(Sub() f.TabControl1.SelectedIndex = 1)
            Assert.True(h.OnUi(Function() f.cmdShowCfgIP.Visible))
            h.OnUi(Sub()
                       For Each b In {2, 3, 4, 5}
                           Box(f, b).Text = "&H" & (b * 10).ToString("X2")
                       Next
                       Box(f, 20).Text = "&H17"
                       Box(f, 21).Text = "&H70"
                   End Sub)
            ' BeginInvoke posts the click and returns at once, so the test thread is free to wait
            ' for the dialog.
            h.Main.BeginInvoke(New Action(Sub() f.cmdShowCfgIP.PerformClick()))
            h.WaitUntil(Function() Application.OpenForms.OfType(Of DemoKXP.frmCfgIP)().Any(), 10000, "for frmCfgIP")
            Dim d As DemoKXP.frmCfgIP = h.OnUi(Function() Application.OpenForms.OfType(Of DemoKXP.frmCfgIP)().First())
            Assert.Equal({"20.30.40.50", "0.0.0.0", "6000"}, h.OnUi(Function() {d.eParCfgNet_1.Text, d.eParCfgNet_2.Text, d.eParCfgNet_5.Text}))
            Assert.Equal("Configuración IP", h.OnUi(Function() d.Text))
            h.OnUi(Sub()
                       d.eParCfgNet_1.Text = "192.168.5.20"
                       d.eParCfgNet_2.Text = "255.255.0.0"
                       d.eParCfgNet_3.Text = "192.168.5.1"
                       d.eParCfgNet_4.Text = "10.1.2.3"
                       d.eParCfgNet_5.Text = "8080"
                       d.selDHCP_Active.Checked = True
                       d.Close()
                   End Sub)
            h.WaitUntil(Function() Box(f, 22).Text = "&H01", 10000, "for the dialog's values")    ' the last one written back
            Dim aBoxes As String() = h.OnUi(Function() Enumerable.Range(2, 21).Where(Function(b) b < 18 Or b > 19).Select(Function(b) Box(f, b).Text).ToArray())
            Assert.Equal({"&HC0", "&HA8", "&H05", "&H14", "&HC0", "&HA8", "&H05", "&H01", "&HFF", "&HFF", "&H00", "&H00",
                          "&H0A", "&H01", "&H02", "&H03", "&H1F", "&H90", "&H01"}, aBoxes)
        End Using
    End Sub

End Class
