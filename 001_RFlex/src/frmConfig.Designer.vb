Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel00 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtUnitId As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents txtIP4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP1 As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConfig))
        Panel00 = New System.Windows.Forms.Panel
        Panel1 = New System.Windows.Forms.Panel
        Label7 = New System.Windows.Forms.Label
        txtTimeout = New System.Windows.Forms.TextBox
        Panel0 = New System.Windows.Forms.Panel
        btnCancel = New System.Windows.Forms.Button
        btnUpdate = New System.Windows.Forms.Button
        Label6 = New System.Windows.Forms.Label
        txtUnitId = New System.Windows.Forms.TextBox
        Label5 = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label1 = New System.Windows.Forms.Label
        txtPort = New System.Windows.Forms.TextBox
        txtIP4 = New System.Windows.Forms.TextBox
        txtIP3 = New System.Windows.Forms.TextBox
        txtIP2 = New System.Windows.Forms.TextBox
        txtIP1 = New System.Windows.Forms.TextBox
        Panel00.Controls.Add(Panel1)
        Panel00.Controls.Add(Panel0)
        Panel00.Controls.Add(Label6)
        Panel00.Controls.Add(txtUnitId)
        Panel00.Controls.Add(Label5)
        Panel00.Controls.Add(Label4)
        Panel00.Controls.Add(Label3)
        Panel00.Controls.Add(Label2)
        Panel00.Controls.Add(Label1)
        Panel00.Controls.Add(txtPort)
        Panel00.Controls.Add(txtIP4)
        Panel00.Controls.Add(txtIP3)
        Panel00.Controls.Add(txtIP2)
        Panel00.Controls.Add(txtIP1)
        Panel00.Location = New System.Drawing.Point(320, 8)
        Panel00.Size = New System.Drawing.Size(280, 264)
        Panel1.Controls.Add(Label7)
        Panel1.Controls.Add(txtTimeout)
        Panel1.Location = New System.Drawing.Point(0, 120)
        Panel1.Size = New System.Drawing.Size(104, 48)
        Label7.Text = "Comm Timeout"
        txtTimeout.Location = New System.Drawing.Point(0, 24)
        txtTimeout.MaxLength = 3
        txtTimeout.Size = New System.Drawing.Size(56, 22)
        txtTimeout.Text = ""
        Panel0.Controls.Add(btnCancel)
        Panel0.Controls.Add(btnUpdate)
        Panel0.Location = New System.Drawing.Point(0, 216)
        Panel0.Size = New System.Drawing.Size(168, 40)
        btnCancel.Location = New System.Drawing.Point(88, 0)
        btnCancel.Size = New System.Drawing.Size(72, 35)
        btnCancel.Text = "Cancel"
        btnUpdate.Size = New System.Drawing.Size(72, 35)
        btnUpdate.Text = "OK"
        Label6.Location = New System.Drawing.Point(88, 56)
        Label6.Text = "Unit ID"
        txtUnitId.Location = New System.Drawing.Point(88, 80)
        txtUnitId.MaxLength = 4
        txtUnitId.Size = New System.Drawing.Size(56, 22)
        txtUnitId.Text = ""
        Label5.Location = New System.Drawing.Point(112, 32)
        Label5.Size = New System.Drawing.Size(8, 20)
        Label5.Text = "."
        Label4.Location = New System.Drawing.Point(72, 32)
        Label4.Size = New System.Drawing.Size(8, 20)
        Label4.Text = "."
        Label3.Location = New System.Drawing.Point(32, 32)
        Label3.Size = New System.Drawing.Size(8, 20)
        Label3.Text = "."
        Label2.Location = New System.Drawing.Point(0, 56)
        Label2.Text = "Host Port"
        Label1.Text = "Host IP Address"
        txtPort.Location = New System.Drawing.Point(0, 80)
        txtPort.MaxLength = 4
        txtPort.Size = New System.Drawing.Size(56, 22)
        txtPort.Text = ""
        txtIP4.Location = New System.Drawing.Point(120, 24)
        txtIP4.MaxLength = 3
        txtIP4.Size = New System.Drawing.Size(32, 22)
        txtIP4.Text = ""
        txtIP3.Location = New System.Drawing.Point(80, 24)
        txtIP3.MaxLength = 3
        txtIP3.Size = New System.Drawing.Size(32, 22)
        txtIP3.Text = ""
        txtIP2.Location = New System.Drawing.Point(40, 24)
        txtIP2.MaxLength = 3
        txtIP2.Size = New System.Drawing.Size(32, 22)
        txtIP2.Text = ""
        txtIP1.Location = New System.Drawing.Point(0, 24)
        txtIP1.MaxLength = 3
        txtIP1.Size = New System.Drawing.Size(32, 22)
        txtIP1.Text = ""
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Panel00)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Configuration"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    End Sub

End Class
