Imports System.Windows.Forms

''' <summary>
''' The program DemoKXP as its users start it: its main window (the default instance) on the UI
''' thread, with the stand-in node running. OnUi runs code on that thread.
''' </summary>
Public Class DemoHarness
    Implements IDisposable

    Public ReadOnly Node As StandInNode
    Public Main As DemoKXP.frmDemoKXP

    ' One UI thread for every test: Mono's X11 driver does not take a second one.
    Private Shared s_oUi As Control

    Public Sub New(ByVal sNodes As String)
        Node = New StandInNode(sNodes)
        SyncLock GetType(DemoHarness)
            If s_oUi Is Nothing Then
                Dim oReady As New ManualResetEvent(False)
                Dim oThread As New Thread(Sub()
                                              s_oUi = New Control()
                                              s_oUi.CreateControl()
                                              oReady.Set()
                                              Application.Run()
                                          End Sub) With {.IsBackground = True}
                oThread.SetApartmentState(ApartmentState.STA)
                oThread.Start()
                oReady.WaitOne()
            End If
        End SyncLock
        s_oUi.Invoke(New Action(Sub()
                                    Main = DemoKXP.My.MyProject.Forms.frmDemoKXP
                                    Main.Show()
                                End Sub))
    End Sub

    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Main.Invoke(f), T)
    End Function

    Public Sub OnUi(ByVal a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>
    ''' Waits, letting the UI thread run, until f (run on the UI thread) is True.
    ''' </summary>
    Public Sub WaitUntil(ByVal f As Func(Of Boolean), Optional ByVal iTimeout_ms As Integer = 15000, Optional ByVal sWhat As String = "")
        Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(iTimeout_ms)
        Do Until OnUi(f)
            If DateTime.Now > dtEnd Then Throw New Xunit.Sdk.XunitException("timed out waiting " & sWhat & "; messages: " & OnUi(Function() Main.txtMessages.Text))
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Clicks a button whose handler may show a message box, closes the box, and returns its text.
    ''' </summary>
    Public Function ClickAndCloseBox(ByVal b As Button) As String
        Main.BeginInvoke(New Action(Sub() b.PerformClick()))
        WaitUntil(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name.Contains("MessageBox")), 10000, "for a message box")
        Dim oBox As Form = OnUi(Function() Application.OpenForms.Cast(Of Form)().First(Function(x) x.GetType().Name.Contains("MessageBox")))
        Dim sText As String = CStr(oBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oBox))
        OnUi(Sub() oBox.Close())
        Return sText
    End Function

    ''' <summary>
    ''' Types the stand-in's address and ports, opens the UDP port and waits for the scan to list
    ''' iNodes nodes; ends the scan then.
    ''' </summary>
    Public Sub OpenAndScan(ByVal iNodes As Integer)
        OnUi(Sub()
                 Main.txtRemoteIP.Text = "127.0.0.1"
                 Main.txtLocalPort.Text = CStr(Node.iPort + 1)
                 Main.txtRemotePort.Text = CStr(Node.iPort)
                 Main.cmdOpenUDP.PerformClick()
             End Sub)
        WaitUntil(Function() Main.lstNodes.Items.Count >= iNodes, 15000, "for the nodes")
        Main.m_oGalleVex.StopFastScan()
        WaitUntil(Function() Main.m_bAnsFastScan, 15000, "for the scan")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            OnUi(Sub()
                     For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot Main).ToList()
                         f.Close()
                     Next
                     Main.Close()
                 End Sub)
        Finally
            Node.Dispose()
        End Try
    End Sub

End Class
