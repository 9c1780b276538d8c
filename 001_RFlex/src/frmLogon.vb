' Startup and logon form: Main lets only one window titled "RFlex" run, and otherwise starts this
' form. The constructor fits the layout to the screen, creates the main form hidden and shows the
' license state. Logon shows the main form only when the license validates and the config file
' reads. Otherwise it opens the license dialog. Both exit handlers close the main form and then
' end the application.
Imports OpenNETCF.Windows.Forms
Imports UuidDotNetWrapper

Public Class frmLogon
    Inherits System.Windows.Forms.Form

    Private m_oFormConfig As frmConfig
    Private m_oFormMain As frmMain
    Private m_bInitial As Boolean
    Private m_oLicense As clsLicense
    Private oUuid As New UuidWrapper

    ''' <summary>
    ''' Parts of the HAL reboot control code: &amp;H101 * &amp;H10000 = &amp;H1010000, OR'd with
    ''' &amp;HF * &amp;H4 = &amp;H3C, gives &amp;H101003C.
    ''' </summary>
    Private Shared METHOD_BUFFERED As Integer = 0
    Private Shared FILE_ANY_ACCESS As Integer = 0
    Private Shared FILE_DEVICE_HAL As Integer = &H101
    Private Shared IOCTL_HAL_REBOOT As Integer = _
            (FILE_DEVICE_HAL * &H10000) Or (FILE_ANY_ACCESS * &H4000) Or (&HF * &H4) Or METHOD_BUFFERED

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'Read current screen resolution
        g_nScrnResX = Screen.PrimaryScreen.Bounds.Width
        g_nScrnResY = Screen.PrimaryScreen.Bounds.Height

        ' If screen is 240 or less, remove the logo and remove the top part of the form
        If g_nScrnResY <= 240 Then
            pctLogo.Visible = False
            Panel0.Location = New System.Drawing.Point(0, 94)
            LblLicenseTo.Location = New System.Drawing.Point(-26, 72)
            LblBrisano.Visible = True
        Else
            LblBrisano.Visible = False
        End If

        ' Centers the 226-pixel-wide panel horizontally; for a 240-pixel-wide screen, (240 - 226)
        ' / 2 = 7.
        Panel00.Location = New System.Drawing.Point((g_nScrnResX - 226) / 2, 9)

        Panel00.BackColor = Color.White
        Panel0.BackColor = Color.White

        ' Main looks for a window with exactly this title to detect a running instance, so
        ' changing it affects that check.
        Me.Text = "RFlex"
        ' Created once here and kept hidden; LoadMainForm later runs or shows this same instance.
        m_oFormMain = New frmMain(Me)
        m_oFormMain.Hide()

        m_oLicense = New clsLicense

        m_bInitial = True

        ' Appends the assembly version to the shared base version string before it is displayed.
        gstrRFLEX_VER = gstrRFLEX_VER + System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        lblTitle.Text = gstrRFLEX_VER
        lblCopyright.Text = gstrRFLEX_COPYRIGHT

        If Not m_oLicense.ValidateLicense("") Then
            lblLicense.Text = "License #: Not Licensed"
        Else
            lblLicense.Text = "License #: " + m_oLicense.License
        End If
    End Sub

    Private Sub btnConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        Dim frmCfg As frmAccessCfg

        frmCfg = New frmAccessCfg(Me)
        frmCfg.ShowDialog()
        frmCfg.Dispose()
        frmCfg = Nothing
    End Sub

    Private Sub btnLogon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogon.Click
        Dim frmLice As frmLicense

        ' A valid license goes straight to the main form; otherwise the license dialog opens and
        ' the label is then refreshed.
        If (m_oLicense.ValidateLicense("")) Then

            LoadMainForm()

        Else

            frmLice = New frmLicense(Me)
            frmLice.ShowDialog()
            frmLice.Dispose()
            frmLice = Nothing
            ' Shows whatever license number the license object holds after the dialog closes;
            ' Update repaints the label at once.
            lblLicense.Text = "License #: " + m_oLicense.License
            lblLicense.Update()
        End If
    End Sub

    Public Sub LoadMainForm()
        Dim bSuccess As Boolean
        Dim lRetVal As Integer
        Dim oCfg As frmConfig

        oCfg = New frmConfig
        ' The config file must read successfully, or nothing further happens and the logon form
        ' stays as it is.
        bSuccess = oCfg.ReadConfigFile(RFLEX_CONFIG_FILE)
        oCfg.Dispose()
        oCfg = Nothing

        If bSuccess Then
            ' The first logon hands the main form to OpenNETCF's ApplicationEx.Run. The flag is
            ' cleared first, so later logons take the other branch instead.
            If m_bInitial Then
                m_bInitial = False
                ApplicationEx.Run(m_oFormMain)
            Else
                ' A nonzero result from BeginAutoRF brings the logon form back; zero shows the
                ' main form.
                lRetVal = m_oFormMain.BeginAutoRF
                If lRetVal <> 0 Then
                    Me.Show()
                Else
                    m_oFormMain.Show()
                End If
            End If
        End If
    End Sub

    Private Sub frmLogon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the logo file is missing or cannot be loaded, the exception is swallowed and the
            ' picture stays empty.
            pctLogo.Image = New System.Drawing.Bitmap(RFLEX_LOGO_FILE)
        Catch
        End Try

        lblProductID.Text = "Product ID: " + m_oLicense.ProductID

    End Sub

    Private Sub WarmBootDevice()

        Dim bRC As Boolean
        Dim mBuffer(1) As Byte
        Dim mBufferLen As Integer


        'This call will reset the device
        mBufferLen = 0
        ' Sends the reboot control code to the kernel with no input buffer and a zero-length
        ' output buffer.
        bRC = KernelIoControl(IOCTL_HAL_REBOOT, _
                              Nothing, 0, _
                              mBuffer, 0, mBufferLen)

        If Not bRC Then
        End If

    End Sub

    Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, _
                                                       ByVal lpInBuf As IntPtr, _
                                                       ByVal nInBufSize As Integer, _
                                                       ByVal lpOutBuf() As Byte, _
                                                       ByVal nOutBufSize As Integer, _
                                                        ByRef lpBytesReturned As Integer) As Boolean

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Try
            ' Closes and releases the hidden main form before closing this form and ending the
            ' application.
            m_oFormMain.Close()
            m_oFormMain.Dispose()
            m_oFormMain = Nothing
            Me.Close()
            Application.Exit()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Try
            m_oFormMain.Close()
            m_oFormMain.Dispose()
            m_oFormMain = Nothing
            Me.Close()
            Application.Exit()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCfg.Click
        Dim frmCfg As frmAccessCfg

        frmCfg = New frmAccessCfg(Me)
        frmCfg.ShowDialog()
        frmCfg.Dispose()
        frmCfg = Nothing
    End Sub

    ''' <summary>
    ''' Disposing the logon form ends the whole application.
    ''' </summary>
    Private Sub frmLogon_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Application.Exit()
    End Sub

    Private Sub BtnUuidTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUuidTest.Click
        Dim sTemp As String

        Try
            ' Shows the identifier from the UUID wrapper, or the exception's message and full text
            ' if the call throws.
            sTemp = oUuid.GetId
        Catch ex As Exception
            MsgBox(ex.Message + " - " + ex.ToString, MsgBoxStyle.OKOnly, "Exception")
            Exit Sub
        End Try
        MsgBox(sTemp)

    End Sub

    Public Declare Function FindWindow Lib "coredll.dll" (ByVal className() As Char, ByVal WindowsName() As Char) As Integer
    Public Declare Function SetForegroundWindow Lib "coredll.dll" (ByVal hwnd As Integer) As Boolean

    Public Shared Sub Main()
        ' The title is passed null-terminated with no class name, so any window titled "RFlex"
        ' matches. A nonzero handle means another instance is running, and that window is brought
        ' to the front instead of starting a new form.
        Dim intMe As Integer = FindWindow(Nothing, ("RFlex" & Chr(0)).ToCharArray)
        If (intMe <> 0) Then
            ' hay otra instancia ejecutando. 
            ' muevo adelante y salgo
            SetForegroundWindow(intMe)
        Else
            ' Inicio el programa
            Application.Run(New frmLogon())
        End If
    End Sub
End Class
