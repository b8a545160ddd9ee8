Option Strict On

Namespace Global.KOEM

    ''' <summary>
    ''' Types shared by the GalleVex partial files.
    ''' </summary>
    Friend Module KOEM_t

        ''' <summary>
        ''' Flash areas, named by their header type byte (ucFLIDX maps them to 0 to 3).
        ''' </summary>
        Public Enum KPROD_E_FLASH As Byte
            KPROD_FLASH_APP = &HB2
            KPROD_FLASH_APPDATA = &HB3
            KPROD_FLASH_BOOT = &HA3
            KPROD_FLASH_UPDATE = &HB4
        End Enum

        ''' <summary>
        ''' Requests into the KProd thread. Each value equals the MSG_QUEUE_TYPE_ constant of the same
        ''' suffix in GalleVex.vb, since the public methods queue the literal codes.
        ''' </summary>
        Public Enum KProdThread_MessageType As UInteger
            MSG_QUEUE_TYPE_TIMER = 0
            MSG_QUEUE_TYPE_KXP_ANSNETWORKOK = 1
            MSG_QUEUE_TYPE_KXP_ANSNETWORKFAIL = 2
            MSG_QUEUE_TYPE_KXP_SENDFRAMECOMPLETED = 3
            MSG_QUEUE_TYPE_KXP_SENDFRAMEABORTED = 4
            MSG_QUEUE_TYPE_KXP_RECEIVEFRAME = 5
            MSG_QUEUE_TYPE_Execution_Instruction_Start = 6
            MSG_QUEUE_TYPE_OpenPortCOM = 7
            MSG_QUEUE_TYPE_OpenPortUDP = 8
            MSG_QUEUE_TYPE_ClosePort = 9
            MSG_QUEUE_TYPE_DoFastScan = 10
            MSG_QUEUE_TYPE_StopFastScan = 11
            MSG_QUEUE_TYPE_NetworkScanSetLatency = 12
            MSG_QUEUE_TYPE_NetworkScanSetSlowScanClockPeriod = 13
            MSG_QUEUE_TYPE_NetworkScanSetSlowScanUpperAddress = 14
            MSG_QUEUE_TYPE_NetworkScanSetSlowScanKeepAliveFactor = 15
            MSG_QUEUE_TYPE_NetworkScanGetSlowScanClockPeriod = 16
            MSG_QUEUE_TYPE_NetworkScanGetSlowScanUpperAddress = 17
            MSG_QUEUE_TYPE_NetworkScanGetSlowScanKeepAliveFactor = 18
            MSG_QUEUE_TYPE_Execution_ChangeNodeAddress_Start = 19
            MSG_QUEUE_TYPE_SolveAllAddressConflicts = 20
            MSG_QUEUE_TYPE_Execution_UpdateNodeFlash_Start = 21
            MSG_QUEUE_TYPE_GetNodeInUseIpAddress_Start = 22
        End Enum

        Public Class ProductList
            ''' <summary>
            ''' Execution state of a node (KPROD_T_NODE.ucExeEstat): 0 is idle.
            ''' </summary>
            Public Enum PRODUCT_Busy_Estat As Byte
                PROD_EXE_NO = 0
            End Enum
        End Class

    End Module

End Namespace
