Public Class frmLicense

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal oForm As frmLogon)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Use this method to update some properties
        'for VGA screen to display the whole form
        If (g_nScrnResY <= 240) Then
            'Level screen
            'Edit text box
            Me.lblProductID.Location = New System.Drawing.Point(8, 42)
            Me.LblLicense.Location = New System.Drawing.Point(0, 72)
            Me.txtProductID.Location = New System.Drawing.Point(88, 36)
            ' On screens 240 pixels high or less the fields move up, so the licence box goes from
            ' y 88 to 66.
            Me.txtLicense.Location = New System.Drawing.Point(88, 66)
            'Option group
            Me.Panel1.Location = New System.Drawing.Point(8, 96)
            'MMTM
            Me.Panel0.Location = New System.Drawing.Point(16, 132)
        End If

        'Main
        Panel00.Location = New Point(((g_nScrnResX - 226) / 2), 9)
        Panel00.BackColor = Color.White

        'Level
        Panel0.BackColor = Color.White

        'Option Grp
        Panel1.BackColor = Color.White

        'File form
        Me.lblTitle.Text = gstrRFLEX_VER
        Me.lblCopyright.Text = gstrRFLEX_COPYRIGHT

    End Sub

#End Region

#Region " Declarations "

    Private m_oLicense As clsLicense

#End Region

    Private Sub frmLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Created at Load rather than in the constructor, so btnOK_Click relies on Load having run
        ' first.
        m_oLicense = New clsLicense
        txtProductID.Text = m_oLicense.ProductID
        txtLicense.Focus()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim bValid As Boolean
        ' Upper-casing first means a key typed in lower case validates the same as its upper-case
        ' form.
        Dim strLicense As String = txtLicense.Text.ToUpper()
        bValid = m_oLicense.ValidateLicense(strLicense)
        If bValid Then
            MsgBox("Thank You!", MsgBoxStyle.Information, "RFlex License Key")
            Me.Close()
        Else
            ' The form stays open so another key can be tried.
            MsgBox("Invalid License Key", MsgBoxStyle.Information, "RFlex License Key")
        End If
    End Sub

End Class
