' Runs a fingerprint search-database screen through the NSDK wrapper. It enrols users either from
' a Hamster capture or from two templates sent back by a FIM unit, identifies a captured print,
' and times the capture and the search. It also loads, saves and clears the database file. FIM
' callbacks can arrive off the UI thread, so each public FIM_ method marshals through Invoke to
' its Exe_ counterpart, and replies come back asynchronously after frmDemoKXP is asked for a
' template or quality. Button state comes from m_bEnButtons, the Hamster status and
' frmDemo.m_bAnsFastScan, and ActInfo redraws the quality boxes and user count after every change.
Option Strict Off
Option Explicit On

Imports NITGEN.SDK.NBioBSP
Imports GalleVex

Partial Public Class frmNSearch

    ''' <summary>
    ''' Each delegate matches one FIM callback signature, so Me.Invoke can run the matching Exe_
    ''' handler on the form's thread.
    ''' </summary>
    Public Delegate Sub FIM_AnsGetQualityCB(ByVal ucFimNum As Byte, ByVal uiQuality As UInteger)
    Public Delegate Sub FIM_AnsGetTemplateCB(ByVal ucFimNum As Byte, ByVal sHuella As String)
    Public Delegate Sub FIM_OnFingerDetectCB(ByVal ucFimNum As Byte)

    Private frmDemo As frmDemoKXP
    Private m_oToolTip As New ToolTip
    ''' <summary>
    ''' A non-empty sHFIR marks that a Hamster capture exists, which turns txtHamsterQuality
    ''' green-yellow in ActInfo; oHFIR is the handle that NSDK_AddFIR enrols.
    ''' </summary>
    Private sHFIR As String = "" 'Huella digital en formato NITGEN HFIR
    Private oHFIR As NBioAPI.Type.HFIR 'Datos de la huella digital en formato NITGEN HFIR

    ''' <summary>
    ''' These are the two template slots that NSDK_AddBio needs, filled in turn by
    ''' Exe_FIM_AnsGetTemplate; a quality of 0 means no quality has been reported yet for that slot.
    ''' </summary>
    Public m_sHuellaBio1 As String = ""
    Public m_sHuellaBio2 As String = ""
    Public m_uiHuellaQ1 As UInteger = 0
    Public m_uiHuellaQ2 As UInteger = 0

    ''' <summary>
    ''' These hold DateAndTime.Timer seconds: Ini before the capture, Mid once the template is in
    ''' hand, Fin after the search. For example, 100.0, 101.5 and 101.8 display as scan 1.5, search
    ''' 0.3 and total 1.8.
    ''' </summary>
    Private vTimeIni As Double
    Private vTimeMid As Double
    Private vTimeFin As Double

    ''' <summary>
    ''' These are base ids for frmDemo.GetMis, and each group counts up from its base; for example,
    ''' the third label uses 415 + 2 = 417, and the twelve labels end at 426, before the page base
    ''' of 430.
    ''' </summary>
    Private Const INI_MIS_WIN = 410
    Private Const INI_MIS_LABEL = 415
    Private Const INI_MIS_PAGE = 430
    Private Const INI_MIS_CHECK = 435
    Private Const INI_MIS_FRAME = 440
    Private Const INI_MIS_CMD = 450
    Private Const INI_MIS_CMD_TIP = 465
    Private Const INI_MIS_EDIT_TIP = 480


    Private m_oNSDK As New NSDK()
    Private m_bEnButtons As Boolean
    ''' <summary>
    ''' This is the status code from NSDK_GetStatusHamster; any nonzero value disables the Hamster
    ''' frame and buttons in EnableButtons.
    ''' </summary>
    Private m_bHamsterStatus As UInteger

    Private Sub frmNSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disabling first keeps everything locked until IniNitgen decides. This runs before
        ' frmDemo is set, which works because the disabled branch of EnableButtons never reads
        ' frmDemo.
        Call SetEnableButtons(False)

        ' frmDemo must be set before IniMis and before any enabled call to EnableButtons, since
        ' both read from it.
        frmDemo = frmDemoKXP

        m_oToolTip.AutoPopDelay = 32000
        m_oToolTip.InitialDelay = 10
        m_oToolTip.ShowAlways = True
        m_oToolTip.ReshowDelay = 0

        ' IniNitgen leaves m_bEnButtons True or False, and the last call of this method applies
        ' that value to the controls.
        IniNitgen()
        IniMis()
        Call SetEnableButtons(m_bEnButtons)
    End Sub

    Private Sub frmNSearch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_oToolTip.Dispose()
    End Sub


    ''' <summary>
    ''' Buttons end up disabled when the SDK check fails or the status call throws; otherwise they
    ''' are enabled whatever the Hamster status, and EnableButtons then narrows the Hamster group.
    ''' </summary>
    Private Sub IniNitgen()
        If Not m_oNSDK.NSDK_IsSDKInstalled() Then
            txtInfo.Text = "NITGEN SDK NOT INSTALLED!!"
            txtInfo.ForeColor = System.Drawing.Color.Red
            Call SetEnableButtons(False)
            Exit Sub

        End If

        Try
            ' txtInfo.Text goes to the status call, and the text colour shows whether the returned
            ' code is zero (green) or not (red).
            m_bHamsterStatus = m_oNSDK.NSDK_GetStatusHamster(txtInfo.Text)

            If (m_bHamsterStatus <> 0) Then
                txtInfo.ForeColor = System.Drawing.Color.Red
            Else
                txtInfo.ForeColor = System.Drawing.Color.Green
            End If
            Call SetEnableButtons(True)

        Catch ex As Exception
            txtInfo.Text = "Create Nitgen Objects - SDK NOT INSTALLED"
            txtInfo.ForeColor = System.Drawing.Color.Red
            Call SetEnableButtons(False)
        End Try
    End Sub

    Private Sub cmdUserDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserDel.Click
        ' CShort raises an exception for text that is not a whole number within Short range, for
        ' example "40000".
        m_oNSDK.NSDK_DelUser(CShort(txtUserId.Text))
        Call ActInfo()
    End Sub

    Private Sub cmdUserDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserDelAll.Click
        m_oNSDK.NSDK_DelAll()
        Call ActInfo()
    End Sub

    Private Sub cmdLoadDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDB.Click
        On Error GoTo L0

        Dim dlgFile As New OpenFileDialog()
        Dim FileName As String


        SetEnableButtons(False)
        dlgFile.Filter = "FDB Files (*.fdb)|*.fdb"
        dlgFile.FilterIndex = 1
        dlgFile.CheckFileExists = True
        dlgFile.CheckPathExists = True
        FileName = ""

        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileName = dlgFile.FileName
            If FileName <> "" Then
                ' Only a return of 0 counts as success; any other result shows no message and just
                ' falls through to the refresh.
                If m_oNSDK.NSDK_LoadDB(FileName) = 0 Then
                    MsgBox("Load SearchDB to file success !", MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Success")
                End If

            Else
                MsgBox("You must enter filename !", MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Error")
            End If
        End If

L0:
        Call ActInfo()
        ' The refresh and re-enable run on every path, including a cancelled dialog, because the
        ' label is reached by fall-through as well as by error.
        Call SetEnableButtons(True)
    End Sub

    Private Sub cmdSaveDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDB.Click
        ' Any error jumps to L0, so the buttons are always re-enabled at the end.
        On Error GoTo L0

        Dim dlgFile As New SaveFileDialog()
        Dim FileName As String


        SetEnableButtons(False)
        dlgFile.Filter = "FDB Files (*.fdb)|*.fdb"
        dlgFile.FilterIndex = 1
        FileName = ""

        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileName = dlgFile.FileName
            If FileName <> "" Then
                ' As with loading, only a return of 0 from NSDK_SaveDB gets the success message.
                If m_oNSDK.NSDK_SaveDB(FileName) = 0 Then
                    MsgBox("Save SearchDB to file success !", MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Success")
                End If

            Else
                MsgBox("You must enter filename !", MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Error")
            End If
        End If

L0:
        Call ActInfo()
        Call SetEnableButtons(True)
    End Sub

    Private Sub cmdHamsterGetTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHamsterGetTemplate.Click
        Dim strTemp As String = ""

        'Capturar la huella
        m_oNSDK.NSDK_GetHamsterTemplate(oHFIR, sHFIR, strTemp)

        'Escribir la calidad en pantalla
        If Len(strTemp) > 19 Then
            ' Long quality text is split into two lines at its midpoint, so the box shows both
            ' lines; for example, 25 characters become 12, then CR LF, then 13.
            strTemp = Mid(strTemp, 1, Len(strTemp) \ 2) & Chr(&HD) & Chr(&HA) & Mid(strTemp, (Len(strTemp) \ 2) + 1)
        End If

        txtHamsterQuality.Text = (strTemp)

        'Activar botones (resetear estado de los botones)
        Call EnableButtons()
    End Sub

    Private Sub cmdHamsterAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHamsterAddUser.Click
        Dim iNumUser As Short
        Dim iResult As Integer


        ' The id comes straight from the text box; non-numeric text makes CShort raise an
        ' exception here.
        iNumUser = CShort(txtUserId.Text)

        iResult = m_oNSDK.NSDK_AddFIR(oHFIR, iNumUser)

        ' NSDK_AddFIR signals success with 0, whereas NSDK_AddBio signals it with 1.
        If (iResult = 0) Then
            ' The next id is zero-padded to four digits: 41 becomes "0042". The sum is an Integer,
            ' so 9999 gives "000010000", whose right four characters are "0000".
            txtUserId.Text = Microsoft.VisualBasic.Right((("0000" & CStr((iNumUser + 1)))), 4)
            MsgBox("User added to nSearch Data Base!", MsgBoxStyle.Information, "Add User")
        End If

        Call ActInfo()
    End Sub

    Private Sub cmdHamsterIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHamsterIdentify.Click
        ' OLE colours are BGR, so &HFFFFFF is white, &HFF00 is green and &HFF is red.
        txtResult.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        txtResult.Text = ""
        txtTimeScan.Text = ""
        txtTimeSearch.Text = ""
        txtTimeTotal.Text = ""

        ' For the Hamster, the capture is synchronous, so Mid is taken right after NDSK_GetHuella
        ' returns and the search alone is timed inside UserIdentify.
        vTimeIni = DateAndTime.Timer
        Dim oHF As NBioAPI.Type.HFIR = m_oNSDK.NDSK_GetHuella()
        vTimeMid = DateAndTime.Timer

        ' UserIdentify fills the result and timing boxes itself.
        Dim sResult = UserIdentify(oHF)


    End Sub

    Private Sub cmdGetTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetTemplate.Click
        ' Val returns 0 for non-numeric text, and CByte raises an exception above 255. The
        ' template comes back later through FIM_AnsGetTemplate.
        frmDemoKXP.ExeFimGetTemplate(CByte(Val(txtNumFIM.Text)))
        'Activar botones (resetear estado de los botones)
        Call EnableButtons()
    End Sub

    Private Sub cmdAddBio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddBio.Click
        ' Enrolment needs both slots filled. When either slot is empty, nothing happens and no
        ' message is shown.
        If (m_sHuellaBio1 <> "") And (m_sHuellaBio2 <> "") Then
            Dim iNumUser As Short = CShort(txtUserId.Text)
            Dim iResult As Integer

            iResult = m_oNSDK.NSDK_AddBio(iNumUser, m_sHuellaBio1, m_sHuellaBio2)

            If (iResult = 1) Then
                txtUserId.Text = Microsoft.VisualBasic.Right((("0000" & CStr((iNumUser + 1)))), 4)
                MsgBox("User added to nSearch DB with sucess!!", MsgBoxStyle.Information, "AddBio")
            End If

            Call ActInfo()
        End If
    End Sub

    ''' <summary>
    ''' InvokeRequired on tabNSearch tells whether this call is on another thread; Me.Invoke then
    ''' waits for the handler to finish. Any error, such as one from a form being torn down, jumps
    ''' to L0 and is ignored.
    ''' </summary>
    Public Sub FIM_OnFingerDetect(ByVal ucFimNum As Byte)

        On Error GoTo L0
        If Not Me Is Nothing Then
            If tabNSearch.InvokeRequired Then
                Dim d As New FIM_OnFingerDetectCB(AddressOf Exe_FIM_OnFingerDetect)
                Me.Invoke(d, New Object() {ucFimNum})
            Else
                Exe_FIM_OnFingerDetect(ucFimNum)
            End If
        End If
L0:
    End Sub
    Public Sub Exe_FIM_OnFingerDetect(ByVal ucFimNum As Byte)
        ' Auto mode only starts identification on the search tab (index 1) with the box checked;
        ' the resulting template returns through FIM_AnsGetTemplate and reaches FIM_UserIdentify.
        If tabNSearch.SelectedIndex = 1 And chkModoAuto.Checked = True Then
            ExeUserIdentify()
        End If
    End Sub
    Public Sub FIM_AnsGetTemplate(ByVal ucFimNum As Byte, ByVal sHuella As String)
        On Error GoTo L0
        If Not Me Is Nothing Then
            If tabNSearch.InvokeRequired Then
                Dim d As New FIM_AnsGetTemplateCB(AddressOf Exe_FIM_AnsGetTemplate)
                Me.Invoke(d, New Object() {ucFimNum, sHuella})
            Else
                Exe_FIM_AnsGetTemplate(ucFimNum, sHuella)
            End If
        End If
L0:
    End Sub
    Public Sub Exe_FIM_AnsGetTemplate(ByVal ucFimNum As Byte, ByVal sHuella As String)
        ' On the enrolment tab, slots rotate: templates A, B and C give (A, ""), then (A, B), then
        ' (C, ""). A third capture therefore starts a new pair. A quality request follows for the
        ' same FIM unit.
        If tabNSearch.SelectedIndex = 0 Then
            'La huella capturada se guarda en m_sHuellaBio1 o m_sHuellaBio2
            If (m_sHuellaBio1 <> "") And (m_sHuellaBio2 <> "") Then
                m_sHuellaBio1 = sHuella
                m_sHuellaBio2 = ""
                m_uiHuellaQ1 = 0
                m_uiHuellaQ2 = 0

            ElseIf (m_sHuellaBio1 <> "") Then
                m_sHuellaBio2 = sHuella
                m_uiHuellaQ2 = 0

            Else
                m_sHuellaBio1 = sHuella
                m_uiHuellaQ1 = 0

            End If

            frmDemoKXP.ExeFimGetQuality(ucFimNum)

        ElseIf tabNSearch.SelectedIndex = 1 Then
            ' On the search tab the template is used for identification; on any other tab it is
            ' dropped.
            FIM_UserIdentify(sHuella)
        End If

        'Actualizar la información
        Call ActInfo()
    End Sub

    Public Sub FIM_AnsGetQuality(ByVal ucFimNum As Byte, ByVal uiQuality As UInteger)
        On Error GoTo L0
        If Not Me Is Nothing Then
            If tabNSearch.InvokeRequired Then
                Dim d As New FIM_AnsGetQualityCB(AddressOf Exe_FIM_AnsGetQuality)
                Me.Invoke(d, New Object() {ucFimNum, uiQuality})
            Else
                Exe_FIM_AnsGetQuality(ucFimNum, uiQuality)
            End If
        End If
L0:
    End Sub

    ''' <summary>
    ''' Quality goes to slot 2 whenever slot 2 holds a template, otherwise to slot 1. That is always
    ''' the template stored last, because rotation empties slot 2 when slot 1 is refilled.
    ''' </summary>
    Public Sub Exe_FIM_AnsGetQuality(ByVal ucFimNum As Byte, ByVal uiQuality As UInteger)

        If (m_sHuellaBio2 <> "") Then
            m_uiHuellaQ2 = uiQuality
        Else
            m_uiHuellaQ1 = uiQuality
        End If
        Call ActInfo()

    End Sub

    Private Sub cmdUserIdentify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserIdentify.Click
        ExeUserIdentify()
    End Sub

    ''' <summary>
    ''' This only starts the process. vTimeIni is set before the request and vTimeMid when the
    ''' template arrives, so the scan time includes the round trip to the device.
    ''' </summary>
    Private Sub ExeUserIdentify()

        txtResult.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        txtResult.Text = ""
        txtTimeScan.Text = ""
        txtTimeSearch.Text = ""
        txtTimeTotal.Text = ""

        vTimeIni = DateAndTime.Timer
        frmDemoKXP.ExeFimGetTemplate(CByte(Val(txtNumFIM.Text)))

    End Sub
    Private Sub FIM_UserIdentify(ByRef sHuella As String)
        Dim oHF As NBioAPI.Type.HFIR = Nothing

        Dim sResult As String = ""
        Dim c As NBioAPI.Type.HFIR = Nothing

        vTimeMid = DateAndTime.Timer

        ' The FIM template string is converted to an HFIR, with 0 meaning success. On failure no
        ' search runs, and the result boxes stay blank as ExeUserIdentify left them.
        If m_oNSDK.NDSK_FIM2NSearchFP(sHuella, "", oHF) = 0 Then
            sResult = UserIdentify(oHF)
        End If
    End Sub
    Private Function UserIdentify(ByRef sUserFIR As NBioAPI.Type.HFIR) As String

        Dim sResult As String = ""

        ' The call returns the matched user id as a string, or an empty string when there is no
        ' match.
        sResult = m_oNSDK.NDSK_IdentifyUser(sUserFIR, CShort(5))
        vTimeFin = DateAndTime.Timer

        ' Str puts a leading space before non-negative numbers, so the boxes show values such as "
        ' 1.5".
        txtTimeScan.Text = Str(vTimeMid - vTimeIni)
        txtTimeSearch.Text = Str(vTimeFin - vTimeMid)
        txtTimeTotal.Text = Str(vTimeFin - vTimeIni)

        If (sResult <> "") Then
            txtResult.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            ' Padding and keeping the right four characters turns "7" into "0007"; longer ids keep
            ' only their last four digits.
            sResult = "0000" & sResult
            sResult = Microsoft.VisualBasic.Right(sResult, 4)
            txtResult.Text = sResult
        Else
            txtResult.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF)
            txtResult.Text = "----"
        End If
        ' The return is the displayed text, so a miss returns "----" rather than an empty string.
        Return txtResult.Text
    End Function

    ''' <summary>
    ''' Each control takes its caption or tooltip from GetMis using its group base plus its position
    ''' in the group.
    ''' </summary>
    Private Sub IniMis()
        Me.Text = frmDemo.GetMis(INI_MIS_WIN)

        Me.cLabel_01.Text = frmDemo.GetMis(INI_MIS_LABEL)
        Me.cLabel_02.Text = frmDemo.GetMis(INI_MIS_LABEL + 1)
        Me.cLabel_03.Text = frmDemo.GetMis(INI_MIS_LABEL + 2)
        Me.cLabel_04.Text = frmDemo.GetMis(INI_MIS_LABEL + 3)
        Me.cLabel_05.Text = frmDemo.GetMis(INI_MIS_LABEL + 4)
        Me.cLabel_06.Text = frmDemo.GetMis(INI_MIS_LABEL + 5)
        Me.cLabel_07.Text = frmDemo.GetMis(INI_MIS_LABEL + 6)
        Me.cLabel_08.Text = frmDemo.GetMis(INI_MIS_LABEL + 7)
        Me.cLabel_09.Text = frmDemo.GetMis(INI_MIS_LABEL + 8)
        Me.cLabel_10.Text = frmDemo.GetMis(INI_MIS_LABEL + 9)
        Me.cLabel_11.Text = frmDemo.GetMis(INI_MIS_LABEL + 10)
        Me.cLabel_12.Text = frmDemo.GetMis(INI_MIS_LABEL + 11)

        Me.pGestion.Text = frmDemo.GetMis(INI_MIS_PAGE)
        Me.pSearch.Text = frmDemo.GetMis(INI_MIS_PAGE + 1)

        Me.chkModoAuto.Text = frmDemo.GetMis(INI_MIS_CHECK)

        Me.cFrame_00.Text = frmDemo.GetMis(INI_MIS_FRAME)
        Me.cFrame_01.Text = frmDemo.GetMis(INI_MIS_FRAME + 1)
        Me.cFrame_02.Text = frmDemo.GetMis(INI_MIS_FRAME + 2)
        Me.cFrame_03.Text = frmDemo.GetMis(INI_MIS_FRAME + 3)
        Me.cFrame_04.Text = frmDemo.GetMis(INI_MIS_FRAME + 4)
        Me.cFrame_05.Text = frmDemo.GetMis(INI_MIS_FRAME + 5)
        Me.cFrame_06.Text = frmDemo.GetMis(INI_MIS_FRAME + 6)

        Me.cmdLoadDB.Text = frmDemo.GetMis(INI_MIS_CMD)
        Me.cmdSaveDB.Text = frmDemo.GetMis(INI_MIS_CMD + 1)
        Me.cmdUserDel.Text = frmDemo.GetMis(INI_MIS_CMD + 2)
        Me.cmdUserDelAll.Text = frmDemo.GetMis(INI_MIS_CMD + 3)
        Me.cmdHamsterGetTemplate.Text = frmDemo.GetMis(INI_MIS_CMD + 4)
        Me.cmdHamsterAddUser.Text = frmDemo.GetMis(INI_MIS_CMD + 5)
        Me.cmdGetTemplate.Text = frmDemo.GetMis(INI_MIS_CMD + 6)
        Me.cmdAddBio.Text = frmDemo.GetMis(INI_MIS_CMD + 7)
        Me.cmdHamsterIdentify.Text = frmDemo.GetMis(INI_MIS_CMD + 8)
        Me.cmdUserIdentify.Text = frmDemo.GetMis(INI_MIS_CMD + 9)


        m_oToolTip.SetToolTip(Me.cmdLoadDB, frmDemo.GetMis(INI_MIS_CMD_TIP))
        m_oToolTip.SetToolTip(Me.cmdSaveDB, frmDemo.GetMis(INI_MIS_CMD_TIP + 1))
        m_oToolTip.SetToolTip(Me.cmdUserDel, frmDemo.GetMis(INI_MIS_CMD_TIP + 2))
        m_oToolTip.SetToolTip(Me.cmdUserDelAll, frmDemo.GetMis(INI_MIS_CMD_TIP + 3))
        m_oToolTip.SetToolTip(Me.cmdHamsterGetTemplate, frmDemo.GetMis(INI_MIS_CMD_TIP + 4))
        m_oToolTip.SetToolTip(Me.cmdHamsterAddUser, frmDemo.GetMis(INI_MIS_CMD_TIP + 5))
        m_oToolTip.SetToolTip(Me.cmdGetTemplate, frmDemo.GetMis(INI_MIS_CMD_TIP + 6))
        m_oToolTip.SetToolTip(Me.cmdAddBio, frmDemo.GetMis(INI_MIS_CMD_TIP + 7))
        m_oToolTip.SetToolTip(Me.cmdHamsterIdentify, frmDemo.GetMis(INI_MIS_CMD_TIP + 8))
        m_oToolTip.SetToolTip(Me.cmdUserIdentify, frmDemo.GetMis(INI_MIS_CMD_TIP + 9))

        m_oToolTip.SetToolTip(Me.txtUserNum, frmDemo.GetMis(INI_MIS_EDIT_TIP))
        m_oToolTip.SetToolTip(Me.txtUserId, frmDemo.GetMis(INI_MIS_EDIT_TIP + 1))
        m_oToolTip.SetToolTip(Me.txtHamsterQuality, frmDemo.GetMis(INI_MIS_EDIT_TIP + 2))
        m_oToolTip.SetToolTip(Me.txtQuality1, frmDemo.GetMis(INI_MIS_EDIT_TIP + 3))
        m_oToolTip.SetToolTip(Me.txtQuality2, frmDemo.GetMis(INI_MIS_EDIT_TIP + 4))
        m_oToolTip.SetToolTip(Me.txtResult, frmDemo.GetMis(INI_MIS_EDIT_TIP + 5))
        m_oToolTip.SetToolTip(Me.txtTimeScan, frmDemo.GetMis(INI_MIS_EDIT_TIP + 6))
        m_oToolTip.SetToolTip(Me.txtTimeSearch, frmDemo.GetMis(INI_MIS_EDIT_TIP + 7))
        m_oToolTip.SetToolTip(Me.txtTimeTotal, frmDemo.GetMis(INI_MIS_EDIT_TIP + 8))
        m_oToolTip.SetToolTip(Me.txtNumFIM, frmDemo.GetMis(INI_MIS_EDIT_TIP + 9))
    End Sub


    Private Sub SetEnableButtons(ByVal bEnButtons As Boolean)
        m_bEnButtons = bEnButtons
        Call EnableButtons()

    End Sub

    Private Sub EnableButtons()
        Dim bEnHamster As Boolean
        Dim bEnFIM As Boolean


        ' When disabled, both groups switch off, but the frame cFrame_02 keeps its last Enabled
        ' state.
        If m_bEnButtons = False Then
            bEnFIM = False
            bEnHamster = False

        Else
            If (m_bHamsterStatus <> 0) Then
                cFrame_02.Enabled = False
                bEnHamster = False
            Else
                cFrame_02.Enabled = True
                bEnHamster = True
            End If

            ' The FIM group depends only on frmDemo.m_bAnsFastScan, not on the Hamster status.
            bEnFIM = frmDemo.m_bAnsFastScan
        End If

        Me.cmdHamsterIdentify.Enabled = bEnHamster
        Me.cmdHamsterGetTemplate.Enabled = bEnHamster
        Me.cmdHamsterAddUser.Enabled = bEnHamster

        Me.cmdGetTemplate.Enabled = bEnFIM
        Me.cmdAddBio.Enabled = bEnFIM
        Me.cmdUserIdentify.Enabled = bEnFIM
        Me.chkModoAuto.Enabled = bEnFIM

        ' Controls are redrawn on every enable change, so the quality boxes and user count stay
        ' current.
        Call ActInfo()
    End Sub


    ''' <summary>
    ''' Each quality box is red with no template. It is dark orange when quality is unknown (0) or
    ''' 55 or lower, and green-yellow above 55; for example, 56 is green-yellow and 55 is dark
    ''' orange.
    ''' </summary>
    Private Sub ActInfo()
        Dim uiHuellaQ1 As UInteger
        Dim uiHuellaQ2 As UInteger


        If (m_sHuellaBio1 = "") Then
            txtQuality1.Text = "---"
            txtQuality1.BackColor = System.Drawing.Color.Red
        Else
            uiHuellaQ1 = m_uiHuellaQ1
            If (uiHuellaQ1 = 0) Then
                txtQuality1.Text = "---"
                txtQuality1.BackColor = System.Drawing.Color.DarkOrange

            Else
                txtQuality1.Text = CStr(uiHuellaQ1)
                If (uiHuellaQ1 > 55) Then
                    txtQuality1.BackColor = System.Drawing.Color.GreenYellow
                Else
                    txtQuality1.BackColor = System.Drawing.Color.DarkOrange
                End If
            End If
        End If

        If (m_sHuellaBio2 = "") Then
            txtQuality2.Text = "---"
            txtQuality2.BackColor = System.Drawing.Color.Red
        Else
            uiHuellaQ2 = m_uiHuellaQ2
            If (uiHuellaQ2 = 0) Then
                txtQuality2.Text = "---"
                txtQuality2.BackColor = System.Drawing.Color.DarkOrange
            Else
                txtQuality2.Text = CStr(uiHuellaQ2)
                If (uiHuellaQ2 > 55) Then
                    txtQuality2.BackColor = System.Drawing.Color.GreenYellow
                Else
                    txtQuality2.BackColor = System.Drawing.Color.DarkOrange
                End If
            End If
        End If

        ' Only the colour changes when a capture exists; the quality text written by
        ' cmdHamsterGetTemplate_Click is kept.
        If (sHFIR = "") Then
            txtHamsterQuality.Text = "---"
            txtHamsterQuality.BackColor = System.Drawing.Color.Red
        Else
            txtHamsterQuality.BackColor = System.Drawing.Color.GreenYellow
        End If

        ' The user count is read from the SDK on every refresh, so it reflects adds, deletes and
        ' loads.
        txtUserNum.Text = Str(m_oNSDK.NSDK_GetNumDB())

    End Sub


End Class
