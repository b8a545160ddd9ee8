Option Strict On

Namespace Global.KOEM

    ''' <summary>
    ''' Result, flash slot and error codes of the firmware update.
    ''' </summary>
    Friend Module Constants

        Public Const MSG_NOERROR As Byte = 0
        Public Const MSG_EQUEUEFULL As Byte = 12
        Public Const MSG_EINTERNAL As Byte = &HFF

        ''' <summary>
        ''' WRN_OK must equal MSG_NOERROR: both are compared with the same results.
        ''' </summary>
        Public Const WRN_OK As Byte = MSG_NOERROR
        Public Const WRN_UNDEFINED As Byte = &HFF

        ''' <summary>
        ''' Header type bytes, the first byte of each flash area's header.
        ''' </summary>
        Public Const FLASH_HEADER_TYPE_B2_ADDRESS As Byte = &HB2
        Public Const FLASH_HEADER_TYPE_B3_ADDRESS As Byte = &HB3
        Public Const FLASH_HEADER_TYPE_A3_ADDRESS As Byte = &HA3
        Public Const FLASH_HEADER_TYPE_B4_ADDRESS As Byte = &HB4

        ''' <summary>
        ''' The firmware slots F1 to F4 by the header type of their area.
        ''' </summary>
        Public Const F1IDX As Byte = &HA3
        Public Const F2IDX As Byte = &HB2
        Public Const F3IDX As Byte = &HB3
        Public Const F4IDX As Byte = &HB4

        ''' <summary>
        ''' Codes of UpdateNodeFlashCancelled.
        ''' </summary>
        Public Const PROD_K_ERROR_CODE_NODE_COMMUNICATIONS As Byte = 5
        Public Const PROD_K_ERROR_CODE_PRODUCT_FW_FILE_LOAD As Byte = 6
        Public Const PROD_K_ERROR_CODE_PRM_VERSION As Byte = 7

        Public ReadOnly Property GET_CURRENT_THREAD_NAME As String
            Get
                Return System.Threading.Thread.CurrentThread.Name
            End Get
        End Property

    End Module

End Namespace
