Option Strict Off
Option Explicit On

Public Class Rendering
    ''' <summary>
    ''' Set only by the Cancel button; nothing in this class clears it.
    ''' </summary>
    Public canceled As Boolean = False
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        canceled = True
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Icon = My.Resources.Sistema_Fuente

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
