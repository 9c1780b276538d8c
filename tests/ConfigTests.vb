Imports System.IO
Imports System.Reflection

Public Class ConfigTests
    Private Const USER_FILE As String = "\File Store\RFlex\RFlexConfig.txt"

    ''' <summary>
    ''' Types strPassword into a new frmAccessCfg and submits it either by the Enter key or by the
    ''' OK button. OnKeyDown is protected, so reflection invokes it on the password box to simulate
    ''' Enter.
    ''' </summary>
    Private Shared Function Attempt(ByVal strPassword As String, ByVal bEnter As Boolean) As frmAccessCfg
        Dim oForm As New frmAccessCfg(Nothing)
        oForm.Show()
        oForm.txtPassword.Text = strPassword
        If bEnter Then
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm.txtPassword, {New KeyEventArgs(Keys.Enter)})
        Else
            oForm.btnOK.PerformClick()
        End If
        Return oForm
    End Function

    <Fact>
    Public Sub PasswordOpensTheConfigurationInAnyCase()
        HostSession.OnOwnThread(
            Sub()
                HostSession.WriteConfig(4100)
                Using oCloser As New FormCloser("frmConfig")
                    ' The two accepted passwords differ only in letter case, and each is expected
                    ' to open frmConfig; the wrong one must dispose the form and show Invalid
                    ' Password instead.
                    Attempt("RfCtRl", False)
                    Attempt("rfctrl", True)
                    Assert.True(Attempt("nope", False).IsDisposed)
                    Assert.Equal({"frmConfig", "frmConfig", "Invalid Password"}, oCloser.Shown)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadConfigFileFillsTheFieldsAndWriteConfigFileWritesThemBack()
        HostSession.OnOwnThread(
            Sub()
                Dim strFile As String = Path.GetTempFileName()
                ' Config lines are key;value pairs separated by line feeds. The address must come
                ' back split into four boxes, one part per box.
                File.WriteAllText(strFile, "TCP/IP;10.1.2.3" & vbLf & "Port;4321" & vbLf & "Timeout;45" & vbLf & "UnitID;7" & vbLf)
                Dim oForm As New frmConfig()
                Assert.True(oForm.ReadConfigFile(strFile))
                Assert.Equal({"10", "1", "2", "3", "4321", "45", "7"}, {oForm.txtIP1.Text, oForm.txtIP2.Text, oForm.txtIP3.Text, oForm.txtIP4.Text, oForm.txtPort.Text, oForm.txtTimeout.Text, oForm.txtUnitId.Text})
                ' The unit id 7 stays 7 in its text box but is expected zero-filled to three
                ' digits, 007, in gstrUnitID.
                Assert.Equal({"10.1.2.3", "4321", "45", "007"}, {gstrHostAddress, CStr(gnHostPort), gstrTimeout, gstrUnitID})
                ' WriteConfigFile saves to USER_FILE, not to the temporary file it read, so the
                ' round trip is checked by reading USER_FILE back into a second form.
                Assert.True(oForm.WriteConfigFile())
                Assert.Equal({"TCP/IP;10.1.2.3", "Port;4321", "Timeout;45", "UnitID;7"}, File.ReadAllLines(USER_FILE))
                Dim oRead As New frmConfig()
                Assert.True(oRead.ReadConfigFile(USER_FILE))
                Assert.Equal("4321", oRead.txtPort.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ABadPortNeitherErasesTheSavedFileNorKeepsItOpen()
        HostSession.OnOwnThread(
            Sub()
                HostSession.WriteConfig(4100)
                Using oCloser As New FormCloser()
                    Dim oForm As New frmConfig()
                    Assert.True(oForm.ReadConfigFile(USER_FILE))
                    ' A port containing a letter must make WriteConfigFile fail and leave the
                    ' saved Port;4100 line untouched.
                    oForm.txtPort.Text = "41x0"
                    Assert.False(oForm.WriteConfigFile())
                    Assert.Contains("Port;4100", File.ReadAllLines(USER_FILE))
                    ' The same bad port written into the file must make ReadConfigFile fail as
                    ' well.
                    File.WriteAllText(USER_FILE, "Port;41x0")
                    Assert.False(oForm.ReadConfigFile(USER_FILE))
                    HostSession.WriteConfig(4100) ' the failed read left the file closed
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub MissingUserFileFallsBackToTheDefault()
        HostSession.OnOwnThread(
            Sub()
                ' With the user file gone, the form is expected to load the defaults from the
                ' Program Files copy and announce that in a message.
                File.Delete(USER_FILE)
                Using oCloser As New FormCloser()
                    Dim oForm As New frmConfig()
                    oForm.Show()
                    Assert.Equal({"127", "4100", "30", "1"}, {oForm.txtIP1.Text, oForm.txtPort.Text, oForm.txtTimeout.Text, oForm.txtUnitId.Text})
                    Assert.Contains("Retrieving Default Configuration File: \Program Files\RFlex\RFlexConfig.txt", oCloser.Shown)
                    oForm.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub LicenceScreenRefusesBadKeysAndWritesNoLicence()
        HostSession.OnOwnThread(
            Sub()
                ' Deleting the licence file first lets the last assertion prove that neither
                ' refused key wrote one.
                File.Delete("\File Store\RFlex\RFlexLicense.txt")
                Using oCloser As New FormCloser()
                    Dim oForm As New frmLicense(Nothing)
                    oForm.Show()
                    ' The product id box is expected to show the serial returned by
                    ' UuidWrapper.GetSer.
                    Assert.Equal(New UuidDotNetWrapper.UuidWrapper().GetSer(), oForm.txtProductID.Text)
                    For Each strKey As String In {"ABC123", "0123456789ABCDEF"} ' wrong length; wrong check digits
                        oForm.txtLicense.Text = strKey
                        ' Each refused key must leave the form visible and add one Invalid License
                        ' Key message, so two messages in all.
                        oForm.btnOK.PerformClick()
                        Assert.True(oForm.Visible)
                    Next
                    Assert.Equal({"Invalid License Key", "Invalid License Key"}, oCloser.Shown)
                    Assert.False(File.Exists("\File Store\RFlex\RFlexLicense.txt"))
                    oForm.Close()
                End Using
            End Sub)
    End Sub
End Class
