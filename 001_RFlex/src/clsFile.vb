' Wraps one configuration reader and one appending log writer. Each Open call first closes any
' stream of its kind that is already held. It returns 0 on success and 1 when the file is absent.
' The read, write and end-of-stream members check the matching Opened flag before they touch a
' stream.
Option Explicit On 

Imports System
Imports System.IO

''' <summary>
''' Holds at most one config reader and one log writer at a time; the Opened flags record which one
''' is open.
''' </summary>
Public Class clsFile

    Private _streamLog As StreamWriter
    Private _streamConfig As StreamReader
    Private m_strLogFileName As String
    Private m_nLogHandle As Integer
    Private m_strCfgFileName As String
    Private m_nCfgHandle As Integer
    Private m_bCfgOpened As Boolean
    Private m_bLogOpened As Boolean

    Public Sub New()

        m_bCfgOpened = False
        m_bLogOpened = False

    End Sub

    ''' <summary>
    ''' Returns 1 without opening anything when the file does not exist. By then the name is already
    ''' stored and any earlier reader is already closed.
    ''' </summary>
    Public Function OpenCfgFile(ByVal strFileName As String) As Integer
        Dim nRet As Integer

        nRet = 0

        m_strCfgFileName = strFileName

        If m_bCfgOpened Then
            CloseCfgFile()
        End If

        If Not File.Exists(m_strCfgFileName) Then
            nRet = 1

            Return nRet

        End If

        _streamConfig = New StreamReader(m_strCfgFileName)

        m_bCfgOpened = True

        Return nRet

    End Function

    ''' <summary>
    ''' Only an existing file is opened; this method never creates one. The True argument opens the
    ''' file for appending, so earlier log lines are kept.
    ''' </summary>
    Public Function OpenLogFile(ByVal strFileName As String) As Integer
        Dim nRet As Integer

        nRet = 0

        m_strLogFileName = strFileName

        If m_bLogOpened Then
            CloseLogFile()
        End If

        If Not File.Exists(m_strLogFileName) Then
            nRet = 1

            Return nRet

        End If

        _streamLog = New StreamWriter(m_strLogFileName, True)

        m_bLogOpened = True

        Return nRet

    End Function

    Public Sub CloseLogFile()

        _streamLog.Close()

        m_bLogOpened = False

    End Sub

    Public Sub CloseCfgFile()
        _streamConfig.Close()

        m_bCfgOpened = False

    End Sub

    ''' <summary>
    ''' Writes nothing when no log is open. Each line is the time from GetSysTime, then a space,
    ''' then the text.
    ''' </summary>
    Public Sub WriteToLogFile(ByVal strText As String)
        Dim strTime As String

        If Not m_bLogOpened Then
            Return
        End If

        strTime = GetSysTime()

        _streamLog.WriteLine(strTime & " " & strText)

        Return
    End Sub


    ''' <summary>
    ''' Gives Nothing when no config file is open. ReadLine also gives Nothing once the end of the
    ''' stream is reached.
    ''' </summary>
    Public Function ReadLineCfgFile() As String
        Dim strText As String

        If m_bCfgOpened Then
            strText = _streamConfig.ReadLine

        End If

        Return strText
    End Function

    ''' <summary>
    ''' Reports True when no config file is open, so a read loop driven by this property stops at
    ''' once.
    ''' </summary>
    Public ReadOnly Property CfgEndOfStream() As Boolean
        Get

            If m_bCfgOpened Then
                Return _streamConfig.EndOfStream
            End If

            Return True

        End Get
    End Property

End Class
