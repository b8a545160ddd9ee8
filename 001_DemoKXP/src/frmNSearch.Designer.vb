<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNSearch
    Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tabNSearch = New System.Windows.Forms.TabControl
        Me.pGestion = New System.Windows.Forms.TabPage
        Me.cFrame_01 = New System.Windows.Forms.GroupBox
        Me.cmdUserDelAll = New System.Windows.Forms.Button
        Me.cFrame_03 = New System.Windows.Forms.GroupBox
        Me.txtQuality1 = New System.Windows.Forms.TextBox
        Me.cmdGetTemplate = New System.Windows.Forms.Button
        Me.txtQuality2 = New System.Windows.Forms.TextBox
        Me.cmdAddBio = New System.Windows.Forms.Button
        Me.cLabel_04 = New System.Windows.Forms.Label
        Me.cFrame_02 = New System.Windows.Forms.GroupBox
        Me.cmdHamsterGetTemplate = New System.Windows.Forms.Button
        Me.txtHamsterQuality = New System.Windows.Forms.TextBox
        Me.cmdHamsterAddUser = New System.Windows.Forms.Button
        Me.cLabel_03 = New System.Windows.Forms.Label
        Me.txtUserId = New System.Windows.Forms.TextBox
        Me.cmdUserDel = New System.Windows.Forms.Button
        Me.cLabel_02 = New System.Windows.Forms.Label
        Me.cFrame_00 = New System.Windows.Forms.GroupBox
        Me.txtUserNum = New System.Windows.Forms.TextBox
        Me.cmdSaveDB = New System.Windows.Forms.Button
        Me.cmdLoadDB = New System.Windows.Forms.Button
        Me.cLabel_01 = New System.Windows.Forms.Label
        Me.pSearch = New System.Windows.Forms.TabPage
        Me.cFrame_04 = New System.Windows.Forms.GroupBox
        Me.cmdHamsterIdentify = New System.Windows.Forms.Button
        Me.cmdUserIdentify = New System.Windows.Forms.Button
        Me.chkModoAuto = New System.Windows.Forms.CheckBox
        Me.cFrame_05 = New System.Windows.Forms.GroupBox
        Me.cFrame_06 = New System.Windows.Forms.GroupBox
        Me.txtTimeScan = New System.Windows.Forms.TextBox
        Me.txtTimeSearch = New System.Windows.Forms.TextBox
        Me.txtTimeTotal = New System.Windows.Forms.TextBox
        Me.cLabel_07 = New System.Windows.Forms.Label
        Me.cLabel_06 = New System.Windows.Forms.Label
        Me.cLabel_09 = New System.Windows.Forms.Label
        Me.cLabel_08 = New System.Windows.Forms.Label
        Me.cLabel_11 = New System.Windows.Forms.Label
        Me.cLabel_10 = New System.Windows.Forms.Label
        Me.txtResult = New System.Windows.Forms.TextBox
        Me.cLabel_05 = New System.Windows.Forms.Label
        Me.txtInfo = New System.Windows.Forms.Label
        Me.txtNumFIM = New System.Windows.Forms.TextBox
        Me.cLabel_12 = New System.Windows.Forms.Label
        Me.tabNSearch.SuspendLayout()
        Me.pGestion.SuspendLayout()
        Me.cFrame_01.SuspendLayout()
        Me.cFrame_03.SuspendLayout()
        Me.cFrame_02.SuspendLayout()
        Me.cFrame_00.SuspendLayout()
        Me.pSearch.SuspendLayout()
        Me.cFrame_04.SuspendLayout()
        Me.cFrame_05.SuspendLayout()
        Me.cFrame_06.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabNSearch
        '
        Me.tabNSearch.Controls.Add(Me.pGestion)
        Me.tabNSearch.Controls.Add(Me.pSearch)
        Me.tabNSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabNSearch.ItemSize = New System.Drawing.Size(42, 18)
        Me.tabNSearch.Location = New System.Drawing.Point(12, 12)
        Me.tabNSearch.Name = "tabNSearch"
        Me.tabNSearch.SelectedIndex = 0
        Me.tabNSearch.Size = New System.Drawing.Size(515, 401)
        Me.tabNSearch.TabIndex = 95
        '
        'pGestion
        '
        Me.pGestion.BackColor = System.Drawing.SystemColors.Control
        Me.pGestion.Controls.Add(Me.cFrame_01)
        Me.pGestion.Controls.Add(Me.cFrame_00)
        Me.pGestion.Location = New System.Drawing.Point(4, 22)
        Me.pGestion.Name = "pGestion"
        Me.pGestion.Size = New System.Drawing.Size(507, 375)
        Me.pGestion.TabIndex = 1
        Me.pGestion.Text = "DataBase"
        '
        'cFrame_01
        '
        Me.cFrame_01.Controls.Add(Me.cmdUserDelAll)
        Me.cFrame_01.Controls.Add(Me.cFrame_03)
        Me.cFrame_01.Controls.Add(Me.cFrame_02)
        Me.cFrame_01.Controls.Add(Me.txtUserId)
        Me.cFrame_01.Controls.Add(Me.cmdUserDel)
        Me.cFrame_01.Controls.Add(Me.cLabel_02)
        Me.cFrame_01.Location = New System.Drawing.Point(7, 110)
        Me.cFrame_01.Name = "cFrame_01"
        Me.cFrame_01.Size = New System.Drawing.Size(493, 258)
        Me.cFrame_01.TabIndex = 181
        Me.cFrame_01.TabStop = False
        Me.cFrame_01.Text = "Gestión de usuarios"
        '
        'cmdUserDelAll
        '
        Me.cmdUserDelAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserDelAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserDelAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserDelAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserDelAll.Location = New System.Drawing.Point(263, 51)
        Me.cmdUserDelAll.Name = "cmdUserDelAll"
        Me.cmdUserDelAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserDelAll.Size = New System.Drawing.Size(209, 33)
        Me.cmdUserDelAll.TabIndex = 179
        Me.cmdUserDelAll.Text = "Borrar todos los usuarios"
        Me.cmdUserDelAll.UseVisualStyleBackColor = False
        '
        'cFrame_03
        '
        Me.cFrame_03.BackColor = System.Drawing.SystemColors.Control
        Me.cFrame_03.Controls.Add(Me.txtQuality1)
        Me.cFrame_03.Controls.Add(Me.cmdGetTemplate)
        Me.cFrame_03.Controls.Add(Me.txtQuality2)
        Me.cFrame_03.Controls.Add(Me.cmdAddBio)
        Me.cFrame_03.Controls.Add(Me.cLabel_04)
        Me.cFrame_03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cFrame_03.Location = New System.Drawing.Point(250, 86)
        Me.cFrame_03.Name = "cFrame_03"
        Me.cFrame_03.Padding = New System.Windows.Forms.Padding(0)
        Me.cFrame_03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cFrame_03.Size = New System.Drawing.Size(233, 165)
        Me.cFrame_03.TabIndex = 108
        Me.cFrame_03.TabStop = False
        Me.cFrame_03.Text = "Añadir usuario"
        '
        'txtQuality1
        '
        Me.txtQuality1.AcceptsReturn = True
        Me.txtQuality1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtQuality1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQuality1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuality1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQuality1.Location = New System.Drawing.Point(49, 80)
        Me.txtQuality1.MaxLength = 0
        Me.txtQuality1.Name = "txtQuality1"
        Me.txtQuality1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQuality1.Size = New System.Drawing.Size(65, 33)
        Me.txtQuality1.TabIndex = 114
        Me.txtQuality1.Text = "---"
        Me.txtQuality1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdGetTemplate
        '
        Me.cmdGetTemplate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGetTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGetTemplate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGetTemplate.Location = New System.Drawing.Point(13, 23)
        Me.cmdGetTemplate.Name = "cmdGetTemplate"
        Me.cmdGetTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGetTemplate.Size = New System.Drawing.Size(209, 33)
        Me.cmdGetTemplate.TabIndex = 112
        Me.cmdGetTemplate.Text = "GetTemplate + GetQuality"
        Me.cmdGetTemplate.UseVisualStyleBackColor = False
        '
        'txtQuality2
        '
        Me.txtQuality2.AcceptsReturn = True
        Me.txtQuality2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtQuality2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQuality2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuality2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQuality2.Location = New System.Drawing.Point(120, 80)
        Me.txtQuality2.MaxLength = 0
        Me.txtQuality2.Name = "txtQuality2"
        Me.txtQuality2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQuality2.Size = New System.Drawing.Size(65, 33)
        Me.txtQuality2.TabIndex = 111
        Me.txtQuality2.Text = "---"
        Me.txtQuality2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdAddBio
        '
        Me.cmdAddBio.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddBio.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddBio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddBio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddBio.Location = New System.Drawing.Point(13, 121)
        Me.cmdAddBio.Name = "cmdAddBio"
        Me.cmdAddBio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddBio.Size = New System.Drawing.Size(209, 33)
        Me.cmdAddBio.TabIndex = 110
        Me.cmdAddBio.Text = "Añadir usuario"
        Me.cmdAddBio.UseVisualStyleBackColor = False
        '
        'cLabel_04
        '
        Me.cLabel_04.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_04.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_04.Location = New System.Drawing.Point(14, 61)
        Me.cLabel_04.Name = "cLabel_04"
        Me.cLabel_04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_04.Size = New System.Drawing.Size(193, 17)
        Me.cLabel_04.TabIndex = 113
        Me.cLabel_04.Text = "Calidad de huellas (de 0 a 100)"
        '
        'cFrame_02
        '
        Me.cFrame_02.BackColor = System.Drawing.SystemColors.Control
        Me.cFrame_02.Controls.Add(Me.cmdHamsterGetTemplate)
        Me.cFrame_02.Controls.Add(Me.txtHamsterQuality)
        Me.cFrame_02.Controls.Add(Me.cmdHamsterAddUser)
        Me.cFrame_02.Controls.Add(Me.cLabel_03)
        Me.cFrame_02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cFrame_02.Location = New System.Drawing.Point(9, 86)
        Me.cFrame_02.Name = "cFrame_02"
        Me.cFrame_02.Padding = New System.Windows.Forms.Padding(0)
        Me.cFrame_02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cFrame_02.Size = New System.Drawing.Size(233, 165)
        Me.cFrame_02.TabIndex = 95
        Me.cFrame_02.TabStop = False
        Me.cFrame_02.Text = "Añadir usuario (Hamster)"
        '
        'cmdHamsterGetTemplate
        '
        Me.cmdHamsterGetTemplate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHamsterGetTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHamsterGetTemplate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHamsterGetTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHamsterGetTemplate.Location = New System.Drawing.Point(12, 23)
        Me.cmdHamsterGetTemplate.Name = "cmdHamsterGetTemplate"
        Me.cmdHamsterGetTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHamsterGetTemplate.Size = New System.Drawing.Size(209, 33)
        Me.cmdHamsterGetTemplate.TabIndex = 98
        Me.cmdHamsterGetTemplate.Text = "Capturar huellas + Verif. Calidad"
        Me.cmdHamsterGetTemplate.UseVisualStyleBackColor = False
        '
        'txtHamsterQuality
        '
        Me.txtHamsterQuality.AcceptsReturn = True
        Me.txtHamsterQuality.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtHamsterQuality.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHamsterQuality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHamsterQuality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHamsterQuality.Location = New System.Drawing.Point(36, 76)
        Me.txtHamsterQuality.MaxLength = 0
        Me.txtHamsterQuality.Multiline = True
        Me.txtHamsterQuality.Name = "txtHamsterQuality"
        Me.txtHamsterQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHamsterQuality.Size = New System.Drawing.Size(161, 41)
        Me.txtHamsterQuality.TabIndex = 97
        Me.txtHamsterQuality.Text = "1-2-3-4-5-6-7-8-9-0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1-2-3-4-5-6-7-8-9-0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtHamsterQuality.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdHamsterAddUser
        '
        Me.cmdHamsterAddUser.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHamsterAddUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHamsterAddUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHamsterAddUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHamsterAddUser.Location = New System.Drawing.Point(12, 121)
        Me.cmdHamsterAddUser.Name = "cmdHamsterAddUser"
        Me.cmdHamsterAddUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHamsterAddUser.Size = New System.Drawing.Size(209, 33)
        Me.cmdHamsterAddUser.TabIndex = 96
        Me.cmdHamsterAddUser.Text = "Añadir usuario"
        Me.cmdHamsterAddUser.UseVisualStyleBackColor = False
        '
        'cLabel_03
        '
        Me.cLabel_03.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_03.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_03.Location = New System.Drawing.Point(13, 59)
        Me.cLabel_03.Name = "cLabel_03"
        Me.cLabel_03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_03.Size = New System.Drawing.Size(209, 17)
        Me.cLabel_03.TabIndex = 99
        Me.cLabel_03.Text = "Calidad de huellas (de 0 a 5)"
        '
        'txtUserId
        '
        Me.txtUserId.AcceptsReturn = True
        Me.txtUserId.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserId.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserId.Location = New System.Drawing.Point(140, 32)
        Me.txtUserId.MaxLength = 0
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserId.Size = New System.Drawing.Size(97, 30)
        Me.txtUserId.TabIndex = 176
        Me.txtUserId.Text = "001"
        Me.txtUserId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdUserDel
        '
        Me.cmdUserDel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserDel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserDel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserDel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserDel.Location = New System.Drawing.Point(263, 17)
        Me.cmdUserDel.Name = "cmdUserDel"
        Me.cmdUserDel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserDel.Size = New System.Drawing.Size(209, 33)
        Me.cmdUserDel.TabIndex = 180
        Me.cmdUserDel.Text = "Borrar usuario"
        Me.cmdUserDel.UseVisualStyleBackColor = False
        '
        'cLabel_02
        '
        Me.cLabel_02.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_02.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cLabel_02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_02.Location = New System.Drawing.Point(31, 31)
        Me.cLabel_02.Name = "cLabel_02"
        Me.cLabel_02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_02.Size = New System.Drawing.Size(103, 33)
        Me.cLabel_02.TabIndex = 180
        Me.cLabel_02.Text = "USUARIO NÚMERO"
        Me.cLabel_02.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cFrame_00
        '
        Me.cFrame_00.BackColor = System.Drawing.SystemColors.Control
        Me.cFrame_00.Controls.Add(Me.txtUserNum)
        Me.cFrame_00.Controls.Add(Me.cmdSaveDB)
        Me.cFrame_00.Controls.Add(Me.cmdLoadDB)
        Me.cFrame_00.Controls.Add(Me.cLabel_01)
        Me.cFrame_00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cFrame_00.Location = New System.Drawing.Point(7, 9)
        Me.cFrame_00.Name = "cFrame_00"
        Me.cFrame_00.Padding = New System.Windows.Forms.Padding(0)
        Me.cFrame_00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cFrame_00.Size = New System.Drawing.Size(493, 95)
        Me.cFrame_00.TabIndex = 173
        Me.cFrame_00.TabStop = False
        Me.cFrame_00.Text = "Base de datos de usuarios"
        '
        'txtUserNum
        '
        Me.txtUserNum.AcceptsReturn = True
        Me.txtUserNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtUserNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserNum.Location = New System.Drawing.Point(348, 53)
        Me.txtUserNum.MaxLength = 0
        Me.txtUserNum.Name = "txtUserNum"
        Me.txtUserNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserNum.Size = New System.Drawing.Size(49, 21)
        Me.txtUserNum.TabIndex = 179
        Me.txtUserNum.TabStop = False
        Me.txtUserNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSaveDB
        '
        Me.cmdSaveDB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveDB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveDB.Location = New System.Drawing.Point(21, 53)
        Me.cmdSaveDB.Name = "cmdSaveDB"
        Me.cmdSaveDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveDB.Size = New System.Drawing.Size(209, 33)
        Me.cmdSaveDB.TabIndex = 175
        Me.cmdSaveDB.Text = "Save DB"
        Me.cmdSaveDB.UseVisualStyleBackColor = False
        '
        'cmdLoadDB
        '
        Me.cmdLoadDB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadDB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadDB.Location = New System.Drawing.Point(21, 17)
        Me.cmdLoadDB.Name = "cmdLoadDB"
        Me.cmdLoadDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadDB.Size = New System.Drawing.Size(209, 33)
        Me.cmdLoadDB.TabIndex = 174
        Me.cmdLoadDB.Text = "Load DB"
        Me.cmdLoadDB.UseVisualStyleBackColor = False
        '
        'cLabel_01
        '
        Me.cLabel_01.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_01.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_01.Location = New System.Drawing.Point(267, 27)
        Me.cLabel_01.Name = "cLabel_01"
        Me.cLabel_01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_01.Size = New System.Drawing.Size(206, 20)
        Me.cLabel_01.TabIndex = 181
        Me.cLabel_01.Text = "Número de huellas digitales en la DB"
        Me.cLabel_01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pSearch
        '
        Me.pSearch.BackColor = System.Drawing.SystemColors.Control
        Me.pSearch.Controls.Add(Me.cFrame_04)
        Me.pSearch.Controls.Add(Me.cFrame_05)
        Me.pSearch.Location = New System.Drawing.Point(4, 22)
        Me.pSearch.Name = "pSearch"
        Me.pSearch.Size = New System.Drawing.Size(507, 375)
        Me.pSearch.TabIndex = 2
        Me.pSearch.Text = "Identificación"
        '
        'cFrame_04
        '
        Me.cFrame_04.BackColor = System.Drawing.SystemColors.Control
        Me.cFrame_04.Controls.Add(Me.cmdHamsterIdentify)
        Me.cFrame_04.Controls.Add(Me.cmdUserIdentify)
        Me.cFrame_04.Controls.Add(Me.chkModoAuto)
        Me.cFrame_04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cFrame_04.Location = New System.Drawing.Point(9, 11)
        Me.cFrame_04.Name = "cFrame_04"
        Me.cFrame_04.Padding = New System.Windows.Forms.Padding(0)
        Me.cFrame_04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cFrame_04.Size = New System.Drawing.Size(489, 153)
        Me.cFrame_04.TabIndex = 127
        Me.cFrame_04.TabStop = False
        Me.cFrame_04.Text = "Iniciar identificación"
        '
        'cmdHamsterIdentify
        '
        Me.cmdHamsterIdentify.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHamsterIdentify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHamsterIdentify.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHamsterIdentify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHamsterIdentify.Location = New System.Drawing.Point(24, 40)
        Me.cmdHamsterIdentify.Name = "cmdHamsterIdentify"
        Me.cmdHamsterIdentify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHamsterIdentify.Size = New System.Drawing.Size(209, 65)
        Me.cmdHamsterIdentify.TabIndex = 130
        Me.cmdHamsterIdentify.Text = "Identificar usuario con Hamster"
        Me.cmdHamsterIdentify.UseVisualStyleBackColor = False
        '
        'cmdUserIdentify
        '
        Me.cmdUserIdentify.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserIdentify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserIdentify.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserIdentify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserIdentify.Location = New System.Drawing.Point(256, 40)
        Me.cmdUserIdentify.Name = "cmdUserIdentify"
        Me.cmdUserIdentify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserIdentify.Size = New System.Drawing.Size(209, 65)
        Me.cmdUserIdentify.TabIndex = 129
        Me.cmdUserIdentify.Text = "Identificar usuario con electrónica"
        Me.cmdUserIdentify.UseVisualStyleBackColor = False
        '
        'chkModoAuto
        '
        Me.chkModoAuto.BackColor = System.Drawing.SystemColors.Control
        Me.chkModoAuto.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkModoAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkModoAuto.Location = New System.Drawing.Point(264, 112)
        Me.chkModoAuto.Name = "chkModoAuto"
        Me.chkModoAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkModoAuto.Size = New System.Drawing.Size(185, 25)
        Me.chkModoAuto.TabIndex = 128
        Me.chkModoAuto.Text = "Modo automático -- BioMax2."
        Me.chkModoAuto.UseVisualStyleBackColor = False
        '
        'cFrame_05
        '
        Me.cFrame_05.BackColor = System.Drawing.SystemColors.Control
        Me.cFrame_05.Controls.Add(Me.cFrame_06)
        Me.cFrame_05.Controls.Add(Me.txtResult)
        Me.cFrame_05.Controls.Add(Me.cLabel_05)
        Me.cFrame_05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cFrame_05.Location = New System.Drawing.Point(9, 171)
        Me.cFrame_05.Name = "cFrame_05"
        Me.cFrame_05.Padding = New System.Windows.Forms.Padding(0)
        Me.cFrame_05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cFrame_05.Size = New System.Drawing.Size(489, 185)
        Me.cFrame_05.TabIndex = 114
        Me.cFrame_05.TabStop = False
        Me.cFrame_05.Text = "Resultado de la identificación"
        '
        'cFrame_06
        '
        Me.cFrame_06.BackColor = System.Drawing.SystemColors.Control
        Me.cFrame_06.Controls.Add(Me.txtTimeScan)
        Me.cFrame_06.Controls.Add(Me.txtTimeSearch)
        Me.cFrame_06.Controls.Add(Me.txtTimeTotal)
        Me.cFrame_06.Controls.Add(Me.cLabel_07)
        Me.cFrame_06.Controls.Add(Me.cLabel_06)
        Me.cFrame_06.Controls.Add(Me.cLabel_09)
        Me.cFrame_06.Controls.Add(Me.cLabel_08)
        Me.cFrame_06.Controls.Add(Me.cLabel_11)
        Me.cFrame_06.Controls.Add(Me.cLabel_10)
        Me.cFrame_06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cFrame_06.Location = New System.Drawing.Point(8, 64)
        Me.cFrame_06.Name = "cFrame_06"
        Me.cFrame_06.Padding = New System.Windows.Forms.Padding(0)
        Me.cFrame_06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cFrame_06.Size = New System.Drawing.Size(473, 113)
        Me.cFrame_06.TabIndex = 116
        Me.cFrame_06.TabStop = False
        Me.cFrame_06.Text = "Tiempo utilizado para la identificación"
        '
        'txtTimeScan
        '
        Me.txtTimeScan.AcceptsReturn = True
        Me.txtTimeScan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTimeScan.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeScan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeScan.Location = New System.Drawing.Point(216, 24)
        Me.txtTimeScan.MaxLength = 0
        Me.txtTimeScan.Name = "txtTimeScan"
        Me.txtTimeScan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeScan.Size = New System.Drawing.Size(161, 21)
        Me.txtTimeScan.TabIndex = 119
        Me.txtTimeScan.TabStop = False
        '
        'txtTimeSearch
        '
        Me.txtTimeSearch.AcceptsReturn = True
        Me.txtTimeSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTimeSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeSearch.Location = New System.Drawing.Point(216, 48)
        Me.txtTimeSearch.MaxLength = 0
        Me.txtTimeSearch.Name = "txtTimeSearch"
        Me.txtTimeSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeSearch.Size = New System.Drawing.Size(161, 21)
        Me.txtTimeSearch.TabIndex = 118
        Me.txtTimeSearch.TabStop = False
        '
        'txtTimeTotal
        '
        Me.txtTimeTotal.AcceptsReturn = True
        Me.txtTimeTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTimeTotal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeTotal.Location = New System.Drawing.Point(216, 80)
        Me.txtTimeTotal.MaxLength = 0
        Me.txtTimeTotal.Name = "txtTimeTotal"
        Me.txtTimeTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeTotal.Size = New System.Drawing.Size(161, 21)
        Me.txtTimeTotal.TabIndex = 117
        Me.txtTimeTotal.TabStop = False
        '
        'cLabel_07
        '
        Me.cLabel_07.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_07.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_07.Location = New System.Drawing.Point(384, 26)
        Me.cLabel_07.Name = "cLabel_07"
        Me.cLabel_07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_07.Size = New System.Drawing.Size(57, 16)
        Me.cLabel_07.TabIndex = 125
        Me.cLabel_07.Text = "segundos"
        '
        'cLabel_06
        '
        Me.cLabel_06.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_06.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_06.Location = New System.Drawing.Point(14, 26)
        Me.cLabel_06.Name = "cLabel_06"
        Me.cLabel_06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_06.Size = New System.Drawing.Size(201, 17)
        Me.cLabel_06.TabIndex = 124
        Me.cLabel_06.Text = "Tiempo para capturar la huella:"
        Me.cLabel_06.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cLabel_09
        '
        Me.cLabel_09.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_09.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_09.Location = New System.Drawing.Point(384, 50)
        Me.cLabel_09.Name = "cLabel_09"
        Me.cLabel_09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_09.Size = New System.Drawing.Size(57, 17)
        Me.cLabel_09.TabIndex = 123
        Me.cLabel_09.Text = "segundos"
        '
        'cLabel_08
        '
        Me.cLabel_08.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_08.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_08.Location = New System.Drawing.Point(3, 50)
        Me.cLabel_08.Name = "cLabel_08"
        Me.cLabel_08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_08.Size = New System.Drawing.Size(213, 17)
        Me.cLabel_08.TabIndex = 122
        Me.cLabel_08.Text = "Tiempo para identificar la huella:"
        Me.cLabel_08.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cLabel_11
        '
        Me.cLabel_11.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_11.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_11.Location = New System.Drawing.Point(384, 80)
        Me.cLabel_11.Name = "cLabel_11"
        Me.cLabel_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_11.Size = New System.Drawing.Size(57, 16)
        Me.cLabel_11.TabIndex = 121
        Me.cLabel_11.Text = "segundos"
        '
        'cLabel_10
        '
        Me.cLabel_10.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_10.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_10.Location = New System.Drawing.Point(14, 82)
        Me.cLabel_10.Name = "cLabel_10"
        Me.cLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_10.Size = New System.Drawing.Size(201, 17)
        Me.cLabel_10.TabIndex = 120
        Me.cLabel_10.Text = "Tiempo total:"
        Me.cLabel_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtResult
        '
        Me.txtResult.AcceptsReturn = True
        Me.txtResult.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtResult.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResult.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResult.Location = New System.Drawing.Point(256, 24)
        Me.txtResult.MaxLength = 0
        Me.txtResult.Name = "txtResult"
        Me.txtResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResult.Size = New System.Drawing.Size(97, 30)
        Me.txtResult.TabIndex = 115
        Me.txtResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cLabel_05
        '
        Me.cLabel_05.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_05.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cLabel_05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_05.Location = New System.Drawing.Point(40, 27)
        Me.cLabel_05.Name = "cLabel_05"
        Me.cLabel_05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_05.Size = New System.Drawing.Size(201, 25)
        Me.cLabel_05.TabIndex = 126
        Me.cLabel_05.Text = "Usuario identificado:"
        Me.cLabel_05.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Control
        Me.txtInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfo.ForeColor = System.Drawing.Color.Blue
        Me.txtInfo.Location = New System.Drawing.Point(12, 416)
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInfo.Size = New System.Drawing.Size(515, 20)
        Me.txtInfo.TabIndex = 247
        Me.txtInfo.Text = "------"
        Me.txtInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNumFIM
        '
        Me.txtNumFIM.Location = New System.Drawing.Point(500, 8)
        Me.txtNumFIM.MaxLength = 1
        Me.txtNumFIM.Name = "txtNumFIM"
        Me.txtNumFIM.Size = New System.Drawing.Size(23, 20)
        Me.txtNumFIM.TabIndex = 248
        Me.txtNumFIM.Text = "0"
        Me.txtNumFIM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cLabel_12
        '
        Me.cLabel_12.BackColor = System.Drawing.SystemColors.Control
        Me.cLabel_12.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLabel_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cLabel_12.Location = New System.Drawing.Point(371, 7)
        Me.cLabel_12.Name = "cLabel_12"
        Me.cLabel_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cLabel_12.Size = New System.Drawing.Size(127, 20)
        Me.cLabel_12.TabIndex = 249
        Me.cLabel_12.Text = "Número de FIM:"
        Me.cLabel_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmNSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 441)
        Me.Controls.Add(Me.cLabel_12)
        Me.Controls.Add(Me.txtNumFIM)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.tabNSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NSearch"
        Me.tabNSearch.ResumeLayout(False)
        Me.pGestion.ResumeLayout(False)
        Me.cFrame_01.ResumeLayout(False)
        Me.cFrame_01.PerformLayout()
        Me.cFrame_03.ResumeLayout(False)
        Me.cFrame_03.PerformLayout()
        Me.cFrame_02.ResumeLayout(False)
        Me.cFrame_02.PerformLayout()
        Me.cFrame_00.ResumeLayout(False)
        Me.cFrame_00.PerformLayout()
        Me.pSearch.ResumeLayout(False)
        Me.cFrame_04.ResumeLayout(False)
        Me.cFrame_05.ResumeLayout(False)
        Me.cFrame_05.PerformLayout()
        Me.cFrame_06.ResumeLayout(False)
        Me.cFrame_06.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tabNSearch As System.Windows.Forms.TabControl
    Public WithEvents pGestion As System.Windows.Forms.TabPage
    Public WithEvents cFrame_00 As System.Windows.Forms.GroupBox
    Public WithEvents txtUserNum As System.Windows.Forms.TextBox
    Public WithEvents txtUserId As System.Windows.Forms.TextBox
    Public WithEvents cmdSaveDB As System.Windows.Forms.Button
    Public WithEvents cmdLoadDB As System.Windows.Forms.Button
    Public WithEvents cLabel_01 As System.Windows.Forms.Label
    Public WithEvents cLabel_02 As System.Windows.Forms.Label
    Public WithEvents cFrame_03 As System.Windows.Forms.GroupBox
    Public WithEvents txtQuality1 As System.Windows.Forms.TextBox
    Public WithEvents cmdGetTemplate As System.Windows.Forms.Button
    Public WithEvents txtQuality2 As System.Windows.Forms.TextBox
    Public WithEvents cmdAddBio As System.Windows.Forms.Button
    Public WithEvents cLabel_04 As System.Windows.Forms.Label
    Public WithEvents cFrame_02 As System.Windows.Forms.GroupBox
    Public WithEvents cmdHamsterGetTemplate As System.Windows.Forms.Button
    Public WithEvents txtHamsterQuality As System.Windows.Forms.TextBox
    Public WithEvents cmdHamsterAddUser As System.Windows.Forms.Button
    Public WithEvents cLabel_03 As System.Windows.Forms.Label
    Public WithEvents pSearch As System.Windows.Forms.TabPage
    Public WithEvents cFrame_04 As System.Windows.Forms.GroupBox
    Public WithEvents cmdHamsterIdentify As System.Windows.Forms.Button
    Public WithEvents cmdUserIdentify As System.Windows.Forms.Button
    Public WithEvents chkModoAuto As System.Windows.Forms.CheckBox
    Public WithEvents cFrame_05 As System.Windows.Forms.GroupBox
    Public WithEvents cFrame_06 As System.Windows.Forms.GroupBox
    Public WithEvents txtTimeScan As System.Windows.Forms.TextBox
    Public WithEvents txtTimeSearch As System.Windows.Forms.TextBox
    Public WithEvents txtTimeTotal As System.Windows.Forms.TextBox
    Public WithEvents cLabel_07 As System.Windows.Forms.Label
    Public WithEvents cLabel_06 As System.Windows.Forms.Label
    Public WithEvents cLabel_09 As System.Windows.Forms.Label
    Public WithEvents cLabel_08 As System.Windows.Forms.Label
    Public WithEvents cLabel_11 As System.Windows.Forms.Label
    Public WithEvents cLabel_10 As System.Windows.Forms.Label
    Public WithEvents txtResult As System.Windows.Forms.TextBox
    Public WithEvents cLabel_05 As System.Windows.Forms.Label
    Public WithEvents txtInfo As System.Windows.Forms.Label
    Public WithEvents cmdUserDel As System.Windows.Forms.Button
    Public WithEvents cmdUserDelAll As System.Windows.Forms.Button
    Friend WithEvents cFrame_01 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumFIM As System.Windows.Forms.TextBox
    Public WithEvents cLabel_12 As System.Windows.Forms.Label
#End Region
End Class
