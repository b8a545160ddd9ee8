' Drives the main window through DemoHarness. It opens the UDP port to the node process, waits for
' its two nodes and checks the list, then the fields filled by selecting a node. It opens the
' configuration and fingerprint forms and closes the port.
Imports System.Windows.Forms

' The program's main window, through its own controls.
Public Class DemoTests

    <Fact>
    Public Sub MainWindow_OpensPortListsNodesAndOpensTheOtherForms()
        Using h As New DemoHarness("1:172:0000000001 2:164:0000000002")
            h.OpenAndScan(2)
            ' The list is sorted before comparing because the two nodes may be answered in either
            ' order.
            Dim lItems As String() = h.OnUi(Function() h.Main.lstNodes.Items.Cast(Of String)().OrderBy(Function(s) s).ToArray())
            ' Each entry is the address padded to four digits, "001824" plus the node's eui40
            ' ("0000000002" gives "0018240000000002"), the product id and its name.
            Assert.Equal({"0001  0018240000000001  172  Flexy2 Offline KXP", "0002  0018240000000002  164  Biomax2 Online KXP"}, lItems)
            Assert.Equal(2, h.Main.m_iPortType)
            h.OnUi(Sub()
                       h.Main.lstNodes.SelectedItem = lItems(1)
                       h.Main.optByEUI64.Checked = True
                   End Sub)
            ' All four fields are compared as strings in one array; they must already hold the
            ' selected node's values once the selection and EUI64 option have been set on the UI
            ' thread.
            Assert.Equal({"2", "0018240000000002", "164", "True"}, {CStr(h.Main.m_iDeviceAddress), h.Main.m_sDeviceEUI64, CStr(h.Main.m_iDeviceID), CStr(h.Main.m_bDirEUI64)})
            h.OnUi(Sub() h.Main.cmdCfgFlash.PerformClick())
            h.WaitUntil(Function() Application.OpenForms.OfType(Of DemoKXP.frmCfgFlash)().Any(Function(f) f.Text = "Parametros de Configuración"), 30000, "for frmCfgFlash")
            h.OnUi(Sub() h.Main.cmdNSearch.PerformClick())
            h.WaitUntil(Function() Application.OpenForms.OfType(Of DemoKXP.frmNSearch)().Any(Function(f) f.Text = "NSearch"), 15000, "for frmNSearch")
            h.OnUi(Sub() h.Main.cmdClosePort.PerformClick())
            Assert.Equal(0, h.Main.m_iPortType)
            Assert.Contains("ClosePort(): 0", h.OnUi(Function() h.Main.txtMessages.Text))
        End Using
    End Sub

End Class
