Option Strict On
Option Explicit On 

Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports System.Text

''' <summary>
''' State handed to BeginReceive. It carries the socket, the receive buffer and the text received so
''' far. It also holds the owning clsSocket, so the shared callback can store the reply on it.
''' </summary>
Public Class clsSocketState
    Public oSocket As Socket = Nothing
    Public Const nBufferSize As Integer = 1024
    Public cBuffer(nBufferSize) As Byte
    Public oStrBuilder As New System.Text.StringBuilder
    Public oCaller As clsSocket
End Class

Partial Public Class clsSocket

    Private moSocket As Socket

    'Declare the ManualResetEvent classes, and signal them to nonsignaled.
    Private Shared ConnectDone As New ManualResetEvent(False)
    ''' <summary>
    ''' These events are Shared by every clsSocket instance. Transact calls on different instances
    ''' must not overlap, or one call would reset or release another's wait.
    ''' </summary>
    Private Shared SendDone As New ManualResetEvent(False)
    Private Shared ReceiveDone As New ManualResetEvent(False)

    Private mstrDataToHost As String
    Private mstrDataFromHost As String

    Private mnSeqNo As Integer

#Region " Public Methods "

    ''' <summary>
    ''' Returns 0 after shutdown, or 9 when there is no socket yet. A socket that never connected
    ''' is closed without a shutdown.
    ''' </summary>
    Public Function Close() As Integer

        Try
            moSocket.Shutdown(SocketShutdown.Both)
            moSocket.Close()
        Catch oException As NullReferenceException
            moSocket = Nothing
            Return enOpStatus.enOperationFailed
        Catch oException As SocketException
            moSocket.Close()
        End Try

        Return enOpStatus.enOperationSuccess

    End Function

    ''' <summary>
    ''' Returns 1 for a bad address and 6 for a port outside 1..14999. On success it stores both
    ''' values for Transact, restarts the sequence digit at 0 and returns 0.
    ''' </summary>
    Public Function Init(ByVal strAddress As String, ByVal nPort As Integer) As Integer

        'Test IP Address format
        If ValidateIP(strAddress) = True Then
            gstrHostAddress = strAddress
        Else
            Return enOpStatus.enInvalidIPAddress
        End If

        'Test Host port
        If (nPort > 0 And nPort < 15000) Then
            gnHostPort = nPort
        Else
            Return enOpStatus.enInvalidPort
        End If

        mnSeqNo = 0

        Return enOpStatus.enOperationSuccess

    End Function

    ''' <summary>
    ''' Returns 0 with strDataOut set, 2 if the connect failed, 9 for an empty reply and 7 for any
    ''' exception. Every call opens a new socket.
    ''' </summary>
    Public Function Transact(ByVal strDataIn As String, ByRef strDataOut As String) As Integer

        Dim oIPAddress As IPAddress
        Dim oIPEndPoint As IPEndPoint
        Dim oState As New clsSocketState

        Try

            'Re-initialize manual reset events
            ConnectDone.Reset()
            SendDone.Reset()
            ReceiveDone.Reset()

            'Get Host IP and build an EndPoint
            oIPAddress = IPAddress.Parse(gstrHostAddress)
            oIPEndPoint = New IPEndPoint(oIPAddress, gnHostPort)

            'Try to connect and send
            moSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            moSocket.BeginConnect(oIPEndPoint, New AsyncCallback(AddressOf ConnectCallback), moSocket)
            ' Both callback paths set ConnectDone, so this wait also returns on failure. Connected
            ' tells which case occurred.
            ConnectDone.WaitOne()

            'Confirm that a socket connection was made to the host
            If moSocket.Connected = False Then
                Return enOpStatus.enFailedToConnect
            End If

            'Send transaction data to the host
            SendData(strDataIn)
            ' SendCallback signals even when the send failed, so the code goes on to receive
            ' either way.
            SendDone.WaitOne()

            'Receive transaction response from Host
            oState.oSocket = moSocket
            oState.oCaller = Me

            'Read data from client socket
            moSocket.BeginReceive(oState.cBuffer, 0, clsSocketState.nBufferSize, SocketFlags.None, New AsyncCallback(AddressOf ReceiveCallback), oState)
            ReceiveDone.WaitOne()

            If mstrDataFromHost <> "" Then
                strDataOut = mstrDataFromHost
                ' The reply begins with the host's sequence digit, which is sent back in the next
                ' frame. A non-digit makes CInt throw, and Transact returns 7.
                mnSeqNo = CInt(Mid(strDataOut, 1, 1))
                Return enOpStatus.enOperationSuccess
            Else
                Return enOpStatus.enOperationFailed
            End If

        Catch oException As Exception
            Return enOpStatus.enSocketFailure
        End Try

    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property SocketConnected() As Boolean
        Get
            Return moSocket.Connected
        End Get
    End Property

#End Region

#Region " Private Methods "

    Private Shared Sub ConnectCallback(ByVal aResult As IAsyncResult)

        Dim strMessage As String
        Dim oError As Object

        Try

            Dim oSocket As Socket

            oSocket = CType(aResult.AsyncState, Socket)

            'Complete the socket connection
            oSocket.EndConnect(aResult)
            ConnectDone.Set()

        Catch oException As Exception

            'Lost connection to the host
            strMessage = oException.Message

            Select Case strMessage
                Case "Could not find resource assembly"
                    oError = "Please confirm that you are connected to the wireless network."
                Case Else
                    oError = "Lost host connection (Connect) - " & strMessage
            End Select

            MsgBox(oError, MsgBoxStyle.Critical, "Network Error")
            ConnectDone.Set()

        End Try

    End Sub

    Private Sub SendData(ByVal strDataIn As String)

        Dim aByteData() As Byte
        Dim nLength As Integer
        Dim strDataToHost As String

        nLength = Len(strDataIn)
        ' Example: "ABC" with sequence 0 becomes Chr(2) & "0" & "0003" & "ABC". ASCII gives one
        ' byte per character, so the length equals the byte count.
        strDataToHost = Chr(2) & CStr(mnSeqNo) & Zero_Fill(CStr(nLength), 4) & strDataIn
        aByteData = System.Text.ASCIIEncoding.ASCII.GetBytes(strDataToHost)
        moSocket.BeginSend(aByteData, 0, aByteData.Length, SocketFlags.None, New AsyncCallback(AddressOf SendCallback), moSocket)

    End Sub

    Private Shared Sub SendCallback(ByVal aResult As IAsyncResult)

        Try

            Dim oSocket As Socket
            oSocket = CType(aResult.AsyncState, Socket)

            ' Complete sending the data to the host.
            oSocket.EndSend(aResult)
            SendDone.Set()

        Catch oException As Exception

            MsgBox("Failed to send data to host: " & oException.Message)
            SendDone.Set()

        End Try

    End Sub

    ''' <summary>
    ''' Only one read is issued, so the whole reply must arrive in one read of up to 1024 bytes.
    ''' Example: Chr(2) &amp; "1" &amp; "0003" &amp; "XYZ" yields "10003XYZ". The 5 extra characters
    ''' are the sequence digit plus the four-digit length.
    ''' </summary>
    Private Shared Sub ReceiveCallback(ByVal aResult As IAsyncResult)

        Dim oSocket As Socket
        Dim oState As clsSocketState = Nothing
        Dim strStartFrame, strResponse As String
        Dim nLenPos, nLength As Integer

        Try

            'Read data from client socket
            oState = CType(aResult.AsyncState, clsSocketState)
            oSocket = oState.oSocket
            Dim nRecv As Integer = oSocket.EndReceive(aResult)

            If nRecv > 0 Then

                ' Save byte array and Count to string builder object
                oState.oStrBuilder.Append(System.Text.ASCIIEncoding.ASCII.GetString(oState.cBuffer, 0, nRecv))

                ' Checks where data starts
                strResponse = oState.oStrBuilder.ToString

                'Get start of frame position
                nLenPos = InStr(strResponse, Chr(2))

                'Get length
                strStartFrame = Mid(strResponse, 3, 4)

                'Convert string length to integer
                nLength = CInt(strStartFrame)

                ' Get frame
                strStartFrame = Mid(oState.oStrBuilder.ToString, nLenPos + 1, nLength + 5)

                ' Pass string to caller class
                oState.oCaller.mstrDataFromHost = strStartFrame

                ' Removes all data from string object
                oState.oStrBuilder.Remove(0, oState.oStrBuilder.Length)

                'Release semaphore
                ReceiveDone.Set()

            Else
                ' The host closed the connection without a reply.
                oState.oCaller.mstrDataFromHost = ""
                ReceiveDone.Set()
            End If

        Catch oException As Exception

            oState.oCaller.mstrDataFromHost = ""
            MsgBox("Failed to receive data from host: " & oException.Message)
            ReceiveDone.Set()

        End Try

    End Sub

#End Region

End Class
