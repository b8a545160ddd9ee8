Imports System.Runtime.InteropServices
Imports System.Timers

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCfgFlash
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdShowCfgIP As System.Windows.Forms.Button

#Region "Parameters of configuration"

    ' -------------------------------------------------------------------------------------------------------------------
    ' Parameters of configuration
    ' -------------------------------------------------------------------------------------------------------------------

    Private frmDemo As frmDemoKXP

    ' Control of tool tips for cmdSetCfg_XX buttons with long labels

    ' Control of timer
    ''' <summary>
    ''' Kept as Short like COMS_RESPONSE_TIMEOUT, so the two compare without conversion. m_oTimer is
    ''' a System.Timers.Timer, and its Elapsed handler runs on a thread-pool thread unless
    ''' SynchronizingObject is set. Any change there to this field, m_bEnButtons or the form's
    ''' controls happens off the UI thread.
    ''' </summary>
    Private m_iTimeOut As Short
    Private m_bEnButtons As Boolean

    ' Timeout length in seconds
    Private Const COMS_RESPONSE_TIMEOUT As Short = 20

    ' Constant definition of number of pages
    Private Const CFG_NUM_PAGES As Byte = 4

    ' Constant definition of number of parameters
    Private Const CFG_NUM_PARAM As Byte = 63

    ' Constant definition of number of parameters to be read by command RDPARAMETER0X26
    Private Const PAR_NUM_READ As Byte = 32

    ' Types of parameters
    Private Const CFG_PARAM_NOT_DEFINED As Byte = 0 ' The value is not defined in firmware
    ''' <summary>
    ''' The codes 0, 1 and 2 are distinct. Any test against one code must still account for
    ''' CFG_PARAM_NOT_DEFINED.
    ''' </summary>
    Private Const CFG_PARAM_ONLY_READ As Byte = 1   ' Its possible to access to only read operation in firmware
    Private Const CFG_PARAM_READ_WRITE As Byte = 2  ' Its possible to access to read/write operations in firmware

    ' Type of parameter properties


#End Region

#Region "List of controller parameters"

    ''' <summary>
    ''' &amp;H21C is 540. The blocks below start at fixed offsets from it: errors at 545, button
    ''' labels at 550, button tips at 560, parameter labels at 570 and parameter edits at 645.
    ''' </summary>
    Private Const INI_MIS_WIN As Integer = &H21C               ' Initial value address for control elements of window
    ''' <summary>
    ''' The error block has 5 slots (545 to 549) before the button labels begin at 550. More entries
    ''' would run into that block.
    ''' </summary>
    Private Const INI_MIS_ERR As Integer = INI_MIS_WIN + 5     ' Initial value address for TextBox of errors
    ''' <summary>
    ''' The button labels have 10 slots (550 to 559) before the tips start at 560.
    ''' </summary>
    Private Const INI_MIS_CMD As Integer = INI_MIS_WIN + 10    ' Initial value address for labels of buttons
    ''' <summary>
    ''' The tips have 10 slots (560 to 569) before the parameter labels start at 570.
    ''' </summary>
    Private Const INI_MIS_CMD_TIP As Integer = INI_MIS_WIN + 20    ' Initial value address for tips of buttons
    ''' <summary>
    ''' The label block has 75 slots (570 to 644). That covers the 63 parameters of CFG_NUM_PARAM
    ''' before the edit block begins at 645.
    ''' </summary>
    Private Const INI_MIS_PAR_LABEL As Integer = INI_MIS_WIN + 30
    Private Const INI_MIS_PAR_EDIT As Integer = INI_MIS_WIN + 105
    ''' <summary>
    ''' Each parameter list takes 150 entries: 75 labels, then 75 edit tips (570 to 719 for list 0).
    ''' </summary>
    Private Const NUM_MIS_PAR_EDIT As Integer = 150

    ''' <summary>
    ''' Controller type codes. 160 to 166 run in sequence, then 172 and 174. The values between them
    ''' get no constant here.
    ''' </summary>
    Private Const PROD_FLEXY As Integer = 160
    Private Const PROD_CTRL_DNI As Integer = 161
    Private Const PROD_ND125K As Integer = 162
    Private Const PROD_BRIDGE As Integer = 163
    Private Const PROD_BIOMAX2 As Integer = 164
    Private Const PROD_KAPTIO As Integer = 165
    Private Const PROD_FLEXYPLUS As Integer = 166
    Private Const PROD_FLEXY_OFF As Integer = 172
    Private Const PROD_LEXA As Integer = 174

#End Region

#Region "List of parameters per controller type"

    ' List of identification labels for access to localize sentences into native language of windows
    Private m_iNumFlash As Integer          ' Management of number of form
    Private m_iNumCfgIP As Integer         ' Management of number of form

    ' Constant indicated selected controller doesn't has parameters
    Private Const PAR_LIST_NONE As Byte = 0

    ' List of parameters for each list of parameters
    ' Flexy/Flexy+ (160 - 166)
    Private Const PAR_FLEXY_F1 As Byte = 1
    ''' <summary>
    ''' List 2 is the one list shared by Flexy, BioMax2, FlexyPlus and FlexyOff. Edit it with all
    ''' four models in mind.
    ''' </summary>
    Private Const PAR_FLEXY_F2 As Byte = 2
    Private Const PAR_FLEXY_F3 As Byte = 3

    ' NitroDens and Bridge ( 162 - 163)
    Private Const PAR_ND125K_F1 As Byte = 4
    Private Const PAR_ND125K_F2 As Byte = 5
    ''' <summary>
    ''' Same value as PAR_ND125K_F1 and PAR_CTRLDNI_F1, so Bridge, ND125K and the DNI family share
    ''' list 4. Bridge has no F2 or F3 constant.
    ''' </summary>
    Private Const PAR_BRIDGE_F1 As Byte = 4

    ' DNI family (161)
    Private Const PAR_CTRLDNI_F1 As Byte = 4
    ''' <summary>
    ''' List 6 belongs only to the DNI family. Its F1 is the shared list 4.
    ''' </summary>
    Private Const PAR_CTRLDNI_F2 As Byte = 6

    ' BioMax2 (164)
    Private Const PAR_BIOMAX2_F1 As Byte = 1
    ''' <summary>
    ''' Reuses the Flexy lists 1 and 2; only list 7 in F3 is BioMax2's own. A change to list 1 or 2
    ''' therefore reaches Flexy, BioMax2 and FlexyOff alike.
    ''' </summary>
    Private Const PAR_BIOMAX2_F2 As Byte = 2
    Private Const PAR_BIOMAX2_F3 As Byte = 7

    ' FlexyPlus (166)
    Private Const PAR_FLEXYPLUS_F1 As Byte = 8
    ''' <summary>
    ''' List 2 is shared with Flexy, BioMax2 and FlexyOff. Lists 8 and 9 belong only to FlexyPlus.
    ''' </summary>
    Private Const PAR_FLEXYPLUS_F2 As Byte = 2
    Private Const PAR_FLEXYPLUS_F3 As Byte = 9

    ' FlexyOff (172)
    Private Const PAR_FLEXY_OFF_F1 As Byte = 1
    ''' <summary>
    ''' Reuses lists 1 and 2 from Flexy; only list 10 in F3 is FlexyOff's own.
    ''' </summary>
    Private Const PAR_FLEXY_OFF_F2 As Byte = 2
    Private Const PAR_FLEXY_OFF_F3 As Byte = 10

    ' Lexa (174)
    Private Const PAR_LEXA_F1 As Byte = 11
    ''' <summary>
    ''' Lists 11 to 13 are used by no other model.
    ''' </summary>
    Private Const PAR_LEXA_F2 As Byte = 12
    Private Const PAR_LEXA_F3 As Byte = 13

    ' Kaptio (165)
    Private Const PAR_KAPTIO_F1 As Byte = 14
    ''' <summary>
    ''' Equal to PAR_LIST_NONE, so Kaptio has no list of its own in the second slot, unlike every
    ''' other model here.
    ''' </summary>
    Private Const PAR_KAPTIO_F2 As Byte = 0
    ''' <summary>
    ''' List numbers run from 1 to 15 without gaps, and 0 is reserved for PAR_LIST_NONE. A new list
    ''' would take 16.
    ''' </summary>
    Private Const PAR_KAPTIO_F3 As Byte = 15

#End Region

End Class
