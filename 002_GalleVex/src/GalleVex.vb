' Declares the constants, shared fields and public events of the GalleVex class, which implements
' IDisposable. The constants are code tables: message queue types, node address and scan limits,
' change-address and flash-update settings, log file limits, execution states and sub-states, KXP
' command and sub-command bytes, Nitgen command codes and KNET device IDs. The fields group three
' strings with three get/put semaphores and three ManualResetEvents that share the suffixes
' Message, MethRet and Event. Alongside them sit counters, node and handler state, and three
' Thread references. Most 1000-series queue types share a name with one of the public events.
#Region " Imports "

Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Threading
Imports System.Math
Imports System.String
Imports System.Timers

Imports KOSCommon.KosCommon
Imports KOSCommon.Knet
Imports KOSCommon.KXPFragContainer
Imports KOSCommon.KXP
#End Region

#Region "Module GalleVex"

Partial Public Class GalleVex
    Implements IDisposable

#Region " Old Private Constants "

    '----------------------------------------------------------------
    'In order to set strings of 20 caracters maximum,
    'these strings were abbreviated.
    'For example : CTLVER = ControlLibraryVersion (old)/ctlver (abbreviated)
    '----------------------------------------------------------------
    Private Const strCTLVER As String = "VER 1.0.0.24"

#End Region

    ' Class Private Constants (Just For Abstraction) 
    '----------------------------------------------------------------
#Region " Class Private Constants "

#Region " MsgQueue Type Constants "

#Region "Private Constants"

    ''' <summary>
    ''' Request codes run contiguously from 0 to 22 and notification codes from 1000 to 1096. The
    ''' gap keeps the two families from ever sharing a value. A new request type therefore takes 23
    ''' and a new notification 1097, and no existing number should be reused.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_Timer As Integer = 0
    ''' <summary>
    ''' Codes 1 to 5 belong to the KXP layer: the answer to a network request in an ok and a fail
    ''' form, the completed or aborted send of a frame, and a received frame.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_KXP_AnsNetwork_Ok As Integer = 1
    Private Const MSG_QUEUE_TYPE_KXP_AnsNetwork_Fail As Integer = 2
    Private Const MSG_QUEUE_TYPE_KXP_SendFrameCompleted As Integer = 3
    Private Const MSG_QUEUE_TYPE_KXP_SendFrameAborted As Integer = 4
    Private Const MSG_QUEUE_TYPE_KXP_ReceiveFrame As Integer = 5
    Private Const MSG_QUEUE_TYPE_Execution_Instruction_Start As Integer = 6
    ''' <summary>
    ''' Opening has two codes, 7 for a COM port and 8 for a UDP port, while closing has the single
    ''' code 9 for either kind.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_OpenPortCom As Integer = 7
    Private Const MSG_QUEUE_TYPE_OpenPortUDP As Integer = 8
    Private Const MSG_QUEUE_TYPE_ClosePort As Integer = 9

    ''' <summary>
    ''' Fast scan has a start and a stop code, 10 and 11. The Set codes 12 to 15 are followed by Get
    ''' codes 16 to 18, which read back the clock period, upper address and keep-alive factor in the
    ''' same order as their Set codes 13 to 15.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_DoFastScan As Integer = 10
    Private Const MSG_QUEUE_TYPE_StopFastScan As Integer = 11
    ''' <summary>
    ''' The slow-scan settings named here have bounds among the scan constants further down: clock
    ''' period 50 to 1000 ms, keep-alive factor 1 to 5, and upper address no lower than
    ''' PROD_SCAN_UPPER_ADDRESS_MIN.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_NetworkScanSetLatency As Integer = 12
    Private Const MSG_QUEUE_TYPE_NetworkScanSetSlowScanClockPeriod As Integer = 13
    Private Const MSG_QUEUE_TYPE_NetworkScanSetSlowScanUpperAddress As Integer = 14
    Private Const MSG_QUEUE_TYPE_NetworkScanSetSlowScanKeepAliveFactor As Integer = 15
    Private Const MSG_QUEUE_TYPE_NetworkScanGetSlowScanClockPeriod As Integer = 16
    Private Const MSG_QUEUE_TYPE_NetworkScanGetSlowScanUpperAddress As Integer = 17
    Private Const MSG_QUEUE_TYPE_NetworkScanGetSlowScanKeepAliveFactor As Integer = 18

    ''' <summary>
    ''' Codes 19 to 21 start long-running work. Each has matching Done and Cancelled notifications:
    ''' 1010 and 1011 for a single address change, 1012 and 1013 for solving all conflicts, and 1015
    ''' and 1016 for the flash update.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_Execution_ChangeNodeAddress_Start As Integer = 19
    Private Const MSG_QUEUE_TYPE_SolveAllAddressConflicts As Integer = 20
    Private Const MSG_QUEUE_TYPE_Execution_UpdateNodeFlash_Start As Integer = 21

    Private Const MSG_QUEUE_TYPE_GetNodeInUseIpAddress_Start As Integer = 22

    ''' <summary>
    ''' From 1000 on, a code usually has a public event of the same name at the end of the class,
    ''' for example 1001 NodeConnected and the NodeConnected event.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_Log As Integer = 1000
    Private Const MSG_QUEUE_TYPE_NodeConnected As Integer = 1001
    Private Const MSG_QUEUE_TYPE_NodeDisconnected As Integer = 1002
    Private Const MSG_QUEUE_TYPE_NodeConnectionOverflow As Integer = 1003
    Private Const MSG_QUEUE_TYPE_AddressConflictDetected As Integer = 1004
    Private Const MSG_QUEUE_TYPE_AddressConflictSolved As Integer = 1005
    Private Const MSG_QUEUE_TYPE_EUI64ConflictDetected As Integer = 1006
    Private Const MSG_QUEUE_TYPE_EUI64ConflictSolved As Integer = 1007
    ''' <summary>
    ''' 1008 is the notification counterpart of the request code 10, DoFastScan; a stop request uses
    ''' 11.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_FastScanCompleted As Integer = 1008
    Private Const MSG_QUEUE_TYPE_InstructionCancelled As Integer = 1009
    Private Const MSG_QUEUE_TYPE_ChangeNodeAddressDone As Integer = 1010

    Private Const MSG_QUEUE_TYPE_ChangeNodeAddressCancelled As Integer = 1011
    Private Const MSG_QUEUE_TYPE_SolveAllAddressConflictsDone As Integer = 1012
    Private Const MSG_QUEUE_TYPE_SolveAllAddressConflictsCancelled As Integer = 1013
    ''' <summary>
    ''' Flash update is the only long-running execution with a Progress code, 1014, in addition to
    ''' Done and Cancelled.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_UpdateNodeFlashProgress As Integer = 1014
    Private Const MSG_QUEUE_TYPE_UpdateNodeFlashDone As Integer = 1015
    Private Const MSG_QUEUE_TYPE_UpdateNodeFlashCancelled As Integer = 1016


    ''' <summary>
    ''' 1017 and 1018 are the generic error answer and generic event. The codes after them are
    ''' grouped by device function, and each group holds answers to instructions plus any
    ''' unsolicited On... events of that function.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_AnsError As Integer = 1017
    Private Const MSG_QUEUE_TYPE_OnGenericEvent As Integer = 1018

    Private Const MSG_QUEUE_TYPE_AnsTestNodeLink As Integer = 1019
    Private Const MSG_QUEUE_TYPE_AnsHotReset As Integer = 1020

    Private Const MSG_QUEUE_TYPE_AnsGetFwVersion As Integer = 1021
    Private Const MSG_QUEUE_TYPE_AnsReadCFG As Integer = 1022
    Private Const MSG_QUEUE_TYPE_AnsWriteCFG As Integer = 1023
    Private Const MSG_QUEUE_TYPE_AnsLoadFactoryCFG As Integer = 1024
    Private Const MSG_QUEUE_TYPE_AnsStoreCFG As Integer = 1025
    Private Const MSG_QUEUE_TYPE_AnsGetKosInfo As Integer = 1026

    ''' <summary>
    ''' 1027 to 1038 cover the MyHardware, InputOutput and RealTimeClock answers. The LED and relay
    ''' switches get separate On and Off codes (1033 to 1036), although the IO sub-command table has
    ''' only one Switch value for each, 5 for Led_Switch and 6 for Relay_Switch.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_AnsMyHardwareLoopBack As Integer = 1027
    Private Const MSG_QUEUE_TYPE_AnsInOutLedOperate As Integer = 1028
    Private Const MSG_QUEUE_TYPE_AnsInOutBuzzerOperate As Integer = 1029
    Private Const MSG_QUEUE_TYPE_AnsInOutRelayOperate As Integer = 1030
    Private Const MSG_QUEUE_TYPE_AnsInOutDigitalInputGet As Integer = 1031
    Private Const MSG_QUEUE_TYPE_OnInOutDigitalInputGetEcho As Integer = 1032

    Private Const MSG_QUEUE_TYPE_AnsInOutLedSwitchOn As Integer = 1033
    Private Const MSG_QUEUE_TYPE_AnsInOutLedSwitchOff As Integer = 1034
    Private Const MSG_QUEUE_TYPE_AnsInOutRelaySwitchOn As Integer = 1035
    Private Const MSG_QUEUE_TYPE_AnsInOutRelaySwitchOff As Integer = 1036

    Private Const MSG_QUEUE_TYPE_AnsRtcWrite As Integer = 1037
    Private Const MSG_QUEUE_TYPE_AnsRtcRead As Integer = 1038

    ''' <summary>
    ''' From ATQA_UID_Get to ValueRestore, each queue code equals the Mifare sub-command plus 1035.
    ''' For example, Login is sub-command 8, and 8 + 1035 = 1043. The sub-commands 1 to 3 (security
    ''' level read and write, key write) break this pattern and sit afterwards at 1054 to 1056.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_AnsMifareATQA_UID_Get As Integer = 1039
    Private Const MSG_QUEUE_TYPE_AnsMifareSelect As Integer = 1040
    Private Const MSG_QUEUE_TYPE_AnsMifareHalt As Integer = 1041
    Private Const MSG_QUEUE_TYPE_AnsMifareWakeUp As Integer = 1042
    Private Const MSG_QUEUE_TYPE_AnsMifareLogin As Integer = 1043
    Private Const MSG_QUEUE_TYPE_AnsMifareBlockRead As Integer = 1044
    Private Const MSG_QUEUE_TYPE_AnsMifareBlockWrite As Integer = 1045
    Private Const MSG_QUEUE_TYPE_AnsMifareBlockBackUp As Integer = 1046
    Private Const MSG_QUEUE_TYPE_AnsMifareSectorRead As Integer = 1047
    Private Const MSG_QUEUE_TYPE_AnsMifareSectorWrite As Integer = 1048
    Private Const MSG_QUEUE_TYPE_AnsMifareValueRead As Integer = 1049
    Private Const MSG_QUEUE_TYPE_AnsMifareValueWrite As Integer = 1050
    Private Const MSG_QUEUE_TYPE_AnsMifareValueIncrement As Integer = 1051
    Private Const MSG_QUEUE_TYPE_AnsMifareValueDecrement As Integer = 1052
    Private Const MSG_QUEUE_TYPE_AnsMifareValueRestore As Integer = 1053
    Private Const MSG_QUEUE_TYPE_AnsMifareSecurityLevelRead As Integer = 1054
    Private Const MSG_QUEUE_TYPE_AnsMifareSecurityLevelWrite As Integer = 1055
    Private Const MSG_QUEUE_TYPE_AnsMifareKeyWrite As Integer = 1056
    Private Const MSG_QUEUE_TYPE_OnMifareTrack As Integer = 1057

    ''' <summary>
    ''' Codes named On... are placed inside each device group next to that group's answer codes, not
    ''' in a range of their own. TTL track 1058, RD track 1059, FIM finger 1061, UART receive 1075
    ''' and keyboard echo 1077 are examples.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_OnTtlTrack As Integer = 1058

    Private Const MSG_QUEUE_TYPE_OnRdTrack As Integer = 1059
    Private Const MSG_QUEUE_TYPE_AnsRdTrackGet As Integer = 1060

    ''' <summary>
    ''' The FIM group holds one OnFinger event and answers named after the Nitgen command codes
    ''' listed further down, such as AddUser (53) and DeleteAllUsers (35).
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_OnFimFinger As Integer = 1061
    Private Const MSG_QUEUE_TYPE_AnsFimTransceive As Integer = 1062
    Private Const MSG_QUEUE_TYPE_AnsFimGetTemplate As Integer = 1063
    Private Const MSG_QUEUE_TYPE_AnsFimInstantMatching As Integer = 1064
    Private Const MSG_QUEUE_TYPE_AnsFimDeleteAllUsers As Integer = 1065
    Private Const MSG_QUEUE_TYPE_AnsFimDeleteUser As Integer = 1066
    Private Const MSG_QUEUE_TYPE_AnsFimEnterMasterMode2 As Integer = 1067
    Private Const MSG_QUEUE_TYPE_AnsFimLeaveMasterMode As Integer = 1068
    Private Const MSG_QUEUE_TYPE_AnsFimAddUser As Integer = 1069
    Private Const MSG_QUEUE_TYPE_AnsFimVerifyUser As Integer = 1070
    Private Const MSG_QUEUE_TYPE_AnsFimGetNumberOfUsers As Integer = 1071
    Private Const MSG_QUEUE_TYPE_AnsFimIdentifyUser As Integer = 1072
    Private Const MSG_QUEUE_TYPE_AnsFimGetFirmwareVersion As Integer = 1073
    Private Const MSG_QUEUE_TYPE_AnsFimGetDeviceInfo As Integer = 1074

    Private Const MSG_QUEUE_TYPE_OnUartReceive As Integer = 1075
    Private Const MSG_QUEUE_TYPE_AnsUartSend As Integer = 1076

    Private Const MSG_QUEUE_TYPE_OnKeyboardEcho As Integer = 1077

    Private Const MSG_QUEUE_TYPE_AnsDisplayWrite As Integer = 1078
    Private Const MSG_QUEUE_TYPE_AnsDisplayClear As Integer = 1079
    Private Const MSG_QUEUE_TYPE_AnsDisplayBacklitSwitchOn As Integer = 1080
    Private Const MSG_QUEUE_TYPE_AnsDisplayBacklitSwitchOff As Integer = 1081

    Private Const MSG_QUEUE_TYPE_OnOpenEvent As Integer = 1082
    Private Const MSG_QUEUE_TYPE_AnsOpenTransceive As Integer = 1083
    Private Const MSG_QUEUE_TYPE_AnsOpenSend As Integer = 1084

    Private Const MSG_QUEUE_TYPE_OnTocIdent As Integer = 1085

    ''' <summary>
    ''' Offline answers follow the order of the Offline sub-commands. 1086 to 1091 pair with
    ''' &amp;H10 to &amp;H15, 1092 to 1095 with &amp;H20 to &amp;H23, and 1096 with &amp;H30.
    ''' </summary>
    Private Const MSG_QUEUE_TYPE_AnsOfflineUserNum As Integer = 1086
    Private Const MSG_QUEUE_TYPE_AnsOfflineUserGet As Integer = 1087
    Private Const MSG_QUEUE_TYPE_AnsOfflineUserCheck As Integer = 1088
    Private Const MSG_QUEUE_TYPE_AnsOfflineUserAdd As Integer = 1089
    Private Const MSG_QUEUE_TYPE_AnsOfflineUserDel As Integer = 1090
    Private Const MSG_QUEUE_TYPE_AnsOfflineUserDelAll As Integer = 1091
    Private Const MSG_QUEUE_TYPE_AnsOfflineLogGetNumber As Integer = 1092
    Private Const MSG_QUEUE_TYPE_AnsOfflineLogGotoFirst As Integer = 1093
    Private Const MSG_QUEUE_TYPE_AnsOfflineLogRead As Integer = 1094
    Private Const MSG_QUEUE_TYPE_AnsOfflineLogEraseAll As Integer = 1095
    Private Const MSG_QUEUE_TYPE_OnOfflineLog As Integer = 1096

#End Region

#End Region

    Private Const MSG_QUEUE_LEN_THRESOLD As Integer = 10000

#Region " Node Constants "

    ''' <summary>
    ''' The broadcast address 1023 is one above PROD_SCAN_UPPER_ADDRESS_MAX (1022), so a scan from 1
    ''' up to that maximum never reaches it. Both are UInt32 while the scan minimum is an Integer,
    ''' and VB widens such mixed comparisons to Long.
    ''' </summary>
    Private Const PROD_ADDR_BCAST_ADDRESS As UInt32 = 1023
    Private Const PROD_ADDR_RANGE_MAX As Byte = 3

    ''' <summary>
    ''' 1050 is larger than the broadcast address 1023, so a table of this size has room past the
    ''' highest address.
    ''' </summary>
    Private Const PROD_NODE_ARRAY_SIZE As Integer = 1050

#End Region

#Region " Scan Constants "

    Private Const PROD_SCAN_UPPER_ADDRESS_MIN As Integer = 1
    ''' <summary>
    ''' Fast scans use it as the upper address. It is also the top index of the address tables in
    ''' bGetLowestFreeAddress and bGetHighestUsedAddress, so usable addresses are 1 to 1022.
    ''' </summary>
    Private Const PROD_SCAN_UPPER_ADDRESS_MAX As UInt32 = 1022

    ''' <summary>
    ''' The idle period of 3000 ms is three times the low-latency period of 1000 ms.
    ''' </summary>
    Private Const PROD_SCAN_LOWLATENCYSCANPERIOD_ms As Integer = 1000 'I'm not really sure that's a good value
    Private Const PROD_SCAN_IDLEPERIOD_ms As Integer = 3000 'meanwhile use It

    'Scan std latency
    Private Const PROD_SCAN_SLOW_CLOCK_PERIOD_MIN_ms As Integer = 50
    ''' <summary>
    ''' The default of 500 ms lies inside the 50 to 1000 ms range, so the slow clock starts from a
    ''' valid value without clamping.
    ''' </summary>
    Private Const PROD_SCAN_SLOW_CLOCK_PERIOD_MAX_ms As Integer = 1000
    Private Const PROD_SCAN_SLOW_CLOCK_PERIOD_DEF_ms As Integer = 500
    ''' <summary>
    ''' The fast default of 5 ms is ten times shorter than the slow minimum of 50 ms, so the fast
    ''' and slow clock values never overlap.
    ''' </summary>
    Private Const PROD_SCAN_FAST_CLOCK_PERIOD_DEF_ms As Integer = 5

    ''' <summary>
    ''' The keep-alive factor is a Byte kept between 1 and 5 with a default of 2. Zero lies outside
    ''' the range, so a factor that was never set (a Byte starts at 0) is not a valid value.
    ''' </summary>
    Private Const PROD_SCAN_KEEPALIVE_FACTOR_MIN As Byte = 1
    Private Const PROD_SCAN_KEEPALIVE_FACTOR_MAX As Byte = 5
    Private Const PROD_SCAN_KEEPALIVE_FACTOR_DEF As Byte = 2

#End Region

#Region " ChangeAddress Constants "

    ''' <summary>
    ''' Only the efficiency timeout is an Integer. The other change-address settings are Bytes, so
    ''' each must stay within 0 to 255. The inhibit duration and burst timeout are both 30, and the
    ''' three guard times are 6, 2 and 3.
    ''' </summary>
    Private Const PROD_CHGADDR_EFFICIENCY_TMO As Integer = 200
    Private Const PROD_CHGADDR_INHIBIT_DURATION_ds As Byte = 30
    Private Const PROD_CHGADDR_INHIBIT_BURST_TIMEOUT As Byte = 30
    Private Const PROD_CHGADDR_INHIBIT_BURST_GUARD_TIME As Byte = 6
    Private Const PROD_CHGADDR_LOCALIZE_BURST_GUARD_TIME As Byte = 2
    Private Const PROD_CHGADDR_LOCALIZE_OLD_GUARD_TIME As Byte = 3

#End Region

#Region " UpdateFlash Constants "

    ''' <summary>
    ''' The header is 32 bytes long, and every offset below lies inside it.
    ''' </summary>
    Private Const PROD_UPDATEFLASH_HEADER_SIZE As Byte = 32

    ''' <summary>
    ''' The three firmware-version fields start at 1, 5 and 9, four bytes apart. The CRC16 end
    ''' address and CRC16 sit at 20 and 24. The highest offset, 30, leaves two bytes before the
    ''' 32-byte end.
    ''' </summary>
    Private Const PROD_UPDATEFLASH_HEADER_FWVER_OFFSET As Byte = 1

    Private Const PROD_UPDATEFLASH_HEADER_FWVERNMENYSU_OFFSET As Byte = 5


    Private Const PROD_UPDATEFLASH_HEADER_FWVERNMENYSDOS_OFFSET As Byte = 9

    Private Const PROD_UPDATEFLASH_HEADER_CRC16ENDADDRESS_OFFSET As Byte = 20
    Private Const PROD_UPDATEFLASH_HEADER_CRC16_OFFSET As Byte = 24

    Private Const PROD_UPDATEFLASH_HEADER_HEADERTYPEREDUNDANCY_OFFSET As Byte = 28
    Private Const PROD_UPDATEFLASH_HEADER_APPLIBMARKER_OFFSET As Byte = 29
    Private Const PROD_UPDATEFLASH_HEADER_HEADERCRC_OFFSET As Byte = 30

    ''' <summary>
    ''' Program-and-verify results use 0 for success. The two non-zero values 1 and 2 name a
    ''' repeated programming pass and a sector erase. PROD_UPDATEFLASH_MAXFLASHIDX is a separate
    ''' limit, not a result code.
    ''' </summary>
    Private Const PROD_UPDATEFLASH_PROGVERIF_RESULT_OK As Byte = 0
    Private Const PROD_UPDATEFLASH_PROGVERIF_RESULT_REPEATPROG As Byte = 1
    Private Const PROD_UPDATEFLASH_PROGVERIF_RESULT_ERASESECTOR As Byte = 2
    Private Const PROD_UPDATEFLASH_MAXFLASHIDX As Byte = 3

    ''' <summary>
    ''' Both the Tx and Rx codes use 0 for no event, so a Byte field that still holds its default
    ''' value of 0 reads as no event.
    ''' </summary>
    Private Const PROD_UPDATEFLASH_TXEVENT_NONE As Byte = 0
    Private Const PROD_UPDATEFLASH_TXEVENT_SENDCOMPLETED As Byte = 1
    Private Const PROD_UPDATEFLASH_TXEVENT_SENDABORTED As Byte = 2

    Private Const PROD_UPDATEFLASH_RXEVENT_NONE As Byte = 0
    Private Const PROD_UPDATEFLASH_RXEVENT_RECEIVED As Byte = 1

    ''' <summary>
    ''' Thread method results use 0 to 2 for ok, timeout and abort, and 255, the largest Byte, for
    ''' an error. The values 3 to 254 stay free.
    ''' </summary>
    Private Const PROD_UPDATEFLASH_THREAD_METHRET_OK As Byte = 0
    Private Const PROD_UPDATEFLASH_THREAD_METHRET_TIMEOUT As Byte = 1
    Private Const PROD_UPDATEFLASH_THREAD_METHRET_ABORT As Byte = 2
    Private Const PROD_UPDATEFLASH_THREAD_METHRET_ERR As Byte = 255

    Private Const PROD_UPDATEFLASH_THREAD_TIMEOUTWAIT_ds As Integer = 30

#End Region

#Region " Log Constants "

    ''' <summary>
    ''' The limit is one million bytes in decimal, not 1,048,576 (1024 × 1024).
    ''' </summary>
    Private Const LOG_FILE_SIZE_IN_BYTES As Long = 1000000
    Private Const LOG_FILENAME As String = "GALLEVEXLOG.txt"
    Private Const LOG_FILENAMEOLD As String = "GALLEVEXLOG_OLD.txt"

#End Region

#Region " Execution Constants "

    Private Const PROD_EXE_TMO_DEF As Integer = 100
    Private Const PROD_EXE_DATAUNIQUE_TXRETRY_MAX As UInt32 = 3

#End Region

#End Region

    'Element Private Constants (Just For Abstraction)
    '----------------------------------------------------------------
#Region "Element Private Constants"

#Region " Execution Constants "

    ' enum Execution states 
    Private Const PROD_EXE_ESTAT_ZERO As Byte = 0
    ''' <summary>
    ''' A Byte field left at its default holds 0, which equals PROD_EXE_ESTAT_ZERO. The execution
    ''' states 1 to 5 each name one kind of execution: instruction with answer, instruction only, a
    ''' single address change, an automatic change of all addresses, and a standard flash update.
    ''' </summary>
    Private Const PROD_EXE_ESTAT_INSTRUCTIONANSWER As Byte = 1
    Private Const PROD_EXE_ESTAT_INSTRUCTIONONLY As Byte = 2
    Private Const PROD_EXE_ESTAT_CHANGENODEADDRES_SINGLE As Byte = 3
    Private Const PROD_EXE_ESTAT_CHANGENODEADDRES_AUTOALL As Byte = 4
    Private Const PROD_EXE_ESTAT_UPDATEFLASH_STD As Byte = 5

    ' enum sub execution states 
    Private Const PROD_EXE_SUBESTAT_INSANS_QUEUED As Byte = 1                           ' A instruction is queued into the KXP Layer
    ''' <summary>
    ''' All sub-states share one numbering. The instruction sub-states take 1 and 2, and the
    ''' change-address sub-states continue at 3 to 11, so one sub-state Byte can never mix up the
    ''' two families. A new sub-state should start at 12.
    ''' </summary>
    Private Const PROD_EXE_SUBESTAT_INSANS_SENDCOMPLETED As Byte = 2                    ' The instruction msg is sent



#Region " ChangeAddress Constants "

    ' enum change address Sources
    Private Const PROD_EXE_SUBESTAT_CHGADDR_START As Byte = 3                           ' start of processing
    ''' <summary>
    ''' The change-address sub-states are numbered in the order listed. They run from START (3),
    ''' through inhibit and localize preparation and the queued change instruction, to waiting for
    ''' reconnection, rescanning the old address, and DONE (11).
    ''' </summary>
    Private Const PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREKEEPALIVE As Byte = 4     ' Prepare the keep alive to teoretically go to this state
    Private Const PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_PREPAREBURST As Byte = 5         ' Prepare the keep alive to teoretically go to this state
    Private Const PROD_EXE_SUBESTAT_CHGADDR_INHIBITLOC_TRANSMIT As Byte = 6             ' Issue the inhibit request to the Localize layer for the address
    Private Const PROD_EXE_SUBESTAT_CHGADDR_CHANGENODEADDRESS_SEND As Byte = 7          ' Issue now the ChangeAddress event now the localize is completed
    Private Const PROD_EXE_SUBESTAT_CHGADDR_CHANGENODEADDRESS_QUEUED As Byte = 8        ' The change address instruction is queued
    Private Const PROD_EXE_SUBESTAT_CHGADDR_WAITINGRECONNECTION As Byte = 9             ' Waiting for disconnection/Reconnection event
    Private Const PROD_EXE_SUBESTAT_CHGADDR_RESCAN_OLD As Byte = 10                     ' Rescan the old address again until It's being reconnected 
    Private Const PROD_EXE_SUBESTAT_CHGADDR_DONE As Byte = 11                           ' Done!

#End Region

#End Region

    'KXP Validation Constant
    '----------------------------------------------------------------
#Region "KXP Validation Constant"

    ' KXP : Reset Instruction
    Private Const PROD_EXE_CMD_0_TestNodeLink As Byte = 0
    ''' <summary>
    ''' Command-0 values 0 to 8 are reset and contextual instructions, 12 to 15 are flash framework
    ''' instructions and 16 to 29 are application instructions; 9 to 11 are unassigned. Every value
    ''' is at most 29, so bit 7 is never set. Combining GetFwVersion (2) with AnswerFlag &amp;H80
    ''' gives &amp;H82, and &amp;H82 And &amp;H7F gives 2 again.
    ''' </summary>
    Private Const PROD_EXE_CMD_0_HotReset As Byte = 1
    ' KXP : Contextual Instruction
    Private Const PROD_EXE_CMD_0_GetFwVersion As Byte = 2
    Private Const PROD_EXE_CMD_0_ChangeMyAddress As Byte = 3
    Private Const PROD_EXE_CMD_0_WriteCfg As Byte = 4
    Private Const PROD_EXE_CMD_0_ReadCfg As Byte = 5
    Private Const PROD_EXE_CMD_0_LoadFactoryCFG As Byte = 6
    Private Const PROD_EXE_CMD_0_GetKosInfo As Byte = 7
    Private Const PROD_EXE_CMD_0_StoreCFG As Byte = 8
    ' KXP : Framework Instruction
    Private Const PROD_EXE_CMD_0_EraseFlash As Byte = 12
    Private Const PROD_EXE_CMD_0_ProgramAndVerifyFlash As Byte = 13
    Private Const PROD_EXE_CMD_0_VerifyFlash As Byte = 14
    Private Const PROD_EXE_CMD_0_GetCRC16Flash As Byte = 15
    ' KXP : Application Instruction
    Private Const PROD_EXE_CMD_0_MyHardware As Byte = 16
    Private Const PROD_EXE_CMD_0_InputOutput As Byte = 17
    Private Const PROD_EXE_CMD_0_RealTimeClock As Byte = 18
    Private Const PROD_EXE_CMD_0_Display As Byte = 19
    Private Const PROD_EXE_CMD_0_Mifare As Byte = 20
    Private Const PROD_EXE_CMD_0_TTL As Byte = 21
    Private Const PROD_EXE_CMD_0_SCI As Byte = 22
    Private Const PROD_EXE_CMD_0_FIM As Byte = 23
    Private Const PROD_EXE_CMD_0_RD As Byte = 24
    Private Const PROD_EXE_CMD_0_Uart As Byte = 25
    Private Const PROD_EXE_CMD_0_Keyboard As Byte = 26
    Private Const PROD_EXE_CMD_0_Open As Byte = 27
    Private Const PROD_EXE_CMD_0_Toc As Byte = 28
    Private Const PROD_EXE_CMD_0_Offline As Byte = 29

    ' KXP : Answer Flag
    Private Const PROD_EXE_CMD_0_AnswerFlag As Byte = &H80
    ' KXP : Others
    Private Const PROD_EXE_CMD_1_DeviceBusy As Byte = &HF0
    Private Const PROD_EXE_CMD_1_NoTag As Byte = &HF1
    Private Const PROD_EXE_CMD_1_SubInsError As Byte = &HFD
    Private Const PROD_EXE_CMD_1_FrameError As Byte = &HFE

    ' KXP : MyHardware
    Private Const PROD_EXE_CMD_1_MyHardware_LoopBack As Byte = 0
    Private Const PROD_EXE_CMD_1_MyHardware_OnReset As Byte = 1

    ' KXP : IO
    Private Const PROD_EXE_CMD_1_IO_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_IO_Led_Operate As Byte = 1
    Private Const PROD_EXE_CMD_1_IO_Buzzer_Operate As Byte = 2
    Private Const PROD_EXE_CMD_1_IO_Relay_Operate As Byte = 3
    Private Const PROD_EXE_CMD_1_IO_DigitalInput_Get As Byte = 4
    Private Const PROD_EXE_CMD_1_IO_Led_Switch As Byte = 5
    Private Const PROD_EXE_CMD_1_IO_Relay_Switch As Byte = 6
    Private Const PROD_EXE_CMD_1_IO_NCP_Flag_Get As Byte = 7
    Private Const PROD_EXE_CMD_1_IO_NCP_Switch As Byte = 8

    ' KXP : RTC
    Private Const PROD_EXE_CMD_1_RTC_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_RTC_Time_Set As Byte = 1
    Private Const PROD_EXE_CMD_1_RTC_Time_Get As Byte = 2

    ' KXP : Display
    Private Const PROD_EXE_CMD_1_Display_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_Display_Clear As Byte = 1
    Private Const PROD_EXE_CMD_1_Display_Write As Byte = 2
    Private Const PROD_EXE_CMD_1_Display_Backlit_Switch As Byte = 3

    ' KXP : Mifare
    Private Const PROD_EXE_CMD_1_Mifare_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_Mifare_SecurityLevelRead As Byte = 1
    Private Const PROD_EXE_CMD_1_Mifare_SecurityLevelWrite As Byte = 2
    Private Const PROD_EXE_CMD_1_Mifare_Key_Write As Byte = 3
    Private Const PROD_EXE_CMD_1_Mifare_ISO_ATQA_UID_Get As Byte = 4
    Private Const PROD_EXE_CMD_1_Mifare_ISO_Select As Byte = 5
    Private Const PROD_EXE_CMD_1_Mifare_ISO_HLTA As Byte = 6
    Private Const PROD_EXE_CMD_1_Mifare_ISO_WakeUp As Byte = 7
    Private Const PROD_EXE_CMD_1_Mifare_Login As Byte = 8
    Private Const PROD_EXE_CMD_1_Mifare_BlockRead As Byte = 9
    Private Const PROD_EXE_CMD_1_Mifare_Block_Write As Byte = 10
    Private Const PROD_EXE_CMD_1_Mifare_Block_BackUp As Byte = 11
    Private Const PROD_EXE_CMD_1_Mifare_Sector_Read As Byte = 12
    Private Const PROD_EXE_CMD_1_Mifare_Sector_Write As Byte = 13
    Private Const PROD_EXE_CMD_1_Mifare_Value_Read As Byte = 14
    Private Const PROD_EXE_CMD_1_Mifare_Value_Write As Byte = 15
    Private Const PROD_EXE_CMD_1_Mifare_Value_Increment As Byte = 16
    Private Const PROD_EXE_CMD_1_Mifare_Value_Decrement As Byte = 17
    Private Const PROD_EXE_CMD_1_Mifare_Value_Restore As Byte = 18
    ''' <summary>
    ''' Ontrack (19) is the highest Mifare sub-command and the only one in that group named On....
    ''' </summary>
    Private Const PROD_EXE_CMD_1_Mifare_Ontrack As Byte = 19

    ' KXP : TTL
    Private Const PROD_EXE_CMD_1_TTL_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_TTL_Ontrack As Byte = 1

    ' KXP : FIM
    Private Const PROD_EXE_CMD_1_FIM_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_FIM_OnFinger As Byte = 1
    Private Const PROD_EXE_CMD_1_FIM_Transceive As Byte = 2
    Private Const PROD_EXE_CMD_1_FIM_TransceiveLibUse As Byte = 3

    ' KXP : RD 
    Private Const PROD_EXE_CMD_1_RD_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_RD_Ontrack As Byte = 1
    Private Const PROD_EXE_CMD_1_RD_PresentTrack_Get As Byte = 2

    ' KXP : UART 
    Private Const PROD_EXE_CMD_1_Uart_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_Uart_OnReceive As Byte = 1
    Private Const PROD_EXE_CMD_1_Uart_Send As Byte = 2

    ' KXP : Keyboard
    Private Const PROD_EXE_CMD_1_Keyboard_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_Keyboard_Onkey As Byte = 1
    Private Const PROD_EXE_CMD_1_Keyboard_Clear As Byte = 2

    ' KXP : Open 
    Private Const PROD_EXE_CMD_1_Open_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_Open_OnRx As Byte = 1
    Private Const PROD_EXE_CMD_1_Open_TxRx As Byte = 2
    Private Const PROD_EXE_CMD_1_Open_Tx As Byte = 3

    ' KXP : Toc 
    Private Const PROD_EXE_CMD_1_Toc_Info_Get As Byte = 0
    Private Const PROD_EXE_CMD_1_Toc_OnToc_Ident As Byte = 1

    ' KXP : Offline 
    'User Command
    Private Const PROD_EXE_CMD_1_Offline_UserNum As Byte = &H10
    Private Const PROD_EXE_CMD_1_Offline_UserGet As Byte = &H11
    Private Const PROD_EXE_CMD_1_Offline_UserChk As Byte = &H12
    Private Const PROD_EXE_CMD_1_Offline_UserAdd As Byte = &H13
    Private Const PROD_EXE_CMD_1_Offline_UserDel As Byte = &H14
    Private Const PROD_EXE_CMD_1_Offline_UserDelAll As Byte = &H15
    'LogFile command
    Private Const PROD_EXE_CMD_1_Offline_LogFileGetRecNum As Byte = &H20
    Private Const PROD_EXE_CMD_1_Offline_LogFileGotoBof As Byte = &H21
    Private Const PROD_EXE_CMD_1_Offline_LogFileRead As Byte = &H22
    Private Const PROD_EXE_CMD_1_Offline_LogFileErase As Byte = &H23
    'OnLog Event command
    Private Const PROD_EXE_CMD_1_Offline_OnLog As Byte = &H30

    'Nitgen module constant
    Private Const PROD_NITGEN_DEVICE_PASSWORD_STRING As String = "YOUR_DEVICE_PASSWORD"
    Private Const PROD_NITGEN_INSTRUCTION_LEN_MIN As Integer = 21   'Header(4Byte)+Body(16Byte)+ command(1Byte)
    ''' <summary>
    ''' The answer minimum of 23 is two bytes more than the instruction minimum of 21.
    ''' </summary>
    Private Const PROD_NITGEN_ANSWER_LEN_MIN As Integer = 23
    Private Const PROD_NITGEN_INSANS_DATA_LEN_MAX As Integer = 900  'variable data length command with input fat stream of data

    ''' <summary>
    ''' The command codes mix hex and decimal. &amp;H4 and &amp;H5 are 4 and 5, and &amp;H16 is 22,
    ''' which falls between InstantMatching (21) and InstantVerify (24).
    ''' </summary>
    Private Const PROD_NITGEN_COMMAND_GetFirmwareVersion2 As Byte = &H4
    Private Const PROD_NITGEN_COMMAND_GetDeviceInfo As Byte = &H5
    Private Const PROD_NITGEN_COMMAND_IdentifyFP As Byte = 18
    Private Const PROD_NITGEN_COMMAND_IdentifyRidFP As Byte = 19
    Private Const PROD_NITGEN_COMMAND_InstantMatching As Byte = 21
    Private Const PROD_NITGEN_COMMAND_GetTemplate As Byte = &H16
    Private Const PROD_NITGEN_COMMAND_InstantVerify As Byte = 24
    Private Const PROD_NITGEN_COMMAND_DeleteUser As Byte = 34
    Private Const PROD_NITGEN_COMMAND_DeleteAllUsers As Byte = 35
    Private Const PROD_NITGEN_COMMAND_LeaveMasterMode As Byte = 38
    Private Const PROD_NITGEN_COMMAND_EnterMasterMode2 As Byte = 47
    Private Const PROD_NITGEN_COMMAND_GetFingerPrintList2 As Byte = 48
    Private Const PROD_NITGEN_COMMAND_AddUser As Byte = 53


#End Region

    'KNET Constant
    '----------------------------------------------------------------
#Region " KNET Devices Constants "

    ''' <summary>
    ''' Device IDs are Byte values. GALLEVEX uses 0, which keeps it apart from the device IDs
    ''' 160 to 174.
    ''' </summary>
    Private Const KNET_ID_GALLEVEX As Byte = 0
    ''' <summary>
    ''' The device IDs are not contiguous: they run from 160 to 166, then 172 and 174.
    ''' </summary>
    Private Const KNET_ID_FLEXY2_ONLINE_KXP As Byte = 160
    Private Const KNET_ID_PTDNI_READER As Byte = 161
    Private Const KNET_ID_ND125K_KXP As Byte = 162
    Private Const KNET_ID_USBCANBRIDGE As Byte = 163
    Private Const KNET_ID_BIOMAX2_ONLINE_KXP As Byte = 164
    Private Const KNET_ID_KAPTIO_ONLINE_KXP As Byte = 165
    Private Const KNET_ID_FLEXY2PLUS_ONLINE_KXP As Byte = 166
    Private Const KNET_ID_FLEXY2_OFFLINE_KXP As Byte = 172
    Private Const KNET_ID_LEXA As Byte = 174

#End Region
    '	End Constant 
#End Region

#Region " Private Variables "

#Region "GalleVex Messages Implementation"
    '----------------------------------------------------------------
    'In general way :
    '---------------------------------------------------
    'MyMsgQueue contains the last sent Msg Name.
    'MyMsgQueue contains the last method return value.
    'MyMsgQueue contains the last reveidced Event Name.
    '----------------------------------------------------------------
#Region "Public Messages Variables"

    'The QueueType Primary Key(tag) 's value generator counter.
    Private m_uiQueue_SecNumber As UInt32
    ''' <summary>
    ''' Each of these strings has a get/put semaphore and a ManualResetEvent with the same suffix
    ''' declared further down. Like all String fields, they hold Nothing until assigned.
    ''' </summary>
    Private m_sMsgQueue_Message As String
    Private m_sMsgQueue_MethRet As String
    Private m_sMsgQueue_Event As String

#End Region
#End Region
#Region "Condext Variables / Var's Ctx Session(Context And Handshaking Variables)"
    '----------------------------------------------------------------
    ' Variables That Cares Of OpnePort or CloseServiceThread Contexts.
    ' 
    'An OpnePort thread initialize this variables.
    '----------------------------------------------------------------

    ' OpenPort CTX Variables
    '----------------------------------------------------------------
    Private m_uiFrameNumber As UInt32

#End Region
#Region "Node And Configuration variables"
    '----------------------------------------------------------------
    ' Dictionaries And BulkData
    'Class Variables.
    '----------------------------------------------------------------
    Private m_ProductList() As KPROD_T_PRODUCTLIST
    ''' <summary>
    ''' Both arrays are declared without bounds, so each is Nothing until it is assigned or ReDim'd.
    ''' Code that indexes them before then raises a NullReferenceException.
    ''' </summary>
    Private m_NodeArray() As KPROD_T_NODE
    ''' <summary>
    ''' There is one handler field for each constant family above: scan, change address, flash
    ''' update, log and configuration.
    ''' </summary>
    Private m_ScanHandler As SCAN_T_HANDLER
    Private m_ChgAddrHandler As CHGADDR_T_HANDLER
    Private m_UpdateFlashHandler As UPDFLSH_T_HANDLER
    Private m_LogHandler As LOG_T_HANDLER
    Private m_CfgHandler As KPROD_T_CFG

    ' Control Information 
    '----------------------------------------------------------------
    Private m_oSemaphoreQ_Sec As Semaphore
    ''' <summary>
    ''' A Semaphore, unlike SyncLock, has no owning thread, so Release may be called from a thread
    ''' other than the one that called WaitOne. A Release that goes past the maximum count throws
    ''' SemaphoreFullException.
    ''' </summary>
    Private m_oSemaphoreQ_MessageGetPut As Semaphore
    Private m_oSemaphoreQ_MethRetGetPut As Semaphore
    Private m_oSemaphoreQ_EventGetPut As Semaphore
    ''' <summary>
    ''' A ManualResetEvent stays signalled after Set until Reset is called. It therefore releases
    ''' every waiting thread, not just one as an AutoResetEvent would.
    ''' </summary>
    Private m_oEventQ_Message As ManualResetEvent
    Private m_oEventQ_MethRet As ManualResetEvent
    Private m_oEventQ_Event As ManualResetEvent
    ''' <summary>
    ''' The flash-update Tx and Rx events are separate objects, so a send and a receive can be
    ''' signalled and waited on independently.
    ''' </summary>
    Private m_oEvent_Execution_UpdateNodeFlashTx As ManualResetEvent
    Private m_oEvent_Execution_UpdateNodeFlashRx As ManualResetEvent
    ''' <summary>
    ''' Each Thread field is Nothing until a Thread is created. A Thread can be started only once,
    ''' and a second Start throws ThreadStateException, so running the work again needs a new Thread
    ''' object.
    ''' </summary>
    Private m_oThread As Thread
    Private m_oThread_Event As Thread
    Private m_oThread_Execution_UpdateNodeFlash As Thread

#End Region

#End Region

#Region " Public Events "

    ''' <summary>
    ''' RaiseEvent calls the handlers of these events synchronously, on whichever thread runs it, in
    ''' the order they were added. A handler that updates UI controls must marshal to the UI thread
    ''' itself. Raising an event that has no handlers does nothing and raises no error.
    ''' </summary>
    Public Event Log As LogEventHandler
    Public Event NodeConnected As NodeConnectedEventHandler
    Public Event NodeDisconnected As NodeDisconnectedEventHandler
    Public Event NodeConnectionOverflow As NodeConnectionOverflowEventHandler
    Public Event AddressConflictDetected As AddressConflictDetectedEventHandler
    Public Event AddressConflictSolved As AddressConflictSolvedEventHandler
    Public Event EUI64ConflictDetected As EUI64ConflictDetectedEventHandler
    Public Event EUI64ConflictSolved As EUI64ConflictSolvedEventHandler
    Public Event FastScanCompleted As FastScanCompletedEventHandler
    Public Event InstructionCancelled As InstructionCancelledEventHandler
    Public Event ChangeNodeAddressDone As ChangeNodeAddressDoneEventHandler
    Public Event ChangeNodeAddressCancelled As ChangeNodeAddressCancelledEventHandler
    Public Event SolveAllAddressConflictsDone As SolveAllAddressConflictsDoneEventHandler
    Public Event SolveAllAddressConflictsCancelled As SolveAllAddressConflictsCancelledEventHandler
    Public Event UpdateNodeFlashProgress As UpdateNodeFlashProgressEventHandler
    Public Event UpdateNodeFlashDone As UpdateNodeFlashDoneEventHandler
    Public Event UpdateNodeFlashCancelled As UpdateNodeFlashCancelledEventHandler
    Public Event AnsError As AnsErrorEventHandler
    Public Event OnGenericEvent As OnGenericEventEventHandler
    Public Event AnsTestNodeLink As AnsTestNodeLinkEventHandler
    Public Event AnsHotReset As AnsHotResetEventHandler
    Public Event AnsGetFwVersion As AnsGetFwVersionEventHandler
    Public Event AnsReadCFG As AnsReadCFGEventHandler
    Public Event AnsWriteCFG As AnsWriteCFGEventHandler
    Public Event AnsLoadFactoryCFG As AnsLoadFactoryCFGEventHandler
    Public Event AnsStoreCFG As AnsStoreCFGEventHandler
    Public Event AnsGetKosInfo As AnsGetKosInfoEventHandler
    Public Event AnsMyHardwareLoopBack As AnsMyHardwareLoopBackEventHandler
    Public Event AnsInOutLedOperate As AnsInOutLedOperateEventHandler
    Public Event AnsInOutBuzzerOperate As AnsInOutBuzzerOperateEventHandler
    Public Event AnsInOutRelayOperate As AnsInOutRelayOperateEventHandler
    Public Event AnsInOutDigitalInputGet As AnsInOutDigitalInputGetEventHandler
    Public Event OnInOutDigitalInputGetEcho As OnInOutDigitalInputGetEchoEventHandler
    Public Event AnsInOutLedSwitchOn As AnsInOutLedSwitchOnEventHandler
    Public Event AnsInOutLedSwitchOff As AnsInOutLedSwitchOffEventHandler
    Public Event AnsInOutRelaySwitchOn As AnsInOutRelaySwitchOnEventHandler
    Public Event AnsInOutRelaySwitchOff As AnsInOutRelaySwitchOffEventHandler
    Public Event AnsRtcWrite As AnsRtcWriteEventHandler
    Public Event AnsRtcRead As AnsRtcReadEventHandler
    Public Event AnsDisplayWrite As AnsDisplayWriteEventHandler
    Public Event AnsDisplayClear As AnsDisplayClearEventHandler
    Public Event AnsDisplayBacklitSwitchOn As AnsDisplayBacklitSwitchOnEventHandler
    Public Event AnsDisplayBacklitSwitchOff As AnsDisplayBacklitSwitchOffEventHandler
    Public Event AnsMifareATQA_UID_Get As AnsMifareATQA_UID_GetEventHandler
    Public Event AnsMifareHalt As AnsMifareHaltEventHandler
    Public Event AnsMifareWakeUp As AnsMifareWakeUpEventHandler
    Public Event AnsMifareLogin As AnsMifareLoginEventHandler
    Public Event AnsMifareBlockRead As AnsMifareBlockReadEventHandler
    Public Event AnsMifareBlockWrite As AnsMifareBlockWriteEventHandler
    Public Event AnsMifareBlockBackUp As AnsMifareBlockBackUpEventHandler
    Public Event AnsMifareSectorRead As AnsMifareSectorReadEventHandler
    Public Event AnsMifareSectorWrite As AnsMifareSectorWriteEventHandler
    Public Event AnsMifareValueRead As AnsMifareValueReadEventHandler
    Public Event AnsMifareValueWrite As AnsMifareValueWriteEventHandler
    Public Event AnsMifareValueIncrement As AnsMifareValueIncrementEventHandler
    Public Event AnsMifareValueDecrement As AnsMifareValueDecrementEventHandler
    Public Event AnsMifareValueRestore As AnsMifareValueRestoreEventHandler
    Public Event AnsMifareSecurityLevelRead As AnsMifareSecurityLevelReadEventHandler
    Public Event AnsMifareSecurityLevelWrite As AnsMifareSecurityLevelWriteEventHandler
    Public Event AnsMifareKeyWrite As AnsMifareKeyWriteEventHandler
    Public Event OnMifareTrack As OnMifareTrackEventHandler
    Public Event OnTtlTrack As OnTtlTrackEventHandler
    Public Event OnRdTrack As OnRdTrackEventHandler
    Public Event AnsRdTrackGet As AnsRdTrackGetEventHandler
    Public Event OnFimFinger As OnFimFingerEventHandler
    Public Event AnsFimTransceive As AnsFimTransceiveEventHandler
    Public Event AnsFimGetTemplate As AnsFimGetTemplateEventHandler
    Public Event AnsFimInstantMatching As AnsFimInstantMatchingEventHandler
    Public Event AnsFimDeleteAllUsers As AnsFimDeleteAllUsersEventHandler
    Public Event AnsFimDeleteUser As AnsFimDeleteUserEventHandler
    Public Event AnsFimEnterMasterMode2 As AnsFimEnterMasterMode2EventHandler
    Public Event AnsFimLeaveMasterMode As AnsFimLeaveMasterModeEventHandler
    Public Event AnsFimAddUser As AnsFimAddUserEventHandler
    Public Event AnsFimVerifyUser As AnsFimVerifyUserEventHandler
    Public Event AnsFimGetNumberOfUsers As AnsFimGetNumberOfUsersEventHandler
    Public Event AnsFimIdentifyUser As AnsFimIdentifyUserEventHandler
    Public Event AnsFimGetFirmwareVersion As AnsFimGetFirmwareVersionEventHandler
    Public Event AnsFimGetDeviceInfo As AnsFimGetDeviceInfoEventHandler
    Public Event OnUartReceive As OnUartReceiveEventHandler
    Public Event AnsUartSend As AnsUartSendEventHandler
    Public Event OnKeyboardEcho As OnKeyboardEchoEventHandler
    Public Event OnOpenEvent As OnOpenEventEventHandler
    Public Event AnsOpenTransceive As AnsOpenTransceiveEventHandler
    Public Event AnsOpenSend As AnsOpenSendEventHandler
    Public Event OnTocIdent As OnTocIdentEventHandler
    Public Event AnsOfflineUserNum As AnsOfflineUserNumEventHandler
    Public Event AnsOfflineUserGet As AnsOfflineUserGetEventHandler
    Public Event AnsOfflineUserCheck As AnsOfflineUserCheckEventHandler
    Public Event AnsOfflineUserAdd As AnsOfflineUserAddEventHandler
    Public Event AnsOfflineUserDel As AnsOfflineUserDelEventHandler
    Public Event AnsOfflineUserDelAll As AnsOfflineUserDelAllEventHandler
    Public Event OnOfflineLog As OnOfflineLogEventHandler
    Public Event AnsOfflineLogGetNumber As AnsOfflineLogGetNumberEventHandler
    Public Event AnsOfflineLogGotoFirst As AnsOfflineLogGotoFirstEventHandler
    Public Event AnsOfflineLogRead As AnsOfflineLogReadEventHandler
    Public Event AnsOfflineLogEraseAll As AnsOfflineLogEraseAllEventHandler

#End Region

End Class
#End Region
