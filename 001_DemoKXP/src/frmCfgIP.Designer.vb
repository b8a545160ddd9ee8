<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCfgIP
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCfgIP))
        Me.eParCfgNet_1 = New System.Windows.Forms.TextBox()
        Me.lParCfgNet_1 = New System.Windows.Forms.Label()
        Me.selDHCP_Active = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.eParCfgNet_3 = New System.Windows.Forms.TextBox()
        Me.eParCfgNet_2 = New System.Windows.Forms.TextBox()
        Me.lParCfgNet_3 = New System.Windows.Forms.Label()
        Me.lParCfgNet_2 = New System.Windows.Forms.Label()
        Me.eParCfgNet_5 = New System.Windows.Forms.TextBox()
        Me.lParCfgNet_5 = New System.Windows.Forms.Label()
        Me.eParCfgNet_4 = New System.Windows.Forms.TextBox()
        Me.lParCfgNet_4 = New System.Windows.Forms.Label()
        Me.selDHCP_Inactive = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'eParCfgNet_1
        '
        Me.eParCfgNet_1.AcceptsReturn = True
        Me.eParCfgNet_1.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfgNet_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfgNet_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfgNet_1.Location = New System.Drawing.Point(201, 26)
        Me.eParCfgNet_1.MaxLength = 0
        Me.eParCfgNet_1.Name = "eParCfgNet_1"
        Me.eParCfgNet_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfgNet_1.Size = New System.Drawing.Size(161, 21)
        Me.eParCfgNet_1.TabIndex = 86
        Me.eParCfgNet_1.Text = "192.168.123.10"
        Me.eParCfgNet_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfgNet_1
        '
        Me.lParCfgNet_1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lParCfgNet_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfgNet_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfgNet_1.Location = New System.Drawing.Point(19, 26)
        Me.lParCfgNet_1.Name = "lParCfgNet_1"
        Me.lParCfgNet_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfgNet_1.Size = New System.Drawing.Size(176, 17)
        Me.lParCfgNet_1.TabIndex = 177
        Me.lParCfgNet_1.Text = "Dirección IP:"
        '
        'selDHCP_Active
        '
        Me.selDHCP_Active.Location = New System.Drawing.Point(18, 17)
        Me.selDHCP_Active.Name = "selDHCP_Active"
        Me.selDHCP_Active.Size = New System.Drawing.Size(404, 17)
        Me.selDHCP_Active.TabIndex = 456
        Me.selDHCP_Active.TabStop = True
        Me.selDHCP_Active.Text = "Obtener una dirección IP automáticamente (DHCP activo)"
        Me.selDHCP_Active.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox1.Controls.Add(Me.eParCfgNet_3)
        Me.GroupBox1.Controls.Add(Me.eParCfgNet_2)
        Me.GroupBox1.Controls.Add(Me.lParCfgNet_3)
        Me.GroupBox1.Controls.Add(Me.lParCfgNet_2)
        Me.GroupBox1.Controls.Add(Me.lParCfgNet_1)
        Me.GroupBox1.Controls.Add(Me.eParCfgNet_1)
        Me.GroupBox1.Location = New System.Drawing.Point(43, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(379, 127)
        Me.GroupBox1.TabIndex = 458
        Me.GroupBox1.TabStop = False
        '
        'eParCfgNet_3
        '
        Me.eParCfgNet_3.AcceptsReturn = True
        Me.eParCfgNet_3.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfgNet_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfgNet_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfgNet_3.Location = New System.Drawing.Point(201, 94)
        Me.eParCfgNet_3.MaxLength = 0
        Me.eParCfgNet_3.Name = "eParCfgNet_3"
        Me.eParCfgNet_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfgNet_3.Size = New System.Drawing.Size(161, 21)
        Me.eParCfgNet_3.TabIndex = 461
        Me.eParCfgNet_3.Text = "192.168.123.1"
        Me.eParCfgNet_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfgNet_2
        '
        Me.eParCfgNet_2.AcceptsReturn = True
        Me.eParCfgNet_2.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfgNet_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfgNet_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfgNet_2.Location = New System.Drawing.Point(201, 59)
        Me.eParCfgNet_2.MaxLength = 0
        Me.eParCfgNet_2.Name = "eParCfgNet_2"
        Me.eParCfgNet_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfgNet_2.Size = New System.Drawing.Size(161, 21)
        Me.eParCfgNet_2.TabIndex = 460
        Me.eParCfgNet_2.Text = "255.255.255.0"
        Me.eParCfgNet_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfgNet_3
        '
        Me.lParCfgNet_3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lParCfgNet_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfgNet_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfgNet_3.Location = New System.Drawing.Point(19, 98)
        Me.lParCfgNet_3.Name = "lParCfgNet_3"
        Me.lParCfgNet_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfgNet_3.Size = New System.Drawing.Size(176, 17)
        Me.lParCfgNet_3.TabIndex = 459
        Me.lParCfgNet_3.Text = "Puerta de enlace predeterminada:"
        '
        'lParCfgNet_2
        '
        Me.lParCfgNet_2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lParCfgNet_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfgNet_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfgNet_2.Location = New System.Drawing.Point(19, 63)
        Me.lParCfgNet_2.Name = "lParCfgNet_2"
        Me.lParCfgNet_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfgNet_2.Size = New System.Drawing.Size(176, 17)
        Me.lParCfgNet_2.TabIndex = 458
        Me.lParCfgNet_2.Text = "Máscara de subred:"
        '
        'eParCfgNet_5
        '
        Me.eParCfgNet_5.AcceptsReturn = True
        Me.eParCfgNet_5.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfgNet_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfgNet_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfgNet_5.Location = New System.Drawing.Point(244, 226)
        Me.eParCfgNet_5.MaxLength = 0
        Me.eParCfgNet_5.Name = "eParCfgNet_5"
        Me.eParCfgNet_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfgNet_5.Size = New System.Drawing.Size(161, 21)
        Me.eParCfgNet_5.TabIndex = 465
        Me.eParCfgNet_5.Text = "6000"
        Me.eParCfgNet_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfgNet_5
        '
        Me.lParCfgNet_5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lParCfgNet_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfgNet_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfgNet_5.Location = New System.Drawing.Point(62, 230)
        Me.lParCfgNet_5.Name = "lParCfgNet_5"
        Me.lParCfgNet_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfgNet_5.Size = New System.Drawing.Size(176, 17)
        Me.lParCfgNet_5.TabIndex = 464
        Me.lParCfgNet_5.Text = "Puerto UDP-KXP:"
        '
        'eParCfgNet_4
        '
        Me.eParCfgNet_4.AcceptsReturn = True
        Me.eParCfgNet_4.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfgNet_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfgNet_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfgNet_4.Location = New System.Drawing.Point(244, 191)
        Me.eParCfgNet_4.MaxLength = 0
        Me.eParCfgNet_4.Name = "eParCfgNet_4"
        Me.eParCfgNet_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfgNet_4.Size = New System.Drawing.Size(161, 21)
        Me.eParCfgNet_4.TabIndex = 463
        Me.eParCfgNet_4.Text = "192.168.123.11"
        Me.eParCfgNet_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfgNet_4
        '
        Me.lParCfgNet_4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lParCfgNet_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfgNet_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfgNet_4.Location = New System.Drawing.Point(62, 191)
        Me.lParCfgNet_4.Name = "lParCfgNet_4"
        Me.lParCfgNet_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfgNet_4.Size = New System.Drawing.Size(176, 17)
        Me.lParCfgNet_4.TabIndex = 462
        Me.lParCfgNet_4.Text = "Remote Host:"
        '
        'selDHCP_Inactive
        '
        Me.selDHCP_Inactive.Location = New System.Drawing.Point(18, 40)
        Me.selDHCP_Inactive.Name = "selDHCP_Inactive"
        Me.selDHCP_Inactive.Size = New System.Drawing.Size(404, 20)
        Me.selDHCP_Inactive.TabIndex = 466
        Me.selDHCP_Inactive.Text = "Usar la siguiente dirección IP (DHCP desactivado)"
        Me.selDHCP_Inactive.UseVisualStyleBackColor = True
        '
        'frmCfgIP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(443, 265)
        Me.Controls.Add(Me.selDHCP_Inactive)
        Me.Controls.Add(Me.eParCfgNet_5)
        Me.Controls.Add(Me.lParCfgNet_5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.eParCfgNet_4)
        Me.Controls.Add(Me.selDHCP_Active)
        Me.Controls.Add(Me.lParCfgNet_4)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCfgIP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuración IP"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents eParCfgNet_1 As System.Windows.Forms.TextBox
    Public WithEvents lParCfgNet_1 As System.Windows.Forms.Label
    Friend WithEvents selDHCP_Active As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents eParCfgNet_4 As System.Windows.Forms.TextBox
    Public WithEvents eParCfgNet_3 As System.Windows.Forms.TextBox
    Public WithEvents lParCfgNet_4 As System.Windows.Forms.Label
    Public WithEvents eParCfgNet_2 As System.Windows.Forms.TextBox
    Public WithEvents lParCfgNet_3 As System.Windows.Forms.Label
    Public WithEvents lParCfgNet_2 As System.Windows.Forms.Label
    Public WithEvents eParCfgNet_5 As System.Windows.Forms.TextBox
    Public WithEvents lParCfgNet_5 As System.Windows.Forms.Label
    Friend WithEvents selDHCP_Inactive As System.Windows.Forms.RadioButton
End Class
