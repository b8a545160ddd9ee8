' Main window that creates the GalleVex object on load, opens a UDP or COM port, runs a fast scan
' and keeps lstNodes in step with the connect and disconnect events. Selecting a list line parses
' its address, EUI64 and id into public fields. The Exe methods use those fields to address a node
' by EUI64 or by address, according to m_bDirEUI64. Handlers run on GalleVex threads, so list
' changes and messages are passed to the UI thread with BeginInvoke. Configuration answers are
' left in fields for polling, and fingerprint answers go to frmNSearch only while it is open.
Option Strict Off
Option Explicit On

''' <summary>
''' Main window: opens a port through GalleVex, lists the connected nodes, chooses one and opens the
''' configuration (frmCfgFlash) and fingerprint (frmNSearch) windows, which read and write the
''' members below. GalleVex raises its events on its own threads: the answers that frmCfgFlash
''' polls are written straight into the fields, data first and flag last.
''' </summary>
Public Class frmDemoKXP

    ' FIM command the node's fingerprint module answers with the quality of its last template.
    Private Const FIM_CMD_GET_QUALITY As UInteger = &H17
    ' Language file: one "index=text" line a text.
    Private Const MIS_FILE As String = "Mis.ini"

    Public WithEvents m_oGalleVex As Global.GalleVex.GalleVex
    ''' <summary>
    ''' Cleared before each port open or scan and set True only by FastScanCompleted, so True means
    ''' a scan finished since the last open or scan request.
    ''' </summary>
    Public m_bAnsFastScan As Boolean
    Public m_iPortType As Integer               ' 0 closed, 1 COM, 2 UDP
    Public m_iDeviceID As Integer
    Public m_bDirEUI64 As Boolean
    Public m_sDeviceEUI64 As String = ""
    Public m_iDeviceAddress As UInteger
    ''' <summary>
    ''' These answer fields are only ever set here, never set back to False, so a poller that reuses
    ''' them has to clear the flags before each request.
    ''' </summary>
    Public m_ucAnsNumE2P As Byte
    Public m_ucAnsNumPar As Byte
    Public m_bAnsWriteCFG As Boolean
    Public m_sAnsRead As String = ""
    Public m_bAnsReadCFG As Boolean

    Private m_frmNSearch As frmNSearch
    ''' <summary>
    ''' Stays Nothing until the first GetMis call fills it.
    ''' </summary>
    Private m_dMis As Dictionary(Of Integer, String)

    Private Sub frmDemoKXP_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        m_oGalleVex = New Global.GalleVex.GalleVex
        SetMessage("GalleVex " & m_oGalleVex.GetVersion())
    End Sub

    Private Sub frmDemoKXP_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' GalleVex's threads keep the process alive until it is disposed.
        If m_oGalleVex IsNot Nothing Then m_oGalleVex.Dispose()
        m_oGalleVex = Nothing
    End Sub

    ''' <summary>
    ''' The text of a language index, "" when the file has none.
    ''' </summary>
    Public Function GetMis(ByVal iIndex As Integer) As String
        ' The cache is built once, so a language file added or edited after the first call is not
        ' seen, and a missing file leaves the dictionary empty for good.
        If m_dMis Is Nothing Then
            m_dMis = New Dictionary(Of Integer, String)
            ' The file is looked up next to the assembly, not in the current working directory.
            Dim sPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmDemoKXP).Assembly.Location), MIS_FILE)
            If IO.File.Exists(sPath) Then
                For Each sLine As String In IO.File.ReadAllLines(sPath, System.Text.Encoding.UTF8)
                    Dim iEq As Integer = sLine.IndexOf("="c)
                    Dim iKey As Integer
                    ' Lines with no "=", with "=" first, or with a key that is not an integer are
                    ' skipped, and a later duplicate key overwrites the earlier one. Text after
                    ' the first "=" is kept whole, so "12=Open=Close" gives key 12 and
                    ' "Open=Close".
                    If iEq > 0 AndAlso Integer.TryParse(sLine.Substring(0, iEq), iKey) Then m_dMis(iKey) = sLine.Substring(iEq + 1)
                Next
            End If
        End If
        Dim sText As String = ""
        m_dMis.TryGetValue(iIndex, sText)
        Return sText
    End Function

    ''' <summary>
    ''' Adds a line to the message box; callable from any thread.
    ''' </summary>
    Public Sub SetMessage(ByVal sMessage As String)
        ' Messages raised on GalleVex threads after the form is closed are dropped instead of
        ' touching a disposed control.
        If Me.IsDisposed Then Exit Sub
        If txtMessages.InvokeRequired Then
            ' BeginInvoke re-enters SetMessage on the UI thread without waiting, so the calling
            ' thread is not blocked.
            txtMessages.BeginInvoke(New Action(Of String)(AddressOf SetMessage), sMessage)
        Else
            txtMessages.AppendText(sMessage & vbCrLf)
        End If
    End Sub

    Private Sub cmdOpenUDP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenUDP.Click
        m_bAnsFastScan = False
        ' Val reads only a leading number, so an empty or non-numeric port box gives 0.
        Dim ucRes As Byte = m_oGalleVex.OpenPortUDP(txtRemoteIP.Text, txtSubNetMask.Text, CUInt(Val(txtLocalPort.Text)), CUInt(Val(txtRemotePort.Text)))
        SetMessage("OpenPortUDP(" & txtRemoteIP.Text & "): " & ucRes)
        ' A failed open leaves m_iPortType at its previous value.
        If ucRes = 0 Then m_iPortType = 2
    End Sub

    Private Sub cmdOpenCOM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenCOM.Click
        m_bAnsFastScan = False
        Dim ucRes As Byte = m_oGalleVex.OpenPortCom(CUInt(Val(txtComPort.Text)))
        SetMessage("OpenPortCom(" & txtComPort.Text & "): " & ucRes)
        If ucRes = 0 Then m_iPortType = 1
    End Sub

    Private Sub cmdClosePort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClosePort.Click
        SetMessage("ClosePort(): " & m_oGalleVex.ClosePort())
        ' The chosen node's address, EUI64 and id keep their last values after the port is closed.
        m_iPortType = 0
        m_bAnsFastScan = False
        lstNodes.Items.Clear()
    End Sub

    Private Sub cmdDoFastScan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDoFastScan.Click
        m_bAnsFastScan = False
        SetMessage("DoFastScan(): " & m_oGalleVex.DoFastScan())
    End Sub

    Private Sub cmdCfgFlash_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCfgFlash.Click
        My.Forms.frmCfgFlash.Show()
    End Sub

    Private Sub cmdNSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNSearch.Click
        ' A new window is made only when none exists or the previous one was closed and disposed.
        If m_frmNSearch Is Nothing OrElse m_frmNSearch.IsDisposed Then m_frmNSearch = New frmNSearch
        m_frmNSearch.Show()
    End Sub

    ''' <summary>
    ''' The chosen node: "address  EUI64  id  product" in the list.
    ''' </summary>
    Private Sub lstNodes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstNodes.SelectedIndexChanged
        If lstNodes.SelectedItem Is Nothing Then Exit Sub
        ' Four fields at most, with empty entries removed, so the double spaces vanish and the
        ' product name keeps its own spaces. For example, "0012  0011223344556677  160  Reader A"
        ' gives address 12, that EUI64 and id 160.
        Dim f As String() = CStr(lstNodes.SelectedItem).Split(New Char() {" "c}, 4, StringSplitOptions.RemoveEmptyEntries)
        m_iDeviceAddress = CUInt(f(0))
        m_sDeviceEUI64 = f(1)
        m_iDeviceID = CInt(f(2))
    End Sub

    Private Sub optByEUI64_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optByEUI64.CheckedChanged
        m_bDirEUI64 = optByEUI64.Checked
    End Sub

    Public Sub ExeFimGetTemplate(ByVal ucFimNum As Byte)
        Dim ucRes As Byte
        If m_bDirEUI64 Then
            ucRes = m_oGalleVex.FimGetTemplate(m_sDeviceEUI64, ucFimNum)
        Else
            ucRes = m_oGalleVex.FimGetTemplate(m_iDeviceAddress, ucFimNum)
        End If
        SetMessage("FimGetTemplate(" & ucFimNum & "): " & ucRes)
    End Sub

    Public Sub ExeFimGetQuality(ByVal ucFimNum As Byte)
        Dim ucRes As Byte
        If m_bDirEUI64 Then
            ' The command goes out with zero parameters and no data, and the result comes back
            ' later through AnsFimTransceive.
            ucRes = m_oGalleVex.FimTransceive(m_sDeviceEUI64, ucFimNum, FIM_CMD_GET_QUALITY, 0, 0, 0, "", 0)
        Else
            ucRes = m_oGalleVex.FimTransceive(m_iDeviceAddress, ucFimNum, FIM_CMD_GET_QUALITY, 0, 0, 0, "", 0)
        End If
        SetMessage("FimTransceive(" & ucFimNum & ", quality): " & ucRes)
    End Sub

    Private Function NSearchOpen() As Boolean
        Return m_frmNSearch IsNot Nothing AndAlso Not m_frmNSearch.IsDisposed
    End Function

#Region "GalleVex events"

    Private Sub m_oGalleVex_NodeConnected(ByVal uiAddress As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String) Handles m_oGalleVex.NodeConnected
        ' The address is padded to four digits, so 7 becomes "0007", and the two-space separators
        ' are what lstNodes_SelectedIndexChanged splits on and NodeDisconnected matches against.
        Dim sItem As String = uiAddress.ToString("0000") & "  " & sEUI64 & "  " & ucKNET_Id & "  " & m_oGalleVex.NetworkScanGetProductName(ucKNET_Id)
        BeginInvoke(New Action(Sub()
                                   lstNodes.Items.Add(sItem)
                                   ' The first node added is selected at once, which fills the
                                   ' device fields through SelectedIndexChanged.
                                   If lstNodes.SelectedIndex < 0 Then lstNodes.SelectedIndex = 0
                               End Sub))
        SetMessage("NodeConnected: " & sItem)
    End Sub

    Private Sub m_oGalleVex_NodeDisconnected(ByVal uiAddress As UInteger, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String) Handles m_oGalleVex.NodeDisconnected
        BeginInvoke(New Action(Sub()
                                   ' The loop walks backwards so that RemoveAt does not shift
                                   ' items still to be checked, and every line with a matching
                                   ' address and EUI64 prefix is removed.
                                   For i As Integer = lstNodes.Items.Count - 1 To 0 Step -1
                                       If CStr(lstNodes.Items(i)).StartsWith(uiAddress.ToString("0000") & "  " & sEUI64) Then lstNodes.Items.RemoveAt(i)
                                   Next
                               End Sub))
        SetMessage("NodeDisconnected: " & uiAddress & " " & sEUI64)
    End Sub

    Private Sub m_oGalleVex_FastScanCompleted(ByVal bAddressConflictsDetected As Boolean, ByVal bEUI64ConflictsDetected As Boolean) Handles m_oGalleVex.FastScanCompleted
        m_bAnsFastScan = True
        SetMessage("FastScanCompleted: " & bAddressConflictsDetected & ", " & bEUI64ConflictsDetected)
    End Sub

    Private Sub m_oGalleVex_AnsReadCFG(ByVal uiAddress As UInteger, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiStartIdx As UInteger, ByVal sParameters As String) Handles m_oGalleVex.AnsReadCFG
        ' The answer is stored whatever node or EEPROM it came from, and only the parameter text
        ' is kept.
        m_sAnsRead = sParameters
        m_bAnsReadCFG = True
    End Sub

    Private Sub m_oGalleVex_AnsWriteCFG(ByVal uiAddress As UInteger, ByVal sEUI64 As String, ByVal ucEepromNumber As Byte, ByVal uiParameterIdx As UInteger) Handles m_oGalleVex.AnsWriteCFG
        m_ucAnsNumE2P = ucEepromNumber
        ' CByte raises OverflowException for an index above 255.
        m_ucAnsNumPar = CByte(uiParameterIdx)
        m_bAnsWriteCFG = True
    End Sub

    Private Sub m_oGalleVex_Log(ByVal sInfo As String) Handles m_oGalleVex.Log
        SetMessage(sInfo)
    End Sub

    Private Sub m_oGalleVex_AnsError(ByVal uiAddress As UInteger, ByVal sEUI64 As String, ByVal ucCMD_0 As Byte, ByVal ucCMD_1 As Byte, ByVal ucErrorType As Byte) Handles m_oGalleVex.AnsError
        SetMessage("AnsError: " & uiAddress & " " & ucCMD_0 & "/" & ucCMD_1 & " type " & ucErrorType)
    End Sub

    Private Sub m_oGalleVex_AnsFimGetTemplate(ByVal uiAddress As UInteger, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal uiFimParam1 As UInteger, ByVal sFimTemplate As String) Handles m_oGalleVex.AnsFimGetTemplate
        ' When the fingerprint window is not open, the template answer is dropped.
        If NSearchOpen() Then m_frmNSearch.FIM_AnsGetTemplate(ucFimNum, sFimTemplate)
    End Sub

    Private Sub m_oGalleVex_AnsFimTransceive(ByVal uiAddress As UInteger, ByVal sEUI64 As String, ByVal ucFimNum As Byte, ByVal ucErrCode As Byte, ByVal uiFimCommand As UInteger, ByVal uiFimParam1 As UInteger, ByVal uiFimParam2 As UInteger, ByVal uiFimDataSize As UInteger, ByVal uiFimErrorCode As UInteger, ByVal sFimHexData As String) Handles m_oGalleVex.AnsFimTransceive
        ' Only answers to the quality command are forwarded, with uiFimParam1 passed as the
        ' quality. All other transceive answers are ignored here.
        If uiFimCommand = FIM_CMD_GET_QUALITY AndAlso NSearchOpen() Then m_frmNSearch.FIM_AnsGetQuality(ucFimNum, uiFimParam1)
    End Sub

    Private Sub m_oGalleVex_OnFimFinger(ByVal uiAddress As UInteger, ByVal sEUI64 As String, ByVal ucFimNum As Byte) Handles m_oGalleVex.OnFimFinger
        If NSearchOpen() Then m_frmNSearch.FIM_OnFingerDetect(ucFimNum)
    End Sub

#End Region

End Class
