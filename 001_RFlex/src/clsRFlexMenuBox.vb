Imports System.Windows.Forms

Public Class clsRFlexMenuBox
    Inherits System.Windows.Forms.ListBox

    Private m_oFormMain As frmMain
    Private m_bIsActive As Boolean
    ''' <summary>
    ''' Raised with the code returned by GetDOSKey, not with the raw key code.
    ''' </summary>
    Public Event HotKey(ByVal i As Integer)

    Private WithEvents m_ListBox As ListBox


#Region "Properties"

    Public Property IsActive()
        Get
            Return m_bIsActive
        End Get
        Set(ByVal Value)
            m_bIsActive = Value
        End Set
    End Property

#End Region

    Public Sub New(ByVal oForm As frmMain)
        MyBase.New()
        ' WithEvents reference to the control itself, so Handles clauses on m_ListBox receive this
        ' box's own events.
        m_ListBox = Me
        m_oFormMain = oForm
    End Sub
    Public Sub ProcessKeyPress(ByVal nKeyCode As Integer)

        RaiseEvent HotKey(GetDOSKey(nKeyCode))
    End Sub
    ''' <summary>
    ''' Only the form's m_lstMenuBox is consulted, and only while its IsActive is set. Return and
    ''' keys that IsHotKey accepts are consumed; anything else returns False so other handlers can
    ''' take it.
    ''' </summary>
    Public Shared Function HandleKeyPress(ByVal nKeyCode As Integer, ByVal oForm As frmMain) As Boolean
        ' Handles a keycode that might be for the active MenuBox
        ' Returns true if the MenuBox handled it
        If oForm.m_lstMenuBox.IsActive Then
            If nKeyCode = Keys.Return Or IsHotKey(nKeyCode) Then
                oForm.m_lstMenuBox.ProcessKeyPress(nKeyCode)
                Return True
            End If
        End If
        Return False
    End Function


End Class
