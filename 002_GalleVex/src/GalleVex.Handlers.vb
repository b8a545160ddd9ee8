Option Strict On
Option Explicit On

Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Collections.Generic

Imports System.Data.OleDb

Imports System.IO

Imports System.Globalization.DateTimeStyles


Partial Public Class GalleVex
    Implements IDisposable


    ''' <summary>
    ''' The file and event flags are separate, so logging to a file and raising log events can each
    ''' be switched on or off alone.
    ''' </summary>
    Private Structure LOG_T_HANDLER
        Dim bLogFileEnabled As Boolean
        Dim bLogEventEnabled As Boolean
        Dim sLog As String
    End Structure

    ''' <summary>
    ''' As a Structure this is copied on assignment, but its arrays and list are references, so a
    ''' copy shares them with the original. A fresh instance holds Nothing in every array and in the
    ''' slot list, which must be allocated before use.
    ''' </summary>
    Private Structure UPDFLSH_T_HANDLER
        Dim bExe As Boolean
        Dim uiNodeIdx As Integer
        Dim sFileName As String
        Dim bIsPartialErase As Boolean                                          'False = Erase block 4 and 5, True = Erase block 4 only.
        Dim bEraseResult_Ok As Boolean                                          'informes si el erase ha ido bien.

        Dim uiProgCurrentStartAddress As UInt32
        Dim uiProgCurrentLength As UInt32
        Dim ucProgCRC As Byte
        Dim ucProgVerifResult As Byte

        Dim uiProgCurrentAreaUpperAddress As UInt32                             'upper end address of the area where the current flash image belongs to. It will become the next "started address" when the next flash image is to be programmed.
        Dim bProgCurrentAreaUpperAddressReached As Boolean                      'CMD_FLASH_PROGRAM command won't fail if upper address has not been reached yet by the current slot.

        'imagenes del s19 y variables que manejan la progrmación actual:
        Dim uclProg_ImageProgrammingSequence_SlotList As List(Of Byte)
        ''' <summary>
        ''' Byte index, so the slot sequence can address at most 256 entries (0 to 255).
        ''' </summary>
        Dim ucProg_ImageProgrammingSequence_SlotIdx As Byte                     'indica la imagen que se está progrmando.
        Dim bProg_ImageProgrammingSequence_HeaderNotBody As Boolean             'lo que se está programando es cabecera o cuerpo de la imagen.
        Dim sProg_ImageProgrammingSequence_RequiredBMIMask As String           'BMI que requiere la imagen seleccionada.

        Dim uiProgressAddresses() As UInt32                                     'an array for keeping last 3 read addresses
        ''' <summary>
        ''' A Byte fits 0 to 100 and matches the Byte argument of
        ''' UpdateNodeFlashProgressEventHandler.
        ''' </summary>
        Dim ucLastReportedProgress As Byte                                      'last % of programming progress reported to UI
        Dim uiProgressTimer As UInt32                                           'process progress timer
        Dim uiAuxTimer As UInt32                                                'auxiliary timer

        'NODE VARIABLES
        'from node: F1Version,F2Version,F3Version,0xF5 (four reading frames)
        Dim sNODE_F1Ver As String                                               'format 000-000 (String)
        Dim sNODE_F2Ver As String                                               'format 000-000 (String)
        Dim sNODE_F3Ver As String                                               'format 000-000 (String)
        Dim sNODE_F3VerNmenysU As String                                        'format 000-000 (String)
        Dim sNODE_F3VerNmenysDOS As String                                      'format 000-000 (String)
        Dim sNODE_F4Ver As String                                               'format 000-000 (String)
        Dim sNODE_F4VerNmenysU As String                                        'format 000-000 (String)

        ''' <summary>
        ''' Fixed-width zero-padded text keeps string order equal to numeric order. For example,
        ''' "009-010" sorts before "010-000".
        ''' </summary>
        Dim sNODE_NewF1Ver As String                                            'format 000-000 (String)
        Dim sNODE_NewF2Ver As String                                            'format 000-000 (String)
        Dim sNODE_NewF3Ver As String                                            'format 000-000 (String)
        Dim sNODE_NewF3VerNmenysU As String                                     'format 000-000 (String)
        Dim sNODE_NewF3VerNmenysDOS As String                                           'format 000-000 (String)
        Dim sNODE_NewF4Ver As String                                            'format 000-000 (String)
        Dim sNODE_NewF4VerNmenysU As String                                     'format 000-000 (String)
        'from node: F1Version,
        Dim ucNODE_BMI As Byte

        Dim uiNode_CRC16_Value As Integer                                       'Modification of UI_ProductPrincipalCrc(); used to hold B1 node crc16 value for the programming process.
        Dim ucNODE_B2Major As Byte                                              '           ''           UI_FirmwareSecondaryB2Major()
        Dim ucNODE_B2MinorMin As Byte                                           '           ''           UI_FirmwareSecondaryB2MinorMin()
        Dim ucNODE_B2libMajor As Byte
        Dim ucNODE_B2libMinorMin As Byte
        Dim ucNODE_A3libMajor As Byte
        Dim ucNODE_A3libMinorMin As Byte
        Dim ucNODE_B3Major As Byte                                              '           ''           UI_FirmwareSecondaryB3Major()
        Dim ucNODE_B3MinorMin As Byte                                           '           ''           UI_FirmwareSecondaryB3MinorMin()
        Dim ucNODE_B4userMajor As Byte

        'from product.mem:
        Dim ucPL_NumberOfFlashSlots As Byte                                     'number of total flash slots (± 20 slots) from product.mem file.
        ''' <summary>
        ''' Even when this is False, addresses are still kept in UInt32 fields, so the width only
        ''' matters when addresses are sent or parsed.
        ''' </summary>
        Dim bPL_ProgAddress32bitNot16bit As Boolean                     'TRUE = 32bit_Address, FALSE = 16bit_Address
        Dim uiPL_ProgInsDataSize As UInt32                                      'product.mem data size flash programming bytes (128bytes,256bytes,512bytes,1024bytes,…)

        'NODE FLASH AREA VARIABLES FROM PRODUCT.MEM PRODUCT FILE:
        Dim uiPL_FlashAddressINI() As UInt32                                    'start address of block 3, 4 and 5 (whether execution: prot.mem, self.mem or prog.mem-> block 3, 4 or 5 ) as required from node.
        Dim uiPL_FlashAddressFIN() As UInt32
        Dim uiPL_FlashHeaderAddress() As UInt32
        Dim sS19_FlashHeaderFWVER() As String

        Dim s19_FlashHeader_NmenysU_FWVER() As String
        Dim s19_FlashHeader_NmenysDOS_FWVER() As String

        Dim bS19_IsFlashPresentInS19() As Boolean                               'flag that indicates which flash area is present in the loaded s19
        Dim bs19_FlashHeader_CRC16_ActiveAndValid() As Boolean
        ''' <summary>
        ''' Held in an Integer, so a 16-bit CRC value above 32767 stays positive.
        ''' </summary>
        Dim uis19_FlashHeader_CRC16_Value() As Integer                          'from s19 block header: (NmenysDOS - self.ini - prot.ini) crc16 vector
        Dim uis19_FlashHeader_CRC16_StartAddress() As UInt32                    'from s19 block header: crc16 start address. Usually start address of Block 3, 4 or 5
        Dim uis19_FlashHeader_CRC16_EndAddress() As UInt32                      'from s19 block header: crc16 end address. Usually end address of Block 3, 4 or 5


        ''' <summary>
        ''' Each ImageByte vector is declared beside a matching ImageFlag vector. If they are
        ''' indexed together, they need the same length.
        ''' </summary>
        Dim ipS19_B2ImageByte() As Byte                                              'vector with all bytes read from B2 image in the .s19
        Dim bpS19_B2ImageFlag() As Boolean                                           'vector to indicate application block (where number of blocks is = 1)
        Dim ipS19_B3ImageByte() As Byte
        Dim bpS19_B3ImageFlag() As Boolean
        Dim ipS19_A3ImageByte() As Byte
        Dim bpS19_A3ImageFlag() As Boolean
        Dim ipS19_B4ImageByte() As Byte
        Dim bpS19_B4ImageFlag() As Boolean

        'para cargar la prueba de comunicacion desde el s19 (la correspondiente a producto)
        Dim ucManualTxEventType As Byte                                         'evento a enviar (para test de pto)
        Dim ucManualRxEventType As Byte                                         'evento a recibir (para test de pto)
        Dim sRxFrame As String                                                  'variable para capturar la trama del pto

    End Structure

    ''' <summary>
    ''' Holds the scan configuration and running counters. The UserCFG fields hold the configured
    ''' settings, and the rest are working state for the current scan round.
    ''' </summary>
    Private Structure SCAN_T_HANDLER
        Dim bLatencyHigh As Boolean
        Dim bDoBroadcastScan As Boolean
        ''' <summary>
        ''' Fast and slow periods are kept apart. The scan uses one of them through uiScanPeriod_ms.
        ''' </summary>
        Dim uiUserCFG_FastScanClockPeriod_ms As UInt32                          'Ms for fast scan clock
        Dim uiUserCFG_SlowScanClockPeriod_ms As UInt32                          'Ms for slow scan clock
        Dim uiUserCFG_UpperAddress As UInt32                                    'Upper address to look for nodes
        Dim ucUserCFG_KeepAliveFactor As Byte                                   'Relation between fast and slow scans
        ''' <summary>
        ''' Fields ending in _ds and _ms use different units and must not be compared or assigned to
        ''' one another without conversion.
        ''' </summary>
        Dim uiScanSuspendTimer_ds As UInt32                                     'Dsegons scan suspend timer
        ''' <summary>
        ''' Declared Integer, unlike the UInt32 timers around it, so it can go below zero without an
        ''' overflow.
        ''' </summary>
        Dim uiKeepAliveExceptionTimer_ds As Integer                             'Dsegons node reconnect exception timer
        Dim uiKeepAliveExceptionNodeIdx As Integer                              'Node address to send CMD_NOP during exception timer
        Dim uiScanPeriod_ms As UInt32                                           'Ms for next scan clock
        Dim uiInterLocalizeTime_ds As UInt32                                    'Dsegons between consecutive localizes during a scan
        Dim uiInterDemuxTime_ms As UInt32                                       'Ms between consecutive demuxes during a scan
        Dim uiScanTimer_ds As UInt32                                            'Dsegons scan timer
        Dim uiScanSubTimer_ds As UInt32                                         'Dsegons scan sub timer
        Dim uiScanCurrentAddress As UInt32                                      'Current address during a scan step
        ''' <summary>
        ''' This is a Byte, so incrementing it past 255 throws OverflowException unless integer
        ''' overflow checks are turned off.
        ''' </summary>
        Dim bFastScanCycleCounter As Byte                                       'Fast scan cycle counter
        Dim bFastScanCompletedEventRaised As Boolean                            'TRUE if fast scan completed event has been raised for current round
        Dim bStopFastScan As Boolean                                            'TRUE if fast scan should be stopped
    End Structure

    ''' <summary>
    ''' These delegates define the event signatures. Node events identify the device by both its bus
    ''' address and its EUI64 text.
    ''' </summary>
    Public Delegate Sub LogEventHandler(ByVal sInfo As String)
    Public Delegate Sub NodeConnectedEventHandler(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String)
    ''' <summary>
    ''' Same signature as the connected and disconnected handlers, so one handler method can serve
    ''' all three.
    ''' </summary>
    Public Delegate Sub NodeConnectionOverflowEventHandler(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String)
    Public Delegate Sub NodeDisconnectedEventHandler(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal ucKNET_Id As Byte, ByVal sEUI64 As String)
    Public Delegate Sub OnFimFingerEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucFimNum As Byte)
    Public Delegate Sub OnGenericEventEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sFrame As String)
    Public Delegate Sub OnInOutDigitalInputGetEchoEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucDinValue As Byte)
    Public Delegate Sub OnKeyboardEchoEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sKey As String)
    Public Delegate Sub OnMifareTrackEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucTrackType As Byte, ByVal sTrack As String)
    Public Delegate Sub OnOfflineLogEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal uiNumberOfLogs As UInt32, ByVal sLog As String)
    Public Delegate Sub OnOpenEventEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal sOpenFrame As String)
    Public Delegate Sub OnRdTrackEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucSource As Byte, ByVal ucTrackType As Byte, ByVal sTrack As String)
    Public Delegate Sub OnTocIdentEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucTocNum As Byte, ByVal sUserId As String, ByVal ucIdType As Byte, ByVal ucIdResult As Byte, ByVal sUID As String)
    Public Delegate Sub OnTtlTrackEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucSource As Byte, ByVal ucTrackType As Byte, ByVal sTrack As String)
    Public Delegate Sub OnUartReceiveEventHandler(ByVal uiAddress As UInt32, ByVal sEUI64 As String, ByVal ucUartNum As Byte, ByVal sData As String)
    ''' <summary>
    ''' Cancelled handlers receive a Byte error code, while Done handlers receive no arguments.
    ''' </summary>
    Public Delegate Sub SolveAllAddressConflictsCancelledEventHandler(ByVal ucErrCode As Byte)
    Public Delegate Sub SolveAllAddressConflictsDoneEventHandler()
    Public Delegate Sub UpdateNodeFlashCancelledEventHandler(ByVal ucErrCode As Byte)
    Public Delegate Sub UpdateNodeFlashDoneEventHandler()
    Public Delegate Sub UpdateNodeFlashProgressEventHandler(ByVal ucPercentageDone As Byte)

End Class
