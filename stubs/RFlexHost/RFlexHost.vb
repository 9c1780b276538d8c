' Stand-in for the host server that commands the terminals. Started as: RFlexHost.exe PORT SCREENS-FILE
' It listens on 127.0.0.1:PORT and takes one frame per connection (Chr(2), sequence digit, 4-digit
' length, data = unit id (3) + app number (2) + request). Each request is printed, then answered in
' the same frame with the request's unit id and app number: X061 with the host clock, anything else
' with the next line of SCREENS-FILE, and LD once the file is used up.

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class RFlexHost
    Private ReadOnly m_oListener As TcpListener
    Private ReadOnly m_strAScreens() As String
    Private m_nNextScreen As Integer

    Public Event Request(ByVal strRequest As String)

    Public Sub New(ByVal nPort As Integer, ByVal strAScreens() As String)
        m_oListener = New TcpListener(IPAddress.Loopback, nPort)
        m_strAScreens = strAScreens
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim oHost As New RFlexHost(CInt(args(0)), File.ReadAllLines(args(1)))
        AddHandler oHost.Request, Sub(strRequest) Console.WriteLine(strRequest)
        oHost.Start()
        Console.WriteLine("RFlex host listening on 127.0.0.1:" & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub Start()
        m_oListener.Start()
        Dim oThread As New Thread(AddressOf Serve)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    Public Sub [Stop]()
        m_oListener.Stop()
    End Sub

    Private Sub Serve()
        Do
            Dim oClient As TcpClient
            Try
                oClient = m_oListener.AcceptTcpClient()
            Catch ex As SocketException
                Return ' stopped
            End Try
            Try
                Using oStream As NetworkStream = oClient.GetStream()
                    Dim strHead As String = ReadText(oStream, 6)
                    Dim strRequest As String = ReadText(oStream, CInt(strHead.Substring(2)))
                    RaiseEvent Request(strRequest)
                    Dim strReply As String = strRequest.Substring(0, 5) & Answer(strRequest.Substring(5))
                    Dim aBytes() As Byte = Encoding.ASCII.GetBytes(Chr(2) & strHead.Substring(1, 1) & strReply.Length.ToString("0000") & strReply)
                    oStream.Write(aBytes, 0, aBytes.Length)
                End Using
            Catch ex As IOException
            Finally
                oClient.Close()
            End Try
        Loop
    End Sub

    Private Function Answer(ByVal strCode As String) As String
        If strCode = "X061" Then
            Return "X061" & Now.ToString("MMddyyyyHHmmss")
        End If
        If m_nNextScreen < m_strAScreens.Length Then
            m_nNextScreen += 1
            Return m_strAScreens(m_nNextScreen - 1)
        End If
        Return "LD"
    End Function

    Private Shared Function ReadText(ByVal oStream As Stream, ByVal nLength As Integer) As String
        Dim aBytes(nLength - 1) As Byte
        Dim nRead As Integer
        While nRead < nLength
            Dim n As Integer = oStream.Read(aBytes, nRead, nLength - nRead)
            If n = 0 Then Throw New IOException("connection closed")
            nRead += n
        End While
        Return Encoding.ASCII.GetString(aBytes)
    End Function
End Class
