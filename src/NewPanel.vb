Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class NewPanel
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Double buffering with all painting done in WM_PAINT keeps repeated redraws from
        ' flickering.
        Me.DoubleBuffered = True
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()


        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
