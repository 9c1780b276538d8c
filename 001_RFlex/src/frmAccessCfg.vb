Option Strict On
Option Explicit On 

Public Class frmAccessCfg

    Public Sub New(ByVal oForm As frmLogon)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Screens 240 pixels tall or less get a fixed position for the inner panel.
        If g_nScrnResY <= 240 Then
            Panel0.Location = New Point(24, 48)
        End If

        ' Subtracting 226 and halving centres the panel horizontally; a 240-pixel-wide screen
        ' gives X = 7.
        Panel00.Location = New Point(CInt((g_nScrnResX - 226) / 2), 9)
        Panel00.BackColor = Color.White
        Panel0.BackColor = Color.White

        txtPassword.Text = ""
        txtPassword.Focus()

        lblTitle.Text = gstrRFLEX_VER
        lblCopyright.Text = gstrRFLEX_COPYRIGHT

    End Sub

#Region "Event Handlers"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ProcessPassword()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Close()

    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcessPassword()
        End If

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The password check against the ConfigPassword setting (RFlex.exe.config) ignores case. The
    ''' form closes after either outcome, so a wrong entry ends the attempt.
    ''' </summary>
    Private Sub ProcessPassword()

        Dim ofrm As frmConfig

        If String.Compare(txtPassword.Text, System.Configuration.ConfigurationManager.AppSettings("ConfigPassword"), True) = 0 Then
            ofrm = New frmConfig
            ofrm.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            ofrm.Dispose()
            ofrm = Nothing
        Else
            MsgBox("Invalid Password", MsgBoxStyle.Information, "RFlex Configuration Access")
        End If

        Me.Close()

    End Sub

#End Region

End Class
