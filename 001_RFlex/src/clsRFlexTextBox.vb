#Region "Imports statements"

Imports System.Windows.Forms

#End Region

Public Class clsRFlexTextBox
    Inherits System.Windows.Forms.TextBox

    Public Event HotKey(ByVal i As Integer)
    Const MAX_SYMBOLOGIES As Integer = 100
    Private WithEvents m_TextBox As TextBox

    ' Global Variables
    Private m_oFormMain As frmMain
    Private m_bAHotKey(256) As Boolean
    Private m_bScannerActive As Boolean
    ''' <summary>
    ''' Characters to cut from the front and end of scanned data, indexed by symbology code. Codes
    ''' above 100 do not fit, and symbologies never configured drop nothing.
    ''' </summary>
    Private m_nBeginDrops(MAX_SYMBOLOGIES) As Integer
    Private m_nEndDrops(MAX_SYMBOLOGIES) As Integer
    ''' <summary>
    ''' Minimum text length for Enter or a scan to be accepted; it is also the minimum length given
    ''' to the scanner.
    ''' </summary>
    Private m_nTextBoxMinLen As Byte
    Private m_strTextBoxMask As String
    ''' <summary>
    ''' Data-type digit from the prompt. It selects the KeyFilter rules and the case conversion
    ''' applied when the entry is submitted.
    ''' </summary>
    Private m_nTextBoxDataType As Byte
    Private m_bInhibitMask As Byte
    Private m_bIsARLActive As Boolean
    Private m_bIsActive As Boolean
    Private m_oScanner As Scanner.BarcodeScanner
#Region "Properties"
    Public Property IsAutoReturnActive()
        Get
            Return m_bIsARLActive
        End Get
        Set(ByVal Value)
            m_bIsARLActive = Value
        End Set
    End Property
    Public Property IsActive()
        Get
            Return m_bIsActive
        End Get
        Set(ByVal Value)
            m_bIsActive = Value
        End Set
    End Property
    ''' <summary>
    ''' Gates HandleScan. BuildPrompt sets it from the prompt's scan flag, and scans arriving while
    ''' it is False are ignored.
    ''' </summary>
    Public Property IsScannerActive()
        Get
            Return m_bScannerActive
        End Get
        Set(ByVal Value)
            m_bScannerActive = Value
        End Set
    End Property
#End Region

    Public Sub New(ByVal oForm As frmMain)
        MyBase.New()
        m_TextBox = Me
        m_oFormMain = oForm
        m_bScannerActive = False
        ' Each text box owns its own scanner object and receives its ReadComplete events through
        ' HandleScan.
        m_oScanner = New Scanner.BarcodeScanner
        AddHandler m_oScanner.ReadComplete, AddressOf HandleScan
    End Sub
    ''' <summary>
    ''' Strips the configured characters from a completed scan, puts the result in the box and
    ''' submits it as if HK_SCAN had been pressed, which runs the minimum-length check and raises
    ''' HotKey.
    ''' </summary>
    Private Sub HandleScan(ByVal o As Object, ByVal e As System.EventArgs)
        Dim oScan As Scanner.ScanEventArgs = CType(e, Scanner.ScanEventArgs)
        Dim strData As String

        If IsScannerActive Then
            ' Drop the symbology's characters from the front and the end of the data.
            strData = Mid(oScan.Data, m_nBeginDrops(oScan.Symbology) + 1)
            ' With a front drop of 2 and an end drop of 1, "XX12345Y" becomes "12345Y" and then
            ' "12345". Math.Max keeps the length at zero when the end drop exceeds what is left.
            strData = Microsoft.VisualBasic.Left(strData, Math.Max(0, Len(strData) - m_nEndDrops(oScan.Symbology)))
            Me.Text = strData
            ProcessKeyPress(HK_SCAN)
        End If
    End Sub
    Public Function SetScanLength(ByVal nMin As Integer, ByVal nMax As Integer)
        m_oScanner.SetLength(nMin, nMax)
    End Function
    ''' <summary>
    ''' strCmd: 1-2 symbology (GEN_ code), 3 on/off flag, 4-5 characters dropped from the front and
    ''' 6-7 from the end of that symbology's data.
    ''' </summary>
    Public Function ConfigureScanner(ByVal strCmd As String, ByVal bState As Boolean) As Int32
        ' For example, "0310203" selects symbology 3 and drops 2 characters from the front and 3
        ' from the end. Character 3 is not read here; the enable state comes from bState.
        Dim nSymbology As Integer = CInt(Mid(strCmd, 1, 2))

        m_nBeginDrops(nSymbology) = CInt(Mid(strCmd, 4, 2))
        m_nEndDrops(nSymbology) = CInt(Mid(strCmd, 6, 2))
        m_oScanner.EnableSymbology(nSymbology, bState)

        ' Always returns 0; a command whose digit fields are not numeric throws from CInt instead.
        Return 0
    End Function

    ' Instance methods associated with this TextBox

    Public Function ProcessKeyPress(ByVal nKeyCode As Integer) As Boolean
        Dim bResult As Boolean

        ' Enter or a scan with fewer than m_nTextBoxMinLen characters only plays the error sound
        ' and returns True, so no HotKey is raised. Hot keys skip this check.
        If nKeyCode = HK_ENTER Or nKeyCode = HK_SCAN Then
            If Len(Me.Text) < m_nTextBoxMinLen Then
                'AUDIO
                clsAudio.Play("\Windows\decode.wav")
                Return True
            End If
        End If

        If nKeyCode = HK_ENTER Or IsHotKey(nKeyCode) Or nKeyCode = HK_SCAN Then 'crlf \ HotKey
            ' Types 3 and 4 are uppercased and type 6 lowercased just before HotKey is raised, so
            ' its handlers see the converted text.
            Select Case m_nTextBoxDataType
                Case 3, 4 ' Alpha
                    Me.Text = Me.Text.ToUpper
                Case 6 'Lower Alpha
                    Me.Text = Me.Text.ToLower

            End Select
            RaiseEvent HotKey(GetDOSKey(nKeyCode))
            bResult = True
        Else
            ' KeyFilter returns True for allowed keys, so the result here is False for a permitted
            ' character and True for a refused one.
            If KeyFilter(nKeyCode) Then
                bResult = False
            Else
                bResult = True
            End If
        End If

        Return bResult

    End Function
    ''' <summary>
    ''' Routes a key to the form's m_txtInput only while its IsActive is set, which BuildPrompt
    ''' does; otherwise it reports the key as not handled.
    ''' </summary>
    Public Shared Function HandleKeyPress(ByVal nKeyCode As Integer, ByVal oForm As frmMain) As Boolean
        ' Handles a keycode that might be for an active TextBox
        ' Returns true if the TextBox handled it
        If oForm.m_txtInput.IsActive Then
            Return oForm.m_txtInput.ProcessKeyPress(nKeyCode)
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Positions and configures the box from a fixed-width command. Characters 2-3 give the row,
    ''' 4-5 the column, 6 the data type, 7 the scan flag, 8-9 the minimum length, 10-11 the field
    ''' length, 12-13 the maximum scan length and 14 "Y" for masked input; character 1 is not read.
    ''' </summary>
    Public Sub BuildPrompt(ByVal strPromptCmd As String)
        Dim nEProm, nSPos, nScanFlag As Integer
        Dim l, Max, Min As Integer


        ' The row is stored plus one and the later use subtracts the one again, so row 0 is the
        ' first line.
        nEProm = CInt(Mid(strPromptCmd, 2, 2)) + 1


        m_nTextBoxDataType = CByte(Mid(strPromptCmd, 6, 1))
        IsActive = True

        nSPos = CInt(Mid(strPromptCmd, 4, 2))

        ' A one-character field at row 4, column 39 is moved to column 40.
        If (nEProm - 1) = 4 And nSPos = 39 And CInt(Mid(strPromptCmd, 10, 2)) = 1 Then
            nSPos = nSPos + 1
        End If


        Me.Left = gnCharWidth * nSPos + 1


        ' The left edge is stretched by a percentage chosen from the column. Screens up to 240
        ' pixels high use column bands; taller screens use a per-column table, and columns outside
        ' 1 to 40 there leave Min at 0, so no stretch.
        If g_nScrnResY <= 240 Then
            If nSPos < 5 Then
                Min = 8
            ElseIf 5 <= nSPos And nSPos < 10 Then
                Min = 10
            ElseIf 10 <= nSPos And nSPos < 15 Then
                Min = 15
            ElseIf 15 <= nSPos And nSPos < 20 Then
                Min = 17
            ElseIf 20 <= nSPos And nSPos < 25 Then
                Min = 19
            ElseIf 25 <= nSPos And nSPos < 30 Then
                Min = 21
            ElseIf 30 <= nSPos And nSPos < 35 Then
                Min = 23
            ElseIf 35 <= nSPos And nSPos < 37 Then
                Min = 24
            ElseIf 37 <= nSPos And nSPos < 38 Then
                Min = 25
            ElseIf 38 <= nSPos And nSPos < 40 Then
                Min = 26
            ElseIf 40 <= nSPos Then
                Min = 24
            End If
        Else
            If nSPos = 1 Then
                Min = -100
            ElseIf nSPos = 2 Then
                Min = -40
            ElseIf nSPos = 3 Then
                Min = -20
            ElseIf nSPos = 4 Then
                Min = -10
            ElseIf nSPos = 5 Then
                Min = -5
            ElseIf nSPos = 6 Then
                Min = 1
            ElseIf nSPos = 7 Then
                Min = 4
            ElseIf nSPos = 8 Then
                Min = 5
            ElseIf nSPos = 9 Then
                Min = 7
            ElseIf nSPos = 10 Then
                Min = 9
            ElseIf nSPos = 11 Then
                Min = 9
            ElseIf nSPos = 12 Then
                Min = 10
            ElseIf nSPos = 13 Then
                Min = 11
            ElseIf nSPos = 14 Then
                Min = 12
            ElseIf nSPos = 15 Then
                Min = 12
            ElseIf nSPos = 16 Then
                Min = 13
            ElseIf nSPos = 17 Then
                Min = 13
            ElseIf nSPos = 18 Then
                Min = 13
            ElseIf nSPos = 19 Then
                Min = 14
            ElseIf nSPos = 20 Then
                Min = 14
            ElseIf nSPos = 21 Then
                Min = 14
            ElseIf nSPos = 22 Then
                Min = 14
            ElseIf nSPos = 23 Then
                Min = 15
            ElseIf nSPos = 24 Then
                Min = 15
            ElseIf nSPos = 25 Then
                Min = 15
            ElseIf nSPos = 26 Then
                Min = 15
            ElseIf nSPos = 27 Then
                Min = 16
            ElseIf nSPos = 28 Then
                Min = 16
            ElseIf nSPos = 29 Then
                Min = 16
            ElseIf nSPos = 30 Then
                Min = 16
            ElseIf nSPos = 31 Then
                Min = 16
            ElseIf nSPos = 32 Then
                Min = 16
            ElseIf nSPos = 33 Then
                Min = 16
            ElseIf nSPos = 34 Then
                Min = 16
            ElseIf nSPos = 35 Then
                Min = 17
            ElseIf nSPos = 36 Then
                Min = 17
            ElseIf nSPos = 37 Then
                Min = 17
            ElseIf nSPos = 38 Then
                Min = 17
            ElseIf nSPos = 39 Then
                Min = 17
            ElseIf nSPos = 40 Then
                Min = 18
            End If
        End If

        ' On a tall screen with gnCharWidth 8 and column 10, Left = 8 * 10 + 1 = 81 and Min is 9.
        ' So 81 + 81 * 0.09 = 88.29, stored as 88, and adding one character width gives 96.
        Me.Left = Me.Left + (Me.Left * (Min / 100))

        Me.Left = Me.Left + gnCharWidth

        Me.Width = gnCharWidth * CInt(Mid(strPromptCmd, 10, 2))

        ' The field length also sets MaxLength below and picks the width stretch percentage Max;
        ' lengths above 40 get no stretch.
        l = CInt(Mid(strPromptCmd, 10, 2))

        If l = 1 Then
            Max = 50
        ElseIf l = 2 Then
            Max = 50
        ElseIf l = 3 Then
            Max = 50
        ElseIf l = 4 Then
            Max = 30
        ElseIf l = 5 Then
            Max = 27
        ElseIf l = 6 Then
            Max = 27
        ElseIf l = 7 Then
            Max = 26
        ElseIf l = 8 Then
            Max = 25
        ElseIf l = 9 Then
            Max = 24
        ElseIf l = 10 Then
            Max = 23
        ElseIf l = 11 Then
            Max = 22
        ElseIf l = 12 Then
            Max = 22
        ElseIf l = 13 Then
            Max = 21
        ElseIf l = 14 Then
            Max = 21
        ElseIf l = 15 Then
            Max = 21
        ElseIf l = 16 Then
            Max = 21
        ElseIf l = 17 Then
            Max = 21
        ElseIf l = 18 Then
            Max = 21
        ElseIf l = 19 Then
            Max = 21
        ElseIf l = 20 Then
            Max = 21
        ElseIf l = 21 Then
            Max = 21
        ElseIf l = 22 Then
            Max = 21
        ElseIf l = 23 Then
            Max = 21
        ElseIf l = 24 Then
            Max = 21
        ElseIf l = 25 Then
            Max = 21
        ElseIf l = 26 Then
            Max = 21
        ElseIf l = 27 Then
            Max = 21
        ElseIf l = 28 Then
            Max = 21
        ElseIf l = 29 Then
            Max = 21
        ElseIf l = 30 Then
            Max = 21
        ElseIf l = 31 Then
            Max = 21
        ElseIf l = 32 Then
            Max = 21
        ElseIf l = 33 Then
            Max = 21
        ElseIf l = 34 Then
            Max = 21
        ElseIf l = 35 Then
            Max = 21
        ElseIf l = 36 Then
            Max = 21
        ElseIf l = 37 Then
            Max = 21
        ElseIf l = 38 Then
            Max = 21
        ElseIf l = 39 Then
            Max = 21
        ElseIf l = 40 Then
            Max = 21
        End If

        ' Length 4 with gnCharWidth 8 gives 32, then 32 + 32 * 0.30 = 41.6, stored as 42.
        Me.Width = Me.Width + (Me.Width * (Max / 100))

        If l = 1 Then
            Me.Width = Me.Width + (gnCharWidth / 8)
        End If

        ' Clips the width so the right edge stays at least one character width inside gnLineWidth.
        If Me.Width + Me.Left > gnLineWidth - gnCharWidth Then
            Me.Width = gnLineWidth - gnCharWidth - Me.Left
        End If

        If Mid(strPromptCmd, 14, 1) = "Y" Then
            Me.PasswordChar = "*"c
        Else
            ' ChrW(0) clears any mask left by an earlier prompt built on this box.
            Me.PasswordChar = ChrW(0)
        End If

        Me.Top = gnLineHeight * (nEProm - 1) + WHT_SPC_AT_BRDR

        Me.Height = gnLineHeight

        Me.MaxLength = CInt(Mid(strPromptCmd, 10, 2))
        ' The two digits, such as "05", are implicitly converted to the Byte minimum length that
        ' ProcessKeyPress checks and SetScanLength receives.
        m_nTextBoxMinLen = Mid(strPromptCmd, 8, 2)
        nScanFlag = CInt(Mid(strPromptCmd, 7, 1))


        ' Any nonzero scan flag enables scanning, with the minimum length and the two-digit
        ' maximum from characters 12-13. Zero makes HandleScan ignore scans for this prompt.
        If nScanFlag Then
            SetScanLength(m_nTextBoxMinLen, CInt(Mid(strPromptCmd, 12, 2)))
            IsScannerActive = True
        Else
            IsScannerActive = False
        End If

        ' Shows and focuses the box last, after all geometry and limits are set.
        Me.BringToFront()
        Me.Visible = True
        Me.Enabled = True
        Me.Focus()
    End Sub



    ''' <summary>
    ''' Returns True when a key may reach the text and False when it is refused, playing the error
    ''' sound for refusals under types 0 to 8. A data type outside 0 to 8 refuses every key
    ''' silently.
    ''' </summary>
    Private Function KeyFilter(ByVal nKeyCode As Integer) As Boolean
        ' Filters key presses on the TextBox
        Dim bKeyNullOut As Boolean
        Dim strProm As String
        ' check char and see if it is allowed
        Select Case nKeyCode
            ' Cursor, editing and modifier keys are allowed under every data type.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, HK_BKSP, HK_SPACE, HK_SHIFT, HK_CTRL, Keys.F14, Keys.F15, HK_SYMBOL_ENTER
                bKeyNullOut = True
            Case Else
                strProm = CStr(m_nTextBoxDataType)
                Select Case strProm
                    Case "0"  'numeric
                        ' Type 0 accepts only codes 48 to 57, the ASCII digits.
                        If nKeyCode < 48 Or nKeyCode > 57 Then
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        Else
                            bKeyNullOut = True
                        End If
                    Case "1" 'finonly
                        ' Type 1 accepts digits, upper and lower case letters, and space; type 2
                        ' accepts the same without digits; type 4 accepts digits and letters
                        ' without space.
                        If nKeyCode > 47 And nKeyCode < 58 Or nKeyCode > 64 And nKeyCode < 91 Or nKeyCode > 96 And nKeyCode < 123 Or nKeyCode = 32 Then
                            bKeyNullOut = True
                        Else
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        End If
                    Case "2" 'letters
                        If Not (nKeyCode > 64 And nKeyCode < 91 Or nKeyCode > 96 And nKeyCode < 123 Or nKeyCode = 32) Then
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        Else
                            bKeyNullOut = True
                        End If
                    Case "3"  'fullall
                        If Not (nKeyCode > 47 And nKeyCode < 58) Or nKeyCode > 64 And nKeyCode < 91 Or nKeyCode > 47 And nKeyCode < 58 Or nKeyCode = 32 Then
                            bKeyNullOut = True
                        Else
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        End If
                    Case "4" 'nopunct
                        If nKeyCode > 47 And nKeyCode < 58 Or nKeyCode > 64 And nKeyCode < 91 Or nKeyCode > 96 And nKeyCode < 123 Then
                            bKeyNullOut = True
                        Else
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        End If
                    ' Types 5 and 6 accept every key; type 6 text is lowercased on submission.
                    Case "5"  'default
                        bKeyNullOut = True
                    Case "6"  'alllower
                        bKeyNullOut = True
                    Case "7"  'numpunct
                        ' Type 7 accepts codes 42 to 57: the ASCII characters "*+,-./" and the
                        ' digits.
                        If nKeyCode <= 41 Or nKeyCode >= 58 Then
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        Else
                            bKeyNullOut = True
                        End If
                    Case "8"     'YesNo
                        ' Type 8 accepts only Y or N, in either case.
                        If nKeyCode = Asc("Y") Or nKeyCode = Asc("y") Or nKeyCode = Asc("N") Or nKeyCode = Asc("n") Then
                            bKeyNullOut = True
                        Else
                            'AUDIO
                            clsAudio.Play("\Windows\decode.wav")
                            bKeyNullOut = False
                        End If
                End Select
        End Select

        Return bKeyNullOut

    End Function
    Private Sub clsRFlexTextBox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

    End Sub
End Class
