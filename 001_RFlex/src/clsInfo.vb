' Declares an empty class that has only a parameterless constructor.
Option Explicit On 

Imports OpenNETCF
Imports OpenNETCF.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Resources
Imports OpenNETCF.ToolHelp



Public Class clsInfo

    #Region "Native Code"
    #End Region

    Public Sub New()

    End Sub

End Class
