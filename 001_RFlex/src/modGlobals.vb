' Holds shared settings and screen metrics in public fields and provides helpers for hot keys, IP
' checks, zero padding and the device clock. CreateHotKey stores a flag after translating the code
' through GetCEKey. IsHotKey, however, indexes the table with the code exactly as given, so
' callers must pass codes already in translated form. ClearHotKeys resets every flag, and
' GetDOSKey maps codes in the opposite direction. The clock is read with Now and set through
' OpenNETCF's DeviceDateTime.
Option Strict On
Option Explicit On 

Imports OpenNETCF.WindowsCE

Module modGlobals
    Public gstrLicense As String
    Public gstrHostAddress As String
    Public gnHostPort As Int32
    Public gstrUnitID As String
    Public gstrTimeout As String

    Public g_nScrnResX As Integer
    Public g_nScrnResY As Integer
    Public gnLineHeight As Integer
    Public gnLineWidth As Integer
    Public gnCharWidth As Integer

    ''' <summary>
    ''' Maps through GetCEKey first, so HK_F1 (187) sets index 112; a mapped code outside 0 to 256
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Sub CreateHotKey(ByVal nKeyCode As Integer)
        gbAHotKey(GetCEKey(nKeyCode)) = True
    End Sub
    Sub ClearHotKeys()
        Dim i As Integer
        ' The loop runs to MAX_HOT_KEY inclusive because the array's declared bound is its last
        ' index, so index 256 is cleared too.
        For i = 0 To MAX_HOT_KEY
            gbAHotKey(i) = False
        Next
    End Sub
    Function IsHotKey(ByVal nKeyCode As Integer) As Boolean

        Return gbAHotKey(nKeyCode)

    End Function
    Private gbAHotKey(MAX_HOT_KEY) As Boolean
    Function GetCEKey(ByVal nKeyCode As Integer) As Integer

        ' Only HK_F1 to HK_F12 are shifted, for example 190 becomes 115; HK_F13 and above and
        ' every other code pass through unchanged.
        If nKeyCode > 186 And nKeyCode < 199 Then
            nKeyCode = nKeyCode - 75
        End If

        Return nKeyCode

    End Function
    Function GetDOSKey(ByVal nKeyCode As Integer) As Integer
        ' HK_SCAN is returned first because 256 falls inside the shifted range and would otherwise
        ' become 331.
        If nKeyCode = HK_SCAN Then
            Return nKeyCode
        End If
        ' Adds 75 to any code from 112 to 273, so 112 becomes 187 (HK_F1).
        If nKeyCode > 111 And nKeyCode < 274 Then
            nKeyCode = nKeyCode + 75
        End If
        Return nKeyCode
    End Function
    Function ValidateIP(ByVal szDataIn As String) As Boolean

        Dim stAReply() As String
        Dim bValid As Boolean

        If Len(szDataIn) >= 7 Then
            stAReply = Split(szDataIn, ".")

            If IsArray(stAReply) Then

                If UBound(stAReply) = 3 Then
                    ' The first octet must be 1 to 255 and the others 0 to 255. And evaluates
                    ' every comparison, not just until the first false one. A part that is not a
                    ' number leaves the address invalid.
                    Try
                        bValid = CType(stAReply(0), Double) > 0 And CType(stAReply(1), Double) >= 0 And CType(stAReply(2), Double) >= 0 And CType(stAReply(3), Double) >= 0 And CType(stAReply(0), Double) <= 255 And CType(stAReply(1), Double) <= 255 And CType(stAReply(2), Double) <= 255 And CType(stAReply(3), Double) <= 255
                    Catch ex As InvalidCastException
                    End Try
                End If

            End If
        End If

        Return bValid

    End Function

    ''' <summary>
    ''' Left-pads an all-digit string with zeros to iLEN, for example ("42", 5) gives "00042". A
    ''' string already at least iLEN long, or holding any non-digit, comes back unchanged. Empty
    ''' input has no characters to test, so it becomes iLEN zeros.
    ''' </summary>
    Function Zero_Fill(ByVal sIN As String, ByVal iLEN As Int32) As String

        Dim iInputLen As Int32
        Dim i As Int32
        Dim bStringNotNumber As Boolean
        Dim sCurrentChar As String
        Dim iNumOfzeroes As Int32

        iInputLen = Len(sIN)

        If iInputLen >= iLEN Then
            Zero_Fill = sIN
            Exit Function
        End If

        For i = 1 To iInputLen
            sCurrentChar = Mid(sIN, i, 1)
            If Asc(sCurrentChar) < 48 Or Asc(sCurrentChar) > 57 Then
                bStringNotNumber = True
                Exit For
            Else
                bStringNotNumber = False
            End If
        Next

        If bStringNotNumber = False Then

            'Begin Zero Fill
            Zero_Fill = ""
            iNumOfzeroes = iLEN - iInputLen
            For i = 0 To iNumOfzeroes - 1
                Zero_Fill += "0"
            Next
            Zero_Fill += sIN
        Else
            Zero_Fill = sIN
        End If


    End Function

    Function GetSysTime() As String
        ' Local time on a 24-hour clock, largest unit first, so text order follows time order.
        Return Now.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Sub SetSysDtTm(ByVal dtCurrDtTm As DateTime)
        Dim objDevDtTm As DeviceDateTime
        objDevDtTm = New DeviceDateTime
        objDevDtTm.SetDeviceTime(dtCurrDtTm)
        objDevDtTm = Nothing
    End Sub

End Module
