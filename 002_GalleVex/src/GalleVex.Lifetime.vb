Imports System.Threading
Imports System.Timers
Imports Microsoft.Win32

Partial Public Class GalleVex
    Implements IDisposable
    Private disposed As Boolean = False

    ''' <summary>
    ''' Creating an instance starts two threads and two timers before the constructor returns.
    ''' </summary>
    Public Sub New()
        ' The bound is the upper index, so this holds 257 entries, indices 0 to 256.
        m_ProductList = New KPROD_T_PRODUCTLIST(256) {}
        ' The bound is the upper index, so this holds PROD_NODE_ARRAY_SIZE + 1 entries; the node
        ' loops walk indices 0 to PROD_NODE_ARRAY_SIZE - 1.
        m_NodeArray = New KPROD_T_NODE(PROD_NODE_ARRAY_SIZE) {}

        MSG_QUEUE_Init()
        m_oThread = New Thread(AddressOf KProd_Thread)
        m_oThread_Event = New Thread(AddressOf KProd_Thread_Event)
        ' Frame numbering starts at 0 for each new instance.
        m_uiFrameNumber = 0

        LOG_Initiate()
        CFG_Initiate()

        ProductList_Initiate()
        NetworkScan_Initiate()
        Execution_ChangeNodeAddress_Initiate()
        Execution_UpdateNodeFlash_Initiate()

        m_oKXP = New KXP
        ' The threads were only created above. They start here, after the queues, log, config,
        ' product list, scan state and m_oKXP are all set, so none of that is unset when they
        ' begin.
        m_oThread.Start()
        m_oThread_Event.Start()

        m_oTimer = New System.Timers.Timer
        m_oTimer.Interval = 100
        ' Enabled = True starts the timer at once. With AutoReset left at its default of true,
        ' Elapsed repeats every 100 ms on a thread-pool thread.
        m_oTimer.Enabled = True

        m_oLogTimer = New System.Timers.Timer
        ' 10000 ms, so this timer ticks every 10 seconds.
        m_oLogTimer.Interval = 10000
        m_oLogTimer.Enabled = True
    End Sub

#Region " IDisposable Support "

    ' This method is not normally overridden, you should always override Dispose(Boolean)
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Calls Dispose(Boolean)
        Dispose(True)
        ' Take yourself off the Finalization queue (QUEFinalization) 
        ' to prevent finalization code from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
