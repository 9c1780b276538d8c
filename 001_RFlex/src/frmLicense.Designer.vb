Partial Class frmLicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Panel00 As System.Windows.Forms.Panel
    Friend WithEvents LblLicense As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtProductID As System.Windows.Forms.TextBox
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLicense))
        Me.Panel00 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Panel0 = New System.Windows.Forms.Panel
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.txtProductID = New System.Windows.Forms.TextBox
        Me.LblLicense = New System.Windows.Forms.Label
        Me.lblProductID = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        '
        'Panel00
        '
        Me.Panel00.Controls.Add(Me.Panel1)
        Me.Panel00.Controls.Add(Me.Panel0)
        Me.Panel00.Controls.Add(Me.txtLicense)
        Me.Panel00.Controls.Add(Me.txtProductID)
        Me.Panel00.Controls.Add(Me.LblLicense)
        Me.Panel00.Controls.Add(Me.lblProductID)
        Me.Panel00.Controls.Add(Me.lblCopyright)
        Me.Panel00.Controls.Add(Me.lblTitle)
        Me.Panel00.Location = New System.Drawing.Point(286, 9)
        Me.Panel00.Size = New System.Drawing.Size(226, 255)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Location = New System.Drawing.Point(8, 144)
        Me.Panel1.Size = New System.Drawing.Size(208, 40)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(112, 0)
        Me.btnCancel.Size = New System.Drawing.Size(96, 35)
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Size = New System.Drawing.Size(96, 35)
        Me.btnOK.Text = "OK"
        '
        'Panel0
        '
        Me.Panel0.Controls.Add(Me.lblInstructions)
        Me.Panel0.Location = New System.Drawing.Point(16, 192)
        Me.Panel0.Size = New System.Drawing.Size(192, 48)
        '
        'lblInstructions
        '
        Me.lblInstructions.Size = New System.Drawing.Size(184, 48)
        Me.lblInstructions.Text = "To obtain a License Key for this product, please contact Zalrotra at 1-800-555-0199"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtLicense
        '
        Me.txtLicense.Location = New System.Drawing.Point(88, 88)
        Me.txtLicense.Size = New System.Drawing.Size(128, 22)
        Me.txtLicense.Text = ""
        '
        'txtProductID
        '
        Me.txtProductID.Location = New System.Drawing.Point(88, 56)
        Me.txtProductID.ReadOnly = True
        Me.txtProductID.Size = New System.Drawing.Size(128, 22)
        Me.txtProductID.Text = ""
        '
        'LblLicense
        '
        Me.LblLicense.Location = New System.Drawing.Point(0, 94)
        Me.LblLicense.Size = New System.Drawing.Size(80, 16)
        Me.LblLicense.Text = "License Key:"
        Me.LblLicense.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProductID
        '
        Me.lblProductID.Location = New System.Drawing.Point(8, 62)
        Me.lblProductID.Size = New System.Drawing.Size(72, 16)
        Me.lblProductID.Text = "Product ID:"
        Me.lblProductID.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'frmLicense
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel00)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "RFlex License"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
