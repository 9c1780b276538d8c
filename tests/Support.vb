Imports System.IO
Imports System.Reflection
Imports System.Threading

' Closes each message box (and each form of the given types) that a test opens, on whatever thread
' it runs, and keeps what it showed: "text" for a message box, the type name for a form.
Public Class FormCloser
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly m_strATypes() As String
    Private ReadOnly m_oSeen As New HashSet(Of Form)
    Private ReadOnly m_oTimer As Timer

    Public Sub New(ByVal ParamArray strATypes() As String)
        m_strATypes = strATypes
        m_oTimer = New Timer(AddressOf CloseForms, Nothing, 200, 200)
    End Sub

    Private Sub CloseForms(ByVal state As Object)
        Try
            For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                Dim strType As String = oForm.GetType().Name
                If (strType = "MessageBoxForm" OrElse m_strATypes.Contains(strType)) AndAlso oForm.IsHandleCreated AndAlso m_oSeen.Add(oForm) Then
                    Dim oText As FieldInfo = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    SyncLock Shown
                        Shown.Add(If(oText Is Nothing, strType, CStr(oText.GetValue(oForm))))
                    End SyncLock
                    oForm.BeginInvoke(New MethodInvoker(AddressOf oForm.Close))
                End If
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oTimer.Dispose()
    End Sub
End Class

' Runs the program as it joins its parts: the logon screen's message loop, LoadMainForm from it, the
' given steps on the host screen, then the Exit button, against the host stand-in on 127.0.0.1.
Public Class HostSession
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Closer As New FormCloser()
    Public Logon As frmLogon
    Public Main As frmMain

    Public Shared Sub WriteConfig(ByVal nPort As Integer)
        Directory.CreateDirectory("\File Store\RFlex")
        File.WriteAllText("\File Store\RFlex\RFlexConfig.txt", "TCP/IP;127.0.0.1" & vbLf & "Port;" & nPort & vbLf & "Timeout;30" & vbLf & "UnitID;1" & vbLf)
    End Sub

    Public Sub New(ByVal nPort As Integer, ByVal oSteps As Action(Of HostSession), ByVal ParamArray strAScreens() As String)
        Dim oHost As New RFlexHost.RFlexHost(nPort, strAScreens)
        Dim oError As Exception = Nothing
        AddHandler oHost.Request, Sub(strRequest)
                                      SyncLock Requests
                                          Requests.Add(strRequest)
                                      End SyncLock
                                  End Sub
        If strAScreens.Length > 0 Then oHost.Start()
        WriteConfig(nPort)
        OnOwnThread(
            Sub()
                Logon = New frmLogon()
                AddHandler Logon.Shown, Sub() Logon.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            Logon.LoadMainForm()
                            Main = Application.OpenForms.OfType(Of frmMain)().Single()
                            oSteps(Me)
                        Catch ex As Exception
                            oError = ex
                        End Try
                        Logon.btnExit.PerformClick()
                    End Sub))
                Application.Run(Logon)
            End Sub)
        oHost.Stop()
        Closer.Dispose()
        If oError IsNot Nothing Then Throw New Exception("session step failed", oError)
    End Sub

    ' Runs forms on a thread of their own, whose message queue no earlier Application.Exit has ended.
    Public Shared Sub OnOwnThread(ByVal oAction As Action)
        Dim oError As Exception = Nothing
        Dim oThread As New Thread(Sub()
                                      Try
                                          oAction()
                                      Catch ex As Exception
                                          oError = ex
                                      End Try
                                  End Sub)
        oThread.Start()
        If Not oThread.Join(60000) Then Throw New TimeoutException("the forms did not end")
        If oError IsNot Nothing Then Throw New Exception("failed on the forms' thread", oError)
    End Sub

    ' A key down as the device delivers it to the program's key handler.
    Public Function Press(ByVal nKeyCode As Integer) As Boolean
        Dim oFilter As OpenNETCF.Windows.Forms.IMessageFilter = New clsKeyHandler(Main)
        Dim oMsg As New Microsoft.WindowsCE.Forms.Message
        oMsg.Msg = 256
        oMsg.WParam = New IntPtr(nKeyCode)
        Return oFilter.PreFilterMessage(oMsg)
    End Function

    ' Lets the message loop run until the host has had nCount requests or the seconds are over.
    Public Sub WaitForRequests(ByVal nCount As Integer, ByVal nSeconds As Integer)
        Dim dtEnd As DateTime = Now.AddSeconds(nSeconds)
        While Requests.Count < nCount AndAlso Now < dtEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Public Function LastRequest() As String
        Return Requests(Requests.Count - 1)
    End Function

    Public Function ShownLines() As String()
        Return Main.Controls.OfType(Of Label)().Where(Function(l) l.Visible).Select(Function(l) l.Text.Trim()).ToArray()
    End Function
End Class
