<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemoKXP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cFrame_Port = New System.Windows.Forms.GroupBox()
        Me.lRemoteIP = New System.Windows.Forms.Label()
        Me.txtRemoteIP = New System.Windows.Forms.TextBox()
        Me.lSubNetMask = New System.Windows.Forms.Label()
        Me.txtSubNetMask = New System.Windows.Forms.TextBox()
        Me.lLocalPort = New System.Windows.Forms.Label()
        Me.txtLocalPort = New System.Windows.Forms.TextBox()
        Me.lRemotePort = New System.Windows.Forms.Label()
        Me.txtRemotePort = New System.Windows.Forms.TextBox()
        Me.cmdOpenUDP = New System.Windows.Forms.Button()
        Me.lComPort = New System.Windows.Forms.Label()
        Me.txtComPort = New System.Windows.Forms.TextBox()
        Me.cmdOpenCOM = New System.Windows.Forms.Button()
        Me.cmdClosePort = New System.Windows.Forms.Button()
        Me.cFrame_Nodes = New System.Windows.Forms.GroupBox()
        Me.lstNodes = New System.Windows.Forms.ListBox()
        Me.optByAddress = New System.Windows.Forms.RadioButton()
        Me.optByEUI64 = New System.Windows.Forms.RadioButton()
        Me.cmdDoFastScan = New System.Windows.Forms.Button()
        Me.cmdCfgFlash = New System.Windows.Forms.Button()
        Me.cmdNSearch = New System.Windows.Forms.Button()
        Me.txtMessages = New System.Windows.Forms.TextBox()
        Me.cFrame_Port.SuspendLayout()
        Me.cFrame_Nodes.SuspendLayout()
        Me.SuspendLayout()
        '
        'cFrame_Port
        '
        Me.cFrame_Port.Controls.Add(Me.lRemoteIP)
        Me.cFrame_Port.Controls.Add(Me.txtRemoteIP)
        Me.cFrame_Port.Controls.Add(Me.lSubNetMask)
        Me.cFrame_Port.Controls.Add(Me.txtSubNetMask)
        Me.cFrame_Port.Controls.Add(Me.lLocalPort)
        Me.cFrame_Port.Controls.Add(Me.txtLocalPort)
        Me.cFrame_Port.Controls.Add(Me.lRemotePort)
        Me.cFrame_Port.Controls.Add(Me.txtRemotePort)
        Me.cFrame_Port.Controls.Add(Me.cmdOpenUDP)
        Me.cFrame_Port.Controls.Add(Me.lComPort)
        Me.cFrame_Port.Controls.Add(Me.txtComPort)
        Me.cFrame_Port.Controls.Add(Me.cmdOpenCOM)
        Me.cFrame_Port.Controls.Add(Me.cmdClosePort)
        Me.cFrame_Port.Location = New System.Drawing.Point(8, 8)
        Me.cFrame_Port.Size = New System.Drawing.Size(560, 108)
        Me.cFrame_Port.Text = "Port"
        '
        Me.lRemoteIP.Location = New System.Drawing.Point(8, 22)
        Me.lRemoteIP.Size = New System.Drawing.Size(90, 20)
        Me.lRemoteIP.Text = "Remote IP:"
        Me.txtRemoteIP.Location = New System.Drawing.Point(100, 20)
        Me.txtRemoteIP.Name = "txtRemoteIP"
        Me.txtRemoteIP.Size = New System.Drawing.Size(110, 20)
        Me.lSubNetMask.Location = New System.Drawing.Point(220, 22)
        Me.lSubNetMask.Size = New System.Drawing.Size(80, 20)
        Me.lSubNetMask.Text = "Mask:"
        Me.txtSubNetMask.Location = New System.Drawing.Point(300, 20)
        Me.txtSubNetMask.Name = "txtSubNetMask"
        Me.txtSubNetMask.Size = New System.Drawing.Size(110, 20)
        Me.txtSubNetMask.Text = "255.255.255.0"
        Me.lLocalPort.Location = New System.Drawing.Point(8, 50)
        Me.lLocalPort.Size = New System.Drawing.Size(90, 20)
        Me.lLocalPort.Text = "Local port:"
        Me.txtLocalPort.Location = New System.Drawing.Point(100, 48)
        Me.txtLocalPort.Name = "txtLocalPort"
        Me.txtLocalPort.Size = New System.Drawing.Size(60, 20)
        Me.txtLocalPort.Text = "6001"
        Me.lRemotePort.Location = New System.Drawing.Point(220, 50)
        Me.lRemotePort.Size = New System.Drawing.Size(80, 20)
        Me.lRemotePort.Text = "Remote port:"
        Me.txtRemotePort.Location = New System.Drawing.Point(300, 48)
        Me.txtRemotePort.Name = "txtRemotePort"
        Me.txtRemotePort.Size = New System.Drawing.Size(60, 20)
        Me.txtRemotePort.Text = "6000"
        Me.cmdOpenUDP.Location = New System.Drawing.Point(420, 18)
        Me.cmdOpenUDP.Name = "cmdOpenUDP"
        Me.cmdOpenUDP.Size = New System.Drawing.Size(130, 24)
        Me.cmdOpenUDP.Text = "Open UDP"
        Me.lComPort.Location = New System.Drawing.Point(8, 78)
        Me.lComPort.Size = New System.Drawing.Size(90, 20)
        Me.lComPort.Text = "COM port:"
        Me.txtComPort.Location = New System.Drawing.Point(100, 76)
        Me.txtComPort.Name = "txtComPort"
        Me.txtComPort.Size = New System.Drawing.Size(60, 20)
        Me.txtComPort.Text = "1"
        Me.cmdOpenCOM.Location = New System.Drawing.Point(420, 46)
        Me.cmdOpenCOM.Name = "cmdOpenCOM"
        Me.cmdOpenCOM.Size = New System.Drawing.Size(130, 24)
        Me.cmdOpenCOM.Text = "Open COM"
        Me.cmdClosePort.Location = New System.Drawing.Point(420, 74)
        Me.cmdClosePort.Name = "cmdClosePort"
        Me.cmdClosePort.Size = New System.Drawing.Size(130, 24)
        Me.cmdClosePort.Text = "Close port"
        '
        'cFrame_Nodes
        '
        Me.cFrame_Nodes.Controls.Add(Me.lstNodes)
        Me.cFrame_Nodes.Controls.Add(Me.optByAddress)
        Me.cFrame_Nodes.Controls.Add(Me.optByEUI64)
        Me.cFrame_Nodes.Controls.Add(Me.cmdDoFastScan)
        Me.cFrame_Nodes.Controls.Add(Me.cmdCfgFlash)
        Me.cFrame_Nodes.Controls.Add(Me.cmdNSearch)
        Me.cFrame_Nodes.Location = New System.Drawing.Point(8, 122)
        Me.cFrame_Nodes.Size = New System.Drawing.Size(560, 150)
        Me.cFrame_Nodes.Text = "Connected nodes"
        '
        Me.lstNodes.Location = New System.Drawing.Point(8, 20)
        Me.lstNodes.Name = "lstNodes"
        Me.lstNodes.Size = New System.Drawing.Size(400, 120)
        Me.optByAddress.Checked = True
        Me.optByAddress.Location = New System.Drawing.Point(420, 18)
        Me.optByAddress.Name = "optByAddress"
        Me.optByAddress.Size = New System.Drawing.Size(130, 20)
        Me.optByAddress.Text = "By address"
        Me.optByEUI64.Location = New System.Drawing.Point(420, 38)
        Me.optByEUI64.Name = "optByEUI64"
        Me.optByEUI64.Size = New System.Drawing.Size(130, 20)
        Me.optByEUI64.Text = "By EUI64"
        Me.cmdDoFastScan.Location = New System.Drawing.Point(420, 60)
        Me.cmdDoFastScan.Name = "cmdDoFastScan"
        Me.cmdDoFastScan.Size = New System.Drawing.Size(130, 24)
        Me.cmdDoFastScan.Text = "Scan"
        Me.cmdCfgFlash.Location = New System.Drawing.Point(420, 88)
        Me.cmdCfgFlash.Name = "cmdCfgFlash"
        Me.cmdCfgFlash.Size = New System.Drawing.Size(130, 24)
        Me.cmdCfgFlash.Text = "Configuration"
        Me.cmdNSearch.Location = New System.Drawing.Point(420, 116)
        Me.cmdNSearch.Name = "cmdNSearch"
        Me.cmdNSearch.Size = New System.Drawing.Size(130, 24)
        Me.cmdNSearch.Text = "Fingerprints"
        '
        'txtMessages
        '
        Me.txtMessages.Location = New System.Drawing.Point(8, 280)
        Me.txtMessages.Multiline = True
        Me.txtMessages.Name = "txtMessages"
        Me.txtMessages.ReadOnly = True
        Me.txtMessages.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessages.Size = New System.Drawing.Size(560, 180)
        '
        'frmDemoKXP
        '
        Me.ClientSize = New System.Drawing.Size(576, 468)
        Me.Controls.Add(Me.cFrame_Port)
        Me.Controls.Add(Me.cFrame_Nodes)
        Me.Controls.Add(Me.txtMessages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmDemoKXP"
        Me.Text = "DemoKXP"
        Me.cFrame_Port.ResumeLayout(False)
        Me.cFrame_Port.PerformLayout()
        Me.cFrame_Nodes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents cFrame_Port As System.Windows.Forms.GroupBox
    Friend WithEvents lRemoteIP As System.Windows.Forms.Label
    Friend WithEvents txtRemoteIP As System.Windows.Forms.TextBox
    Friend WithEvents lSubNetMask As System.Windows.Forms.Label
    Friend WithEvents txtSubNetMask As System.Windows.Forms.TextBox
    Friend WithEvents lLocalPort As System.Windows.Forms.Label
    Friend WithEvents txtLocalPort As System.Windows.Forms.TextBox
    Friend WithEvents lRemotePort As System.Windows.Forms.Label
    Friend WithEvents txtRemotePort As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenUDP As System.Windows.Forms.Button
    Friend WithEvents lComPort As System.Windows.Forms.Label
    Friend WithEvents txtComPort As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenCOM As System.Windows.Forms.Button
    Friend WithEvents cmdClosePort As System.Windows.Forms.Button
    Friend WithEvents cFrame_Nodes As System.Windows.Forms.GroupBox
    Friend WithEvents lstNodes As System.Windows.Forms.ListBox
    Friend WithEvents optByAddress As System.Windows.Forms.RadioButton
    Friend WithEvents optByEUI64 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDoFastScan As System.Windows.Forms.Button
    Friend WithEvents cmdCfgFlash As System.Windows.Forms.Button
    Friend WithEvents cmdNSearch As System.Windows.Forms.Button
    Friend WithEvents txtMessages As System.Windows.Forms.TextBox
End Class
