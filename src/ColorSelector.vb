Option Strict Off
Option Explicit On

''' <summary>
''' Shows a colour as a swatch. A click lets the user pick another with a ColorDialog.
''' </summary>
Public Class ColorSelector
    Inherits System.Windows.Forms.UserControl

    Public Event colorChanged(ByVal OldColor As System.Drawing.Color, ByVal NewColor As System.Drawing.Color)

    Dim _Color As System.Drawing.Color = System.Drawing.Color.White

    Public Sub New()
        Me.DoubleBuffered = True
        Me.Cursor = Cursors.Hand
        Me.Size = New Size(40, 20)
    End Sub

    ''' <summary>
    ''' Raises colorChanged whenever the value changes, whether set by code or by the dialog.
    ''' </summary>
    Public Property Color() As System.Drawing.Color
        Get
            Return _Color
        End Get
        Set(ByVal value As System.Drawing.Color)
            If value <> _Color Then
                Dim OldColor As System.Drawing.Color = _Color
                _Color = value
                Me.Invalidate()
                RaiseEvent colorChanged(OldColor, value)
            End If
        End Set
    End Property

    Private Sub ColorSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Dim dlg As New ColorDialog
        dlg.Color = _Color
        dlg.FullOpen = True
        If dlg.ShowDialog = DialogResult.OK Then Me.Color = dlg.Color
    End Sub

    Private Sub ColorSelector_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.Clear(System.Drawing.Color.White)
        Using ColorBrush As New SolidBrush(_Color)
            e.Graphics.FillRectangle(ColorBrush, Me.ClientRectangle)
        End Using
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub
End Class
