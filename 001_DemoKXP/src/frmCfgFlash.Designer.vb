Imports System.ComponentModel

Partial Class frmCfgFlash
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCfgFlash))
        Me.cmdFacCfg = New System.Windows.Forms.Button()
        Me.cmdReadCFG = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lParCfg_57 = New System.Windows.Forms.Label()
        Me.lParCfg_55 = New System.Windows.Forms.Label()
        Me.lParCfg_58 = New System.Windows.Forms.Label()
        Me.lParCfg_59 = New System.Windows.Forms.Label()
        Me.lParCfg_56 = New System.Windows.Forms.Label()
        Me.lParCfg_60 = New System.Windows.Forms.Label()
        Me.lParCfg_61 = New System.Windows.Forms.Label()
        Me.lParCfg_62 = New System.Windows.Forms.Label()
        Me.lParCfg_63 = New System.Windows.Forms.Label()
        Me.eParCfg_57 = New System.Windows.Forms.TextBox()
        Me.eParCfg_58 = New System.Windows.Forms.TextBox()
        Me.eParCfg_59 = New System.Windows.Forms.TextBox()
        Me.eParCfg_60 = New System.Windows.Forms.TextBox()
        Me.eParCfg_61 = New System.Windows.Forms.TextBox()
        Me.eParCfg_62 = New System.Windows.Forms.TextBox()
        Me.eParCfg_55 = New System.Windows.Forms.TextBox()
        Me.eParCfg_63 = New System.Windows.Forms.TextBox()
        Me.eParCfg_56 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_57 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_58 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_59 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_60 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_61 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_62 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_63 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_55 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_56 = New System.Windows.Forms.Button()
        Me.lParCfg_53 = New System.Windows.Forms.Label()
        Me.lParCfg_54 = New System.Windows.Forms.Label()
        Me.eParCfg_53 = New System.Windows.Forms.TextBox()
        Me.eParCfg_54 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_53 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_54 = New System.Windows.Forms.Button()
        Me.lParCfg_45 = New System.Windows.Forms.Label()
        Me.lParCfg_43 = New System.Windows.Forms.Label()
        Me.lParCfg_46 = New System.Windows.Forms.Label()
        Me.lParCfg_47 = New System.Windows.Forms.Label()
        Me.lParCfg_44 = New System.Windows.Forms.Label()
        Me.lParCfg_48 = New System.Windows.Forms.Label()
        Me.lParCfg_49 = New System.Windows.Forms.Label()
        Me.lParCfg_50 = New System.Windows.Forms.Label()
        Me.lParCfg_51 = New System.Windows.Forms.Label()
        Me.lParCfg_52 = New System.Windows.Forms.Label()
        Me.eParCfg_45 = New System.Windows.Forms.TextBox()
        Me.eParCfg_46 = New System.Windows.Forms.TextBox()
        Me.eParCfg_47 = New System.Windows.Forms.TextBox()
        Me.eParCfg_48 = New System.Windows.Forms.TextBox()
        Me.eParCfg_49 = New System.Windows.Forms.TextBox()
        Me.eParCfg_50 = New System.Windows.Forms.TextBox()
        Me.eParCfg_43 = New System.Windows.Forms.TextBox()
        Me.eParCfg_51 = New System.Windows.Forms.TextBox()
        Me.eParCfg_52 = New System.Windows.Forms.TextBox()
        Me.eParCfg_44 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_45 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_46 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_47 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_48 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_49 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_50 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_51 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_52 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_43 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_44 = New System.Windows.Forms.Button()
        Me.lParCfg_41 = New System.Windows.Forms.Label()
        Me.lParCfg_42 = New System.Windows.Forms.Label()
        Me.eParCfg_41 = New System.Windows.Forms.TextBox()
        Me.eParCfg_42 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_41 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_42 = New System.Windows.Forms.Button()
        Me.eParCfg_04 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_10 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_09 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_08 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_07 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_06 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_05 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_04 = New System.Windows.Forms.Button()
        Me.lParCfg_33 = New System.Windows.Forms.Label()
        Me.lParCfg_31 = New System.Windows.Forms.Label()
        Me.lParCfg_34 = New System.Windows.Forms.Label()
        Me.lParCfg_21 = New System.Windows.Forms.Label()
        Me.lParCfg_35 = New System.Windows.Forms.Label()
        Me.lParCfg_32 = New System.Windows.Forms.Label()
        Me.lParCfg_36 = New System.Windows.Forms.Label()
        Me.lParCfg_17 = New System.Windows.Forms.Label()
        Me.lParCfg_37 = New System.Windows.Forms.Label()
        Me.lParCfg_22 = New System.Windows.Forms.Label()
        Me.lParCfg_38 = New System.Windows.Forms.Label()
        Me.lParCfg_11 = New System.Windows.Forms.Label()
        Me.lParCfg_39 = New System.Windows.Forms.Label()
        Me.lParCfg_23 = New System.Windows.Forms.Label()
        Me.lParCfg_40 = New System.Windows.Forms.Label()
        Me.lParCfg_18 = New System.Windows.Forms.Label()
        Me.eParCfg_33 = New System.Windows.Forms.TextBox()
        Me.eParCfg_34 = New System.Windows.Forms.TextBox()
        Me.lParCfg_24 = New System.Windows.Forms.Label()
        Me.eParCfg_35 = New System.Windows.Forms.TextBox()
        Me.lParCfg_01 = New System.Windows.Forms.Label()
        Me.eParCfg_36 = New System.Windows.Forms.TextBox()
        Me.lParCfg_25 = New System.Windows.Forms.Label()
        Me.eParCfg_37 = New System.Windows.Forms.TextBox()
        Me.lParCfg_19 = New System.Windows.Forms.Label()
        Me.eParCfg_38 = New System.Windows.Forms.TextBox()
        Me.eParCfg_31 = New System.Windows.Forms.TextBox()
        Me.eParCfg_39 = New System.Windows.Forms.TextBox()
        Me.lParCfg_26 = New System.Windows.Forms.Label()
        Me.eParCfg_40 = New System.Windows.Forms.TextBox()
        Me.eParCfg_32 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_33 = New System.Windows.Forms.Button()
        Me.lParCfg_12 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_34 = New System.Windows.Forms.Button()
        Me.lParCfg_27 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_35 = New System.Windows.Forms.Button()
        Me.lParCfg_20 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_36 = New System.Windows.Forms.Button()
        Me.lParCfg_28 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_37 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_03 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_38 = New System.Windows.Forms.Button()
        Me.lParCfg_29 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_39 = New System.Windows.Forms.Button()
        Me.lParCfg_13 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_40 = New System.Windows.Forms.Button()
        Me.lParCfg_30 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_31 = New System.Windows.Forms.Button()
        Me.lParCfg_02 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_32 = New System.Windows.Forms.Button()
        Me.lParCfg_14 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_02 = New System.Windows.Forms.Button()
        Me.lParCfg_15 = New System.Windows.Forms.Label()
        Me.lParCfg_03 = New System.Windows.Forms.Label()
        Me.lParCfg_16 = New System.Windows.Forms.Label()
        Me.cmdSetCfg_01 = New System.Windows.Forms.Button()
        Me.lParCfg_04 = New System.Windows.Forms.Label()
        Me.eParCfg_10 = New System.Windows.Forms.TextBox()
        Me.lParCfg_05 = New System.Windows.Forms.Label()
        Me.eParCfg_09 = New System.Windows.Forms.TextBox()
        Me.eParCfg_21 = New System.Windows.Forms.TextBox()
        Me.lParCfg_06 = New System.Windows.Forms.Label()
        Me.eParCfg_22 = New System.Windows.Forms.TextBox()
        Me.eParCfg_08 = New System.Windows.Forms.TextBox()
        Me.eParCfg_23 = New System.Windows.Forms.TextBox()
        Me.lParCfg_07 = New System.Windows.Forms.Label()
        Me.eParCfg_24 = New System.Windows.Forms.TextBox()
        Me.eParCfg_07 = New System.Windows.Forms.TextBox()
        Me.eParCfg_25 = New System.Windows.Forms.TextBox()
        Me.lParCfg_08 = New System.Windows.Forms.Label()
        Me.eParCfg_26 = New System.Windows.Forms.TextBox()
        Me.eParCfg_06 = New System.Windows.Forms.TextBox()
        Me.eParCfg_27 = New System.Windows.Forms.TextBox()
        Me.lParCfg_09 = New System.Windows.Forms.Label()
        Me.eParCfg_28 = New System.Windows.Forms.TextBox()
        Me.eParCfg_05 = New System.Windows.Forms.TextBox()
        Me.eParCfg_29 = New System.Windows.Forms.TextBox()
        Me.eParCfg_17 = New System.Windows.Forms.TextBox()
        Me.eParCfg_30 = New System.Windows.Forms.TextBox()
        Me.lParCfg_10 = New System.Windows.Forms.Label()
        Me.eParCfg_18 = New System.Windows.Forms.TextBox()
        Me.eParCfg_03 = New System.Windows.Forms.TextBox()
        Me.eParCfg_19 = New System.Windows.Forms.TextBox()
        Me.eParCfg_02 = New System.Windows.Forms.TextBox()
        Me.eParCfg_20 = New System.Windows.Forms.TextBox()
        Me.eParCfg_01 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_16 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_15 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_14 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_21 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_13 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_22 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_12 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_23 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_11 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_24 = New System.Windows.Forms.Button()
        Me.eParCfg_16 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_25 = New System.Windows.Forms.Button()
        Me.eParCfg_15 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_26 = New System.Windows.Forms.Button()
        Me.eParCfg_11 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_27 = New System.Windows.Forms.Button()
        Me.eParCfg_14 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_28 = New System.Windows.Forms.Button()
        Me.eParCfg_12 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_29 = New System.Windows.Forms.Button()
        Me.eParCfg_13 = New System.Windows.Forms.TextBox()
        Me.cmdSetCfg_30 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_20 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_19 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_18 = New System.Windows.Forms.Button()
        Me.cmdSetCfg_17 = New System.Windows.Forms.Button()
        Me.cmdHotReset = New System.Windows.Forms.Button()
        Me.cmdStoreCFG = New System.Windows.Forms.Button()
        Me.cmdShowCfgIP = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdFacCfg
        '
        Me.cmdFacCfg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFacCfg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFacCfg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFacCfg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFacCfg.Location = New System.Drawing.Point(287, 515)
        Me.cmdFacCfg.Name = "cmdFacCfg"
        Me.cmdFacCfg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFacCfg.Size = New System.Drawing.Size(213, 50)
        Me.cmdFacCfg.TabIndex = 337
        Me.cmdFacCfg.Text = "Cargar valores de fábrica"
        Me.cmdFacCfg.UseVisualStyleBackColor = False
        '
        'cmdReadCFG
        '
        Me.cmdReadCFG.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadCFG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadCFG.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReadCFG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadCFG.Location = New System.Drawing.Point(49, 515)
        Me.cmdReadCFG.Name = "cmdReadCFG"
        Me.cmdReadCFG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadCFG.Size = New System.Drawing.Size(213, 50)
        Me.cmdReadCFG.TabIndex = 447
        Me.cmdReadCFG.Text = "Read Config Flash-2"
        Me.cmdReadCFG.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(761, 33)
        Me.TabControl1.TabIndex = 451
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(753, 4)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "FLASH 1"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(753, 4)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "FLASH 2"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(753, 4)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "FLASH 3"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(753, 4)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "FLASH 4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdShowCfgIP)
        Me.GroupBox1.Controls.Add(Me.lParCfg_57)
        Me.GroupBox1.Controls.Add(Me.lParCfg_55)
        Me.GroupBox1.Controls.Add(Me.lParCfg_58)
        Me.GroupBox1.Controls.Add(Me.lParCfg_59)
        Me.GroupBox1.Controls.Add(Me.lParCfg_56)
        Me.GroupBox1.Controls.Add(Me.lParCfg_60)
        Me.GroupBox1.Controls.Add(Me.lParCfg_61)
        Me.GroupBox1.Controls.Add(Me.lParCfg_62)
        Me.GroupBox1.Controls.Add(Me.lParCfg_63)
        Me.GroupBox1.Controls.Add(Me.eParCfg_57)
        Me.GroupBox1.Controls.Add(Me.eParCfg_58)
        Me.GroupBox1.Controls.Add(Me.eParCfg_59)
        Me.GroupBox1.Controls.Add(Me.eParCfg_60)
        Me.GroupBox1.Controls.Add(Me.eParCfg_61)
        Me.GroupBox1.Controls.Add(Me.eParCfg_62)
        Me.GroupBox1.Controls.Add(Me.eParCfg_55)
        Me.GroupBox1.Controls.Add(Me.eParCfg_63)
        Me.GroupBox1.Controls.Add(Me.eParCfg_56)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_57)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_58)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_59)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_60)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_61)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_62)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_63)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_55)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_56)
        Me.GroupBox1.Controls.Add(Me.lParCfg_53)
        Me.GroupBox1.Controls.Add(Me.lParCfg_54)
        Me.GroupBox1.Controls.Add(Me.eParCfg_53)
        Me.GroupBox1.Controls.Add(Me.eParCfg_54)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_53)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_54)
        Me.GroupBox1.Controls.Add(Me.lParCfg_45)
        Me.GroupBox1.Controls.Add(Me.lParCfg_43)
        Me.GroupBox1.Controls.Add(Me.lParCfg_46)
        Me.GroupBox1.Controls.Add(Me.lParCfg_47)
        Me.GroupBox1.Controls.Add(Me.lParCfg_44)
        Me.GroupBox1.Controls.Add(Me.lParCfg_48)
        Me.GroupBox1.Controls.Add(Me.lParCfg_49)
        Me.GroupBox1.Controls.Add(Me.lParCfg_50)
        Me.GroupBox1.Controls.Add(Me.lParCfg_51)
        Me.GroupBox1.Controls.Add(Me.lParCfg_52)
        Me.GroupBox1.Controls.Add(Me.eParCfg_45)
        Me.GroupBox1.Controls.Add(Me.eParCfg_46)
        Me.GroupBox1.Controls.Add(Me.eParCfg_47)
        Me.GroupBox1.Controls.Add(Me.eParCfg_48)
        Me.GroupBox1.Controls.Add(Me.eParCfg_49)
        Me.GroupBox1.Controls.Add(Me.eParCfg_50)
        Me.GroupBox1.Controls.Add(Me.eParCfg_43)
        Me.GroupBox1.Controls.Add(Me.eParCfg_51)
        Me.GroupBox1.Controls.Add(Me.eParCfg_52)
        Me.GroupBox1.Controls.Add(Me.eParCfg_44)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_45)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_46)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_47)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_48)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_49)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_50)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_51)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_52)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_43)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_44)
        Me.GroupBox1.Controls.Add(Me.lParCfg_41)
        Me.GroupBox1.Controls.Add(Me.lParCfg_42)
        Me.GroupBox1.Controls.Add(Me.eParCfg_41)
        Me.GroupBox1.Controls.Add(Me.eParCfg_42)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_41)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_42)
        Me.GroupBox1.Controls.Add(Me.eParCfg_04)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_10)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_09)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_08)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_07)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_06)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_05)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_04)
        Me.GroupBox1.Controls.Add(Me.lParCfg_33)
        Me.GroupBox1.Controls.Add(Me.lParCfg_31)
        Me.GroupBox1.Controls.Add(Me.lParCfg_34)
        Me.GroupBox1.Controls.Add(Me.lParCfg_21)
        Me.GroupBox1.Controls.Add(Me.lParCfg_35)
        Me.GroupBox1.Controls.Add(Me.lParCfg_32)
        Me.GroupBox1.Controls.Add(Me.lParCfg_36)
        Me.GroupBox1.Controls.Add(Me.lParCfg_17)
        Me.GroupBox1.Controls.Add(Me.lParCfg_37)
        Me.GroupBox1.Controls.Add(Me.lParCfg_22)
        Me.GroupBox1.Controls.Add(Me.lParCfg_38)
        Me.GroupBox1.Controls.Add(Me.lParCfg_11)
        Me.GroupBox1.Controls.Add(Me.lParCfg_39)
        Me.GroupBox1.Controls.Add(Me.lParCfg_23)
        Me.GroupBox1.Controls.Add(Me.lParCfg_40)
        Me.GroupBox1.Controls.Add(Me.lParCfg_18)
        Me.GroupBox1.Controls.Add(Me.eParCfg_33)
        Me.GroupBox1.Controls.Add(Me.eParCfg_34)
        Me.GroupBox1.Controls.Add(Me.lParCfg_24)
        Me.GroupBox1.Controls.Add(Me.eParCfg_35)
        Me.GroupBox1.Controls.Add(Me.lParCfg_01)
        Me.GroupBox1.Controls.Add(Me.eParCfg_36)
        Me.GroupBox1.Controls.Add(Me.lParCfg_25)
        Me.GroupBox1.Controls.Add(Me.eParCfg_37)
        Me.GroupBox1.Controls.Add(Me.lParCfg_19)
        Me.GroupBox1.Controls.Add(Me.eParCfg_38)
        Me.GroupBox1.Controls.Add(Me.eParCfg_31)
        Me.GroupBox1.Controls.Add(Me.eParCfg_39)
        Me.GroupBox1.Controls.Add(Me.lParCfg_26)
        Me.GroupBox1.Controls.Add(Me.eParCfg_40)
        Me.GroupBox1.Controls.Add(Me.eParCfg_32)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_33)
        Me.GroupBox1.Controls.Add(Me.lParCfg_12)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_34)
        Me.GroupBox1.Controls.Add(Me.lParCfg_27)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_35)
        Me.GroupBox1.Controls.Add(Me.lParCfg_20)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_36)
        Me.GroupBox1.Controls.Add(Me.lParCfg_28)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_37)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_03)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_38)
        Me.GroupBox1.Controls.Add(Me.lParCfg_29)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_39)
        Me.GroupBox1.Controls.Add(Me.lParCfg_13)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_40)
        Me.GroupBox1.Controls.Add(Me.lParCfg_30)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_31)
        Me.GroupBox1.Controls.Add(Me.lParCfg_02)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_32)
        Me.GroupBox1.Controls.Add(Me.lParCfg_14)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_02)
        Me.GroupBox1.Controls.Add(Me.lParCfg_15)
        Me.GroupBox1.Controls.Add(Me.lParCfg_03)
        Me.GroupBox1.Controls.Add(Me.lParCfg_16)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_01)
        Me.GroupBox1.Controls.Add(Me.lParCfg_04)
        Me.GroupBox1.Controls.Add(Me.eParCfg_10)
        Me.GroupBox1.Controls.Add(Me.lParCfg_05)
        Me.GroupBox1.Controls.Add(Me.eParCfg_09)
        Me.GroupBox1.Controls.Add(Me.eParCfg_21)
        Me.GroupBox1.Controls.Add(Me.lParCfg_06)
        Me.GroupBox1.Controls.Add(Me.eParCfg_22)
        Me.GroupBox1.Controls.Add(Me.eParCfg_08)
        Me.GroupBox1.Controls.Add(Me.eParCfg_23)
        Me.GroupBox1.Controls.Add(Me.lParCfg_07)
        Me.GroupBox1.Controls.Add(Me.eParCfg_24)
        Me.GroupBox1.Controls.Add(Me.eParCfg_07)
        Me.GroupBox1.Controls.Add(Me.eParCfg_25)
        Me.GroupBox1.Controls.Add(Me.lParCfg_08)
        Me.GroupBox1.Controls.Add(Me.eParCfg_26)
        Me.GroupBox1.Controls.Add(Me.eParCfg_06)
        Me.GroupBox1.Controls.Add(Me.eParCfg_27)
        Me.GroupBox1.Controls.Add(Me.lParCfg_09)
        Me.GroupBox1.Controls.Add(Me.eParCfg_28)
        Me.GroupBox1.Controls.Add(Me.eParCfg_05)
        Me.GroupBox1.Controls.Add(Me.eParCfg_29)
        Me.GroupBox1.Controls.Add(Me.eParCfg_17)
        Me.GroupBox1.Controls.Add(Me.eParCfg_30)
        Me.GroupBox1.Controls.Add(Me.lParCfg_10)
        Me.GroupBox1.Controls.Add(Me.eParCfg_18)
        Me.GroupBox1.Controls.Add(Me.eParCfg_03)
        Me.GroupBox1.Controls.Add(Me.eParCfg_19)
        Me.GroupBox1.Controls.Add(Me.eParCfg_02)
        Me.GroupBox1.Controls.Add(Me.eParCfg_20)
        Me.GroupBox1.Controls.Add(Me.eParCfg_01)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_16)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_15)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_14)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_21)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_13)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_22)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_12)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_23)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_11)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_24)
        Me.GroupBox1.Controls.Add(Me.eParCfg_16)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_25)
        Me.GroupBox1.Controls.Add(Me.eParCfg_15)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_26)
        Me.GroupBox1.Controls.Add(Me.eParCfg_11)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_27)
        Me.GroupBox1.Controls.Add(Me.eParCfg_14)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_28)
        Me.GroupBox1.Controls.Add(Me.eParCfg_12)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_29)
        Me.GroupBox1.Controls.Add(Me.eParCfg_13)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_30)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_20)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_19)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_18)
        Me.GroupBox1.Controls.Add(Me.cmdSetCfg_17)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(761, 475)
        Me.GroupBox1.TabIndex = 452
        Me.GroupBox1.TabStop = False
        '
        'lParCfg_57
        '
        Me.lParCfg_57.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_57.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_57.Location = New System.Drawing.Point(511, 301)
        Me.lParCfg_57.Name = "lParCfg_57"
        Me.lParCfg_57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_57.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_57.TabIndex = 689
        Me.lParCfg_57.Text = "B57.----:"
        '
        'lParCfg_55
        '
        Me.lParCfg_55.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_55.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_55.Location = New System.Drawing.Point(511, 262)
        Me.lParCfg_55.Name = "lParCfg_55"
        Me.lParCfg_55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_55.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_55.TabIndex = 691
        Me.lParCfg_55.Text = "B55.----:"
        '
        'lParCfg_58
        '
        Me.lParCfg_58.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_58.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_58.Location = New System.Drawing.Point(511, 321)
        Me.lParCfg_58.Name = "lParCfg_58"
        Me.lParCfg_58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_58.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_58.TabIndex = 688
        Me.lParCfg_58.Text = "B58.----:"
        '
        'lParCfg_59
        '
        Me.lParCfg_59.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_59.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_59.Location = New System.Drawing.Point(511, 341)
        Me.lParCfg_59.Name = "lParCfg_59"
        Me.lParCfg_59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_59.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_59.TabIndex = 687
        Me.lParCfg_59.Text = "B59.----:"
        '
        'lParCfg_56
        '
        Me.lParCfg_56.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_56.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_56.Location = New System.Drawing.Point(511, 282)
        Me.lParCfg_56.Name = "lParCfg_56"
        Me.lParCfg_56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_56.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_56.TabIndex = 690
        Me.lParCfg_56.Text = "B56.----:"
        '
        'lParCfg_60
        '
        Me.lParCfg_60.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_60.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_60.Location = New System.Drawing.Point(511, 361)
        Me.lParCfg_60.Name = "lParCfg_60"
        Me.lParCfg_60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_60.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_60.TabIndex = 686
        Me.lParCfg_60.Text = "B60.----:"
        '
        'lParCfg_61
        '
        Me.lParCfg_61.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_61.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_61.Location = New System.Drawing.Point(511, 381)
        Me.lParCfg_61.Name = "lParCfg_61"
        Me.lParCfg_61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_61.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_61.TabIndex = 685
        Me.lParCfg_61.Text = "B61.----:"
        '
        'lParCfg_62
        '
        Me.lParCfg_62.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_62.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_62.Location = New System.Drawing.Point(511, 401)
        Me.lParCfg_62.Name = "lParCfg_62"
        Me.lParCfg_62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_62.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_62.TabIndex = 684
        Me.lParCfg_62.Text = "B62.----:"
        '
        'lParCfg_63
        '
        Me.lParCfg_63.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_63.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_63.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_63.Location = New System.Drawing.Point(511, 421)
        Me.lParCfg_63.Name = "lParCfg_63"
        Me.lParCfg_63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_63.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_63.TabIndex = 683
        Me.lParCfg_63.Text = "B63.----:"
        '
        'eParCfg_57
        '
        Me.eParCfg_57.AcceptsReturn = True
        Me.eParCfg_57.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_57.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_57.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_57.Location = New System.Drawing.Point(667, 300)
        Me.eParCfg_57.MaxLength = 4
        Me.eParCfg_57.Name = "eParCfg_57"
        Me.eParCfg_57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_57.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_57.TabIndex = 666
        Me.eParCfg_57.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_58
        '
        Me.eParCfg_58.AcceptsReturn = True
        Me.eParCfg_58.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_58.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_58.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_58.Location = New System.Drawing.Point(667, 320)
        Me.eParCfg_58.MaxLength = 4
        Me.eParCfg_58.Name = "eParCfg_58"
        Me.eParCfg_58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_58.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_58.TabIndex = 668
        Me.eParCfg_58.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_59
        '
        Me.eParCfg_59.AcceptsReturn = True
        Me.eParCfg_59.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_59.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_59.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_59.Location = New System.Drawing.Point(667, 340)
        Me.eParCfg_59.MaxLength = 4
        Me.eParCfg_59.Name = "eParCfg_59"
        Me.eParCfg_59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_59.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_59.TabIndex = 670
        Me.eParCfg_59.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_60
        '
        Me.eParCfg_60.AcceptsReturn = True
        Me.eParCfg_60.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_60.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_60.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_60.Location = New System.Drawing.Point(667, 360)
        Me.eParCfg_60.MaxLength = 4
        Me.eParCfg_60.Name = "eParCfg_60"
        Me.eParCfg_60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_60.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_60.TabIndex = 672
        Me.eParCfg_60.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_61
        '
        Me.eParCfg_61.AcceptsReturn = True
        Me.eParCfg_61.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_61.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_61.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_61.Location = New System.Drawing.Point(667, 380)
        Me.eParCfg_61.MaxLength = 4
        Me.eParCfg_61.Name = "eParCfg_61"
        Me.eParCfg_61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_61.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_61.TabIndex = 674
        Me.eParCfg_61.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_62
        '
        Me.eParCfg_62.AcceptsReturn = True
        Me.eParCfg_62.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_62.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_62.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_62.Location = New System.Drawing.Point(667, 400)
        Me.eParCfg_62.MaxLength = 4
        Me.eParCfg_62.Name = "eParCfg_62"
        Me.eParCfg_62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_62.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_62.TabIndex = 676
        Me.eParCfg_62.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_55
        '
        Me.eParCfg_55.AcceptsReturn = True
        Me.eParCfg_55.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_55.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_55.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_55.Location = New System.Drawing.Point(667, 260)
        Me.eParCfg_55.MaxLength = 4
        Me.eParCfg_55.Name = "eParCfg_55"
        Me.eParCfg_55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_55.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_55.TabIndex = 662
        Me.eParCfg_55.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_63
        '
        Me.eParCfg_63.AcceptsReturn = True
        Me.eParCfg_63.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_63.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_63.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_63.Location = New System.Drawing.Point(667, 420)
        Me.eParCfg_63.MaxLength = 4
        Me.eParCfg_63.Name = "eParCfg_63"
        Me.eParCfg_63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_63.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_63.TabIndex = 678
        Me.eParCfg_63.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_56
        '
        Me.eParCfg_56.AcceptsReturn = True
        Me.eParCfg_56.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_56.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_56.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_56.Location = New System.Drawing.Point(667, 280)
        Me.eParCfg_56.MaxLength = 4
        Me.eParCfg_56.Name = "eParCfg_56"
        Me.eParCfg_56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_56.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_56.TabIndex = 664
        Me.eParCfg_56.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_57
        '
        Me.cmdSetCfg_57.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_57.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_57.Location = New System.Drawing.Point(715, 300)
        Me.cmdSetCfg_57.Name = "cmdSetCfg_57"
        Me.cmdSetCfg_57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_57.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_57.TabIndex = 667
        Me.cmdSetCfg_57.Text = ">>"
        Me.cmdSetCfg_57.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_58
        '
        Me.cmdSetCfg_58.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_58.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_58.Location = New System.Drawing.Point(715, 320)
        Me.cmdSetCfg_58.Name = "cmdSetCfg_58"
        Me.cmdSetCfg_58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_58.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_58.TabIndex = 669
        Me.cmdSetCfg_58.Text = ">>"
        Me.cmdSetCfg_58.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_59
        '
        Me.cmdSetCfg_59.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_59.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_59.Location = New System.Drawing.Point(715, 340)
        Me.cmdSetCfg_59.Name = "cmdSetCfg_59"
        Me.cmdSetCfg_59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_59.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_59.TabIndex = 671
        Me.cmdSetCfg_59.Text = ">>"
        Me.cmdSetCfg_59.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_60
        '
        Me.cmdSetCfg_60.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_60.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_60.Location = New System.Drawing.Point(715, 360)
        Me.cmdSetCfg_60.Name = "cmdSetCfg_60"
        Me.cmdSetCfg_60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_60.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_60.TabIndex = 673
        Me.cmdSetCfg_60.Text = ">>"
        Me.cmdSetCfg_60.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_61
        '
        Me.cmdSetCfg_61.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_61.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_61.Location = New System.Drawing.Point(715, 380)
        Me.cmdSetCfg_61.Name = "cmdSetCfg_61"
        Me.cmdSetCfg_61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_61.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_61.TabIndex = 675
        Me.cmdSetCfg_61.Text = ">>"
        Me.cmdSetCfg_61.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_62
        '
        Me.cmdSetCfg_62.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_62.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_62.Location = New System.Drawing.Point(715, 400)
        Me.cmdSetCfg_62.Name = "cmdSetCfg_62"
        Me.cmdSetCfg_62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_62.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_62.TabIndex = 677
        Me.cmdSetCfg_62.Text = ">>"
        Me.cmdSetCfg_62.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_63
        '
        Me.cmdSetCfg_63.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_63.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_63.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_63.Location = New System.Drawing.Point(715, 420)
        Me.cmdSetCfg_63.Name = "cmdSetCfg_63"
        Me.cmdSetCfg_63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_63.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_63.TabIndex = 679
        Me.cmdSetCfg_63.Text = ">>"
        Me.cmdSetCfg_63.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_55
        '
        Me.cmdSetCfg_55.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_55.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_55.Location = New System.Drawing.Point(715, 260)
        Me.cmdSetCfg_55.Name = "cmdSetCfg_55"
        Me.cmdSetCfg_55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_55.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_55.TabIndex = 663
        Me.cmdSetCfg_55.Text = ">>"
        Me.cmdSetCfg_55.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_56
        '
        Me.cmdSetCfg_56.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_56.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_56.Location = New System.Drawing.Point(715, 280)
        Me.cmdSetCfg_56.Name = "cmdSetCfg_56"
        Me.cmdSetCfg_56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_56.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_56.TabIndex = 665
        Me.cmdSetCfg_56.Text = ">>"
        Me.cmdSetCfg_56.UseVisualStyleBackColor = False
        '
        'lParCfg_53
        '
        Me.lParCfg_53.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_53.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_53.Location = New System.Drawing.Point(511, 221)
        Me.lParCfg_53.Name = "lParCfg_53"
        Me.lParCfg_53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_53.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_53.TabIndex = 661
        Me.lParCfg_53.Text = "B53.----:"
        '
        'lParCfg_54
        '
        Me.lParCfg_54.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_54.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_54.Location = New System.Drawing.Point(511, 241)
        Me.lParCfg_54.Name = "lParCfg_54"
        Me.lParCfg_54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_54.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_54.TabIndex = 660
        Me.lParCfg_54.Text = "B54.----:"
        '
        'eParCfg_53
        '
        Me.eParCfg_53.AcceptsReturn = True
        Me.eParCfg_53.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_53.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_53.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_53.Location = New System.Drawing.Point(667, 220)
        Me.eParCfg_53.MaxLength = 4
        Me.eParCfg_53.Name = "eParCfg_53"
        Me.eParCfg_53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_53.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_53.TabIndex = 656
        Me.eParCfg_53.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_54
        '
        Me.eParCfg_54.AcceptsReturn = True
        Me.eParCfg_54.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_54.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_54.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_54.Location = New System.Drawing.Point(667, 240)
        Me.eParCfg_54.MaxLength = 4
        Me.eParCfg_54.Name = "eParCfg_54"
        Me.eParCfg_54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_54.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_54.TabIndex = 658
        Me.eParCfg_54.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_53
        '
        Me.cmdSetCfg_53.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_53.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_53.Location = New System.Drawing.Point(715, 220)
        Me.cmdSetCfg_53.Name = "cmdSetCfg_53"
        Me.cmdSetCfg_53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_53.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_53.TabIndex = 657
        Me.cmdSetCfg_53.Text = ">>"
        Me.cmdSetCfg_53.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_54
        '
        Me.cmdSetCfg_54.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_54.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_54.Location = New System.Drawing.Point(715, 240)
        Me.cmdSetCfg_54.Name = "cmdSetCfg_54"
        Me.cmdSetCfg_54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_54.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_54.TabIndex = 659
        Me.cmdSetCfg_54.Text = ">>"
        Me.cmdSetCfg_54.UseVisualStyleBackColor = False
        '
        'lParCfg_45
        '
        Me.lParCfg_45.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_45.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_45.Location = New System.Drawing.Point(511, 61)
        Me.lParCfg_45.Name = "lParCfg_45"
        Me.lParCfg_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_45.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_45.TabIndex = 653
        Me.lParCfg_45.Text = "B45.----:"
        '
        'lParCfg_43
        '
        Me.lParCfg_43.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_43.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_43.Location = New System.Drawing.Point(511, 22)
        Me.lParCfg_43.Name = "lParCfg_43"
        Me.lParCfg_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_43.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_43.TabIndex = 655
        Me.lParCfg_43.Text = "B43.----:"
        '
        'lParCfg_46
        '
        Me.lParCfg_46.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_46.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_46.Location = New System.Drawing.Point(511, 81)
        Me.lParCfg_46.Name = "lParCfg_46"
        Me.lParCfg_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_46.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_46.TabIndex = 652
        Me.lParCfg_46.Text = "B46.----:"
        '
        'lParCfg_47
        '
        Me.lParCfg_47.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_47.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_47.Location = New System.Drawing.Point(511, 101)
        Me.lParCfg_47.Name = "lParCfg_47"
        Me.lParCfg_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_47.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_47.TabIndex = 651
        Me.lParCfg_47.Text = "B47.----:"
        '
        'lParCfg_44
        '
        Me.lParCfg_44.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_44.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_44.Location = New System.Drawing.Point(511, 42)
        Me.lParCfg_44.Name = "lParCfg_44"
        Me.lParCfg_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_44.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_44.TabIndex = 654
        Me.lParCfg_44.Text = "B44.----:"
        '
        'lParCfg_48
        '
        Me.lParCfg_48.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_48.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_48.Location = New System.Drawing.Point(511, 121)
        Me.lParCfg_48.Name = "lParCfg_48"
        Me.lParCfg_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_48.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_48.TabIndex = 650
        Me.lParCfg_48.Text = "B48.----:"
        '
        'lParCfg_49
        '
        Me.lParCfg_49.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_49.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_49.Location = New System.Drawing.Point(511, 141)
        Me.lParCfg_49.Name = "lParCfg_49"
        Me.lParCfg_49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_49.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_49.TabIndex = 649
        Me.lParCfg_49.Text = "B49.----:"
        '
        'lParCfg_50
        '
        Me.lParCfg_50.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_50.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_50.Location = New System.Drawing.Point(511, 161)
        Me.lParCfg_50.Name = "lParCfg_50"
        Me.lParCfg_50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_50.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_50.TabIndex = 648
        Me.lParCfg_50.Text = "B50.----:"
        '
        'lParCfg_51
        '
        Me.lParCfg_51.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_51.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_51.Location = New System.Drawing.Point(511, 181)
        Me.lParCfg_51.Name = "lParCfg_51"
        Me.lParCfg_51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_51.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_51.TabIndex = 647
        Me.lParCfg_51.Text = "B51.----:"
        '
        'lParCfg_52
        '
        Me.lParCfg_52.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_52.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_52.Location = New System.Drawing.Point(511, 201)
        Me.lParCfg_52.Name = "lParCfg_52"
        Me.lParCfg_52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_52.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_52.TabIndex = 646
        Me.lParCfg_52.Text = "B52.----:"
        '
        'eParCfg_45
        '
        Me.eParCfg_45.AcceptsReturn = True
        Me.eParCfg_45.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_45.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_45.Location = New System.Drawing.Point(667, 60)
        Me.eParCfg_45.MaxLength = 4
        Me.eParCfg_45.Name = "eParCfg_45"
        Me.eParCfg_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_45.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_45.TabIndex = 630
        Me.eParCfg_45.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_46
        '
        Me.eParCfg_46.AcceptsReturn = True
        Me.eParCfg_46.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_46.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_46.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_46.Location = New System.Drawing.Point(667, 80)
        Me.eParCfg_46.MaxLength = 4
        Me.eParCfg_46.Name = "eParCfg_46"
        Me.eParCfg_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_46.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_46.TabIndex = 632
        Me.eParCfg_46.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_47
        '
        Me.eParCfg_47.AcceptsReturn = True
        Me.eParCfg_47.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_47.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_47.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_47.Location = New System.Drawing.Point(667, 100)
        Me.eParCfg_47.MaxLength = 4
        Me.eParCfg_47.Name = "eParCfg_47"
        Me.eParCfg_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_47.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_47.TabIndex = 634
        Me.eParCfg_47.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_48
        '
        Me.eParCfg_48.AcceptsReturn = True
        Me.eParCfg_48.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_48.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_48.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_48.Location = New System.Drawing.Point(667, 120)
        Me.eParCfg_48.MaxLength = 4
        Me.eParCfg_48.Name = "eParCfg_48"
        Me.eParCfg_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_48.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_48.TabIndex = 636
        Me.eParCfg_48.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_49
        '
        Me.eParCfg_49.AcceptsReturn = True
        Me.eParCfg_49.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_49.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_49.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_49.Location = New System.Drawing.Point(667, 140)
        Me.eParCfg_49.MaxLength = 4
        Me.eParCfg_49.Name = "eParCfg_49"
        Me.eParCfg_49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_49.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_49.TabIndex = 638
        Me.eParCfg_49.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_50
        '
        Me.eParCfg_50.AcceptsReturn = True
        Me.eParCfg_50.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_50.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_50.Location = New System.Drawing.Point(667, 160)
        Me.eParCfg_50.MaxLength = 4
        Me.eParCfg_50.Name = "eParCfg_50"
        Me.eParCfg_50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_50.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_50.TabIndex = 640
        Me.eParCfg_50.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_43
        '
        Me.eParCfg_43.AcceptsReturn = True
        Me.eParCfg_43.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_43.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_43.Location = New System.Drawing.Point(667, 20)
        Me.eParCfg_43.MaxLength = 4
        Me.eParCfg_43.Name = "eParCfg_43"
        Me.eParCfg_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_43.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_43.TabIndex = 626
        Me.eParCfg_43.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_51
        '
        Me.eParCfg_51.AcceptsReturn = True
        Me.eParCfg_51.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_51.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_51.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_51.Location = New System.Drawing.Point(667, 180)
        Me.eParCfg_51.MaxLength = 4
        Me.eParCfg_51.Name = "eParCfg_51"
        Me.eParCfg_51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_51.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_51.TabIndex = 642
        Me.eParCfg_51.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_52
        '
        Me.eParCfg_52.AcceptsReturn = True
        Me.eParCfg_52.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_52.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_52.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_52.Location = New System.Drawing.Point(667, 200)
        Me.eParCfg_52.MaxLength = 4
        Me.eParCfg_52.Name = "eParCfg_52"
        Me.eParCfg_52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_52.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_52.TabIndex = 644
        Me.eParCfg_52.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_44
        '
        Me.eParCfg_44.AcceptsReturn = True
        Me.eParCfg_44.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_44.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_44.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_44.Location = New System.Drawing.Point(667, 40)
        Me.eParCfg_44.MaxLength = 4
        Me.eParCfg_44.Name = "eParCfg_44"
        Me.eParCfg_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_44.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_44.TabIndex = 628
        Me.eParCfg_44.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_45
        '
        Me.cmdSetCfg_45.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_45.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_45.Location = New System.Drawing.Point(715, 60)
        Me.cmdSetCfg_45.Name = "cmdSetCfg_45"
        Me.cmdSetCfg_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_45.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_45.TabIndex = 631
        Me.cmdSetCfg_45.Text = ">>"
        Me.cmdSetCfg_45.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_46
        '
        Me.cmdSetCfg_46.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_46.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_46.Location = New System.Drawing.Point(715, 80)
        Me.cmdSetCfg_46.Name = "cmdSetCfg_46"
        Me.cmdSetCfg_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_46.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_46.TabIndex = 633
        Me.cmdSetCfg_46.Text = ">>"
        Me.cmdSetCfg_46.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_47
        '
        Me.cmdSetCfg_47.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_47.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_47.Location = New System.Drawing.Point(715, 100)
        Me.cmdSetCfg_47.Name = "cmdSetCfg_47"
        Me.cmdSetCfg_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_47.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_47.TabIndex = 635
        Me.cmdSetCfg_47.Text = ">>"
        Me.cmdSetCfg_47.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_48
        '
        Me.cmdSetCfg_48.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_48.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_48.Location = New System.Drawing.Point(715, 120)
        Me.cmdSetCfg_48.Name = "cmdSetCfg_48"
        Me.cmdSetCfg_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_48.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_48.TabIndex = 637
        Me.cmdSetCfg_48.Text = ">>"
        Me.cmdSetCfg_48.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_49
        '
        Me.cmdSetCfg_49.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_49.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_49.Location = New System.Drawing.Point(715, 140)
        Me.cmdSetCfg_49.Name = "cmdSetCfg_49"
        Me.cmdSetCfg_49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_49.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_49.TabIndex = 639
        Me.cmdSetCfg_49.Text = ">>"
        Me.cmdSetCfg_49.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_50
        '
        Me.cmdSetCfg_50.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_50.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_50.Location = New System.Drawing.Point(715, 160)
        Me.cmdSetCfg_50.Name = "cmdSetCfg_50"
        Me.cmdSetCfg_50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_50.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_50.TabIndex = 641
        Me.cmdSetCfg_50.Text = ">>"
        Me.cmdSetCfg_50.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_51
        '
        Me.cmdSetCfg_51.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_51.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_51.Location = New System.Drawing.Point(715, 180)
        Me.cmdSetCfg_51.Name = "cmdSetCfg_51"
        Me.cmdSetCfg_51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_51.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_51.TabIndex = 643
        Me.cmdSetCfg_51.Text = ">>"
        Me.cmdSetCfg_51.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_52
        '
        Me.cmdSetCfg_52.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_52.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_52.Location = New System.Drawing.Point(715, 200)
        Me.cmdSetCfg_52.Name = "cmdSetCfg_52"
        Me.cmdSetCfg_52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_52.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_52.TabIndex = 645
        Me.cmdSetCfg_52.Text = ">>"
        Me.cmdSetCfg_52.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_43
        '
        Me.cmdSetCfg_43.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_43.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_43.Location = New System.Drawing.Point(715, 20)
        Me.cmdSetCfg_43.Name = "cmdSetCfg_43"
        Me.cmdSetCfg_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_43.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_43.TabIndex = 627
        Me.cmdSetCfg_43.Text = ">>"
        Me.cmdSetCfg_43.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_44
        '
        Me.cmdSetCfg_44.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_44.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_44.Location = New System.Drawing.Point(715, 40)
        Me.cmdSetCfg_44.Name = "cmdSetCfg_44"
        Me.cmdSetCfg_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_44.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_44.TabIndex = 629
        Me.cmdSetCfg_44.Text = ">>"
        Me.cmdSetCfg_44.UseVisualStyleBackColor = False
        '
        'lParCfg_41
        '
        Me.lParCfg_41.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_41.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_41.Location = New System.Drawing.Point(262, 401)
        Me.lParCfg_41.Name = "lParCfg_41"
        Me.lParCfg_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_41.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_41.TabIndex = 625
        Me.lParCfg_41.Text = "B41.----:"
        '
        'lParCfg_42
        '
        Me.lParCfg_42.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_42.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_42.Location = New System.Drawing.Point(262, 421)
        Me.lParCfg_42.Name = "lParCfg_42"
        Me.lParCfg_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_42.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_42.TabIndex = 624
        Me.lParCfg_42.Text = "B42.----:"
        '
        'eParCfg_41
        '
        Me.eParCfg_41.AcceptsReturn = True
        Me.eParCfg_41.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_41.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_41.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_41.Location = New System.Drawing.Point(418, 400)
        Me.eParCfg_41.MaxLength = 4
        Me.eParCfg_41.Name = "eParCfg_41"
        Me.eParCfg_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_41.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_41.TabIndex = 620
        Me.eParCfg_41.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_42
        '
        Me.eParCfg_42.AcceptsReturn = True
        Me.eParCfg_42.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_42.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_42.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_42.Location = New System.Drawing.Point(418, 420)
        Me.eParCfg_42.MaxLength = 4
        Me.eParCfg_42.Name = "eParCfg_42"
        Me.eParCfg_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_42.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_42.TabIndex = 622
        Me.eParCfg_42.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_41
        '
        Me.cmdSetCfg_41.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_41.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_41.Location = New System.Drawing.Point(466, 400)
        Me.cmdSetCfg_41.Name = "cmdSetCfg_41"
        Me.cmdSetCfg_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_41.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_41.TabIndex = 621
        Me.cmdSetCfg_41.Text = ">>"
        Me.cmdSetCfg_41.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_42
        '
        Me.cmdSetCfg_42.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_42.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_42.Location = New System.Drawing.Point(466, 420)
        Me.cmdSetCfg_42.Name = "cmdSetCfg_42"
        Me.cmdSetCfg_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_42.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_42.TabIndex = 623
        Me.cmdSetCfg_42.Text = ">>"
        Me.cmdSetCfg_42.UseVisualStyleBackColor = False
        '
        'eParCfg_04
        '
        Me.eParCfg_04.AcceptsReturn = True
        Me.eParCfg_04.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_04.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_04.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_04.Location = New System.Drawing.Point(169, 80)
        Me.eParCfg_04.MaxLength = 4
        Me.eParCfg_04.Name = "eParCfg_04"
        Me.eParCfg_04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_04.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_04.TabIndex = 506
        Me.eParCfg_04.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_10
        '
        Me.cmdSetCfg_10.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_10.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_10.Location = New System.Drawing.Point(217, 200)
        Me.cmdSetCfg_10.Name = "cmdSetCfg_10"
        Me.cmdSetCfg_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_10.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_10.TabIndex = 519
        Me.cmdSetCfg_10.Text = ">>"
        Me.cmdSetCfg_10.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_09
        '
        Me.cmdSetCfg_09.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_09.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_09.Location = New System.Drawing.Point(217, 180)
        Me.cmdSetCfg_09.Name = "cmdSetCfg_09"
        Me.cmdSetCfg_09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_09.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_09.TabIndex = 517
        Me.cmdSetCfg_09.Text = ">>"
        Me.cmdSetCfg_09.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_08
        '
        Me.cmdSetCfg_08.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_08.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_08.Location = New System.Drawing.Point(217, 160)
        Me.cmdSetCfg_08.Name = "cmdSetCfg_08"
        Me.cmdSetCfg_08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_08.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_08.TabIndex = 515
        Me.cmdSetCfg_08.Text = ">>"
        Me.cmdSetCfg_08.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_07
        '
        Me.cmdSetCfg_07.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_07.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_07.Location = New System.Drawing.Point(217, 140)
        Me.cmdSetCfg_07.Name = "cmdSetCfg_07"
        Me.cmdSetCfg_07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_07.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_07.TabIndex = 513
        Me.cmdSetCfg_07.Text = ">>"
        Me.cmdSetCfg_07.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_06
        '
        Me.cmdSetCfg_06.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_06.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_06.Location = New System.Drawing.Point(217, 120)
        Me.cmdSetCfg_06.Name = "cmdSetCfg_06"
        Me.cmdSetCfg_06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_06.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_06.TabIndex = 511
        Me.cmdSetCfg_06.Text = ">>"
        Me.cmdSetCfg_06.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_05
        '
        Me.cmdSetCfg_05.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_05.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_05.Location = New System.Drawing.Point(217, 100)
        Me.cmdSetCfg_05.Name = "cmdSetCfg_05"
        Me.cmdSetCfg_05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_05.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_05.TabIndex = 509
        Me.cmdSetCfg_05.Text = ">>"
        Me.cmdSetCfg_05.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_04
        '
        Me.cmdSetCfg_04.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_04.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_04.Location = New System.Drawing.Point(217, 80)
        Me.cmdSetCfg_04.Name = "cmdSetCfg_04"
        Me.cmdSetCfg_04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_04.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_04.TabIndex = 507
        Me.cmdSetCfg_04.Text = ">>"
        Me.cmdSetCfg_04.UseVisualStyleBackColor = False
        '
        'lParCfg_33
        '
        Me.lParCfg_33.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_33.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_33.Location = New System.Drawing.Point(262, 241)
        Me.lParCfg_33.Name = "lParCfg_33"
        Me.lParCfg_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_33.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_33.TabIndex = 608
        Me.lParCfg_33.Text = "B33. ----:"
        '
        'lParCfg_31
        '
        Me.lParCfg_31.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_31.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_31.Location = New System.Drawing.Point(262, 202)
        Me.lParCfg_31.Name = "lParCfg_31"
        Me.lParCfg_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_31.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_31.TabIndex = 619
        Me.lParCfg_31.Text = "B31. ----:"
        '
        'lParCfg_34
        '
        Me.lParCfg_34.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_34.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_34.Location = New System.Drawing.Point(262, 261)
        Me.lParCfg_34.Name = "lParCfg_34"
        Me.lParCfg_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_34.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_34.TabIndex = 607
        Me.lParCfg_34.Text = "B34. ----:"
        '
        'lParCfg_21
        '
        Me.lParCfg_21.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_21.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_21.Location = New System.Drawing.Point(14, 421)
        Me.lParCfg_21.Name = "lParCfg_21"
        Me.lParCfg_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_21.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_21.TabIndex = 580
        Me.lParCfg_21.Text = "B21. ----:"
        '
        'lParCfg_35
        '
        Me.lParCfg_35.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_35.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_35.Location = New System.Drawing.Point(262, 281)
        Me.lParCfg_35.Name = "lParCfg_35"
        Me.lParCfg_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_35.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_35.TabIndex = 606
        Me.lParCfg_35.Text = "B35.----:"
        '
        'lParCfg_32
        '
        Me.lParCfg_32.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_32.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_32.Location = New System.Drawing.Point(262, 222)
        Me.lParCfg_32.Name = "lParCfg_32"
        Me.lParCfg_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_32.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_32.TabIndex = 609
        Me.lParCfg_32.Text = "B32. ----:"
        '
        'lParCfg_36
        '
        Me.lParCfg_36.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_36.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_36.Location = New System.Drawing.Point(262, 301)
        Me.lParCfg_36.Name = "lParCfg_36"
        Me.lParCfg_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_36.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_36.TabIndex = 605
        Me.lParCfg_36.Text = "B36.----:"
        '
        'lParCfg_17
        '
        Me.lParCfg_17.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_17.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_17.Location = New System.Drawing.Point(14, 343)
        Me.lParCfg_17.Name = "lParCfg_17"
        Me.lParCfg_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_17.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_17.TabIndex = 584
        Me.lParCfg_17.Text = "B17.----:"
        '
        'lParCfg_37
        '
        Me.lParCfg_37.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_37.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_37.Location = New System.Drawing.Point(262, 321)
        Me.lParCfg_37.Name = "lParCfg_37"
        Me.lParCfg_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_37.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_37.TabIndex = 604
        Me.lParCfg_37.Text = "B37.----:"
        '
        'lParCfg_22
        '
        Me.lParCfg_22.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_22.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_22.Location = New System.Drawing.Point(262, 22)
        Me.lParCfg_22.Name = "lParCfg_22"
        Me.lParCfg_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_22.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_22.TabIndex = 610
        Me.lParCfg_22.Text = "B22.----:"
        '
        'lParCfg_38
        '
        Me.lParCfg_38.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_38.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_38.Location = New System.Drawing.Point(262, 341)
        Me.lParCfg_38.Name = "lParCfg_38"
        Me.lParCfg_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_38.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_38.TabIndex = 603
        Me.lParCfg_38.Text = "B38.----:"
        '
        'lParCfg_11
        '
        Me.lParCfg_11.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_11.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_11.Location = New System.Drawing.Point(14, 222)
        Me.lParCfg_11.Name = "lParCfg_11"
        Me.lParCfg_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_11.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_11.TabIndex = 590
        Me.lParCfg_11.Text = "B11. ----:"
        '
        'lParCfg_39
        '
        Me.lParCfg_39.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_39.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_39.Location = New System.Drawing.Point(262, 361)
        Me.lParCfg_39.Name = "lParCfg_39"
        Me.lParCfg_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_39.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_39.TabIndex = 602
        Me.lParCfg_39.Text = "B39.----:"
        '
        'lParCfg_23
        '
        Me.lParCfg_23.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_23.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_23.Location = New System.Drawing.Point(262, 42)
        Me.lParCfg_23.Name = "lParCfg_23"
        Me.lParCfg_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_23.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_23.TabIndex = 611
        Me.lParCfg_23.Text = "B23.----:"
        '
        'lParCfg_40
        '
        Me.lParCfg_40.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_40.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_40.Location = New System.Drawing.Point(262, 381)
        Me.lParCfg_40.Name = "lParCfg_40"
        Me.lParCfg_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_40.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_40.TabIndex = 601
        Me.lParCfg_40.Text = "B40.----:"
        '
        'lParCfg_18
        '
        Me.lParCfg_18.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_18.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_18.Location = New System.Drawing.Point(14, 363)
        Me.lParCfg_18.Name = "lParCfg_18"
        Me.lParCfg_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_18.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_18.TabIndex = 583
        Me.lParCfg_18.Text = "B18.----:"
        '
        'eParCfg_33
        '
        Me.eParCfg_33.AcceptsReturn = True
        Me.eParCfg_33.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_33.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_33.Location = New System.Drawing.Point(418, 240)
        Me.eParCfg_33.MaxLength = 4
        Me.eParCfg_33.Name = "eParCfg_33"
        Me.eParCfg_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_33.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_33.TabIndex = 564
        Me.eParCfg_33.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_34
        '
        Me.eParCfg_34.AcceptsReturn = True
        Me.eParCfg_34.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_34.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_34.Location = New System.Drawing.Point(418, 260)
        Me.eParCfg_34.MaxLength = 4
        Me.eParCfg_34.Name = "eParCfg_34"
        Me.eParCfg_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_34.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_34.TabIndex = 566
        Me.eParCfg_34.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_24
        '
        Me.lParCfg_24.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_24.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_24.Location = New System.Drawing.Point(262, 62)
        Me.lParCfg_24.Name = "lParCfg_24"
        Me.lParCfg_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_24.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_24.TabIndex = 612
        Me.lParCfg_24.Text = "B24.----:"
        '
        'eParCfg_35
        '
        Me.eParCfg_35.AcceptsReturn = True
        Me.eParCfg_35.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_35.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_35.Location = New System.Drawing.Point(418, 280)
        Me.eParCfg_35.MaxLength = 4
        Me.eParCfg_35.Name = "eParCfg_35"
        Me.eParCfg_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_35.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_35.TabIndex = 568
        Me.eParCfg_35.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_01
        '
        Me.lParCfg_01.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_01.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_01.Location = New System.Drawing.Point(14, 22)
        Me.lParCfg_01.Name = "lParCfg_01"
        Me.lParCfg_01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_01.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_01.TabIndex = 591
        Me.lParCfg_01.Text = "B1.----:"
        '
        'eParCfg_36
        '
        Me.eParCfg_36.AcceptsReturn = True
        Me.eParCfg_36.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_36.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_36.Location = New System.Drawing.Point(418, 300)
        Me.eParCfg_36.MaxLength = 4
        Me.eParCfg_36.Name = "eParCfg_36"
        Me.eParCfg_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_36.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_36.TabIndex = 570
        Me.eParCfg_36.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_25
        '
        Me.lParCfg_25.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_25.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_25.Location = New System.Drawing.Point(262, 82)
        Me.lParCfg_25.Name = "lParCfg_25"
        Me.lParCfg_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_25.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_25.TabIndex = 613
        Me.lParCfg_25.Text = "B25.----:"
        '
        'eParCfg_37
        '
        Me.eParCfg_37.AcceptsReturn = True
        Me.eParCfg_37.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_37.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_37.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_37.Location = New System.Drawing.Point(418, 320)
        Me.eParCfg_37.MaxLength = 4
        Me.eParCfg_37.Name = "eParCfg_37"
        Me.eParCfg_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_37.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_37.TabIndex = 572
        Me.eParCfg_37.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_19
        '
        Me.lParCfg_19.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_19.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_19.Location = New System.Drawing.Point(14, 381)
        Me.lParCfg_19.Name = "lParCfg_19"
        Me.lParCfg_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_19.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_19.TabIndex = 582
        Me.lParCfg_19.Text = "B19.----:"
        '
        'eParCfg_38
        '
        Me.eParCfg_38.AcceptsReturn = True
        Me.eParCfg_38.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_38.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_38.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_38.Location = New System.Drawing.Point(418, 340)
        Me.eParCfg_38.MaxLength = 4
        Me.eParCfg_38.Name = "eParCfg_38"
        Me.eParCfg_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_38.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_38.TabIndex = 574
        Me.eParCfg_38.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_31
        '
        Me.eParCfg_31.AcceptsReturn = True
        Me.eParCfg_31.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_31.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_31.Location = New System.Drawing.Point(418, 200)
        Me.eParCfg_31.MaxLength = 4
        Me.eParCfg_31.Name = "eParCfg_31"
        Me.eParCfg_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_31.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_31.TabIndex = 560
        Me.eParCfg_31.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_39
        '
        Me.eParCfg_39.AcceptsReturn = True
        Me.eParCfg_39.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_39.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_39.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_39.Location = New System.Drawing.Point(418, 360)
        Me.eParCfg_39.MaxLength = 4
        Me.eParCfg_39.Name = "eParCfg_39"
        Me.eParCfg_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_39.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_39.TabIndex = 576
        Me.eParCfg_39.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_26
        '
        Me.lParCfg_26.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_26.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_26.Location = New System.Drawing.Point(262, 102)
        Me.lParCfg_26.Name = "lParCfg_26"
        Me.lParCfg_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_26.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_26.TabIndex = 614
        Me.lParCfg_26.Text = "B26.----:"
        '
        'eParCfg_40
        '
        Me.eParCfg_40.AcceptsReturn = True
        Me.eParCfg_40.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_40.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_40.Location = New System.Drawing.Point(418, 380)
        Me.eParCfg_40.MaxLength = 4
        Me.eParCfg_40.Name = "eParCfg_40"
        Me.eParCfg_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_40.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_40.TabIndex = 578
        Me.eParCfg_40.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_32
        '
        Me.eParCfg_32.AcceptsReturn = True
        Me.eParCfg_32.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_32.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_32.Location = New System.Drawing.Point(418, 220)
        Me.eParCfg_32.MaxLength = 4
        Me.eParCfg_32.Name = "eParCfg_32"
        Me.eParCfg_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_32.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_32.TabIndex = 562
        Me.eParCfg_32.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_33
        '
        Me.cmdSetCfg_33.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_33.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_33.Location = New System.Drawing.Point(466, 240)
        Me.cmdSetCfg_33.Name = "cmdSetCfg_33"
        Me.cmdSetCfg_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_33.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_33.TabIndex = 565
        Me.cmdSetCfg_33.Text = ">>"
        Me.cmdSetCfg_33.UseVisualStyleBackColor = False
        '
        'lParCfg_12
        '
        Me.lParCfg_12.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_12.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_12.Location = New System.Drawing.Point(14, 242)
        Me.lParCfg_12.Name = "lParCfg_12"
        Me.lParCfg_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_12.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_12.TabIndex = 589
        Me.lParCfg_12.Text = "B12. ----:"
        '
        'cmdSetCfg_34
        '
        Me.cmdSetCfg_34.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_34.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_34.Location = New System.Drawing.Point(466, 260)
        Me.cmdSetCfg_34.Name = "cmdSetCfg_34"
        Me.cmdSetCfg_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_34.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_34.TabIndex = 567
        Me.cmdSetCfg_34.Text = ">>"
        Me.cmdSetCfg_34.UseVisualStyleBackColor = False
        '
        'lParCfg_27
        '
        Me.lParCfg_27.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_27.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_27.Location = New System.Drawing.Point(262, 122)
        Me.lParCfg_27.Name = "lParCfg_27"
        Me.lParCfg_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_27.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_27.TabIndex = 615
        Me.lParCfg_27.Text = "B27.----:"
        '
        'cmdSetCfg_35
        '
        Me.cmdSetCfg_35.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_35.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_35.Location = New System.Drawing.Point(466, 280)
        Me.cmdSetCfg_35.Name = "cmdSetCfg_35"
        Me.cmdSetCfg_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_35.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_35.TabIndex = 569
        Me.cmdSetCfg_35.Text = ">>"
        Me.cmdSetCfg_35.UseVisualStyleBackColor = False
        '
        'lParCfg_20
        '
        Me.lParCfg_20.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_20.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_20.Location = New System.Drawing.Point(14, 401)
        Me.lParCfg_20.Name = "lParCfg_20"
        Me.lParCfg_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_20.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_20.TabIndex = 581
        Me.lParCfg_20.Text = "B20.----:"
        '
        'cmdSetCfg_36
        '
        Me.cmdSetCfg_36.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_36.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_36.Location = New System.Drawing.Point(466, 300)
        Me.cmdSetCfg_36.Name = "cmdSetCfg_36"
        Me.cmdSetCfg_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_36.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_36.TabIndex = 571
        Me.cmdSetCfg_36.Text = ">>"
        Me.cmdSetCfg_36.UseVisualStyleBackColor = False
        '
        'lParCfg_28
        '
        Me.lParCfg_28.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_28.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_28.Location = New System.Drawing.Point(262, 142)
        Me.lParCfg_28.Name = "lParCfg_28"
        Me.lParCfg_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_28.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_28.TabIndex = 616
        Me.lParCfg_28.Text = "B28.----:"
        '
        'cmdSetCfg_37
        '
        Me.cmdSetCfg_37.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_37.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_37.Location = New System.Drawing.Point(466, 320)
        Me.cmdSetCfg_37.Name = "cmdSetCfg_37"
        Me.cmdSetCfg_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_37.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_37.TabIndex = 573
        Me.cmdSetCfg_37.Text = ">>"
        Me.cmdSetCfg_37.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_03
        '
        Me.cmdSetCfg_03.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_03.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_03.Location = New System.Drawing.Point(217, 60)
        Me.cmdSetCfg_03.Name = "cmdSetCfg_03"
        Me.cmdSetCfg_03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_03.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_03.TabIndex = 505
        Me.cmdSetCfg_03.Text = ">>"
        Me.cmdSetCfg_03.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_38
        '
        Me.cmdSetCfg_38.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_38.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_38.Location = New System.Drawing.Point(466, 340)
        Me.cmdSetCfg_38.Name = "cmdSetCfg_38"
        Me.cmdSetCfg_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_38.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_38.TabIndex = 575
        Me.cmdSetCfg_38.Text = ">>"
        Me.cmdSetCfg_38.UseVisualStyleBackColor = False
        '
        'lParCfg_29
        '
        Me.lParCfg_29.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_29.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_29.Location = New System.Drawing.Point(262, 162)
        Me.lParCfg_29.Name = "lParCfg_29"
        Me.lParCfg_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_29.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_29.TabIndex = 617
        Me.lParCfg_29.Text = "B29. ----:"
        '
        'cmdSetCfg_39
        '
        Me.cmdSetCfg_39.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_39.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_39.Location = New System.Drawing.Point(466, 360)
        Me.cmdSetCfg_39.Name = "cmdSetCfg_39"
        Me.cmdSetCfg_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_39.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_39.TabIndex = 577
        Me.cmdSetCfg_39.Text = ">>"
        Me.cmdSetCfg_39.UseVisualStyleBackColor = False
        '
        'lParCfg_13
        '
        Me.lParCfg_13.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_13.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_13.Location = New System.Drawing.Point(14, 262)
        Me.lParCfg_13.Name = "lParCfg_13"
        Me.lParCfg_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_13.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_13.TabIndex = 588
        Me.lParCfg_13.Text = "B13. ----:"
        '
        'cmdSetCfg_40
        '
        Me.cmdSetCfg_40.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_40.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_40.Location = New System.Drawing.Point(466, 380)
        Me.cmdSetCfg_40.Name = "cmdSetCfg_40"
        Me.cmdSetCfg_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_40.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_40.TabIndex = 579
        Me.cmdSetCfg_40.Text = ">>"
        Me.cmdSetCfg_40.UseVisualStyleBackColor = False
        '
        'lParCfg_30
        '
        Me.lParCfg_30.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_30.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_30.Location = New System.Drawing.Point(262, 182)
        Me.lParCfg_30.Name = "lParCfg_30"
        Me.lParCfg_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_30.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_30.TabIndex = 618
        Me.lParCfg_30.Text = "B30. ----:"
        '
        'cmdSetCfg_31
        '
        Me.cmdSetCfg_31.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_31.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_31.Location = New System.Drawing.Point(466, 200)
        Me.cmdSetCfg_31.Name = "cmdSetCfg_31"
        Me.cmdSetCfg_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_31.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_31.TabIndex = 561
        Me.cmdSetCfg_31.Text = ">>"
        Me.cmdSetCfg_31.UseVisualStyleBackColor = False
        '
        'lParCfg_02
        '
        Me.lParCfg_02.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_02.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_02.Location = New System.Drawing.Point(14, 42)
        Me.lParCfg_02.Name = "lParCfg_02"
        Me.lParCfg_02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_02.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_02.TabIndex = 592
        Me.lParCfg_02.Text = "B2.----:"
        '
        'cmdSetCfg_32
        '
        Me.cmdSetCfg_32.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_32.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_32.Location = New System.Drawing.Point(466, 220)
        Me.cmdSetCfg_32.Name = "cmdSetCfg_32"
        Me.cmdSetCfg_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_32.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_32.TabIndex = 563
        Me.cmdSetCfg_32.Text = ">>"
        Me.cmdSetCfg_32.UseVisualStyleBackColor = False
        '
        'lParCfg_14
        '
        Me.lParCfg_14.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_14.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_14.Location = New System.Drawing.Point(14, 282)
        Me.lParCfg_14.Name = "lParCfg_14"
        Me.lParCfg_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_14.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_14.TabIndex = 587
        Me.lParCfg_14.Text = "B14.----:"
        '
        'cmdSetCfg_02
        '
        Me.cmdSetCfg_02.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_02.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_02.Location = New System.Drawing.Point(217, 40)
        Me.cmdSetCfg_02.Name = "cmdSetCfg_02"
        Me.cmdSetCfg_02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_02.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_02.TabIndex = 503
        Me.cmdSetCfg_02.Text = ">>"
        Me.cmdSetCfg_02.UseVisualStyleBackColor = False
        '
        'lParCfg_15
        '
        Me.lParCfg_15.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_15.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_15.Location = New System.Drawing.Point(14, 303)
        Me.lParCfg_15.Name = "lParCfg_15"
        Me.lParCfg_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_15.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_15.TabIndex = 586
        Me.lParCfg_15.Text = "B15.----:"
        '
        'lParCfg_03
        '
        Me.lParCfg_03.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_03.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_03.Location = New System.Drawing.Point(14, 62)
        Me.lParCfg_03.Name = "lParCfg_03"
        Me.lParCfg_03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_03.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_03.TabIndex = 593
        Me.lParCfg_03.Text = "B3.----:"
        '
        'lParCfg_16
        '
        Me.lParCfg_16.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_16.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_16.Location = New System.Drawing.Point(14, 323)
        Me.lParCfg_16.Name = "lParCfg_16"
        Me.lParCfg_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_16.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_16.TabIndex = 585
        Me.lParCfg_16.Text = "B16.----:"
        '
        'cmdSetCfg_01
        '
        Me.cmdSetCfg_01.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_01.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_01.Location = New System.Drawing.Point(217, 20)
        Me.cmdSetCfg_01.Name = "cmdSetCfg_01"
        Me.cmdSetCfg_01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_01.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_01.TabIndex = 501
        Me.cmdSetCfg_01.Text = ">>"
        Me.cmdSetCfg_01.UseVisualStyleBackColor = False
        '
        'lParCfg_04
        '
        Me.lParCfg_04.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_04.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_04.Location = New System.Drawing.Point(14, 82)
        Me.lParCfg_04.Name = "lParCfg_04"
        Me.lParCfg_04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_04.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_04.TabIndex = 594
        Me.lParCfg_04.Text = "B4.----:"
        '
        'eParCfg_10
        '
        Me.eParCfg_10.AcceptsReturn = True
        Me.eParCfg_10.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_10.Location = New System.Drawing.Point(169, 200)
        Me.eParCfg_10.MaxLength = 4
        Me.eParCfg_10.Name = "eParCfg_10"
        Me.eParCfg_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_10.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_10.TabIndex = 518
        Me.eParCfg_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_05
        '
        Me.lParCfg_05.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_05.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_05.Location = New System.Drawing.Point(14, 102)
        Me.lParCfg_05.Name = "lParCfg_05"
        Me.lParCfg_05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_05.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_05.TabIndex = 595
        Me.lParCfg_05.Text = "B5.----:"
        '
        'eParCfg_09
        '
        Me.eParCfg_09.AcceptsReturn = True
        Me.eParCfg_09.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_09.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_09.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_09.Location = New System.Drawing.Point(169, 180)
        Me.eParCfg_09.MaxLength = 4
        Me.eParCfg_09.Name = "eParCfg_09"
        Me.eParCfg_09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_09.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_09.TabIndex = 516
        Me.eParCfg_09.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_21
        '
        Me.eParCfg_21.AcceptsReturn = True
        Me.eParCfg_21.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_21.Location = New System.Drawing.Point(170, 420)
        Me.eParCfg_21.MaxLength = 4
        Me.eParCfg_21.Name = "eParCfg_21"
        Me.eParCfg_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_21.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_21.TabIndex = 540
        Me.eParCfg_21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_06
        '
        Me.lParCfg_06.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_06.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_06.Location = New System.Drawing.Point(14, 122)
        Me.lParCfg_06.Name = "lParCfg_06"
        Me.lParCfg_06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_06.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_06.TabIndex = 596
        Me.lParCfg_06.Text = "B6.----:"
        '
        'eParCfg_22
        '
        Me.eParCfg_22.AcceptsReturn = True
        Me.eParCfg_22.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_22.Location = New System.Drawing.Point(418, 20)
        Me.eParCfg_22.MaxLength = 4
        Me.eParCfg_22.Name = "eParCfg_22"
        Me.eParCfg_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_22.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_22.TabIndex = 542
        Me.eParCfg_22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_08
        '
        Me.eParCfg_08.AcceptsReturn = True
        Me.eParCfg_08.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_08.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_08.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_08.Location = New System.Drawing.Point(169, 160)
        Me.eParCfg_08.MaxLength = 4
        Me.eParCfg_08.Name = "eParCfg_08"
        Me.eParCfg_08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_08.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_08.TabIndex = 514
        Me.eParCfg_08.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_23
        '
        Me.eParCfg_23.AcceptsReturn = True
        Me.eParCfg_23.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_23.Location = New System.Drawing.Point(418, 40)
        Me.eParCfg_23.MaxLength = 4
        Me.eParCfg_23.Name = "eParCfg_23"
        Me.eParCfg_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_23.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_23.TabIndex = 544
        Me.eParCfg_23.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_07
        '
        Me.lParCfg_07.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_07.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_07.Location = New System.Drawing.Point(14, 142)
        Me.lParCfg_07.Name = "lParCfg_07"
        Me.lParCfg_07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_07.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_07.TabIndex = 597
        Me.lParCfg_07.Text = "B7.----:"
        '
        'eParCfg_24
        '
        Me.eParCfg_24.AcceptsReturn = True
        Me.eParCfg_24.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_24.Location = New System.Drawing.Point(418, 60)
        Me.eParCfg_24.MaxLength = 4
        Me.eParCfg_24.Name = "eParCfg_24"
        Me.eParCfg_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_24.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_24.TabIndex = 546
        Me.eParCfg_24.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_07
        '
        Me.eParCfg_07.AcceptsReturn = True
        Me.eParCfg_07.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_07.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_07.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_07.Location = New System.Drawing.Point(169, 140)
        Me.eParCfg_07.MaxLength = 4
        Me.eParCfg_07.Name = "eParCfg_07"
        Me.eParCfg_07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_07.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_07.TabIndex = 512
        Me.eParCfg_07.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_25
        '
        Me.eParCfg_25.AcceptsReturn = True
        Me.eParCfg_25.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_25.Location = New System.Drawing.Point(418, 80)
        Me.eParCfg_25.MaxLength = 4
        Me.eParCfg_25.Name = "eParCfg_25"
        Me.eParCfg_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_25.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_25.TabIndex = 548
        Me.eParCfg_25.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_08
        '
        Me.lParCfg_08.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_08.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_08.Location = New System.Drawing.Point(14, 162)
        Me.lParCfg_08.Name = "lParCfg_08"
        Me.lParCfg_08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_08.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_08.TabIndex = 598
        Me.lParCfg_08.Text = "B8. ----:"
        '
        'eParCfg_26
        '
        Me.eParCfg_26.AcceptsReturn = True
        Me.eParCfg_26.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_26.Location = New System.Drawing.Point(418, 100)
        Me.eParCfg_26.MaxLength = 4
        Me.eParCfg_26.Name = "eParCfg_26"
        Me.eParCfg_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_26.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_26.TabIndex = 550
        Me.eParCfg_26.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_06
        '
        Me.eParCfg_06.AcceptsReturn = True
        Me.eParCfg_06.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_06.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_06.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_06.Location = New System.Drawing.Point(169, 120)
        Me.eParCfg_06.MaxLength = 4
        Me.eParCfg_06.Name = "eParCfg_06"
        Me.eParCfg_06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_06.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_06.TabIndex = 510
        Me.eParCfg_06.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_27
        '
        Me.eParCfg_27.AcceptsReturn = True
        Me.eParCfg_27.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_27.Location = New System.Drawing.Point(418, 120)
        Me.eParCfg_27.MaxLength = 4
        Me.eParCfg_27.Name = "eParCfg_27"
        Me.eParCfg_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_27.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_27.TabIndex = 552
        Me.eParCfg_27.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_09
        '
        Me.lParCfg_09.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_09.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_09.Location = New System.Drawing.Point(14, 182)
        Me.lParCfg_09.Name = "lParCfg_09"
        Me.lParCfg_09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_09.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_09.TabIndex = 599
        Me.lParCfg_09.Text = "B9. ----:"
        '
        'eParCfg_28
        '
        Me.eParCfg_28.AcceptsReturn = True
        Me.eParCfg_28.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_28.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_28.Location = New System.Drawing.Point(418, 140)
        Me.eParCfg_28.MaxLength = 4
        Me.eParCfg_28.Name = "eParCfg_28"
        Me.eParCfg_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_28.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_28.TabIndex = 554
        Me.eParCfg_28.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_05
        '
        Me.eParCfg_05.AcceptsReturn = True
        Me.eParCfg_05.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_05.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_05.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_05.Location = New System.Drawing.Point(169, 100)
        Me.eParCfg_05.MaxLength = 4
        Me.eParCfg_05.Name = "eParCfg_05"
        Me.eParCfg_05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_05.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_05.TabIndex = 508
        Me.eParCfg_05.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_29
        '
        Me.eParCfg_29.AcceptsReturn = True
        Me.eParCfg_29.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_29.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_29.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_29.Location = New System.Drawing.Point(418, 160)
        Me.eParCfg_29.MaxLength = 4
        Me.eParCfg_29.Name = "eParCfg_29"
        Me.eParCfg_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_29.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_29.TabIndex = 556
        Me.eParCfg_29.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_17
        '
        Me.eParCfg_17.AcceptsReturn = True
        Me.eParCfg_17.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_17.Location = New System.Drawing.Point(170, 340)
        Me.eParCfg_17.MaxLength = 4
        Me.eParCfg_17.Name = "eParCfg_17"
        Me.eParCfg_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_17.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_17.TabIndex = 532
        Me.eParCfg_17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_30
        '
        Me.eParCfg_30.AcceptsReturn = True
        Me.eParCfg_30.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_30.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_30.Location = New System.Drawing.Point(418, 180)
        Me.eParCfg_30.MaxLength = 4
        Me.eParCfg_30.Name = "eParCfg_30"
        Me.eParCfg_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_30.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_30.TabIndex = 558
        Me.eParCfg_30.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lParCfg_10
        '
        Me.lParCfg_10.BackColor = System.Drawing.SystemColors.Control
        Me.lParCfg_10.Cursor = System.Windows.Forms.Cursors.Default
        Me.lParCfg_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lParCfg_10.Location = New System.Drawing.Point(14, 202)
        Me.lParCfg_10.Name = "lParCfg_10"
        Me.lParCfg_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lParCfg_10.Size = New System.Drawing.Size(155, 17)
        Me.lParCfg_10.TabIndex = 600
        Me.lParCfg_10.Text = "B10. ----:"
        '
        'eParCfg_18
        '
        Me.eParCfg_18.AcceptsReturn = True
        Me.eParCfg_18.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_18.Location = New System.Drawing.Point(170, 360)
        Me.eParCfg_18.MaxLength = 4
        Me.eParCfg_18.Name = "eParCfg_18"
        Me.eParCfg_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_18.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_18.TabIndex = 534
        Me.eParCfg_18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_03
        '
        Me.eParCfg_03.AcceptsReturn = True
        Me.eParCfg_03.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_03.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_03.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_03.Location = New System.Drawing.Point(169, 60)
        Me.eParCfg_03.MaxLength = 4
        Me.eParCfg_03.Name = "eParCfg_03"
        Me.eParCfg_03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_03.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_03.TabIndex = 504
        Me.eParCfg_03.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_19
        '
        Me.eParCfg_19.AcceptsReturn = True
        Me.eParCfg_19.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_19.Location = New System.Drawing.Point(170, 380)
        Me.eParCfg_19.MaxLength = 4
        Me.eParCfg_19.Name = "eParCfg_19"
        Me.eParCfg_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_19.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_19.TabIndex = 536
        Me.eParCfg_19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_02
        '
        Me.eParCfg_02.AcceptsReturn = True
        Me.eParCfg_02.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_02.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_02.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_02.Location = New System.Drawing.Point(169, 40)
        Me.eParCfg_02.MaxLength = 4
        Me.eParCfg_02.Name = "eParCfg_02"
        Me.eParCfg_02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_02.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_02.TabIndex = 502
        Me.eParCfg_02.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_20
        '
        Me.eParCfg_20.AcceptsReturn = True
        Me.eParCfg_20.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_20.Location = New System.Drawing.Point(170, 400)
        Me.eParCfg_20.MaxLength = 4
        Me.eParCfg_20.Name = "eParCfg_20"
        Me.eParCfg_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_20.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_20.TabIndex = 538
        Me.eParCfg_20.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'eParCfg_01
        '
        Me.eParCfg_01.AcceptsReturn = True
        Me.eParCfg_01.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_01.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_01.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_01.Location = New System.Drawing.Point(169, 20)
        Me.eParCfg_01.MaxLength = 4
        Me.eParCfg_01.Name = "eParCfg_01"
        Me.eParCfg_01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_01.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_01.TabIndex = 500
        Me.eParCfg_01.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_16
        '
        Me.cmdSetCfg_16.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_16.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_16.Location = New System.Drawing.Point(218, 320)
        Me.cmdSetCfg_16.Name = "cmdSetCfg_16"
        Me.cmdSetCfg_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_16.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_16.TabIndex = 531
        Me.cmdSetCfg_16.Text = ">>"
        Me.cmdSetCfg_16.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_15
        '
        Me.cmdSetCfg_15.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_15.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_15.Location = New System.Drawing.Point(218, 300)
        Me.cmdSetCfg_15.Name = "cmdSetCfg_15"
        Me.cmdSetCfg_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_15.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_15.TabIndex = 529
        Me.cmdSetCfg_15.Text = ">>"
        Me.cmdSetCfg_15.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_14
        '
        Me.cmdSetCfg_14.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_14.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_14.Location = New System.Drawing.Point(217, 280)
        Me.cmdSetCfg_14.Name = "cmdSetCfg_14"
        Me.cmdSetCfg_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_14.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_14.TabIndex = 527
        Me.cmdSetCfg_14.Text = ">>"
        Me.cmdSetCfg_14.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_21
        '
        Me.cmdSetCfg_21.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_21.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_21.Location = New System.Drawing.Point(218, 420)
        Me.cmdSetCfg_21.Name = "cmdSetCfg_21"
        Me.cmdSetCfg_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_21.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_21.TabIndex = 541
        Me.cmdSetCfg_21.Text = ">>"
        Me.cmdSetCfg_21.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_13
        '
        Me.cmdSetCfg_13.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_13.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_13.Location = New System.Drawing.Point(217, 260)
        Me.cmdSetCfg_13.Name = "cmdSetCfg_13"
        Me.cmdSetCfg_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_13.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_13.TabIndex = 525
        Me.cmdSetCfg_13.Text = ">>"
        Me.cmdSetCfg_13.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_22
        '
        Me.cmdSetCfg_22.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_22.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_22.Location = New System.Drawing.Point(466, 20)
        Me.cmdSetCfg_22.Name = "cmdSetCfg_22"
        Me.cmdSetCfg_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_22.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_22.TabIndex = 543
        Me.cmdSetCfg_22.Text = ">>"
        Me.cmdSetCfg_22.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_12
        '
        Me.cmdSetCfg_12.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_12.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_12.Location = New System.Drawing.Point(217, 240)
        Me.cmdSetCfg_12.Name = "cmdSetCfg_12"
        Me.cmdSetCfg_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_12.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_12.TabIndex = 523
        Me.cmdSetCfg_12.Text = ">>"
        Me.cmdSetCfg_12.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_23
        '
        Me.cmdSetCfg_23.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_23.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_23.Location = New System.Drawing.Point(466, 40)
        Me.cmdSetCfg_23.Name = "cmdSetCfg_23"
        Me.cmdSetCfg_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_23.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_23.TabIndex = 545
        Me.cmdSetCfg_23.Text = ">>"
        Me.cmdSetCfg_23.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_11
        '
        Me.cmdSetCfg_11.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_11.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_11.Location = New System.Drawing.Point(217, 220)
        Me.cmdSetCfg_11.Name = "cmdSetCfg_11"
        Me.cmdSetCfg_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_11.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_11.TabIndex = 521
        Me.cmdSetCfg_11.Text = ">>"
        Me.cmdSetCfg_11.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_24
        '
        Me.cmdSetCfg_24.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_24.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_24.Location = New System.Drawing.Point(466, 60)
        Me.cmdSetCfg_24.Name = "cmdSetCfg_24"
        Me.cmdSetCfg_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_24.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_24.TabIndex = 547
        Me.cmdSetCfg_24.Text = ">>"
        Me.cmdSetCfg_24.UseVisualStyleBackColor = False
        '
        'eParCfg_16
        '
        Me.eParCfg_16.AcceptsReturn = True
        Me.eParCfg_16.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_16.Location = New System.Drawing.Point(170, 320)
        Me.eParCfg_16.MaxLength = 4
        Me.eParCfg_16.Name = "eParCfg_16"
        Me.eParCfg_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_16.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_16.TabIndex = 530
        Me.eParCfg_16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_25
        '
        Me.cmdSetCfg_25.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_25.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_25.Location = New System.Drawing.Point(466, 80)
        Me.cmdSetCfg_25.Name = "cmdSetCfg_25"
        Me.cmdSetCfg_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_25.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_25.TabIndex = 549
        Me.cmdSetCfg_25.Text = ">>"
        Me.cmdSetCfg_25.UseVisualStyleBackColor = False
        '
        'eParCfg_15
        '
        Me.eParCfg_15.AcceptsReturn = True
        Me.eParCfg_15.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_15.Location = New System.Drawing.Point(170, 300)
        Me.eParCfg_15.MaxLength = 4
        Me.eParCfg_15.Name = "eParCfg_15"
        Me.eParCfg_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_15.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_15.TabIndex = 528
        Me.eParCfg_15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_26
        '
        Me.cmdSetCfg_26.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_26.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_26.Location = New System.Drawing.Point(466, 100)
        Me.cmdSetCfg_26.Name = "cmdSetCfg_26"
        Me.cmdSetCfg_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_26.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_26.TabIndex = 551
        Me.cmdSetCfg_26.Text = ">>"
        Me.cmdSetCfg_26.UseVisualStyleBackColor = False
        '
        'eParCfg_11
        '
        Me.eParCfg_11.AcceptsReturn = True
        Me.eParCfg_11.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_11.Location = New System.Drawing.Point(169, 220)
        Me.eParCfg_11.MaxLength = 4
        Me.eParCfg_11.Name = "eParCfg_11"
        Me.eParCfg_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_11.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_11.TabIndex = 520
        Me.eParCfg_11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_27
        '
        Me.cmdSetCfg_27.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_27.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_27.Location = New System.Drawing.Point(466, 120)
        Me.cmdSetCfg_27.Name = "cmdSetCfg_27"
        Me.cmdSetCfg_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_27.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_27.TabIndex = 553
        Me.cmdSetCfg_27.Text = ">>"
        Me.cmdSetCfg_27.UseVisualStyleBackColor = False
        '
        'eParCfg_14
        '
        Me.eParCfg_14.AcceptsReturn = True
        Me.eParCfg_14.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_14.Location = New System.Drawing.Point(169, 280)
        Me.eParCfg_14.MaxLength = 4
        Me.eParCfg_14.Name = "eParCfg_14"
        Me.eParCfg_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_14.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_14.TabIndex = 526
        Me.eParCfg_14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_28
        '
        Me.cmdSetCfg_28.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_28.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_28.Location = New System.Drawing.Point(466, 140)
        Me.cmdSetCfg_28.Name = "cmdSetCfg_28"
        Me.cmdSetCfg_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_28.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_28.TabIndex = 555
        Me.cmdSetCfg_28.Text = ">>"
        Me.cmdSetCfg_28.UseVisualStyleBackColor = False
        '
        'eParCfg_12
        '
        Me.eParCfg_12.AcceptsReturn = True
        Me.eParCfg_12.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_12.Location = New System.Drawing.Point(169, 240)
        Me.eParCfg_12.MaxLength = 4
        Me.eParCfg_12.Name = "eParCfg_12"
        Me.eParCfg_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_12.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_12.TabIndex = 522
        Me.eParCfg_12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_29
        '
        Me.cmdSetCfg_29.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_29.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_29.Location = New System.Drawing.Point(466, 160)
        Me.cmdSetCfg_29.Name = "cmdSetCfg_29"
        Me.cmdSetCfg_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_29.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_29.TabIndex = 557
        Me.cmdSetCfg_29.Text = ">>"
        Me.cmdSetCfg_29.UseVisualStyleBackColor = False
        '
        'eParCfg_13
        '
        Me.eParCfg_13.AcceptsReturn = True
        Me.eParCfg_13.BackColor = System.Drawing.SystemColors.Window
        Me.eParCfg_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.eParCfg_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.eParCfg_13.Location = New System.Drawing.Point(169, 260)
        Me.eParCfg_13.MaxLength = 4
        Me.eParCfg_13.Name = "eParCfg_13"
        Me.eParCfg_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eParCfg_13.Size = New System.Drawing.Size(49, 21)
        Me.eParCfg_13.TabIndex = 524
        Me.eParCfg_13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetCfg_30
        '
        Me.cmdSetCfg_30.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_30.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_30.Location = New System.Drawing.Point(466, 180)
        Me.cmdSetCfg_30.Name = "cmdSetCfg_30"
        Me.cmdSetCfg_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_30.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_30.TabIndex = 559
        Me.cmdSetCfg_30.Text = ">>"
        Me.cmdSetCfg_30.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_20
        '
        Me.cmdSetCfg_20.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_20.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_20.Location = New System.Drawing.Point(218, 400)
        Me.cmdSetCfg_20.Name = "cmdSetCfg_20"
        Me.cmdSetCfg_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_20.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_20.TabIndex = 539
        Me.cmdSetCfg_20.Text = ">>"
        Me.cmdSetCfg_20.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_19
        '
        Me.cmdSetCfg_19.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_19.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_19.Location = New System.Drawing.Point(218, 380)
        Me.cmdSetCfg_19.Name = "cmdSetCfg_19"
        Me.cmdSetCfg_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_19.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_19.TabIndex = 537
        Me.cmdSetCfg_19.Text = ">>"
        Me.cmdSetCfg_19.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_18
        '
        Me.cmdSetCfg_18.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_18.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_18.Location = New System.Drawing.Point(218, 360)
        Me.cmdSetCfg_18.Name = "cmdSetCfg_18"
        Me.cmdSetCfg_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_18.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_18.TabIndex = 535
        Me.cmdSetCfg_18.Text = ">>"
        Me.cmdSetCfg_18.UseVisualStyleBackColor = False
        '
        'cmdSetCfg_17
        '
        Me.cmdSetCfg_17.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCfg_17.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCfg_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCfg_17.Location = New System.Drawing.Point(218, 340)
        Me.cmdSetCfg_17.Name = "cmdSetCfg_17"
        Me.cmdSetCfg_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCfg_17.Size = New System.Drawing.Size(25, 20)
        Me.cmdSetCfg_17.TabIndex = 533
        Me.cmdSetCfg_17.Text = ">>"
        Me.cmdSetCfg_17.UseVisualStyleBackColor = False
        '
        'cmdHotReset
        '
        Me.cmdHotReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHotReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHotReset.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHotReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHotReset.Location = New System.Drawing.Point(526, 539)
        Me.cmdHotReset.Name = "cmdHotReset"
        Me.cmdHotReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHotReset.Size = New System.Drawing.Size(213, 25)
        Me.cmdHotReset.TabIndex = 453
        Me.cmdHotReset.Text = "HotReset"
        Me.cmdHotReset.UseVisualStyleBackColor = False
        '
        'cmdStoreCFG
        '
        Me.cmdStoreCFG.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStoreCFG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStoreCFG.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStoreCFG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStoreCFG.Location = New System.Drawing.Point(526, 515)
        Me.cmdStoreCFG.Name = "cmdStoreCFG"
        Me.cmdStoreCFG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStoreCFG.Size = New System.Drawing.Size(213, 25)
        Me.cmdStoreCFG.TabIndex = 454
        Me.cmdStoreCFG.Text = "StoreCFG"
        Me.cmdStoreCFG.UseVisualStyleBackColor = False
        '
        'cmdShowCfgIP
        '
        Me.cmdShowCfgIP.Location = New System.Drawing.Point(17, 446)
        Me.cmdShowCfgIP.Name = "cmdShowCfgIP"
        Me.cmdShowCfgIP.Size = New System.Drawing.Size(723, 22)
        Me.cmdShowCfgIP.TabIndex = 455
        Me.cmdShowCfgIP.Text = "FORMATO IP"
        Me.cmdShowCfgIP.UseVisualStyleBackColor = True
        '
        'frmCfgFlash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(785, 570)
        Me.Controls.Add(Me.cmdStoreCFG)
        Me.Controls.Add(Me.cmdHotReset)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdFacCfg)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdReadCFG)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCfgFlash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Parametros de Configuración"
        Me.TabControl1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
