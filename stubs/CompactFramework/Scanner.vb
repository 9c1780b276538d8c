' Stand-in for the handheld's barcode scanner, with only what RFlex's prompt calls. Symbologies are
' the GEN_ codes of RFlex's modDefs. A code is read (Scan) only for an enabled symbology and inside
' the length window; each read raises ReadComplete on the scanner opened last, as on the device.

Namespace Scanner
    Public Class ScanEventArgs
        Inherits EventArgs
        Public ReadOnly Data As String
        Public ReadOnly Symbology As Long

        Public Sub New(ByVal strData As String, ByVal nSymbology As Long)
            Data = strData
            Symbology = nSymbology
        End Sub
    End Class

    Public Class BarcodeScanner
        Public Const ALL_OFF As Long = 99
        Private Shared s_oOpened As BarcodeScanner
        Private ReadOnly m_oEnabled As New HashSet(Of Long)
        Private m_nMinLength As Integer
        Private m_nMaxLength As Integer = Integer.MaxValue

        Public Event ReadComplete As EventHandler

        Public Sub New()
            s_oOpened = Me
        End Sub

        Public Sub EnableSymbology(ByVal nSymbology As Long, ByVal bEnable As Boolean)
            If nSymbology = ALL_OFF Then
                m_oEnabled.Clear()
            ElseIf bEnable Then
                m_oEnabled.Add(nSymbology)
            Else
                m_oEnabled.Remove(nSymbology)
            End If
        End Sub

        Public Sub SetLength(ByVal nMin As Integer, ByVal nMax As Integer)
            m_nMinLength = nMin
            m_nMaxLength = nMax
        End Sub

        ' The trigger: reads strData as a code of the given symbology. False when it is not read.
        Public Shared Function Scan(ByVal strData As String, ByVal nSymbology As Long) As Boolean
            Return s_oOpened IsNot Nothing AndAlso s_oOpened.Read(strData, nSymbology)
        End Function

        Private Function Read(ByVal strData As String, ByVal nSymbology As Long) As Boolean
            If Not m_oEnabled.Contains(nSymbology) OrElse strData.Length < m_nMinLength OrElse strData.Length > m_nMaxLength Then
                Return False
            End If
            RaiseEvent ReadComplete(Me, New ScanEventArgs(strData, nSymbology))
            Return True
        End Function
    End Class
End Namespace
