Imports Scanner

Public Class ScannerTests
    <Fact>
    Public Sub ScanFillsThePromptAndGoesToTheHost()
        ' A scan of *ABC123* as GEN_CODE39 must be read and sent as SS21 with ABC123, without the
        ' asterisks.
        Dim oSession As New HostSession(4221, Sub(s) Assert.True(BarcodeScanner.Scan("*ABC123*", GEN_CODE39)), "AD02CBAR 0210101~D051051011020N")
        Assert.Equal("00100SS21ABC123", oSession.LastRequest())
    End Sub

    <Fact>
    Public Sub ScanSendsNothingForADisabledSymbologyOrAPromptWithoutScanning()
        Dim oSession As New HostSession(4222, Sub(s)
                                                  ' The first screen leaves this symbology disabled,
                                                  ' so the scan is refused. On the second the scan is
                                                  ' read, yet no request follows the typed 1, because
                                                  ' that prompt takes no scans.
                                                  Assert.False(BarcodeScanner.Scan("*ABC123*", GEN_CODE39))
                                                  s.Main.m_txtInput.Text = "1"
                                                  s.Press(13)
                                                  Assert.True(BarcodeScanner.Scan("*ABC123*", GEN_CODE39))
                                              End Sub, "AD02CBAR 0200000~D051051011020N", "AD02CBAR 0210101~D051050011020N")
        Assert.Equal({"00100SN211"}, oSession.Requests.Skip(2))
    End Sub
End Class
