' A network-settings form with five text fields and a DHCP on/off option pair, which callers read
' and write by index 1 to 6 through SetValue and GetValue. Load takes references to the other
' forms, starts a 100 ms timer and builds a tooltip. It then fills captions and tips from the demo
' form's GetMis while input is disabled. EnableButtons decides which fields are usable from two
' inputs: the DHCP choice and the flag set by SetEnButtons. Closing disposes the tooltip and stops
' the timer.
Imports System.Windows.Forms
Imports System.Timers
Public Class frmCfgIP
'********************************************
'***** DESCRIPCION DE LAS CONSTANTES ********
'********************************************
    
   
    'Tiempo de espera a la respuesta de la KXP 20 segundos
    Const COMS_RESPONSE_TIMEOUT As Short = 20

   'Misceláneos
    Const INI_MIS_WIN As Integer = 495 'Titulo de la ventana a traducir.
    ''' <summary>
    ''' Base indices for translated strings: label n reads INI_MIS_LABEL + n - 1, so the five labels
    ''' use 500 to 504.
    ''' </summary>
    Const INI_MIS_LABEL As Integer = 500 'Texto de las label a traducir
    Const INI_MIS_OPTION As Integer = 510 'Texto de los option a traducir
    Const INI_MIS_EDIT_TIP As Integer = 515 'ToolTip de los edit a traducir
'********************************************
'***** DESCRIPCION DE VARIABLES *************
'********************************************
   
   Private frmDemo As frmDemoKXP
   Private frmCfg As frmCfgFlash
    'ToolTip para los EditText
    Private m_oToolTip As New ToolTip()
    'Temporizador para controlar el tiempo de espera de respuesta de la KXP
   Private WithEvents m_oTimer As System.Timers.Timer
   ''' <summary>
   ''' Countdown in timer ticks; the Elapsed handler lowers it by one per tick and stops at zero.
   ''' </summary>
   Private m_iTimeOut As Short
   ''' <summary>
   ''' Last value given to SetEnButtons; EnableButtons combines it with the DHCP choice.
   ''' </summary>
   Private m_bEnButtons As Boolean

'********************************************
'***** RUTINAS Y FUNCIONES EVENTOS **********
'********************************************

    Private Sub frmCfgIP_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'Capturamos el puntero al formulario de la demo.
        frmCfg = My.Forms.frmCfgFlash
        frmDemo = My.Forms.frmDemoKXP
        'Creamos el Timer de 100 msg y función asociada.
        m_oTimer = New System.Timers.Timer()
        m_oTimer.Interval = 100
        m_oTimer.Enabled = True
        m_iTimeOut = 0
        'Creamos el toolTip.
        If m_oToolTip IsNot Nothing Then m_oToolTip.Dispose()
        m_oToolTip = New ToolTip()
        m_oToolTip.AutoPopDelay = 32000
        m_oToolTip.InitialDelay = 10
        m_oToolTip.ShowAlways = True
        m_oToolTip.ReshowDelay = 0
        ' Input stays disabled while IniMis loads the texts. The second SetEnButtons call then
        ' applies the current DHCP choice through EnableButtons.
        SetEnButtons(False)
        IniMis()
        SetEnButtons(True)
    End Sub
   Private Sub frmCfgIP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

      'Desasignamos el contol tooltip
      If m_oToolTip IsNot Nothing Then m_oToolTip.Dispose()
      m_oToolTip = Nothing

   End Sub
   Private Sub frmCfgIP_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

      ' Stopping the timer before dropping the reference means no Elapsed events keep arriving
      ' after the form is gone.
      If m_oTimer.Enabled = True Then
         m_oTimer.Enabled = False
      End If
      m_oTimer = Nothing
      m_oToolTip = Nothing
   End Sub
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

   Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)

   End Sub
   Public Sub SetValue(ByVal iNumValue As Byte, ByVal sValue As String)

         ' Indices 1 to 5 write the matching text field, and any other index except 6 does
         ' nothing.
         If iNumValue = 1 Then
            eParCfgNet_1.Text = sValue
         End If
      If iNumValue = 2 Then
         eParCfgNet_2.Text = sValue
      End If
      If iNumValue = 3 Then
         eParCfgNet_3.Text = sValue
      End If
      If iNumValue = 4 Then
         eParCfgNet_4.Text = sValue
      End If
      If iNumValue = 5 Then
         eParCfgNet_5.Text = sValue
      End If
      ' Index 6 reads the text with Val, so "&H01" gives 1 and selects Active, while "0" or ""
      ' gives 0 and selects Inactive.
      If iNumValue = 6 Then
         If Val(sValue) <> &H0 Then
            selDHCP_Active.Checked = True
            selDHCP_Inactive.Checked = False
         Else
            selDHCP_Inactive.Checked = True
            selDHCP_Active.Checked = False
         End If
      End If
   End Sub
   ''' <summary>
   ''' Mirrors SetValue. For an index outside 1 to 6, sValue keeps whatever the caller passed in.
   ''' </summary>
   Public Sub GetValue(ByVal iNumValue As Byte, ByRef sValue As String)

         If iNumValue = 1 Then
            sValue = eParCfgNet_1.Text
         End If
      If iNumValue = 2 Then
         sValue = eParCfgNet_2.Text
      End If
      If iNumValue = 3 Then
         sValue = eParCfgNet_3.Text
      End If
      If iNumValue = 4 Then
         sValue = eParCfgNet_4.Text
      End If
      If iNumValue = 5 Then
         sValue = eParCfgNet_5.Text
      End If
      If iNumValue = 6 Then
         ' Returns hex-literal strings that SetValue's Val call reads back as 1 or 0, so index 6
         ' round-trips between the two methods.
         If selDHCP_Active.Checked = True Then
            sValue = "&H01"
         Else
            sValue = "&H00"
         End If
      End If
   End Sub
    'Rutina asociada al temporizador.
   Private Sub m_oTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_oTimer.Elapsed
      'Decrementamos el tiempo de espera
      If m_iTimeOut > 0 Then
         m_iTimeOut = m_iTimeOut - 1
      End If
   End Sub
   Public Sub SetEnButtons(ByVal bEnButtons As Boolean)
      m_bEnButtons = bEnButtons
      EnableButtons()
   End Sub
   Private Sub EnableButtons()
      ' Labels 1 to 3 depend only on DHCP. Edits 1 to 3 need DHCP off and the flag on, and edits 4
      ' and 5 follow only the flag. For example, with DHCP off and the flag False, labels 1 to 3
      ' are enabled but every edit is disabled.
      If selDHCP_Active.Checked = True Then
         lParCfgNet_1.Enabled = False
         lParCfgNet_2.Enabled = False
         lParCfgNet_3.Enabled = False
         eParCfgNet_1.Enabled = False
         eParCfgNet_2.Enabled = False
         eParCfgNet_3.Enabled = False
      Else
         lParCfgNet_1.Enabled = True
         lParCfgNet_2.Enabled = True
         lParCfgNet_3.Enabled = True
         eParCfgNet_1.Enabled = m_bEnButtons
         eParCfgNet_2.Enabled = m_bEnButtons
         eParCfgNet_3.Enabled = m_bEnButtons
      End If
      eParCfgNet_4.Enabled = m_bEnButtons
      eParCfgNet_5.Enabled = m_bEnButtons

   End Sub

    Private Sub IniMis()

        ' Relies on frmDemo having been set in Load, because IniMis is called from there.
        Text = frmDemo.GetMis(INI_MIS_WIN)
        lParCfgNet_1.Text = frmDemo.GetMis(INI_MIS_LABEL)
        lParCfgNet_2.Text = frmDemo.GetMis(INI_MIS_LABEL + 1)
        lParCfgNet_3.Text = frmDemo.GetMis(INI_MIS_LABEL + 2)
        lParCfgNet_4.Text = frmDemo.GetMis(INI_MIS_LABEL + 3)
        lParCfgNet_5.Text = frmDemo.GetMis(INI_MIS_LABEL + 4)
        selDHCP_Active.Text = frmDemo.GetMis(INI_MIS_OPTION)
        selDHCP_Inactive.Text = frmDemo.GetMis(INI_MIS_OPTION + 1)
        ' Tips use indices 515 to 519 in field order, and the two options use 510 and 511.
        m_oToolTip.SetToolTip(eParCfgNet_1, frmDemo.GetMis(INI_MIS_EDIT_TIP))
        m_oToolTip.SetToolTip(eParCfgNet_2, frmDemo.GetMis(INI_MIS_EDIT_TIP + 1))
        m_oToolTip.SetToolTip(eParCfgNet_3, frmDemo.GetMis(INI_MIS_EDIT_TIP + 2))
        m_oToolTip.SetToolTip(eParCfgNet_4, frmDemo.GetMis(INI_MIS_EDIT_TIP + 3))
        m_oToolTip.SetToolTip(eParCfgNet_5, frmDemo.GetMis(INI_MIS_EDIT_TIP + 4))


    End Sub

  Private Sub selDHCP_Active_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles selDHCP_Active.CheckedChanged
    ' Runs on every change of either option, so fields 1 to 3 follow the DHCP choice while the
    ' last SetEnButtons flag stays in force.
    EnableButtons()
  End Sub

  Private Sub selDHCP_Inactive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles selDHCP_Inactive.CheckedChanged
    EnableButtons()
  End Sub


End Class
