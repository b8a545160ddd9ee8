' Sets up the flash configuration form when it loads. It reads the device ID from the main demo
' form to choose per-device parameter codes and the number of flash tabs, then removes the tabs
' that are not used. Parameters are then loaded and shown while the buttons are disabled. A 100 ms
' timer counts m_iTimeOut down to zero, and each tab switch repeats the load-and-show step.
Option Explicit On 
Option Strict On

Partial Public Class frmCfgFlash
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdHotReset As System.Windows.Forms.Button
    Public WithEvents cmdStoreCFG As System.Windows.Forms.Button

    ''' <summary>
    ''' No SynchronizingObject is set, so Elapsed runs on a thread-pool thread rather than the UI
    ''' thread; its handler only changes the counter.
    ''' </summary>
    Private WithEvents m_oTimer As System.Timers.Timer

    Private Sub frmCfgFlash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' frmDemo must be assigned first, because IniConfig and the fast-scan check below read the
        ' device ID, the scan flag and the port type from it.
        frmDemo = My.Forms.frmDemoKXP
        m_oTimer = New System.Timers.Timer()
        m_oTimer.Interval = 100
        m_oTimer.Enabled = True

        ' The counter starts at zero, so the timer does nothing until other code sets a positive
        ' value. A value of 30 then runs out after about 3 seconds of 100 ms ticks.
        m_iTimeOut = 0

        ' Any tooltip left from an earlier load of this instance is disposed before a new one is
        ' created.
        If m_oToolTip IsNot Nothing Then m_oToolTip.Dispose()
        m_oToolTip = New ToolTip()
        m_oToolTip.AutoPopDelay = 32000
        m_oToolTip.InitialDelay = 10
        m_oToolTip.ShowAlways = True
        m_oToolTip.ReshowDelay = 0

        ' The buttons stay disabled until the parameters have been shown.
        SetEnButtons(False)

        IniConfig()

        IniMis()
        ' The device is read only when fast scan is on and the port type is nonzero. Otherwise
        ' ShowParam runs on the current values.
        If frmDemo.m_bAnsFastScan = True And frmDemo.m_iPortType <> 0 Then ReadAllParam()
        ShowParam()
        SetEnButtons(True)
    End Sub

    ''' <summary>
    ''' Unlisted device IDs get all-zero codes and four flash tabs, so every tab stays.
    ''' </summary>
    Private Sub IniConfig()
        Select Case frmDemo.m_iDeviceID
            Case 160
                m_iMisParList(0) = 1
                m_iMisParList(1) = 2
                m_iMisParList(2) = 3
                m_iMisParList(3) = 0
                m_iNumFlash = 3
                m_iNumCfgIP = 2
            Case 161
                m_iMisParList(0) = 4
                m_iMisParList(1) = 6
                m_iMisParList(2) = 0
                m_iMisParList(3) = 0
                m_iNumFlash = 2
                m_iNumCfgIP = 0
            Case 162
                m_iMisParList(0) = 4
                m_iMisParList(1) = 5
                m_iMisParList(2) = 0
                m_iMisParList(3) = 0
                m_iNumFlash = 2
                m_iNumCfgIP = 0
            Case 163
                m_iMisParList(0) = 4
                m_iMisParList(1) = 0
                m_iMisParList(2) = 0
                m_iMisParList(3) = 0
                m_iNumFlash = 1
                m_iNumCfgIP = 0
            Case 164
                m_iMisParList(0) = 1
                m_iMisParList(1) = 2
                m_iMisParList(2) = 7
                m_iMisParList(3) = 0
                m_iNumFlash = 3
                m_iNumCfgIP = 2
            Case 165
                m_iMisParList(0) = 14
                m_iMisParList(1) = 0
                m_iMisParList(2) = 15
                m_iMisParList(3) = 0
                m_iNumFlash = 3
                m_iNumCfgIP = 0
            Case 166
                m_iMisParList(0) = 8
                m_iMisParList(1) = 2
                m_iMisParList(2) = 9
                m_iMisParList(3) = 0
                m_iNumFlash = 3
                m_iNumCfgIP = 2
            Case 172
                m_iMisParList(0) = 1
                m_iMisParList(1) = 2
                m_iMisParList(2) = 10
                m_iMisParList(3) = 0
                m_iNumFlash = 3
                m_iNumCfgIP = 2
            Case 174
                m_iMisParList(0) = 11
                m_iMisParList(1) = 12
                m_iMisParList(2) = 13
                m_iMisParList(3) = 0
                m_iNumFlash = 3
                m_iNumCfgIP = 0
            Case Else
                m_iMisParList(0) = 0
                m_iMisParList(1) = 0
                m_iMisParList(2) = 0
                m_iMisParList(3) = 0
                m_iNumFlash = 4
                m_iNumCfgIP = 0
        End Select

        ' Tabs are removed from the highest down. With m_iNumFlash = 2 (IDs 161 and 162), pages 4
        ' and 3 go. With 1 (ID 163), only page 1 is left.
        If (m_iNumFlash < 4) Then Me.TabControl1.Controls.Remove(Me.TabPage4)
        If (m_iNumFlash < 3) Then Me.TabControl1.Controls.Remove(Me.TabPage3)
        If (m_iNumFlash < 2) Then Me.TabControl1.Controls.Remove(Me.TabPage2)

    End Sub
    Private Sub frmCfgFlash_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_oToolTip IsNot Nothing Then m_oToolTip.Dispose()
        m_oToolTip = Nothing
    End Sub

    Private Sub frmCfgFlash_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The timer is stopped before its reference is dropped, so Elapsed stops firing after the
        ' form has closed.
        If m_oTimer.Enabled = True Then m_oTimer.Enabled = False
        m_oTimer = Nothing
        m_oToolTip = Nothing
    End Sub


    ''' <summary>
    ''' The counter is lowered only while it is positive, so it stays at zero instead of going
    ''' negative.
    ''' </summary>
    Private Sub m_oTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_oTimer.Elapsed
        'Activitat del temporitzador
        If m_iTimeOut > 0 Then m_iTimeOut -= CShort(1)
    End Sub


    ''' <summary>
    ''' The buttons are disabled while IniMisPar and ShowParam refresh the values for the newly
    ''' selected tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        SetEnButtons(False)
        IniMisPar()
        ShowParam()
        SetEnButtons(True)
    End Sub
End Class
