Imports System.IO
Imports UuidDotNetWrapper

Public Class StartTests
    ''' <summary>
    ''' Read once for the class; the serial and UUID-button tests both compare against this trimmed
    ''' text.
    ''' </summary>
    Private Shared ReadOnly s_strMachineId As String = File.ReadAllText("/etc/machine-id").Trim()

    <Fact>
    Public Sub LogonScreenShowsProductIdAndNoLicence()
        HostSession.OnOwnThread(
            Sub()
                ' Removing the licence file puts the logon screen in its unlicensed state.
                File.Delete("\File Store\RFlex\RFlexLicense.txt")
                Dim oLogon As New frmLogon()
                oLogon.Show()
                Assert.Equal("Product ID: " & New UuidWrapper().GetSer(), oLogon.lblProductID.Text)
                Assert.Equal("License #: Not Licensed", oLogon.lblLicense.Text)
                Assert.StartsWith("RFlex Version ", oLogon.lblTitle.Text)
                oLogon.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub GetSerPadsTheElevenCharacterSerialWithALeadingZero()
        ' Expects "0" plus the machine id's first eleven characters upper-cased, twelve characters
        ' in all.
        Assert.Equal("0" & s_strMachineId.Substring(0, 11).ToUpper(), New UuidWrapper().GetSer())
    End Sub

    <Fact>
    Public Sub UuidTestButtonShowsTheDeviceUuid()
        HostSession.OnOwnThread(
            Sub()
                ' Created before the click so its timer records and closes the message box the
                ' button opens.
                Using oCloser As New FormCloser()
                    Dim oLogon As New frmLogon()
                    oLogon.Show()
                    oLogon.BtnUuidTest.Visible = True
                    oLogon.BtnUuidTest.PerformClick()
                    ' Shown holds only message box text here, since no form types were given.
                    Assert.Equal({s_strMachineId}, oCloser.Shown)
                    oLogon.Close()
                End Using
            End Sub)
    End Sub
End Class
