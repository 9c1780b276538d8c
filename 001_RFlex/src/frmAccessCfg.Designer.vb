Partial Public Class frmAccessCfg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel00 As System.Windows.Forms.Panel
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAccessCfg))
        Me.Panel00 = New System.Windows.Forms.Panel
        Me.Panel0 = New System.Windows.Forms.Panel
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        '
        'Panel00
        '
        Me.Panel00.Controls.Add(Me.Panel0)
        Me.Panel00.Controls.Add(Me.btnCancel)
        Me.Panel00.Controls.Add(Me.btnOK)
        Me.Panel00.Controls.Add(Me.lblCopyright)
        Me.Panel00.Controls.Add(Me.lblTitle)
        Me.Panel00.Controls.Add(Me.lblPassword)
        Me.Panel00.Controls.Add(Me.txtPassword)
        Me.Panel00.Location = New System.Drawing.Point(286, 9)
        Me.Panel00.Size = New System.Drawing.Size(226, 264)
        '
        'Panel0
        '
        Me.Panel0.Controls.Add(Me.lblInstructions)
        Me.Panel0.Location = New System.Drawing.Point(24, 216)
        Me.Panel0.Size = New System.Drawing.Size(200, 40)
        '
        'lblInstructions
        '
        Me.lblInstructions.Size = New System.Drawing.Size(196, 32)
        Me.lblInstructions.Text = "Enter password to access the RFlex configuration menu"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(136, 136)
        Me.btnCancel.Size = New System.Drawing.Size(80, 35)
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(24, 136)
        Me.btnOK.Size = New System.Drawing.Size(80, 35)
        Me.btnOK.Text = "OK"
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(0, 16)
        Me.lblCopyright.Size = New System.Drawing.Size(224, 16)
        Me.lblCopyright.Text = "Copyright (C) Zalrotra 2004-xxxx"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Size = New System.Drawing.Size(224, 18)
        Me.lblTitle.Text = "RFlex Client Version x.x.x"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPassword
        '
        Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblPassword.Location = New System.Drawing.Point(16, 88)
        Me.lblPassword.Size = New System.Drawing.Size(80, 19)
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.txtPassword.Location = New System.Drawing.Point(96, 88)
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(112, 27)
        Me.txtPassword.Text = "TextBox1"
        '
        'frmAccessCfg
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel00)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Access Config"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
