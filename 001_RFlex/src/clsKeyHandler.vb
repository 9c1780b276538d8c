' Intercepts key-down messages, rewrites two keys as CE function-key codes, and offers the code to
' three handlers in a fixed order: the menu box, the text box, then the main form. The first
' handler that returns True ends the chain and filters out the message, while other messages pass
' through.
Imports System
Imports OpenNETCF
Imports RFlex.modGlobals


Public Class clsKeyHandler
    Implements OpenNETCF.Windows.Forms.IMessageFilter


    Private m_oFormMain As frmMain
    Delegate Function RFlexKeyHandler(ByVal nKeyCode As Integer, ByVal oForm As frmMain) As Boolean
    Private m_oListKeyPress As RFlexKeyHandler
    Private m_oTextKeyPress As RFlexKeyHandler
    Private m_oDefaultKeyPress As RFlexKeyHandler

    Public Sub New(ByVal oForm As frmMain)
        m_oFormMain = oForm
        m_oListKeyPress = AddressOf clsRFlexMenuBox.HandleKeyPress
        m_oTextKeyPress = AddressOf clsRFlexTextBox.HandleKeyPress
        m_oDefaultKeyPress = AddressOf frmMain.HandleKeyPress

    End Sub

    Private Function PreFilterMessage(ByRef m As Microsoft.WindowsCE.Forms.Message) As Boolean Implements OpenNETCF.Windows.Forms.IMessageFilter.PreFilterMessage
        Dim bFilter As Boolean
        Dim nKeyCode As Integer = m.WParam.ToInt32()
        Select Case m.Msg
            Case WM_KEYDOWN, WM_SYSKEYDOWN
                ' The right arrow and Home keys are remapped, so the handlers see them as the F6
                ' and F7 codes that GetCEKey returns.
                If nKeyCode = HK_RTARROW Then
                    nKeyCode = GetCEKey(HK_F6)
                End If
                If nKeyCode = Keys.Home Then
                    nKeyCode = GetCEKey(HK_F7)
                End If

                ' Order matters here, because a key consumed by the menu box never reaches the
                ' text box or the form.
                bFilter = m_oListKeyPress.Invoke(nKeyCode, m_oFormMain)
                If bFilter = False Then
                    bFilter = m_oTextKeyPress.Invoke(nKeyCode, m_oFormMain)
                    If bFilter = False Then
                        bFilter = m_oDefaultKeyPress.Invoke(nKeyCode, m_oFormMain)
                    End If
                End If
            ' bFilter keeps its default False here, so the hot-key message still passes on.
            Case WM_HOTKEY
                MsgBox("Hot Key")
            Case Else
                bFilter = False
        End Select
        Return bFilter
    End Function
End Class
