Option Explicit On 

Imports System.Threading
Imports OpenNETCF.Threading
Imports System.Runtime.InteropServices


''' <summary>
''' Runs a background thread that sets the system time to Now each time WakeUp is called.
''' </summary>
Public Class clsClock

#Region "Member Variables"
    Private m_WakeUpHandle As AutoResetEvent
    Private m_ExitHandle As Mutex
    Private m_Thread As Thread

    'Indicates that the thread has been created
    Private m_bThrdCreated As Boolean
    'Indicates that the thread has exited
    Private m_bThrdExit As Boolean

#End Region

#Region "Public Methods"
    Public Sub New()

        m_WakeUpHandle = New AutoResetEvent(False)
        m_ExitHandle = New Mutex(False)

        m_Thread = New Thread(AddressOf Run)
        m_Thread.Start()

        m_bThrdCreated = True

    End Sub

    Public Sub WakeUp()
        ' Nothing happens until the constructor has started the thread.
        If m_bThrdCreated Then
            m_WakeUpHandle.Set()
        End If
    End Sub

    Public Sub shutDown()
        If Not (m_bThrdExit) Then
            ' Set the exit flag, then wake up the thread one last time so that it sees it.
            ' This is to be on the safe side in case the thread was asleep
            ' when this function was called.
            m_bThrdExit = True
            WakeUp()

        End If
    End Sub

#End Region

#Region "Private Methods"

    Private Sub Run()

        ' The loop checks m_bThrdExit and then blocks on the wake-up event on each pass.
        While Not (m_bThrdExit)
            ' Wait on the wake-up event
            m_WakeUpHandle.WaitOne()

            SetSysDtTm(Now)

        End While


    End Sub

#End Region

End Class
