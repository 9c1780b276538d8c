' Loads and saves the program's connection settings: a four-part address, a port, a timeout and a
' unit id, kept one per line as a key, a semicolon and a value. On load the working config file is
' read, with a fallback to the default file. Each recognized line fills a text box and the
' matching global. Update writes the boxes back over the working file and closes the form only if
' the write succeeded, and it sets the globals again along the way; Cancel closes without writing.
Imports System.IO

Public Class frmConfig

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If g_nScrnResY <= 240 Then
            ' These fixed positions apply only when g_nScrnResY is 240 or less.
            Panel0.Location = New Point(0, 140)
            Panel1.Location = New Point(140, 56)
            Label6.Location = New Point(72, 56)
            txtUnitId.Location = New Point(72, 80)
        End If
        ' Centres Panel00 for a width of 226: with g_nScrnResX 480 the left edge is (480 - 226) /
        ' 2 = 127.
        Panel00.Location = New Point(CInt((g_nScrnResX - 226) / 2), 9)
        Panel00.BackColor = Color.White
        Panel0.BackColor = Color.White
        Panel1.BackColor = Color.White
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If WriteConfigFile() Then Me.Close()
    End Sub

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lRes As Boolean
        lRes = ReadConfigFile(RFLEX_CONFIG_FILE)
        ' The default file is tried only if the working file fails, and the form is disposed if
        ' both fail; each failed read shows its own message first.
        If lRes = False Then
            MsgBox("Retrieving Default Configuration File: \Program Files\RFlex\RFlexConfig.txt", MsgBoxStyle.Information, "RFlex Config")
            lRes = ReadConfigFile(RFLEX_DEFAULT_CONFIG_FILE)
            If lRes = False Then
                Me.Dispose(True)
                Me.Close()
            End If
        End If
    End Sub

    Public Function ReadConfigFile(ByVal strFileName As String) As Boolean
        Dim sr As StreamReader
        Dim s As String
        Dim i As Integer
        Dim x As Integer

        Try
            sr = New System.IO.StreamReader(strFileName)
            s = sr.ReadLine()
            s.Trim()
            Do
                If Microsoft.VisualBasic.Left(Trim(s), 7) = "TCP/IP;" Then
                    i = 8
                    x = InStr(s, ".")
                    txtIP1.Text = Mid(s, i, x - i)
                    i = x + 1
                    x = InStr(i, s, ".")
                    txtIP2.Text = Mid(s, i, x - i)
                    i = x + 1
                    x = InStr(i, s, ".")
                    txtIP3.Text = Mid(s, i, x - i)
                    i = x + 1
                    txtIP4.Text = Mid(s, i, Len(s) - i + 1)
                    gstrHostAddress = txtIP1.Text & "." & txtIP2.Text & "." & txtIP3.Text & "." & txtIP4.Text
                ElseIf Microsoft.VisualBasic.Left(Trim(s), 5) = "Port;" Then
                    txtPort.Text = Trim(Mid(s, 6))
                    ' A port that is not numeric makes CInt throw here, so the general Catch below
                    ' reports a failure to open.
                    gnHostPort = CInt(txtPort.Text)
                ElseIf Microsoft.VisualBasic.Left(Trim(s), 8) = "Timeout;" Then
                    txtTimeout.Text = Trim(Mid(s, 9))
                    gstrTimeout = txtTimeout.Text
                ElseIf Microsoft.VisualBasic.Left(Trim(s), 7) = "UnitID;" Then
                    txtUnitId.Text = Trim(Mid(s, 8))
                    gstrUnitID = Zero_Fill(txtUnitId.Text, 3)
                End If
                s = sr.ReadLine()
                ' ReadLine gives Nothing at end of file, and in VB an empty line also equals
                ' Nothing, so reading stops at the first blank line.
                If s = Nothing Then Exit Do
                s.Trim()
            Loop Until s = ""
            ' Lines with no known key are skipped, and a key that is missing leaves its box and
            ' global unchanged.
            ReadConfigFile = True
            sr.Close()
        Catch e As DirectoryNotFoundException
            MsgBox("Directory does not exist for \File Store\RFlex\RFlexConfig.txt", MsgBoxStyle.Information, "RFlex Config")
            ReadConfigFile = False
        Catch e As FileNotFoundException
            MsgBox("File does not exist for \File Store\RFlex\RFlexConfig.txt", MsgBoxStyle.Information, "RFlex Config")
            ReadConfigFile = False
        Catch
            If Not sr Is Nothing Then sr.Close()
            MsgBox("Failed to open \File Store\RFlex\RFlexConfig.txt", MsgBoxStyle.Information, "RFlex Config")
            ReadConfigFile = False
        End Try
    End Function

    Public Function WriteConfigFile() As Boolean
        Dim sr As StreamWriter = Nothing
        Try
            ' The port is converted before the file is opened for overwrite, so a bad one leaves it as it was.
            gnHostPort = CInt(txtPort.Text)
            ' False overwrites the file instead of appending to it.
            sr = New StreamWriter(RFLEX_CONFIG_FILE, False)
        Catch e As DirectoryNotFoundException
            MsgBox("Directory does not exist for \File Store\RFlex\RFlexConfig.txt", MsgBoxStyle.Information, "RFlex Config")
            WriteConfigFile = False
        Catch
            MsgBox("Failed to write to config file \File Store\RFlex\RFlexConfig.txt", MsgBoxStyle.Information, "RFlex Config")
            WriteConfigFile = False
        End Try
        ' If the writer was not created, sr is Nothing. The address, timeout and unit id are still
        ' updated, then the first WriteLine throws and the function returns False.
        Try
            gstrHostAddress = txtIP1.Text + "." + txtIP2.Text + "." + txtIP3.Text + "." + txtIP4.Text
            gstrTimeout = txtTimeout.Text
            gstrUnitID = Zero_Fill(txtUnitId.Text, 3)

            ' Each prefix here matches one that ReadConfigFile tests, so a saved file reads back.
            ' The unit id is stored as typed, not zero-filled.
            sr.WriteLine("TCP/IP;" + gstrHostAddress)
            sr.WriteLine("Port;" + txtPort.Text)
            sr.WriteLine("Timeout;" + gstrTimeout)
            sr.WriteLine("UnitID;" + txtUnitId.Text)

            sr.Close()
            WriteConfigFile = True
        Catch e As Exception
            ' Closing here releases a file that may already be cut short by the overwrite.
            If Not sr Is Nothing Then sr.Close()
            WriteConfigFile = False
        End Try
    End Function
End Class
