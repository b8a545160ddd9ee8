Imports System.Linq.Expressions
Imports System.Reflection

''' <summary>
''' The stand-in node program (stubs/KxpNode) on a port of its own, with the nodes given
''' ("address:knetId:eui40[:range]" each).
''' </summary>
Public Class StandInNode
    Implements IDisposable

    Private Shared s_iNextPort As Integer = 47200
    Public ReadOnly iPort As Integer
    Private ReadOnly m_oNode As Process

    Public Sub New(ByVal sNodes As String)
        iPort = Interlocked.Add(s_iNextPort, 2)
        Dim sDir As String = IO.Path.GetDirectoryName(GetType(StandInNode).Assembly.Location)
        m_oNode = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(sDir, "KxpNode.exe") & """ " & iPort & " " & sNodes) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        m_oNode.StandardOutput.ReadLine()   ' its banner: listening
    End Sub

    ''' <summary>
    ''' Types a line on the stand-in's console and returns its reply.
    ''' </summary>
    Public Function Type(ByVal sLine As String) As String
        m_oNode.StandardInput.WriteLine(sLine)
        Return m_oNode.StandardOutput.ReadLine()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            m_oNode.StandardInput.WriteLine("quit")
            If Not m_oNode.WaitForExit(3000) Then m_oNode.Kill()
        Catch ex As Exception
        End Try
    End Sub

End Class

''' <summary>
''' Starts the stand-in node (stubs/KxpNode) with the nodes given, and a GalleVex on a UDP port to it
''' that has found them. Every GalleVex event is recorded as its name and arguments.
''' </summary>
Public Class NodeHarness
    Implements IDisposable

    Public ReadOnly GV As GalleVex.GalleVex
    Public ReadOnly Node As StandInNode
    Private ReadOnly m_lEvents As New List(Of Object())

    ''' <summary>
    ''' sNodes: the stand-in's node specifications, "address:knetId:eui40[:range]". With bScan the
    ''' fast scan is ended as soon as every node is connected.
    ''' </summary>
    Public Sub New(ByVal sNodes As String, Optional ByVal bScan As Boolean = True)
        Node = New StandInNode(sNodes)
        GV = New GalleVex.GalleVex
        For Each oEvent As EventInfo In GetType(GalleVex.GalleVex).GetEvents()
            Dim aParams As ParameterExpression() = oEvent.EventHandlerType.GetMethod("Invoke").GetParameters().Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray()
            Dim oBody As Expression = Expression.Call(Expression.Constant(Me), GetType(NodeHarness).GetMethod("Record", BindingFlags.NonPublic Or BindingFlags.Instance),
                Expression.NewArrayInit(GetType(Object), {CType(Expression.Constant(oEvent.Name, GetType(Object)), Expression)}.Concat(aParams.Select(Function(p) CType(Expression.Convert(p, GetType(Object)), Expression)))))
            oEvent.AddEventHandler(GV, Expression.Lambda(oEvent.EventHandlerType, oBody, aParams).Compile())
        Next
        If bScan Then
            Try
                Assert.Equal(0, CInt(GV.OpenPortUDP("127.0.0.1", "255.0.0.0", CUInt(iNodePort + 1), CUInt(iNodePort))))
                For i As Integer = 1 To sNodes.Split(" "c).Length
                    WaitFor("NodeConnected")
                Next
                GV.StopFastScan()
                WaitFor("FastScanCompleted")
            Catch
                Dispose()
                Throw
            End Try
        End If
    End Sub

    Private Sub Record(ByVal aEvent As Object())
        SyncLock m_lEvents
            m_lEvents.Add(aEvent)
            Monitor.PulseAll(m_lEvents)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Takes the first recorded event of that name that fits (and every earlier one of that name),
    ''' waiting for it; returns its arguments, the name first.
    ''' </summary>
    Public Function WaitFor(ByVal sName As String, Optional ByVal iTimeout_ms As Integer = 15000, Optional ByVal fFits As Func(Of Object(), Boolean) = Nothing) As Object()
        Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(iTimeout_ms)
        SyncLock m_lEvents
            Do
                Dim iAt As Integer = m_lEvents.FindIndex(Function(e) CStr(e(0)) = sName AndAlso (fFits Is Nothing OrElse fFits(e)))
                If iAt >= 0 Then
                    Dim aEvent As Object() = m_lEvents(iAt)
                    m_lEvents.RemoveAt(iAt)
                    Return aEvent
                End If
                Dim iLeft As Integer = CInt((dtEnd - DateTime.Now).TotalMilliseconds)
                If iLeft <= 0 Then Throw New Xunit.Sdk.XunitException("no " & sName & " event; seen: " & String.Join(", ", m_lEvents.Select(Function(e) String.Join("|", e))))
                Monitor.Wait(m_lEvents, iLeft)
            Loop
        End SyncLock
    End Function

    ''' <summary>
    ''' Whether an event of that name has been recorded (and not taken).
    ''' </summary>
    Public Function Seen(ByVal sName As String) As Boolean
        SyncLock m_lEvents
            Return m_lEvents.Any(Function(e) CStr(e(0)) = sName)
        End SyncLock
    End Function

    Public ReadOnly Property iNodePort As Integer
        Get
            Return Node.iPort
        End Get
    End Property

    Public Function Type(ByVal sLine As String) As String
        Return Node.Type(sLine)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GV.Dispose()
        Node.Dispose()
    End Sub

End Class
