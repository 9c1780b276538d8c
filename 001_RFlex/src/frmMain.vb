' Acts as a text terminal driven by a host. Host replies are split into delimited commands, and
' those commands fill the form's fixed text lines, a prompt text box and a menu list. Every user
' action, hot key, poll tick or splash timeout is turned into a request string made of the unit
' ID, the current application number (m_strAppNo) and an event code. That string goes through
' Transact to the socket, and the reply is parsed again. ParseResponse carries m_strAppNo forward
' from every reply, and it answers some events itself by recursing until a reply needs user input
' or ends the session. Any logoff result hides this form and brings the logon form forward.
Imports OpenNETCF.Windows.Forms
Imports System
Imports System.Threading
Imports System.Reflection
Imports OpenNETCF.Drawing
Imports System.Windows.Forms
Imports System.Resources

Public Class frmMain

    Private m_oSocket As clsSocket
    Private m_oLogon As frmLogon
    Private m_strUnitId As String
    Private m_strAppNo As String
    ''' <summary>
    ''' VB array bounds are inclusive, so this array holds RFLEX_MAX_LINES + 1 labels, indexed 0 to
    ''' RFLEX_MAX_LINES.
    ''' </summary>
    Private m_lblLineArray(RFLEX_MAX_LINES) As Label
    Public WithEvents m_txtInput As clsRFlexTextBox
    Public WithEvents m_lstMenuBox As clsRFlexMenuBox
    Private m_oPolTimer As System.Windows.Forms.Timer
    Private m_oSplashTimer As System.Windows.Forms.Timer

    Public Sub New(ByVal oLogon As frmLogon)
        MyBase.New()

        Dim nCnt As Integer
        Dim nFontSize As Integer
        Dim nStyle As FontStyle
        m_oLogon = oLogon
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Attach it
        OpenNETCF.Windows.Forms.ApplicationEx.AddMessageFilter(New clsKeyHandler(Me))

        ' Screens 240 pixels high or less get shorter lines, narrower characters and an 18-point
        ' font. Larger screens get 36-pixel lines and a 22-point font.
        If g_nScrnResY <= 240 Then
            gnLineHeight = 30
            gnLineWidth = 780
            gnCharWidth = 12
            nStyle = FontStyle.Bold
            nFontSize = 18
        Else
            gnLineHeight = 36
            gnLineWidth = 780
            gnCharWidth = 15
            nStyle = FontStyle.Bold
            nFontSize = 22
        End If

        For nCnt = 0 To RFLEX_MAX_LINES
            m_lblLineArray(nCnt) = New Label

            m_lblLineArray(nCnt).Height = gnLineHeight
            ' Label i sits one line lower than its index, which leaves the top line free. For
            ' example, with 30-pixel lines label 0 starts at 30 plus the border and label 2 at 90
            ' plus the border.
            m_lblLineArray(nCnt).Top = ((nCnt + 1) * m_lblLineArray(nCnt).Height) + WHT_SPC_AT_BRDR

            m_lblLineArray(nCnt).Width = gnLineWidth
            m_lblLineArray(nCnt).Font = New Font(FontFamily.GenericMonospace, nFontSize, nStyle)

            m_lblLineArray(nCnt).Visible = False
            ' Add the labels to the Form control collection (add it to the Form)
            Me.Controls.Add(m_lblLineArray(nCnt))
        Next

        m_txtInput = New clsRFlexTextBox(Me)

        m_txtInput.Font = New Font(FontFamily.GenericMonospace, nFontSize, nStyle)
        m_txtInput.Visible = False
        m_txtInput.Text = ""

        Me.Controls.Add(m_txtInput)

        m_lstMenuBox = New clsRFlexMenuBox(Me)

        m_lstMenuBox.Visible = False
        m_lstMenuBox.Font = New Font(FontFamily.GenericMonospace, nFontSize, nStyle)

        Me.Controls.Add(m_lstMenuBox)

        ' Both timers stay off until a POL or S command starts them. Their handlers switch them
        ' off again, so each start fires only once.
        m_oPolTimer = New System.Windows.Forms.Timer
        AddHandler m_oPolTimer.Tick, AddressOf OnPolTimer
        m_oPolTimer.Enabled = False

        m_oSplashTimer = New System.Windows.Forms.Timer
        AddHandler m_oSplashTimer.Tick, AddressOf OnSplashTimer
        m_oSplashTimer.Enabled = False

        m_oSocket = New clsSocket
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim nError As enOpStatus

        Cursor.Show()
        m_txtInput.Focus()

        ' A failed socket init is shown to the user, but the start-up exchange is still attempted.
        nError = m_oSocket.Init(gstrHostAddress, gnHostPort)

        If nError <> enOpStatus.enOperationSuccess Then
            DisplayError(nError)
        End If

        nError = BeginAutoRF()

        If nError <> enOpStatus.enOperationSuccess Then
            DisplayError(nError)
            ' Load runs inside Show, which shows the form again after a Hide here, so log off after it.
            BeginInvoke(New MethodInvoker(AddressOf LogOff))
        End If


    End Sub

    ''' <summary>
    ''' Runs the start-up exchange. An X061 request may return a 28-character reply holding a
    ''' timestamp, which is used to set the device clock. An X06483 request then returns the first
    ''' screen, which goes through ParseResponse. Either transport failure logs off and returns the
    ''' socket status.
    ''' </summary>
    Public Function BeginAutoRF() As Integer
        Dim dtTime As DateTime
        Dim nTransactRet As Integer
        Dim strRequest As String
        Dim strResponse As String
        Dim strTimeStamp As String

        ' Application number 00 is used until the first parsed reply replaces it.
        m_strAppNo = "00"

        strRequest = gstrUnitID & m_strAppNo & "X061"

        Cursor.Current = Cursors.WaitCursor


        nTransactRet = m_oSocket.Transact(strRequest, strResponse)

        If nTransactRet <> enOpStatus.enOperationSuccess Then
            LogOff()

            Return nTransactRet

        End If

        ' The timestamp is read only from a reply of exactly 28 characters. Characters 15 to 28
        ' are rearranged into "MM-DD-YYYY hh:mm:ss". Any other length leaves the clock alone.
        If strResponse.Length = 28 Then
            strTimeStamp = ""
            strTimeStamp = strTimeStamp & Mid(strResponse, 15, 2) ' Month
            strTimeStamp = strTimeStamp & "-"
            strTimeStamp = strTimeStamp & Mid(strResponse, 17, 2) ' Day
            strTimeStamp = strTimeStamp & "-"
            strTimeStamp = strTimeStamp & Mid(strResponse, 19, 4) ' Year
            strTimeStamp = strTimeStamp & " "
            strTimeStamp = strTimeStamp & Mid(strResponse, 23, 2) ' Hour
            strTimeStamp = strTimeStamp & ":"
            strTimeStamp = strTimeStamp & Mid(strResponse, 25, 2) ' Minutes
            strTimeStamp = strTimeStamp & ":"
            strTimeStamp = strTimeStamp & Mid(strResponse, 27, 2) ' Seconds

            Try

                ' A timestamp that CDate cannot parse is swallowed by the empty Catch, so start-up
                ' continues with the clock unchanged.
                dtTime = CDate(strTimeStamp)

                SetSysDtTm(dtTime)

            Catch ex As System.Exception

            End Try

        End If

        strRequest = gstrUnitID & m_strAppNo & "X06483"

        nTransactRet = m_oSocket.Transact(strRequest, strResponse)

        If nTransactRet <> enOpStatus.enOperationSuccess Then

            LogOff()

            Return nTransactRet

        End If

        Cursor.Current = Cursors.Default

        Return ParseResponse(strResponse)

    End Function

    ''' <summary>
    ''' Reads fixed positions from the packet: characters 9 to 10 are the application number, 11 to
    ''' 12 the event type, 13 to 14 the subtype, and the rest is command data. The returned value is
    ''' an enOpStatus. enErrLogOff tells callers to end the session.
    ''' </summary>
    Private Function ParseResponse(ByVal strRFlexPacket As String) As Integer
        Dim nTransactRet As Integer
        Dim nCmdCnt As Integer
        Dim strResp As String
        Dim strRequest As String
        Dim strResponse As String
        Dim strEventType As String
        Dim strEventSubType As String
        Dim strData As String
        Dim strACmds(MAX_CMD_ARRAY_SIZE) As String

        strResp = ""

        ' The application number is stored before the event is examined. Every later request,
        ' including timer and key requests, therefore echoes the number from the most recent
        ' reply.
        m_strAppNo = Mid(strRFlexPacket, 9, 2)
        strEventType = Mid(strRFlexPacket, 11, 2)
        strEventSubType = Mid(strRFlexPacket, 13, 2)
        strData = Mid(strRFlexPacket, 15)

        Select Case strEventType
            Case "A0"
                MsgBox("A0 EventType not currently handled!", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly().GetName.Name)

                Return enOpStatus.enErrLogOff

            Case "AC"
                MsgBox("AC EventType not currently handled!", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly().GetName.Name)

                Return enOpStatus.enErrLogOff

            Case "AD"
                ' Subtypes 02 and 04 both draw a screen, and an empty command list is reported as
                ' a data error. Subtype 01 queues an automatic X06400 reply and 42 queues SN21.
                ' Any other subtype falls through to success with no reply.
                Select Case strEventSubType
                    Case "01"
                        strResp = "X06400"

                    Case "02"
                        nCmdCnt = ParseCommands(strData, strACmds)

                        If nCmdCnt <> 0 Then
                            BuildScreen(strACmds, nCmdCnt)
                        Else
                            Return enOpStatus.enErrStatusData
                        End If


                    Case "04"
                        nCmdCnt = ParseCommands(strData, strACmds)

                        If nCmdCnt <> 0 Then
                            BuildScreen(strACmds, nCmdCnt)
                        Else
                            Return enOpStatus.enErrStatusData
                        End If


                    Case "42"
                        strResp = "SN21"

                End Select


            Case "AE"
                MsgBox("An Error has occurred!", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "RFlex Message")

                Return enOpStatus.enErrLogOff

            Case "X0"
                ' Subtype 61 is answered automatically with X06400. Subtype 66 is a host-requested
                ' logoff. Other subtypes end as success with nothing sent.
                Select Case strEventSubType
                    Case "61"
                        strResp = "X06400"

                    Case "66"
                        MsgBox("An Error has occurred. RFlex has signaled a required logoff (X066)!", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "RFlex Message")

                        Return enOpStatus.enErrLogOff

                End Select

            Case "LD"
                Return enOpStatus.enErrLogOff

            Case Else
                MsgBox("Unrecognized EventType", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "RFlex Message")

                Return enOpStatus.enErrLogOff

        End Select

        ' A queued automatic reply is sent at once, and its answer is parsed by recursion. This
        ' lets a chain of host events run without user input until a screen or a logoff ends it.
        If Len(strResp) Then

            strRequest = gstrUnitID & m_strAppNo & strResp

            nTransactRet = m_oSocket.Transact(strRequest, strResponse)

            If nTransactRet <> enOpStatus.enOperationSuccess Then
                Return nTransactRet
            End If

            Return ParseResponse(strResponse)


        End If


        Return enOpStatus.enOperationSuccess

    End Function

    ''' <summary>
    ''' Splits the data on RFLEX_DELIM into strACmds and returns the count. For data "A", delimiter,
    ''' "B", delimiter, "C": the first delimiter is at 2, giving "A"; the next is at 4, giving "B";
    ''' the tail after position 4 gives "C"; the count is 3.
    ''' </summary>
    Private Function ParseCommands(ByVal strData As String, ByRef strACmds() As String) As Integer
        Dim nIndex As Integer
        Dim nCmdCnt As Integer
        Dim nCurPos As Integer
        Dim nNxtPos As Integer

        ' Every slot is blanked first, so no entries are left over from an earlier parse.
        For nIndex = 0 To MAX_CMD_ARRAY_SIZE
            strACmds(nIndex) = ""
        Next

        nCurPos = InStr(1, strData, RFLEX_DELIM)

        While nCurPos > 0

            strACmds(nCmdCnt) = Mid(strData, nNxtPos + 1, nCurPos - nNxtPos - 1)

            nNxtPos = nCurPos

            nCurPos = InStr(nNxtPos + 1, strData, RFLEX_DELIM)

            nCmdCnt = nCmdCnt + 1

            ' Splitting stops after 32 commands, even if more delimiters follow.
            If nCmdCnt > 31 Then
                Return nCmdCnt
            End If

        End While

        ' Text after the last delimiter, or the whole string when there is no delimiter, becomes
        ' the final command. Empty data returns 0, which callers treat as a data error.
        If Len(strData) > nNxtPos Then

            strACmds(nCmdCnt) = Mid(strData, nNxtPos + 1)

            nCmdCnt = nCmdCnt + 1

            'New version of Visual Basic for CE bug work around.
            nCurPos = InStr(strACmds(nCmdCnt - 1), Chr(0))

            If nCurPos > 0 Then
                strACmds(nCmdCnt - 1) = Mid(strACmds(nCmdCnt - 1), 1, nCurPos - 1)
            End If

        End If

        Return nCmdCnt

    End Function

    ''' <summary>
    ''' Wipes the screen and hot keys, then applies each command by its first letter. The letters
    ''' are C for a control command with a three-letter code, D for a prompt, P for prefilled input,
    ''' S for a splash delay, T for a text line and M for a menu. Commands with other letters are
    ''' ignored.
    ''' </summary>
    Public Function BuildScreen(ByVal strACmds() As String, ByVal nCnt As Integer) As Integer
        Dim [Type] As Char
        Dim nIndex As Integer
        Dim nSeconds As Integer
        Dim strInit As String

        ClearDisplay()

        ClearHotKeys()

        For nIndex = 0 To nCnt - 1

            [Type] = Microsoft.VisualBasic.Left(strACmds(nIndex), 1)

            Select Case [Type]

                Case "C"c
                    strInit = Mid(strACmds(nIndex), 2, 3)

                    Select Case strInit
                        Case "HKS", "HKH"
                            ' The hot key code is taken from characters 6 to 8 of the command.
                            CreateHotKey(Mid(strACmds(nIndex), 6, 3))

                        Case "BAR"
                            ' Character 8 is a flag: 1 or 0 picks the second argument to
                            ' ConfigureScanner, and any other digit configures nothing. Characters
                            ' 6 to 18 are passed on as they are.
                            If CInt(Mid(strACmds(nIndex), 8, 1)) = 1 Then
                                m_txtInput.ConfigureScanner(Mid(strACmds(nIndex), 6, 13), True)
                            ElseIf CInt(Mid(strACmds(nIndex), 8, 1)) = 0 Then
                                m_txtInput.ConfigureScanner(Mid(strACmds(nIndex), 6, 13), False)
                            End If

                        Case "BEP"
                            ' Characters 6 to 7 give the beep count. They are converted to Integer
                            ' when passed to DoBeep.
                            DoBeep(Mid(strACmds(nIndex), 6, 2))

                        Case "POL"
                            ' Characters 6 to 9 give the poll delay in seconds.
                            DoAutoPoll(Mid(strACmds(nIndex), 6, 4))

                    End Select

                Case "D"c
                    m_txtInput.BuildPrompt(strACmds(nIndex))

                Case "P"c
                    ' Characters 2 to the end become the input text. SelectAll lets the user's
                    ' first keystroke replace it.
                    m_txtInput.Text = Mid(strACmds(nIndex), 2, Len(strACmds(nIndex)) - 1)
                    m_txtInput.SelectAll()

                Case "S"c
                    ' Characters 2 to 4 give the splash delay in seconds. For example, "S005"
                    ' starts a 5-second timer.
                    nSeconds = CInt(Mid(strACmds(nIndex), 2, 3))
                    DoSplashScreen(nSeconds)

                Case "T"c
                    BuildText(strACmds(nIndex))

                Case "M"c
                    BuildMenu(strACmds(nIndex))

            End Select


        Next

    End Function

    ''' <summary>
    ''' Characters 2 to 3 give a 1-based line number, character 4 the alignment, and the rest the
    ''' text. For example, "T023ABC" puts " ABC" centred on label index 1. Alignment codes 2 and 3
    ''' centre the text, 4 and 5 align it right, and anything else aligns it left.
    ''' </summary>
    Private Sub BuildText(ByVal strTextCmd As String)
        Dim nAlignment As Integer
        Dim nLineNo As Integer
        Dim strJustY As String
        Dim strLine As String

        nLineNo = CInt(Mid(strTextCmd, 2, 2))

        strJustY = Mid(strTextCmd, 4, 1)

        If strJustY = 2 Or strJustY = 3 Then

            nAlignment = ContentAlignment.TopCenter

        ElseIf strJustY = 4 Or strJustY = 5 Then

            nAlignment = ContentAlignment.TopRight

        Else

            nAlignment = ContentAlignment.TopLeft

        End If

        ' A leading space is added so the text does not touch the label's left edge.
        strLine = " " + Mid(strTextCmd, 5)

        m_lblLineArray(nLineNo - 1).Text = strLine

        m_lblLineArray(nLineNo - 1).TextAlign = nAlignment

        ' Make it appear
        m_lblLineArray(nLineNo - 1).SendToBack()

        m_lblLineArray(nLineNo - 1).Visible = True

    End Sub

    ''' <summary>
    ''' Characters 2 to 3 and 4 to 5 give the first and last rows. Adding 1 to each lines the box up
    ''' with labels at the same index. For example, rows 02 to 05 with 30-pixel lines give a box 120
    ''' pixels high, starting at 90 plus the border.
    ''' </summary>
    Private Sub BuildMenu(ByVal strMenuCmd As String)
        Dim nFirstLine As Integer
        Dim nLastLine As Integer
        Dim nCurPos As Integer
        Dim strLine As String
        Dim nLineOffset As Integer

        nFirstLine = CInt(Mid(strMenuCmd, 2, 2))

        nLastLine = CInt(Mid(strMenuCmd, 4, 2))

        nFirstLine = nFirstLine + 1

        nLastLine = nLastLine + 1

        m_lstMenuBox.IsActive = True


        m_lstMenuBox.Height = gnLineHeight * (nLastLine - nFirstLine + 1)

        m_lstMenuBox.Top = (nFirstLine * gnLineHeight) + WHT_SPC_AT_BRDR


        ' A box that would run past the form is shortened so that it stops one line above the
        ' form's bottom edge.
        If m_lstMenuBox.Height + m_lstMenuBox.Top > Me.Height Then

            m_lstMenuBox.Height = (Me.Height - m_lstMenuBox.Top - gnLineHeight)

        End If

        m_lstMenuBox.Width = gnLineWidth

        ' Make it appear
        m_lstMenuBox.Visible = True

        ' Items start after character 8 and are split on RFLEX_MENU_DELIM. If the first delimiter
        ' sits at or before character 8, the loop does not run, and everything from character 9
        ' becomes one item.
        nCurPos = InStr(1, strMenuCmd, RFLEX_MENU_DELIM)

        nLineOffset = 8

        While nCurPos > 8

            strLine = Mid(strMenuCmd, nLineOffset + 1, nCurPos - nLineOffset - 1)

            nLineOffset = nCurPos

            nCurPos = InStr(nLineOffset + 1, strMenuCmd, RFLEX_MENU_DELIM)

            m_lstMenuBox.Items.Add(strLine)

        End While

        ' Text after the last delimiter becomes the final item.
        If Len(strMenuCmd) > nLineOffset Then

            strLine = Mid(strMenuCmd, nLineOffset + 1)

            m_lstMenuBox.Items.Add(strLine)

        End If

        m_lstMenuBox.BringToFront()

        ' The first item is preselected, so Enter on an untouched menu sends item 01.
        m_lstMenuBox.SelectedIndex = 0

        ' Make it appear
        m_lstMenuBox.Visible = True

        m_lstMenuBox.Enabled = True

        m_lstMenuBox.Focus()


    End Sub


    ''' <summary>
    ''' Plays the same sound file once per requested beep. A count of zero or less plays nothing.
    ''' </summary>
    Private Sub DoBeep(ByVal nNumber As Integer)
        Dim nIndex As Integer

        For nIndex = 1 To nNumber
            Call clsAudio.Play("\windows\decode.wav")

        Next

    End Sub

    Private Sub DoAutoPoll(ByVal nTimeout As Integer)

        ' The delay is given in seconds and the timer wants milliseconds. For example, 30 seconds
        ' becomes 30000.
        m_oPolTimer.Interval = nTimeout * 1000
        m_oPolTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' The timer is switched off before sending, so each POL command yields one SN21 poll carrying
    ''' the current application number.
    ''' </summary>
    Private Sub OnPolTimer(ByVal sender As Object, ByVal e As EventArgs)
        Dim strRequest As String

        m_oPolTimer.Enabled = False

        strRequest = gstrUnitID & m_strAppNo & "SN21"

        Call Transact(strRequest)

    End Sub

    Private Sub DoSplashScreen(ByVal nTimeout As Integer)

        m_oSplashTimer.Interval = nTimeout * 1000
        m_oSplashTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' When the splash delay ends, an SN21 is sent with no user input, just as a poll would.
    ''' </summary>
    Private Sub OnSplashTimer(ByVal sender As Object, ByVal e As EventArgs)
        Dim strRequest As String

        m_oSplashTimer.Enabled = False

        strRequest = gstrUnitID & m_strAppNo & "SN21"

        Call Transact(strRequest)

    End Sub

    ''' <summary>
    ''' Deactivates both input controls, hides this form and brings the logon form forward. The
    ''' connection and the timers are left as they are.
    ''' </summary>
    Private Sub LogOff()

        Cursor.Current = Cursors.Default

        m_txtInput.IsActive = False
        m_lstMenuBox.IsActive = False

        Me.Hide()
        m_oLogon.BringToFront()
    End Sub

    Private Sub DisplayError(ByVal nError As enOpStatus)
        MsgBox("Host communication failed: " & nError.ToString(), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "RFlex Message")
    End Sub

    ''' <summary>
    ''' Hides and empties every label, the input box and the menu, and deactivates the scanner and
    ''' both input controls. BuildScreen calls it so each screen starts blank.
    ''' </summary>
    Private Sub ClearDisplay()
        Dim nIndex As Integer

        m_txtInput.IsScannerActive = False
        m_txtInput.IsActive = False
        m_lstMenuBox.IsActive = False

        For nIndex = 0 To RFLEX_MAX_LINES


            ' Make it DIS-APPEAR
            m_lblLineArray(nIndex).Visible = False
        Next

        ' Make it DIS-APPEAR
        m_txtInput.Visible = False

        m_txtInput.Text = ""

        ' Make it DIS-APPEAR
        m_lstMenuBox.Visible = False


        m_lstMenuBox.Items.Clear()

    End Sub

    ''' <summary>
    ''' Sends a request and handles the reply. A transport failure shows an error and logs off.
    ''' After parsing, enErrLogOff logs off without a message, while any other failure status is
    ''' shown but the form stays up.
    ''' </summary>
    Private Sub Transact(ByVal strUserInput As String)
        Dim strResponse As String
        Dim nTransactRet As Integer
        Dim nRetVal As Integer

        m_txtInput.IsScannerActive = False

        Cursor.Current = Cursors.WaitCursor

        nTransactRet = m_oSocket.Transact(strUserInput, strResponse)

        If nTransactRet <> enOpStatus.enOperationSuccess Then
            DisplayError(nTransactRet)
            LogOff()
            Return
        End If

        Cursor.Current = Cursors.Default

        nRetVal = ParseResponse(strResponse)

        If nRetVal <> enOpStatus.enOperationSuccess Then
            If nRetVal = enOpStatus.enErrLogOff Then
                LogOff()
            Else
                DisplayError(nRetVal)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles keys caught by HandleKeyPress. Enter sends a bare SN21, and other keys send SE21
    ''' with the key code padded to three digits. None of these requests include the text box
    ''' contents, unlike HandleHotKey.
    ''' </summary>
    Private Sub HandleDefaultHotKey(ByVal nKeyCode As Integer)

        Dim strUserInput As String

        ' Stopping the poll timer first keeps a pending poll from sending its own request after
        ' this one.
        m_oPolTimer.Enabled = False


        If nKeyCode = HK_ENTER Then
            strUserInput = gstrUnitID & m_strAppNo & "SN21"

        Else
            strUserInput = gstrUnitID & m_strAppNo & "SE21" & Zero_Fill(nKeyCode, 3)

        End If

        m_txtInput.Enabled = False

        m_txtInput.Text = ""

        Call Transact(strUserInput)

    End Sub

    Public Sub HandleHotKey(ByVal nKeyCode As Integer) Handles m_txtInput.HotKey


        Dim strUserInput As String

        m_oPolTimer.Enabled = False


        ' Enter sends SN21, a scan sends SS21, and any other key sends SE21 with the padded key
        ' code. Each request carries the input text with trailing spaces removed.
        If nKeyCode = HK_ENTER Then
            strUserInput = gstrUnitID & m_strAppNo & "SN21" & RTrim(m_txtInput.Text)

        ElseIf nKeyCode = HK_SCAN Then
            strUserInput = gstrUnitID & m_strAppNo & "SS21" & RTrim(m_txtInput.Text)

        Else
            strUserInput = gstrUnitID & m_strAppNo & "SE21" & Zero_Fill(nKeyCode, 3) & RTrim(m_txtInput.Text)

        End If

        ' The box is disabled and emptied before sending, so the same text cannot be submitted
        ' twice while the request runs.
        m_txtInput.Enabled = False

        m_txtInput.Text = ""

        Call Transact(strUserInput)

    End Sub

    Private Sub HandleMenuSelection(ByVal nKeyCode As Integer) Handles m_lstMenuBox.HotKey
        Dim strUserInput As String

        m_oPolTimer.Enabled = False

        If nKeyCode = HK_ENTER Then
            ' The selection is sent as its 1-based index padded to two digits, followed by the
            ' item text. For example, picking the third item gives "03" and then that item. Other
            ' keys send SE21 with the padded key code ahead of the index.
            strUserInput = gstrUnitID & m_strAppNo & "SA21" & Zero_Fill(m_lstMenuBox.SelectedIndex + 1, 2) & m_lstMenuBox.SelectedItem

        Else
            strUserInput = gstrUnitID & m_strAppNo & "SE21" & Zero_Fill(nKeyCode, 3) & Zero_Fill(m_lstMenuBox.SelectedIndex + 1, 2) & m_lstMenuBox.SelectedItem

        End If


        Call Transact(strUserInput)


    End Sub


    ''' <summary>
    ''' Returns True when the key counts as a hot key and has been passed to the form as a DOS key
    ''' code. Otherwise it returns False and the key is left alone.
    ''' </summary>
    Public Shared Function HandleKeyPress(ByVal nKeyCode As Integer, ByVal oForm As frmMain) As Boolean

        If IsHotKey(nKeyCode) Then
            oForm.HandleDefaultHotKey(GetDOSKey(nKeyCode))
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Releases every control the constructor created, stops both timers and closes the socket when
    ''' the form is disposed.
    ''' </summary>
    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Dim nIndex As Integer

        m_txtInput.Dispose()
        m_txtInput = Nothing

        m_lstMenuBox.Dispose()
        m_lstMenuBox = Nothing

        For nIndex = 0 To RFLEX_MAX_LINES
            m_lblLineArray(nIndex).Dispose()
            m_lblLineArray(nIndex) = Nothing
        Next

        m_oPolTimer.Dispose()
        m_oPolTimer = Nothing

        m_oSplashTimer.Dispose()
        m_oSplashTimer = Nothing

        m_oSocket.Close()
        m_oSocket = Nothing

    End Sub

    ''' <summary>
    ''' Returns to the logon form like LogOff does, but leaves the input controls' active flags as
    ''' they are.
    ''' </summary>
    Private Sub MenuBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuBack.Click
        Me.Hide()
        m_oLogon.BringToFront()
    End Sub

End Class
