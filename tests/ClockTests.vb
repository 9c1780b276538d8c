Imports System.Reflection
Imports System.Threading
Imports OpenNETCF.WindowsCE

Public Class ClockTests
    <Fact>
    Public Sub WakeUpSetsTheClockOnceAndShutDownEndsTheThread()
        Dim oClock As New clsClock()
        ' The clock thread is private, so reflection fetches the m_Thread field now to check at
        ' the end that shutDown lets it finish.
        Dim oThread As Thread = CType(GetType(clsClock).GetField("m_Thread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oClock), Thread)
        Dim dtBefore As DateTime = Now
        Thread.Sleep(200)
        Assert.True(DeviceDateTime.LastSetTime < dtBefore) ' asleep until woken
        oClock.WakeUp()
        Thread.Sleep(200)
        ' After WakeUp and a short sleep, LastSetTime must have moved to or past dtBefore, showing
        ' the clock was set once woken.
        Assert.True(DeviceDateTime.LastSetTime >= dtBefore)
        oClock.shutDown()
        Assert.True(oThread.Join(5000))
    End Sub
End Class
