Imports OpenNETCF.WindowsCE

Public Class HostSessionTests
    ''' <summary>
    ''' Appended to a screen to give it an input prompt, used where Enter must send the typed text.
    ''' </summary>
    Private Const PROMPT As String = "~D051000010500N"

    <Fact>
    Public Sub LogonExchangeSetsTheClockAndDrawsTheFirstScreen()
        Dim strALines() As String = Nothing
        Dim oSession As New HostSession(4201, Sub(s) strALines = s.ShownLines(), "AD02T011Hello~T022Middle")
        ' Every logon makes two requests, 00100X061 and then 00100X06483. Each request starts with
        ' unit id 001 and app number 00, the prefix the host frame expects.
        Assert.Equal({"00100X061", "00100X06483"}, oSession.Requests)
        ' The X061 reply carries the host clock, and the device clock must end up within five
        ' seconds of now.
        Assert.InRange((Now - DeviceDateTime.LastSetTime).TotalSeconds, 0, 5)
        Assert.Equal({"Hello", "Middle"}, strALines)
        Assert.True(oSession.Main.IsDisposed And oSession.Logon.IsDisposed)
    End Sub

    <Fact>
    Public Sub EnterOnAPromptSendsItsText()
        Dim oSession As New HostSession(4202, Sub(s)
                                                  s.Main.m_txtInput.Text = "12"
                                                  Assert.True(s.Press(13))
                                              End Sub, "AD02T011Qty" & PROMPT)
        ' Worked example: typing 12 and pressing Enter (key 13) sends SN21 followed by the text,
        ' giving 00100SN2112 after the 00100 prefix.
        Assert.Equal("00100SN2112", oSession.LastRequest())
    End Sub

    <Fact>
    Public Sub PromptFiltersKeysChecksTheMinimumAndSetsTheCase()
        Dim oSession As New HostSession(4203, Sub(s)
                                                  ' Press returns True when the key is refused and
                                                  ' False when it passes. Here 65 is the letter A and
                                                  ' 49 is the digit 1.
                                                  Assert.True(s.Press(65)) ' a letter on a numeric prompt is refused
                                                  Assert.False(s.Press(49))
                                                  s.Main.m_txtInput.Text = "1"
                                                  Assert.True(s.Press(13)) ' under the minimum of 2: nothing is sent
                                                  ' Only the two logon requests exist, so the
                                                  ' one-character entry was not sent.
                                                  Assert.Equal(2, s.Requests.Count)
                                                  s.Main.m_txtInput.Text = "12"
                                                  s.Press(13)
                                                  s.Main.m_txtInput.Text = "ab"
                                                  s.Press(13)
                                                  ' The second screen sent typed ab as AB; the third
                                                  ' masks its input with * and is expected to send
                                                  ' typed AB as ab.
                                                  Assert.Equal("*"c, s.Main.m_txtInput.PasswordChar)
                                                  s.Main.m_txtInput.Text = "AB"
                                                  s.Press(13)
                                                  Assert.False(s.Press(Asc("b"))) ' letters: lower case passes
                                                  s.Press(13)
                                                  Assert.False(s.Press(65)) ' no punctuation: letters pass, "-" (VK_OEM_MINUS) is refused
                                                  Assert.True(s.Press(189))
                                              End Sub, "AD02D051000020500N", "AD02D051030010500N", "AD02D051060010500Y", "AD02D051020000500N", "AD02D051040000500N")
        ' Skip(2) drops the logon pair, X061 and X06483, leaving only the prompt requests in the
        ' order they were sent.
        Assert.Equal({"00100SN2112", "00100SN21AB", "00100SN21ab", "00100SN21"}, oSession.Requests.Skip(2))
    End Sub

    <Fact>
    Public Sub MenuChoiceAndMenuHotKeySendTheItemAndStopThePoll()
        Dim oSession As New HostSession(4204, Sub(s)
                                                  ' Choosing index 1 (Pears) with Enter sends SA21
                                                  ' with 02Pears. F1 (key 112) on the next menu sends
                                                  ' SE21, hot key 187 and 01Apples. Exactly two
                                                  ' requests after logon means the first screen's poll
                                                  ' added none.
                                                  s.Main.m_lstMenuBox.SelectedIndex = 1
                                                  s.Press(13)
                                                  s.Press(112)
                                                  s.WaitForRequests(5, 2)
                                              End Sub, "AD02T011Fruit~M0305000Apples;Pears;Plums~CPOL 0001", "AD02M0305000Apples;Pears~CHKS 187")
        Assert.Equal({"00100SA2102Pears", "00100SE2118701Apples"}, oSession.Requests.Skip(2))
    End Sub

    <Fact>
    Public Sub HotKeysSendTheKeyWithAndWithoutAPrompt()
        Dim oSession As New HostSession(4205, Sub(s)
                                                  ' With a prompt, the hot key sends SE21187 followed
                                                  ' by the typed ab; on the second screen, which has
                                                  ' no prompt, only SE21187 is sent.
                                                  s.Main.m_txtInput.Text = "ab"
                                                  s.Press(112)
                                                  s.Press(112)
                                              End Sub, "AD02D051050010500N~CHKS 187", "AD02T011Keys~CHKS 187")
        Assert.Equal({"00100SE21187ab", "00100SE21187"}, oSession.Requests.Skip(2))
    End Sub

    <Fact>
    Public Sub HostEventsAreAnsweredBeforeTheScreen()
        Dim strALines() As String = Nothing
        ' The two event replies must lead to requests 00100X06400 and 00100SN21 before the After
        ' screen is drawn, and only that screen's line is shown.
        Dim oSession As New HostSession(4206, Sub(s) strALines = s.ShownLines(), "AD01", "AD42", "AD02T011After")
        Assert.Equal({"00100X06400", "00100SN21"}, oSession.Requests.Skip(2))
        Assert.Equal({"After"}, strALines)
    End Sub

    <Fact>
    Public Sub LogOffBackAndLogonAgain()
        Dim oSession As New HostSession(4207, Sub(s)
                                                  ' Entering 1 sends 00100SN211, and the LD reply
                                                  ' hides Main. LoadMainForm then logs on again,
                                                  ' repeating the X061 and X06483 pair, and shows
                                                  ' Again; MenuBack hides Main once more.
                                                  s.Main.m_txtInput.Text = "1"
                                                  s.Press(13)
                                                  Assert.False(s.Main.Visible) ' LD
                                                  s.Logon.LoadMainForm()
                                                  Assert.True(s.Main.Visible)
                                                  Assert.Equal({"Again"}, s.ShownLines())
                                                  s.Main.MenuBack.PerformClick()
                                                  Assert.False(s.Main.Visible)
                                              End Sub, "AD02T011A" & PROMPT, "LD", "AD02T011Again")
        Assert.Equal({"00100X061", "00100X06483", "00100SN211", "00100X061", "00100X06483"}, oSession.Requests)
    End Sub

    <Fact>
    Public Sub SplashAndPollEachSendOneRequest()
        ' The splash screen and the poll screen are each expected to add one SN21 request, so two
        ' follow the logon pair.
        Dim oSession As New HostSession(4208, Sub(s) s.WaitForRequests(5, 4), "AD02T011Wait~S001", "AD02T011Poll~CPOL 0001")
        Assert.Equal({"00100SN21", "00100SN21"}, oSession.Requests.Skip(2))
    End Sub

    <Fact>
    Public Sub UnknownEventShowsItsMessageAndLogsOff()
        Dim oSession As New HostSession(4209, Sub(s)
                                                  ' The reply ZZ is no known event, so the session
                                                  ' must show Unrecognized EventType and hide Main.
                                                  s.Main.m_txtInput.Text = "1"
                                                  s.Press(13)
                                                  Assert.False(s.Main.Visible)
                                              End Sub, "AD02T011A" & PROMPT, "ZZ")
        Assert.Equal({"Unrecognized EventType"}, oSession.Closer.Shown)
    End Sub

    <Fact>
    Public Sub MissingHostIsShownAndTheLogonScreenComesBack()
        ' No screens are given here. The expected message names enFailedToConnect, and DoEvents
        ' lets pending window messages run before the visibility of Main and Logon is checked.
        Dim oSession As New HostSession(4210, Sub(s)
                                                  Application.DoEvents()
                                                  Assert.False(s.Main.Visible)
                                                  Assert.True(s.Logon.Visible)
                                              End Sub)
        Assert.Contains("Host communication failed: enFailedToConnect", oSession.Closer.Shown)
    End Sub

    <Fact>
    Public Sub SocketRefusesBadAddressBadPortAndAMissingHost()
        Dim oSocket As New clsSocket()
        Dim strResponse As String = Nothing
        ' Init refuses 1.2.3 and 10.1.x.3 with 1 and port 15000 with 6, because the accepted range
        ' ends at 14999. It takes port 4211 and returns 0.
        Assert.Equal(1, oSocket.Init("1.2.3", 4100))
        Assert.Equal(1, oSocket.Init("10.1.x.3", 4100))
        Assert.Equal(6, oSocket.Init("127.0.0.1", 15000))
        Assert.Equal(0, oSocket.Init("127.0.0.1", 4211))
        Using oCloser As New FormCloser()
            ' ConnectCallback shows a MsgBox when the connect fails, so the call runs inside a
            ' FormCloser. Transact must return 2 because Connected stays False.
            Assert.Equal(2, oSocket.Transact("00100X061", strResponse))
        End Using
        ' Close still returns 0: Shutdown on the unconnected socket throws SocketException, which
        ' Close catches before closing the socket.
        Assert.Equal(0, oSocket.Close())
    End Sub

    <Fact>
    Public Sub AHostThatClosesWithoutAReplyEndsTheExchange()
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 4212)
        oListener.Start()
        Task.Run(Sub()
                     Using oClient As Net.Sockets.TcpClient = oListener.AcceptTcpClient()
                         ' The X061 frame is Chr(2), sequence digit 0, length 0009 and the nine
                         ' characters 00100X061, so 1 + 1 + 4 + 9 = 15 bytes. The listener then
                         ' closes without replying.
                         Dim aFrame() As Byte = New IO.BinaryReader(oClient.GetStream()).ReadBytes(15) ' the whole X061 frame
                     End Using
                 End Sub)
        Dim oSocket As New clsSocket()
        Dim strResponse As String = Nothing
        oSocket.Init("127.0.0.1", 4212)
        ' Transact blocks on its wait handles, so it runs on a task the test waits on for at most
        ' five seconds. The closed connection makes the read return 0 bytes, the reply stays empty
        ' and Transact returns 9.
        Dim oExchange As Task(Of Integer) = Task.Run(Function() oSocket.Transact("00100X061", strResponse))
        Assert.True(oExchange.Wait(5000))
        Assert.Equal(9, oExchange.Result)
        oListener.Stop()
    End Sub
End Class
