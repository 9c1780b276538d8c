Partial Class frmLogon
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCfg As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BtnUuidTest As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel00 As System.Windows.Forms.Panel
    Friend WithEvents LblBrisano As System.Windows.Forms.Label
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnConfigure As System.Windows.Forms.Button
    Friend WithEvents btnLogon As System.Windows.Forms.Button
    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents LblLicenseTo As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pctLogo As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogon))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuCfg = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.BtnUuidTest = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel00 = New System.Windows.Forms.Panel
        Me.LblBrisano = New System.Windows.Forms.Label
        Me.Panel0 = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnConfigure = New System.Windows.Forms.Button
        Me.btnLogon = New System.Windows.Forms.Button
        Me.lblProductID = New System.Windows.Forms.Label
        Me.lblLicense = New System.Windows.Forms.Label
        Me.LblLicenseTo = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pctLogo = New System.Windows.Forms.PictureBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuExit)
        Me.MenuItem1.Text = "File"
        '
        'MenuExit
        '
        Me.MenuExit.Text = "Exit"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.Add(Me.MenuCfg)
        Me.MenuItem3.Text = "Option"
        '
        'MenuCfg
        '
        Me.MenuCfg.Text = "Configuration"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        '
        'BtnUuidTest
        '
        Me.BtnUuidTest.Location = New System.Drawing.Point(8, 32)
        Me.BtnUuidTest.Size = New System.Drawing.Size(96, 40)
        Me.BtnUuidTest.Text = "UUID Test"
        Me.BtnUuidTest.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Location = New System.Drawing.Point(528, 0)
        Me.Panel1.Size = New System.Drawing.Size(408, 24)
        '
        'Panel00
        '
        Me.Panel00.Controls.Add(Me.LblBrisano)
        Me.Panel00.Controls.Add(Me.Panel0)
        Me.Panel00.Controls.Add(Me.lblProductID)
        Me.Panel00.Controls.Add(Me.lblLicense)
        Me.Panel00.Controls.Add(Me.LblLicenseTo)
        Me.Panel00.Controls.Add(Me.lblCopyright)
        Me.Panel00.Controls.Add(Me.lblTitle)
        Me.Panel00.Controls.Add(Me.pctLogo)
        Me.Panel00.Location = New System.Drawing.Point(286, 9)
        Me.Panel00.Size = New System.Drawing.Size(226, 272)
        '
        'LblBrisano
        '
        Me.LblBrisano.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LblBrisano.Location = New System.Drawing.Point(136, 72)
        Me.LblBrisano.Size = New System.Drawing.Size(88, 18)
        Me.LblBrisano.Text = "Brisano"
        '
        'Panel0
        '
        Me.Panel0.BackColor = System.Drawing.Color.White
        Me.Panel0.Controls.Add(Me.btnExit)
        Me.Panel0.Controls.Add(Me.btnConfigure)
        Me.Panel0.Controls.Add(Me.btnLogon)
        Me.Panel0.Location = New System.Drawing.Point(0, 176)
        Me.Panel0.Size = New System.Drawing.Size(231, 88)
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 48)
        Me.btnExit.Size = New System.Drawing.Size(104, 35)
        Me.btnExit.Text = "Exit"
        '
        'btnConfigure
        '
        Me.btnConfigure.Location = New System.Drawing.Point(120, 48)
        Me.btnConfigure.Size = New System.Drawing.Size(104, 35)
        Me.btnConfigure.Text = "Configure"
        '
        'btnLogon
        '
        Me.btnLogon.Size = New System.Drawing.Size(224, 36)
        Me.btnLogon.Text = "Logon"
        '
        'lblProductID
        '
        Me.lblProductID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblProductID.Location = New System.Drawing.Point(0, 32)
        Me.lblProductID.Size = New System.Drawing.Size(224, 14)
        Me.lblProductID.Text = "1234"
        Me.lblProductID.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLicense
        '
        Me.lblLicense.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblLicense.Location = New System.Drawing.Point(0, 48)
        Me.lblLicense.Size = New System.Drawing.Size(224, 14)
        Me.lblLicense.Text = "1234"
        Me.lblLicense.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblLicenseTo
        '
        Me.LblLicenseTo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Italic)
        Me.LblLicenseTo.Location = New System.Drawing.Point(0, 72)
        Me.LblLicenseTo.Size = New System.Drawing.Size(224, 18)
        Me.LblLicenseTo.Text = "Licensed to:"
        Me.LblLicenseTo.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        'pctLogo
        '
        Me.pctLogo.Image = CType(resources.GetObject("pctLogo.Image"), System.Drawing.Image)
        Me.pctLogo.Location = New System.Drawing.Point(0, 80)
        Me.pctLogo.Size = New System.Drawing.Size(224, 93)
        '
        'frmLogon
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(634, 717)
        Me.Controls.Add(Me.Panel00)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnUuidTest)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "RFlex"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
