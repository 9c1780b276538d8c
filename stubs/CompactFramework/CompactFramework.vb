' Stand-in for the Compact Framework libraries that no registry serves (OpenNETCF and
' Microsoft.WindowsCE.Forms), with only the members RFlex and UuidDotNetWrapper call.
' ApplicationEx hands on to System.Windows.Forms.Application; DeviceDateTime stands in for the
' device clock and never sets this machine's clock.

Namespace Microsoft.WindowsCE.Forms
    Public Structure Message
        Public HWnd As IntPtr
        Public Msg As Integer
        Public WParam As IntPtr
        Public LParam As IntPtr
    End Structure
End Namespace

Namespace OpenNETCF.Windows.Forms
    Public Interface IMessageFilter
        Function PreFilterMessage(ByRef m As Microsoft.WindowsCE.Forms.Message) As Boolean
    End Interface

    Public NotInheritable Class ApplicationEx

        ' Hands each desktop message on to the device filter as a device Message.
        Private Class FilterAdapter
            Implements System.Windows.Forms.IMessageFilter

            Private ReadOnly m_oFilter As IMessageFilter

            Public Sub New(ByVal oFilter As IMessageFilter)
                m_oFilter = oFilter
            End Sub

            Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
                Dim oMsg As New Microsoft.WindowsCE.Forms.Message
                oMsg.HWnd = m.HWnd
                oMsg.Msg = m.Msg
                oMsg.WParam = m.WParam
                oMsg.LParam = m.LParam
                Return m_oFilter.PreFilterMessage(oMsg)
            End Function
        End Class

        Public Shared Sub AddMessageFilter(ByVal oFilter As IMessageFilter)
            System.Windows.Forms.Application.AddMessageFilter(New FilterAdapter(oFilter))
        End Sub

        ' Shows the form in the loop that already runs on this thread; starts one only where none runs.
        Public Shared Sub Run(ByVal oForm As System.Windows.Forms.Form)
            If System.Windows.Forms.Application.MessageLoop Then
                oForm.Show()
            Else
                System.Windows.Forms.Application.Run(oForm)
            End If
        End Sub

        Public Shared Sub [Exit]()
            System.Windows.Forms.Application.Exit()
        End Sub
    End Class
End Namespace

Namespace OpenNETCF.WindowsCE
    Public Class DeviceDateTime
        Private Shared s_dtLast As DateTime

        ' The last time the program gave the device clock.
        Public Shared ReadOnly Property LastSetTime() As DateTime
            Get
                Return s_dtLast
            End Get
        End Property

        Public Sub SetDeviceTime(ByVal dtTime As DateTime)
            s_dtLast = dtTime
        End Sub
    End Class
End Namespace

Namespace OpenNETCF.Runtime.InteropServices
    Public NotInheritable Class MarshalEx
        Public Shared Function PtrToStringUni(ByVal ptr As IntPtr) As String
            Return System.Runtime.InteropServices.Marshal.PtrToStringUni(ptr)
        End Function
    End Class
End Namespace
