' Drives a window that reads, edits and writes the parameters kept in numbered memory areas of a
' device, with one tab per area, through the device object held by frmDemo. Each read or write is
' sent as a request. The form then pumps messages until frmDemo raises an answer flag or the
' shared m_iTimeOut counter reaches zero. m_sValPar caches each area as text with two characters
' per parameter, and ShowParam spreads that text over 63 edit boxes. Every device action disables
' the buttons through SetEnButtons first and re-enables them at the end, while the IP dialog
' converts between dotted addresses and the per-byte edit boxes.
Option Strict Off
Option Explicit On

Partial Public Class frmCfgFlash
	Inherits System.Windows.Forms.Form


    '------------------------------------------------------------------------------
    Private Sub cmdShowCfgIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowCfgIP.Click
        Dim frmCfgIP As frmCfgIP
        Dim sNumber As String

        ' A new dialog is created on every click, so no values carry over from an earlier opening
        ' except those passed in through SetValue.
        frmCfgIP = New frmCfgIP

        ' sNumber is reused as the ByRef target for every GetValue below, so each read overwrites
        ' the previous slot's text.
        sNumber = ""
        ' Each dialog slot gets a dotted address built from four byte boxes. Val reads the "&H"
        ' text that GetInfoIP writes back as a number, so a box holding "&HC0" contributes 192.
        ' Slot 1 uses boxes 02-05, slot 2 uses boxes 10-13, slot 3 uses boxes 06-09 and slot 4
        ' uses boxes 14-17, and the read-back below must keep the same pairing.
        frmCfgIP.SetValue(1, Val(eParCfg_02.Text) & "." & Val(eParCfg_03.Text) & "." & Val(eParCfg_04.Text) & "." & Val(eParCfg_05.Text))
        frmCfgIP.SetValue(2, Val(eParCfg_10.Text) & "." & Val(eParCfg_11.Text) & "." & Val(eParCfg_12.Text) & "." & Val(eParCfg_13.Text))
        frmCfgIP.SetValue(3, Val(eParCfg_06.Text) & "." & Val(eParCfg_07.Text) & "." & Val(eParCfg_08.Text) & "." & Val(eParCfg_09.Text))
        frmCfgIP.SetValue(4, Val(eParCfg_14.Text) & "." & Val(eParCfg_15.Text) & "." & Val(eParCfg_16.Text) & "." & Val(eParCfg_17.Text))
        ' Box 20 is the high byte and box 21 the low byte of the port, so "&H1F" and "&H90" give
        ' 31 * 256 + 144 = 8080.
        frmCfgIP.SetValue(5, Val(eParCfg_20.Text) * 256 + Val(eParCfg_21.Text))
        frmCfgIP.SetValue(6, Val(eParCfg_22.Text))
        ' The dialog's buttons follow whether the byte boxes on this form are currently editable.
        frmCfgIP.SetEnButtons(eParCfg_02.Enabled)
        ' ShowDialog blocks until the dialog closes, and every slot is read back afterwards
        ' however it was closed.
        frmCfgIP.ShowDialog()

        ''IP Nodo
        frmCfgIP.GetValue(1, sNumber)
        ' GetInfoIP leaves the four boxes unchanged when the returned text lacks three ordered
        ' dots. Only the edit boxes change in this handler, and the device is written only when a
        ' Set button runs WriteParam.
        GetInfoIP(sNumber, eParCfg_02.Text, eParCfg_03.Text, eParCfg_04.Text, eParCfg_05.Text)

        ''IP Nodo_Red
        frmCfgIP.GetValue(2, sNumber)
        GetInfoIP(sNumber, eParCfg_10.Text, eParCfg_11.Text, eParCfg_12.Text, eParCfg_13.Text)

        ''IP Servidor
        frmCfgIP.GetValue(3, sNumber)
        GetInfoIP(sNumber, eParCfg_06.Text, eParCfg_07.Text, eParCfg_08.Text, eParCfg_09.Text)

        ''IP Servidor_Red
        frmCfgIP.GetValue(4, sNumber)
        GetInfoIP(sNumber, eParCfg_14.Text, eParCfg_15.Text, eParCfg_16.Text, eParCfg_17.Text)

        ''Puerto_Red
        frmCfgIP.GetValue(5, sNumber)
        ' The port text is split back into the same high and low byte boxes it was built from.
        GetInfoPort(sNumber, eParCfg_20.Text, eParCfg_21.Text)

        ''FlagsXNodo
        frmCfgIP.GetValue(6, sNumber)
        ' The flags value is copied as plain text without the "&H" prefix the address and port
        ' boxes get.
        eParCfg_22.Text = sNumber
        ' Disposal comes after the last GetValue, since the values are read from the dialog
        ' instance.
        frmCfgIP.Dispose()

    End Sub
    '------------------------------------------------------------------------------
    Private Sub GetInfoIP(ByVal sValue As String, ByRef sIP1 As String, ByRef sIP2 As String, ByRef sIP3 As String, ByRef sIP4 As String)
        ' Splits a dotted address into its four numbers and returns each one as "&H" followed by
        ' Hex2 of that number, through the ByRef box texts. The first three dot positions are
        ' found in turn, and each search starts one character after the previous dot.
        Dim ucPosPunt01 As Byte
        Dim ucPosPunt02 As Byte
        Dim ucPosPunt03 As Byte

        ucPosPunt01 = InStr(sValue, ".")
        ucPosPunt02 = InStr(ucPosPunt01 + 1, sValue, ".")
        ucPosPunt03 = InStr(ucPosPunt02 + 1, sValue, ".")

        If ucPosPunt01 < ucPosPunt02 And ucPosPunt02 < ucPosPunt03 Then
            ' Val turns a blank or non-numeric part into 0. The "&H" prefix lets Val in the click
            ' handler read the box back as the same number on the next opening.
            sIP1 = "&H" & Hex2(Val(Mid(sValue, 1, ucPosPunt01 - 1)))
            sIP2 = "&H" & Hex2(Val(Mid(sValue, ucPosPunt01 + 1, ucPosPunt02 - ucPosPunt01 - 1)))
            sIP3 = "&H" & Hex2(Val(Mid(sValue, ucPosPunt02 + 1, ucPosPunt03 - ucPosPunt02 - 1)))
            ' The fourth part is everything after the third dot, up to the end of the text.
            sIP4 = "&H" & Hex2(Val(Mid(sValue, ucPosPunt03 + 1)))
        End If
    End Sub
    '------------------------------------------------------------------------------
    Private Sub GetInfoPort(ByVal sValue As String, ByRef sPort1 As String, ByRef sPort2 As String)
        ' Splits a port number into the high and low byte boxes. The code treats Hex4's text as
        ' four characters: the first pair goes to the high box and the second pair to the low box,
        ' each prefixed with "&H". With four hex digits for 8080, the pairs read back as 31 and
        ' 144.
        Dim sPort As String

        sPort = Hex4(Val(sValue))
        sPort1 = "&H" & Mid(sPort, 1, 2)
        sPort2 = "&H" & Mid(sPort, 3, 2)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdReadCFG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadCFG.Click
        ' Reads every memory area into m_sValPar and then shows only the selected tab's area. The
        ' buttons stay disabled for the whole read, so no Set or command button can start another
        ' request while the read pumps messages.
        SetEnButtons(False)
        ' An area whose first request timed out is left empty, and a second-half timeout keeps
        ' only the first 32 parameters. ShowParam shows "----" for whatever is missing.
        ReadAllParam()
        ShowParam()
        SetEnButtons(True)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdFacCfg_Flash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFacCfg.Click
        Dim ucRes As Byte


        ' Asks the device to load the factory configuration into the memory area of the selected
        ' tab, where tab index 0 is area 1. The edit boxes are not refreshed here and change only
        ' after the next read.
        SetEnButtons(False)
        ' Like every device call in this form, this addresses the device by its EUI64 text when
        ' frmDemo.m_bDirEUI64 is set and by its numeric address otherwise.
        If frmDemo.m_bDirEUI64 Then
            ucRes = frmDemo.m_oGalleVex.LoadFactoryCFG(frmDemo.m_sDeviceEUI64, CByte(TabControl1.SelectedIndex + 1))
        Else
            ucRes = frmDemo.m_oGalleVex.LoadFactoryCFG(frmDemo.m_iDeviceAddress, CByte(TabControl1.SelectedIndex + 1))
        End If
        ' The returned code is shown in frmDemo's message line and decides nothing else here.
        frmDemo.SetMessage("LoadFactoryCFG(" & TabControl1.SelectedIndex + 1 & "): " & ucRes)

        SetEnButtons(True)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdHotReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHotReset.Click
        Dim ucRes As Byte

        ' Sends a reset request to the selected device and displays the code it returns.
        SetEnButtons(False)
        If frmDemo.m_bDirEUI64 Then
            ucRes = frmDemo.m_oGalleVex.HotReset(frmDemo.m_sDeviceEUI64)
        Else
            ucRes = frmDemo.m_oGalleVex.HotReset(frmDemo.m_iDeviceAddress)
        End If
        frmDemo.SetMessage("HotReset(): " & ucRes)

        SetEnButtons(True)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdStoreCFG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStoreCFG.Click
        Dim ucRes As Byte

        ' Sends the store request for the device as a whole; unlike the factory load, it carries
        ' no memory area number.
        SetEnButtons(False)
        If frmDemo.m_bDirEUI64 Then
            ucRes = frmDemo.m_oGalleVex.StoreCFG(frmDemo.m_sDeviceEUI64)
        Else
            ucRes = frmDemo.m_oGalleVex.StoreCFG(frmDemo.m_iDeviceAddress)
        End If
        frmDemo.SetMessage("StoreCFG(): " & ucRes)

        SetEnButtons(True)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_01_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_01.Click
        Dim ucNumBox As Byte

        ucNumBox = 1
        ' Each Set button handler passes its own box number to WriteParam, and box n is parameter
        ' n - 1 of the selected tab's memory area.
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_02_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_02.Click
        Dim ucNumBox As Byte

        ucNumBox = 2
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_03_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_03.Click
        Dim ucNumBox As Byte

        ucNumBox = 3
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_04_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_04.Click
        Dim ucNumBox As Byte

        ucNumBox = 4
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_05_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_05.Click
        Dim ucNumBox As Byte

        ucNumBox = 5
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_06_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_06.Click
        Dim ucNumBox As Byte

        ucNumBox = 6
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_07_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_07.Click
        Dim ucNumBox As Byte

        ucNumBox = 7
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_08_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_08.Click
        Dim ucNumBox As Byte

        ucNumBox = 8
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_09_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_09.Click
        Dim ucNumBox As Byte

        ucNumBox = 9
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_10.Click
        Dim ucNumBox As Byte

        ucNumBox = 10
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_11.Click
        Dim ucNumBox As Byte

        ucNumBox = 11
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_12.Click
        Dim ucNumBox As Byte

        ucNumBox = 12
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_13.Click
        Dim ucNumBox As Byte

        ucNumBox = 13
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_14.Click
        Dim ucNumBox As Byte

        ucNumBox = 14
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_15.Click
        Dim ucNumBox As Byte

        ucNumBox = 15
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_16.Click
        Dim ucNumBox As Byte

        ucNumBox = 16
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_17.Click
        Dim ucNumBox As Byte

        ucNumBox = 17
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_18.Click
        Dim ucNumBox As Byte

        ucNumBox = 18
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_19_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_19.Click
        Dim ucNumBox As Byte

        ucNumBox = 19
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_20_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_20.Click
        Dim ucNumBox As Byte

        ucNumBox = 20
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_21.Click
        Dim ucNumBox As Byte

        ucNumBox = 21
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_22.Click
        Dim ucNumBox As Byte

        ucNumBox = 22
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_23.Click
        Dim ucNumBox As Byte

        ucNumBox = 23
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_24_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_24.Click
        Dim ucNumBox As Byte

        ucNumBox = 24
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_25_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_25.Click
        Dim ucNumBox As Byte

        ucNumBox = 25
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_26_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_26.Click
        Dim ucNumBox As Byte

        ucNumBox = 26
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_27.Click
        Dim ucNumBox As Byte

        ucNumBox = 27
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_28_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_28.Click
        Dim ucNumBox As Byte

        ucNumBox = 28
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_29_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_29.Click
        Dim ucNumBox As Byte

        ucNumBox = 29
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_30_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_30.Click
        Dim ucNumBox As Byte

        ucNumBox = 30
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_31_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_31.Click
        Dim ucNumBox As Byte

        ucNumBox = 31
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_32_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_32.Click
        Dim ucNumBox As Byte

        ucNumBox = 32
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_33_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_33.Click
        Dim ucNumBox As Byte

        ucNumBox = 33
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_34_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_34.Click
        Dim ucNumBox As Byte

        ucNumBox = 34
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_35.Click
        Dim ucNumBox As Byte

        ucNumBox = 35
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_36_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_36.Click
        Dim ucNumBox As Byte

        ucNumBox = 36
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_37_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_37.Click
        Dim ucNumBox As Byte

        ucNumBox = 37
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_38_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_38.Click
        Dim ucNumBox As Byte

        ucNumBox = 38
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_39_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_39.Click
        Dim ucNumBox As Byte

        ucNumBox = 39
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_40.Click
        Dim ucNumBox As Byte

        ucNumBox = 40
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_41_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_41.Click
        Dim ucNumBox As Byte

        ucNumBox = 41
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_42_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_42.Click
        Dim ucNumBox As Byte

        ucNumBox = 42
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_43_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_43.Click
        Dim ucNumBox As Byte

        ucNumBox = 43
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_44_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_44.Click
        Dim ucNumBox As Byte

        ucNumBox = 44
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_45_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_45.Click
        Dim ucNumBox As Byte

        ucNumBox = 45
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_46_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_46.Click
        Dim ucNumBox As Byte

        ucNumBox = 46
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_47_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_47.Click
        Dim ucNumBox As Byte

        ucNumBox = 47
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_48_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_48.Click
        Dim ucNumBox As Byte

        ucNumBox = 48
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_49_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_49.Click
        Dim ucNumBox As Byte

        ucNumBox = 49
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_50_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_50.Click
        Dim ucNumBox As Byte

        ucNumBox = 50
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_51_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_51.Click
        Dim ucNumBox As Byte

        ucNumBox = 51
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_52_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_52.Click
        Dim ucNumBox As Byte

        ucNumBox = 52
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_53_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_53.Click
        Dim ucNumBox As Byte

        ucNumBox = 53
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_54_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_54.Click
        Dim ucNumBox As Byte

        ucNumBox = 54
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_55_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_55.Click
        Dim ucNumBox As Byte

        ucNumBox = 55
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_56_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_56.Click
        Dim ucNumBox As Byte

        ucNumBox = 56
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_57_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_57.Click
        Dim ucNumBox As Byte

        ucNumBox = 57
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_58_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_58.Click
        Dim ucNumBox As Byte

        ucNumBox = 58
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_59_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_59.Click
        Dim ucNumBox As Byte

        ucNumBox = 59
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_60_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_60.Click
        Dim ucNumBox As Byte

        ucNumBox = 60
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_61_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_61.Click
        Dim ucNumBox As Byte

        ucNumBox = 61
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_62_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_62.Click
        Dim ucNumBox As Byte

        ucNumBox = 62
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_63_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCfg_63.Click
        Dim ucNumBox As Byte

        ucNumBox = 63
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub cmdSetCfg_64_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim ucNumBox As Byte

        ucNumBox = 64
        WriteParam(ucNumBox)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub WriteParam(ByRef ucNumBox As Byte)
        ' Writes one parameter of the selected memory area and, when the device's answer confirms
        ' it, patches the cached copy in m_sValPar. The wait uses the form's m_iTimeOut counter
        ' and frmDemo's answer fields, which ReadParam also uses.
        Dim ucRes As Byte
        Dim ucNumMem As Byte
        Dim ucNumParam As Byte
        Dim ucNewValue As Byte


        ' The box is read before the buttons are disabled. Val turns "&H1F" into 31, and with
        ' Option Strict Off the Double is narrowed to Byte, so a value outside 0 to 255 raises an
        ' overflow before any request is sent.
        ucNewValue = Val(GetParEditBox(ucNumBox).Text)

        SetEnButtons(False)
        ' Tab index 0 is memory area 1, while the parameter index is zero-based, so box 5 on the
        ' second tab writes parameter 4 of area 2.
        ucNumMem = TabControl1.SelectedIndex + 1
        ucNumParam = ucNumBox - 1

        ' The answer fields are cleared before the request so that a stale answer cannot pass the
        ' check below. Because area numbers start at 1, the cleared 0 cannot match after a
        ' timeout.
        m_iTimeOut = 20
        frmDemo.m_ucAnsNumE2P = 0
        frmDemo.m_ucAnsNumPar = 0
        frmDemo.m_bAnsWriteCFG = False
        If frmDemo.m_bDirEUI64 Then
            ucRes = frmDemo.m_oGalleVex.WriteCFG(frmDemo.m_sDeviceEUI64, ucNumMem, ucNumParam, ucNewValue)
        Else
            ucRes = frmDemo.m_oGalleVex.WriteCFG(frmDemo.m_iDeviceAddress, ucNumMem, ucNumParam, ucNewValue)
        End If
        ' The log line shows the area, parameter, value and the code returned by the send itself,
        ' before any answer arrives.
        frmDemo.SetMessage("WriteCFG(" & ucNumMem & ", " & ucNumParam & ", " & ucNewValue & "): " & ucRes)
        ' DoEvents lets frmDemo handle the incoming answer while this loop waits. The loop ends
        ' when the answer flag is set or when m_iTimeOut reaches zero.
        Do While frmDemo.m_bAnsWriteCFG = False And m_iTimeOut <> 0
            System.Windows.Forms.Application.DoEvents()
        Loop
        ' The write counts as done only when the echoed area and parameter numbers both match the
        ' request. A timeout or an answer for another parameter leads to the error box.
        If frmDemo.m_ucAnsNumE2P = ucNumMem And frmDemo.m_ucAnsNumPar = ucNumParam Then
            ' The cached text is logged before and after the change so the two can be compared.
            frmDemo.SetMessage(m_sValPar(ucNumMem - 1))

            ' Parameter p occupies characters 2p + 1 and 2p + 2. For parameter 3, the first six
            ' characters are kept, Hex2 of the new value follows, and the text resumes at
            ' character 9. The length stays the same as long as Hex2 yields two characters.
            m_sValPar(ucNumMem - 1) = Mid(m_sValPar(ucNumMem - 1), 1, ucNumParam * 2) & Hex2(ucNewValue) & Mid(m_sValPar(ucNumMem - 1), ucNumParam * 2 + 3)

            frmDemo.SetMessage(m_sValPar(ucNumMem - 1))

        Else
            ' The error text comes from frmDemo.GetMis, and the cache is left untouched on this
            ' path.
            MsgBox(frmDemo.GetMis(INI_MIS_ERR), MsgBoxStyle.Critical)
        End If

        ' RefDifCfg is called for the box whether or not the write was confirmed.
        RefDifCfg(ucNumBox)

        SetEnButtons(True)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub ReadAllParam()
        Dim ucNumFlash As Byte

        ' Element n - 1 of m_sValPar receives area n, for areas 1 to m_iNumFlash. Each element
        ' keeps whatever text ReadParam gathered, whether full or partial.
        For ucNumFlash = 1 To m_iNumFlash
            ReadParam(ucNumFlash, m_sValPar(ucNumFlash - 1))
        Next
    End Sub
    '------------------------------------------------------------------------------
    Public Sub ShowParam()
        Dim ucNumbox As Byte
        Dim ucNumMem As Byte
        Dim sValBox As String

        ' The tab index is used directly as the m_sValPar index, which matches the n - 1 used when
        ' storing.
        ucNumMem = TabControl1.SelectedIndex
        For ucNumbox = 1 To 63
            ' Box n takes characters 2n - 1 and 2n, so box 1 shows characters 1-2 and box 63 shows
            ' characters 125-126.
            sValBox = Mid(m_sValPar(ucNumMem), (ucNumbox * 2) - 1, 2)
            ' Mid returns an empty string past the end of the text, so after a read that stopped
            ' at 32 parameters, boxes 33 to 63 show "----". The "&H" prefix lets WriteParam read a
            ' box back with Val.
            If sValBox <> "" Then
                sValBox = "&H" & sValBox
            Else
                sValBox = "----"
            End If
            GetParEditBox(ucNumbox).Text = sValBox
        Next
    End Sub
    '------------------------------------------------------------------------------
    Private Function ReadParam(ByVal ucNumFlash As Byte, ByRef sValParam As String) As Byte
        ' Reads the 63 parameters of one memory area in two requests, parameters 0 to 31 and then
        ' 32 to 62, and appends each answer to sValParam. It returns 0 on success, 1 when the
        ' first answer did not arrive before m_iTimeOut reached zero, and 2 when the second did
        ' not.
        Dim ucRes As Byte

        ' Clearing first means a failed first request leaves an empty string, which ShowParam
        ' shows as "----" in every box.
        sValParam = ""

        ''Sacamos 32 parámetros
        m_iTimeOut = 20
        ' The flag is reset before sending, so only an answer raised after this request ends the
        ' wait.
        frmDemo.m_bAnsReadCFG = False
        If frmDemo.m_bDirEUI64 Then
            ucRes = frmDemo.m_oGalleVex.ReadCFG(frmDemo.m_sDeviceEUI64, ucNumFlash, 0, 32)
        Else
            ucRes = frmDemo.m_oGalleVex.ReadCFG(frmDemo.m_iDeviceAddress, ucNumFlash, 0, 32)
        End If
        frmDemo.SetMessage("ReadCFG(" & ucNumFlash & ",0, " & 32 & "): " & ucRes)
        ' Do...Loop Until pumps messages at least once before testing the flag, whereas the While
        ' loop in WriteParam tests first.
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until frmDemo.m_bAnsReadCFG Or m_iTimeOut = 0

        If Not frmDemo.m_bAnsReadCFG Then
            Return 1
        End If

        ' The answer text is taken from frmDemo.m_sAnsRead, which the second request will
        ' overwrite.
        sValParam = sValParam & frmDemo.m_sAnsRead

        ''Sacamos 31 parámetros
        m_iTimeOut = 20
        ' The timeout and the flag are reset again so that the second wait does not stop on the
        ' first answer.
        frmDemo.m_bAnsReadCFG = False
        If frmDemo.m_bDirEUI64 Then
            ucRes = frmDemo.m_oGalleVex.ReadCFG(frmDemo.m_sDeviceEUI64, ucNumFlash, 32, 31)
        Else
            ucRes = frmDemo.m_oGalleVex.ReadCFG(frmDemo.m_iDeviceAddress, ucNumFlash, 32, 31)
        End If
        frmDemo.SetMessage("ReadCFG(" & ucNumFlash & "," & 32 & "," & 31 & "): " & ucRes)
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until frmDemo.m_bAnsReadCFG Or m_iTimeOut = 0

        If Not frmDemo.m_bAnsReadCFG Then
            Return 2
        End If
        ' The answers are joined in order, so if the first holds 64 characters, the second begins
        ' at character 65, where parameter 32 belongs.
        sValParam = sValParam & frmDemo.m_sAnsRead


        Return 0
    End Function
    '------------------------------------------------------------------------------
    Private Sub SetEnButtons(ByVal bEnButtons As Boolean)
        ' The wanted state is stored in m_bEnButtons so that EnableButtons can combine it with
        ' frmDemo.m_bAnsFastScan and frmDemo.m_iPortType.
        m_bEnButtons = bEnButtons
        EnableButtons()
    End Sub
    '------------------------------------------------------------------------------
    Private Sub EnableButtons()
        Dim ucNumCmd As Byte
        Dim bEnEnable As Boolean
        Dim bEnWrite As Boolean

        ' Labels and edit boxes follow m_bEnButtons alone, while the Set buttons and the five
        ' command buttons also need frmDemo.m_bAnsFastScan set and a nonzero frmDemo.m_iPortType.
        ' Re-enabling can therefore leave the edits usable but every write button off.
        If Not m_bEnButtons Then
            bEnWrite = False
            bEnEnable = False
        Else
            bEnEnable = True
            If frmDemo.m_bAnsFastScan And frmDemo.m_iPortType <> 0 Then
                bEnWrite = True
            Else
                bEnWrite = False
            End If
        End If

        ''Boton Set
        For ucNumCmd = 1 To 63
            ' Controls are fetched by number through GetParLabel, GetParWrite and GetParEditBox
            ' for boxes 1 to 63.
            GetParLabel(ucNumCmd).Enabled = bEnEnable

            GetParWrite(ucNumCmd).Enabled = bEnWrite

            GetParEditBox(ucNumCmd).Enabled = bEnEnable

        Next

        ' The IP dialog button follows the write state here, while IniMisPar sets its visibility
        ' separately.
        cmdReadCFG.Enabled = bEnWrite
        cmdFacCfg.Enabled = bEnWrite
        cmdStoreCFG.Enabled = bEnWrite
        cmdHotReset.Enabled = bEnWrite
        cmdShowCfgIP.Enabled = bEnWrite
    End Sub
    '------------------------------------------------------------------------------
    Private Sub IniMis()
        Dim ucNumCmd As Byte

        ' Texts come from frmDemo.GetMis by fixed offsets. The five command buttons use
        ' INI_MIS_CMD + 1 to + 5 and their tooltips INI_MIS_CMD_TIP + 1 to + 5.
        Me.Text = frmDemo.GetMis(INI_MIS_WIN)

        cmdReadCFG.Text = frmDemo.GetMis(INI_MIS_CMD + 1)
        cmdFacCfg.Text = frmDemo.GetMis(INI_MIS_CMD + 2)
        cmdStoreCFG.Text = frmDemo.GetMis(INI_MIS_CMD + 3)
        cmdHotReset.Text = frmDemo.GetMis(INI_MIS_CMD + 4)
        cmdShowCfgIP.Text = frmDemo.GetMis(INI_MIS_CMD + 5)

        m_oToolTip.SetToolTip(cmdReadCFG, frmDemo.GetMis(INI_MIS_CMD_TIP + 1))
        m_oToolTip.SetToolTip(cmdFacCfg, frmDemo.GetMis(INI_MIS_CMD_TIP + 2))
        m_oToolTip.SetToolTip(cmdStoreCFG, frmDemo.GetMis(INI_MIS_CMD_TIP + 3))
        m_oToolTip.SetToolTip(cmdHotReset, frmDemo.GetMis(INI_MIS_CMD_TIP + 4))
        m_oToolTip.SetToolTip(cmdShowCfgIP, frmDemo.GetMis(INI_MIS_CMD_TIP + 5))

        For ucNumCmd = 1 To 63
            ''tooltip De los botones "Set"
            GetParWrite(ucNumCmd).Text = frmDemo.GetMis(INI_MIS_CMD)
            ' Every Set button shares the base INI_MIS_CMD text and the base INI_MIS_CMD_TIP
            ' tooltip, so they differ only by position.
            m_oToolTip.SetToolTip(GetParWrite(ucNumCmd), frmDemo.GetMis(INI_MIS_CMD_TIP))
        Next

        ''Los label y los toolTip de tuextbox, se establecen al cambiar de Tab de las flashes (IniMisPar)
        IniMisPar()

    End Sub
    '------------------------------------------------------------------------------
    Private Sub IniMisPar()
        Dim ucNumPar As Integer
        Dim ucNumTab As Byte

        ' Labels and edit-box tooltips depend on the selected tab, so this must run again whenever
        ' the tab changes.
        ucNumTab = TabControl1.SelectedIndex
        For ucNumPar = 1 To 63
            ' Each tab picks a block of texts through m_iMisParList. Parameter n of a tab whose
            ' entry is k uses offset k * NUM_MIS_PAR_EDIT + n - 1 from INI_MIS_PAR_LABEL for its
            ' label and the same offset from INI_MIS_PAR_EDIT for its tooltip. Tabs with equal
            ' entries therefore show the same texts.
            GetParLabel(ucNumPar).Text = frmDemo.GetMis(INI_MIS_PAR_LABEL + m_iMisParList(ucNumTab) * NUM_MIS_PAR_EDIT + ucNumPar - 1)

            m_oToolTip.SetToolTip(GetParEditBox(ucNumPar), frmDemo.GetMis(INI_MIS_PAR_EDIT + m_iMisParList(ucNumTab) * NUM_MIS_PAR_EDIT + ucNumPar - 1))
        Next

        ' The tab index is made 1-based before the comparison, so with m_iNumCfgIP equal to 2, the
        ' IP dialog button appears only on the second tab.
        ucNumTab = ucNumTab + 1
        If ucNumTab = m_iNumCfgIP Then
            cmdShowCfgIP.Visible = True
        Else
            cmdShowCfgIP.Visible = False
        End If
    End Sub

End Class
