' Holds the client socket and reads incoming data one byte at a time, counting how many bytes
' arrived before the stream ended or failed.
Option Explicit On 

Imports System
Imports System.Threading
Imports OpenNETCF.Drawing
Imports System.Windows.Forms
Imports System.Resources
Imports OpenNETCF.Threading
Imports System.Net
Imports System.Net.Sockets


Partial Public Class clsSocket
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
    ''' Makes one Receive call per byte into mOneByte, so each byte overwrites the last and only the
    ''' count is kept. A zero return (the peer closed) or any exception ends the loop early. An
    ''' nActualLength below nReqLength therefore marks a short read.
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

    ''' <summary>
    ''' Passes through Socket.Connected, which reflects the state as of the socket's last operation.
    ''' </summary>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mClientSocket.Connected

        End Get

    End Property

End Class
