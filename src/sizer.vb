' A collapsible header strip for its parent container. Each click flips Minimized and starts a
' timer that halves the parent's height each tick down to the strip's own height, or doubles it
' back up to the height saved at load. When the shared QuickMinimize is set, collapsing happens in
' one step and only expanding is animated. Paint draws a vertical gradient, the caption, and an
' arrow that shows the state. Expanded lets code request a state through the same click path.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class sizer
    ''' <summary>
    ''' Shared, so one setting applies to every sizer.
    ''' </summary>
    Public Shared QuickMinimize As Boolean = False
    Dim Minimized As Boolean = False
    ''' <summary>
    ''' The parent's height at load, used as the full height to expand back to.
    ''' </summary>
    Dim Backupsize As Integer
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.DoubleBuffered = True
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub sizer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If QuickMinimize = False Then
            Minimized = Not Minimized
            Timer1.Enabled = True
            Me.Refresh()
        Else
            If Minimized = True Then
                Minimized = Not Minimized
                Timer1.Enabled = True
                Me.Refresh()
            Else
                Minimized = Not Minimized
                ' Collapses in one step, with no timer, by shrinking the parent to the strip's own
                ' height.
                Me.Parent.Height = Me.Height
            End If
        End If
    End Sub

    Public Property Expanded() As Boolean
        Get
            Return Not Minimized
        End Get
        Set(ByVal value As Boolean)
            ' The click runs only when the current state differs from the one requested.
            If Minimized = value Then sizer_Click(New Object, New System.EventArgs)
        End Set
    End Property

    Dim _IntText As String
    Public Property text() As String
        Get
            Return _IntText
        End Get
        Set(ByVal value As String)
            ' Repaints only when the caption actually changes.
            If value <> _IntText Then
                _IntText = value
                Me.Refresh()
            End If
        End Set
    End Property

    Private Sub sizer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim TextBrush As SolidBrush = New SolidBrush(Me.ForeColor)

        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' The gradient spans the whole control while only the clip rectangle is filled, so a
        ' partial repaint still matches the rest.
        Dim LGB As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Me.Width, Me.Height), SystemColors.GradientActiveCaption, SystemColors.Window, LinearGradientMode.Vertical)

        e.Graphics.FillRectangle(LGB, e.ClipRectangle)

        e.Graphics.DrawString(Me.text, Me.Font, TextBrush, 16, 0)

        Dim ArrowFont As New Font("Marlett", 12, FontStyle.Regular)
        ' In Marlett, "6" draws a down arrow (expanded) and "4" a right arrow (collapsed).
        If Minimized = False Then
            e.Graphics.DrawString("6", ArrowFont, Brushes.Black, -2, 0)
        Else
            e.Graphics.DrawString("4", ArrowFont, Brushes.Black, -2, 0)

        End If
        ArrowFont.Dispose()
        LGB.Dispose()
        TextBrush.Dispose()

    End Sub

    Private Sub sizer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.Parent IsNot Nothing Then Backupsize = Me.Parent.Height
    End Sub

    ''' <summary>
    ''' Collapsing from 200 with a 20-pixel strip: 100, 50, 25, 12 (12.5 rounds to even), which is
    ''' below 20, so it snaps to 20; the next tick sees the height already equal and stops the
    ''' timer. Expanding back to 200 goes 40, 80, 160, then 200.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Minimized = True Then
            If Me.Parent.Height <> Me.Height Then
                Me.Parent.Height = Me.Parent.Height / 2
                ' Halving can stop one pixel above the strip, for example 42 becomes 21 with a
                ' 20-pixel strip, so that case snaps to the strip height too.
                If Me.Parent.Height = Me.Height + 1 Or Me.Parent.Height < Me.Height Then Me.Parent.Height = Me.Height
            Else
                If Me.Parent.Height <= Me.Height Then
                    Me.Parent.Height = Me.Height
                    Timer1.Enabled = False
                End If
            End If
        Else
            If Me.Parent.Height <> Backupsize Then
                ' Doubling stops at Backupsize instead of overshooting it; for example, 160 would
                ' double to 320, so it becomes 200.
                If Me.Parent.Height * 2 <= Backupsize Then
                    Me.Parent.Height = Me.Parent.Height * 2
                Else
                    Me.Parent.Height = Backupsize
                End If
                If Me.Parent.Height > Backupsize Then Me.Parent.Height = Backupsize
            Else
                If Me.Parent.Height >= Backupsize Then
                    Me.Parent.Height = Backupsize
                    Timer1.Enabled = False
                End If
            End If
        End If
        ' The scrolling panel can miss the last height step and keep a scroll range that stops
        ' short of its end; a layout once the animation ends sets the range right.
        If Timer1.Enabled = False Then Me.Parent.Parent.PerformLayout()
    End Sub
End Class
