<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form still releases its own resources even if
        ' disposing the component container throws.
        Try
            ' Components are released only on the explicit dispose path. When disposing is False
            ' the call comes from finalization, where other managed objects may already be gone. A
            ' form with no designer components leaves the container as Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handler methods attach through Handles clauses.
    ''' Reassigning one of these fields detaches the handlers from the old control and attaches them
    ''' to the new one.
    ''' </summary>
    Friend WithEvents RenderBlur As System.Windows.Forms.TrackBar
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents WindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShadowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BorderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RendererToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenderFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontItalic As System.Windows.Forms.CheckBox
    Friend WithEvents FontBold As System.Windows.Forms.CheckBox
    Friend WithEvents FontUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents FontStrikeOut As System.Windows.Forms.CheckBox
    Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransparentBackgroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhiteBackgroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlackBackgroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewShadowRect As System.Windows.Forms.CheckBox
    Friend WithEvents ViewBorderRect As System.Windows.Forms.CheckBox
    Friend WithEvents ViewFaceRect As System.Windows.Forms.CheckBox
    Friend WithEvents FontTip As System.Windows.Forms.ToolTip
    Friend WithEvents PnlExportSettings As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' This control's type comes from the application's own FontMachine namespace rather than from
    ''' Windows Forms.
    ''' </summary>
    Friend WithEvents ExportSizer As Global.FontMachine.sizer
    Friend WithEvents ButFullfont As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ButNumbers As System.Windows.Forms.Button
    Friend WithEvents ButUppercase As System.Windows.Forms.Button
    Friend WithEvents ButLowercase As System.Windows.Forms.Button
    Friend WithEvents ExportText As System.Windows.Forms.TextBox
    Friend WithEvents IncludedFontsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbRenderStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Panel25 As System.Windows.Forms.Panel
    Friend WithEvents RenderMojoFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbTexturePack As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label

    ''' <summary>
    ''' Fields declared with Dim at class level are Private, so these flags are visible only inside
    ''' this partial class, and Booleans start out False.
    ''' </summary>
    Dim RenderPending As Boolean
    Dim doingDraw As Boolean

    ''' <summary>
    ''' NextSave starts False, and NextFile and NextFormat start as Nothing until something assigns
    ''' them.
    ''' </summary>
    Dim NextSave As Boolean
    Dim NextFile As String
    Dim NextFormat As System.Drawing.Imaging.ImageFormat

    Dim Dbg As Debugform

    Dim _isdemo As Boolean

    ''' <summary>
    ''' The property exposes the flag read-only, so with no setter only code within this class can
    ''' change _isdemo, which stays False unless assigned.
    ''' </summary>
    Public ReadOnly Property isdemo() As Boolean
        Get
            Return _isdemo
        End Get
    End Property

    ''' <summary>
    ''' A Hashtable stores keys and values as Object, so entries read back need casting, and the
    ''' field stays Nothing until a table is created.
    ''' </summary>
    Dim Fonts As Hashtable
End Class
