Option Explicit On 

Imports System
Imports System.Threading
Imports OpenNETCF.Drawing
Imports System.Windows.Forms
Imports System.Resources
Imports OpenNETCF.Threading
Imports System.Net
Imports System.Net.Sockets


''' <summary>
''' TCP client for the host. Init builds the socket, and Transact sends one framed request.
''' </summary>
Public Class clsSocket
    Private mClientSocket As Socket
    Private mConnected As Boolean

    Private myLock As ReaderWriterLock
    Private hostEndPoint As IPEndPoint
    Private mOneByte() As Byte

    Private _Socket As Socket

    Private m_BufferSize As Integer = 2048

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Init does not connect and always returns success. Under NETCF, HostAddress must be a literal
    ''' IP for IPAddress.Parse. Otherwise the first local host address is used and HostAddress is
    ''' ignored.
    ''' </summary>
    Public Function Init(ByVal HostAddress As String, ByVal HostPort As Integer) As enOpStatus

        Dim myIP As IPAddress

#If NETCF Then
        'Preparing the IP address
        myIP = IPAddress.Parse(HostAddress)
#Else
		Dim AddrList As IPAddress() = Dns.GetHostByName("").AddressList
		myIP = AddrList(0)
#End If

        hostEndPoint = New IPEndPoint(myIP, HostPort)
        ' Initializing client connection
        _Socket = New Socket(hostEndPoint.Address.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
        mClientSocket = _Socket
        mConnected = False

        Return enOpStatus.enOperationSuccess


    End Function


    ''' <summary>
    ''' Needs mOneByte allocated first. It counts single-byte reads until nReqLength and stops early
    ''' on 0 bytes (closed connection) or any exception. Each byte overwrites the last one.
    ''' </summary>
    Private Sub Receive(ByVal nReqLength As Integer, ByRef nActualLength As Integer)
        Dim nIndex As Integer
        Dim nStatus As Integer

        nIndex = 0
        nActualLength = 0

        While nActualLength < nReqLength

            Try
                nStatus = mClientSocket.Receive(mOneByte)

                If nStatus = 0 Then
                    Exit While
                End If

            Catch ex As Exception
                Exit While

            End Try

            nActualLength = nActualLength + 1

        End While

        Return

    End Sub

    Public Function Transact(ByVal strRequest As String, ByRef strResponse As String) As Integer
        Dim nRet As Integer
        Dim nIndex As Integer
        Dim nRcvLen As Integer
        Dim nRcvByteCnt As Integer
        Dim nSendLen As Integer
        Dim dtTimeOut As DateTime
        Dim tsDiff As TimeSpan
        Dim dtTimeStamp As DateTime
        Dim strTimeStamp As String
        Dim strEnvelopeID As String
        Dim strPrevEnvelopeID As String
        Dim strPrefix As String
        Dim strMsg As String
        Dim SendBuffer() As Byte

        nRet = enOpStatus.enOperationSuccess

        ' Retrieve timestamp.
        dtTimeStamp = Now()

        ' The request prefix is the timestamp followed by a three-digit envelope id.
        strTimeStamp = GetTimeStamp("000")

        ' Increment envelope id.
        strEnvelopeID = Format((CInt(strEnvelopeID) + 1) Mod 999, "000")

        ' Prepare request prefix.
        strPrefix = strTimeStamp & strEnvelopeID

        ' One byte per character. CByte throws for a character code above 255.
        ReDim SendBuffer(0 To strPrefix.Length + strRequest.Length - 1)

        ' Prepare command message.
        strMsg = strPrefix & strRequest

        nSendLen = strMsg.Length


        For nIndex = 0 To nSendLen - 1
            SendBuffer(nIndex) = CByte(Asc(Mid(strMsg, nIndex + 1, 1)))
        Next

        ' A one-byte buffer makes each Receive call read exactly one byte.
        ReDim mOneByte(0 To 0)

        Try

            ' Send command request.
            nRcvLen = mClientSocket.Send(SendBuffer)

        Catch ex As Exception
            ' A send failure on a socket that is no longer connected returns enAlreadyConnected.
            ' Other send failures return enSocketSendFailed.
            If Not mClientSocket.Connected Then
                Return enOpStatus.enAlreadyConnected
            End If

            Return enOpStatus.enSocketSendFailed

        End Try

        ' A timeout of -1 waits with no limit. A True result is returned as enSocketSelectFailed.
        If mClientSocket.Poll(-1, SelectMode.SelectError) Then
            Return enOpStatus.enSocketSelectFailed
        End If

        Return nRet

    End Function

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mClientSocket.Connected

        End Get

    End Property

    ''' <summary>
    ''' After Close the socket reference is Nothing, so IsConnected and Transact throw until Init
    ''' runs again.
    ''' </summary>
    Public Function Close() As Integer

        mClientSocket.Close()

        mClientSocket = Nothing


        Return enOpStatus.enOperationSuccess

    End Function

End Class
