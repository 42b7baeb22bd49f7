Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New MenuStrip
        Me.FileToolStripMenuItem = New ToolStripMenuItem
        Me.HelpToolStripMenuItem = New ToolStripMenuItem
        Me.LoadToolStripMenuItem = New ToolStripMenuItem
        Me.SaveToolStripMenuItem = New ToolStripMenuItem
        Me.ToolStripMenuItem1 = New ToolStripSeparator
        Me.ExitToolStripMenuItem = New ToolStripMenuItem
        Me.AboutToolStripMenuItem = New ToolStripMenuItem
        Me.SplitContainer1 = New SplitContainer
        Me.CmbFont = New ComboBox
        Me.Panel2 = New Panel
        Me.NumFontSize = New NumericUpDown
        Me.Label1 = New Label
        Me.PrevText = New TextBox
        Me.DrawBorder = New CheckBox
        Me.Panel3 = New Panel
        Me.ShadowBlur = New TrackBar
        Me.Label2 = New Label
        Me.Panel4 = New Panel
        Me.ShadowYOffset = New TrackBar
        Me.Label3 = New Label
        Me.Panel5 = New Panel
        Me.ShadowXOffset = New TrackBar
        Me.Label4 = New Label
        Me.Panel6 = New Panel
        Me.Panel7 = New Panel
        Me.ShadowProjection = New TrackBar
        Me.Label5 = New Label
        Me.Panel10 = New Panel
        Me.ShadowStrength = New TrackBar
        Me.Label6 = New Label
        Me.Panel1 = New NewPanel
        Me.Panel11 = New Panel
        Me.ShadowArea = New TrackBar
        Me.Label7 = New Label
        Me.Panel12 = New Panel
        Me.Label8 = New Label
        Me.Panel13 = New Panel
        Me.Label9 = New Label
        Me.DropShadow = New CheckBox
        Me.Panel14 = New Panel
        Me.ShadowSizer = New sizer
        Me.Panel9 = New Panel
        Me.BorderSizer = New sizer
        Me.TimerRender = New Timer(Me.components)
        Me.Panel8 = New Panel
        Me.BorderWidth = New TrackBar
        Me.Label10 = New Label
        Me.StatusStrip1 = New StatusStrip
        Me.Status = New ToolStripStatusLabel
        Me.ShadowColor = New ColorSelector
        Me.Label11 = New Label
        Me.Panel15 = New Panel
        Me.BorderColor = New ColorSelector
        Me.Label12 = New Label
        Me.ColorSel1 = New ColorSelector
        Me.ColorSel2 = New ColorSelector
        Me.Panel16 = New Panel
        Me.GeneralSizer = New sizer
        Me.Panel17 = New Panel
        Me.DrawTextured = New CheckBox
        Me.TextureName = New Label
        Me.TextureSizer = New sizer
        Me.Button1 = New Button
        Me.TexturePicture = New PictureBox
        Me.Panel18 = New Panel
        Me.ColBalance = New TrackBar
        Me.LblColBalance = New Label
        Me.Panel19 = New Panel
        Me.TrackBar1 = New TrackBar
        Me.Label13 = New Label
        Me.Panel20 = New Panel
        Me.InfoTip = New ToolTip(Me.components)
        Me.Panel21 = New Panel
        Me.Panel22 = New Panel
        Me.MosaicSize = New TrackBar
        Me.Label14 = New Label
        Me.RendererSizer = New sizer
        Me.Panel23 = New Panel
        Me.Panel24 = New Panel
        Me.RenderBlur = New TrackBar
        Me.Label15 = New Label
        Me.WindowToolStripMenuItem = New ToolStripMenuItem
        Me.GeneralToolStripMenuItem = New ToolStripMenuItem
        Me.TextureToolStripMenuItem = New ToolStripMenuItem
        Me.ShadowsToolStripMenuItem = New ToolStripMenuItem
        Me.BorderToolStripMenuItem = New ToolStripMenuItem
        Me.RendererToolStripMenuItem = New ToolStripMenuItem
        Me.RenderToolStripMenuItem = New ToolStripMenuItem
        Me.RenderFontToolStripMenuItem = New ToolStripMenuItem
        Me.FontItalic = New CheckBox
        Me.FontBold = New CheckBox
        Me.FontUnderline = New CheckBox
        Me.FontStrikeOut = New CheckBox
        Me.PreviewToolStripMenuItem = New ToolStripMenuItem
        Me.TransparentBackgroundToolStripMenuItem = New ToolStripMenuItem
        Me.WhiteBackgroundToolStripMenuItem = New ToolStripMenuItem
        Me.BlackBackgroundToolStripMenuItem = New ToolStripMenuItem
        Me.ViewShadowRect = New CheckBox
        Me.ViewBorderRect = New CheckBox
        Me.ViewFaceRect = New CheckBox
        Me.FontTip = New ToolTip(Me.components)
        Me.PnlExportSettings = New Panel
        Me.Label16 = New Label
        Me.ExportSizer = New sizer
        Me.ButFullfont = New Button
        Me.Button4 = New Button
        Me.ButNumbers = New Button
        Me.ButUppercase = New Button
        Me.ButLowercase = New Button
        Me.ExportText = New TextBox
        Me.IncludedFontsToolStripMenuItem = New ToolStripMenuItem
        Me.CmbRenderStyle = New ComboBox
        Me.Panel25 = New Panel
        Me.RenderMojoFontToolStripMenuItem = New ToolStripMenuItem
        Me.CmbTexturePack = New ComboBox
        Me.Label17 = New Label
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.FileToolStripMenuItem, Me.WindowToolStripMenuItem, Me.PreviewToolStripMenuItem, Me.RenderFontToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.LoadToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Text = "&File"
        Me.LoadToolStripMenuItem.Text = "&Load..."
        Me.SaveToolStripMenuItem.Text = "&Save..."
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.GeneralToolStripMenuItem, Me.TextureToolStripMenuItem, Me.ShadowsToolStripMenuItem, Me.BorderToolStripMenuItem, Me.RendererToolStripMenuItem, Me.IncludedFontsToolStripMenuItem})
        Me.WindowToolStripMenuItem.Text = "&Window"
        Me.GeneralToolStripMenuItem.Text = "General"
        Me.TextureToolStripMenuItem.Text = "Texture"
        Me.ShadowsToolStripMenuItem.Text = "Shadows"
        Me.BorderToolStripMenuItem.Text = "Border"
        Me.RendererToolStripMenuItem.Text = "Renderer"
        Me.IncludedFontsToolStripMenuItem.Text = "Included fonts"
        Me.PreviewToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.TransparentBackgroundToolStripMenuItem, Me.WhiteBackgroundToolStripMenuItem, Me.BlackBackgroundToolStripMenuItem})
        Me.PreviewToolStripMenuItem.Text = "&Preview"
        Me.TransparentBackgroundToolStripMenuItem.Checked = True
        Me.TransparentBackgroundToolStripMenuItem.Text = "Transparent background"
        Me.WhiteBackgroundToolStripMenuItem.Text = "White background"
        Me.BlackBackgroundToolStripMenuItem.Text = "Black background"
        Me.RenderFontToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.RenderToolStripMenuItem, Me.RenderMojoFontToolStripMenuItem})
        Me.RenderFontToolStripMenuItem.Text = "&Render font"
        Me.RenderToolStripMenuItem.Text = "Render..."
        Me.RenderMojoFontToolStripMenuItem.Text = "Render Mojo font..."
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'SplitContainer1: the settings on the left, stacked top to bottom, and the preview on the right.
        'Docked panels take their place in reverse order of adding, so the last one added is on top.
        '
        Me.SplitContainer1.Dock = DockStyle.Fill
        Me.SplitContainer1.FixedPanel = FixedPanel.Panel1
        Me.SplitContainer1.Size = New Size(960, 634)
        Me.SplitContainer1.SplitterDistance = 300
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.AddRange(New Control() {Me.PnlExportSettings, Me.Panel23, Me.Panel9, Me.Panel14, Me.Panel17, Me.Panel16})
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.Panel1.Dock = DockStyle.Fill
        '
        'Panel16: General
        '
        Me.Panel16.Dock = DockStyle.Top
        Me.Panel16.Height = 210
        Me.Panel16.Controls.AddRange(New Control() {Me.GeneralSizer, Me.CmbFont, Me.Panel2, Me.Panel21, Me.PrevText, Me.Panel12, Me.Panel18})
        Me.GeneralSizer.Dock = DockStyle.Top
        Me.GeneralSizer.Text = "General"
        Me.CmbFont.Bounds = New Rectangle(6, 32, 264, 24)
        Me.CmbFont.DrawMode = DrawMode.OwnerDrawFixed
        Me.CmbFont.DropDownStyle = ComboBoxStyle.DropDownList
        Me.CmbFont.ItemHeight = 20
        Me.Panel2.Bounds = New Rectangle(0, 60, 276, 28)
        Me.Panel2.Controls.AddRange(New Control() {Me.Label1, Me.NumFontSize})
        Me.Label1.Bounds = New Rectangle(6, 5, 100, 18)
        Me.Label1.Text = "Size (pixels)"
        Me.NumFontSize.Bounds = New Rectangle(110, 2, 80, 22)
        Me.NumFontSize.Minimum = 1
        Me.NumFontSize.Maximum = 500
        Me.NumFontSize.Value = 48
        Me.Panel21.Bounds = New Rectangle(0, 88, 276, 26)
        Me.Panel21.Controls.AddRange(New Control() {Me.FontBold, Me.FontItalic, Me.FontUnderline, Me.FontStrikeOut})
        Me.FontBold.Bounds = New Rectangle(6, 2, 60, 22)
        Me.FontBold.Text = "Bold"
        Me.FontItalic.Bounds = New Rectangle(66, 2, 60, 22)
        Me.FontItalic.Text = "Italic"
        Me.FontUnderline.Bounds = New Rectangle(126, 2, 75, 22)
        Me.FontUnderline.Text = "Underline"
        Me.FontStrikeOut.Bounds = New Rectangle(201, 2, 75, 22)
        Me.FontStrikeOut.Text = "Strikeout"
        Me.PrevText.Bounds = New Rectangle(6, 116, 264, 22)
        Me.Panel12.Bounds = New Rectangle(0, 142, 276, 28)
        Me.Panel12.Controls.AddRange(New Control() {Me.Label8, Me.ColorSel1, Me.ColorSel2})
        Me.Label8.Bounds = New Rectangle(6, 5, 100, 18)
        Me.Label8.Text = "Top / bottom"
        Me.ColorSel1.Bounds = New Rectangle(110, 3, 40, 20)
        Me.ColorSel1.Color = Color.White
        Me.ColorSel2.Bounds = New Rectangle(160, 3, 40, 20)
        Me.ColorSel2.Color = Color.SteelBlue
        Me.Panel18.Bounds = New Rectangle(0, 172, 276, 30)
        Me.Panel18.Controls.AddRange(New Control() {Me.LblColBalance, Me.ColBalance})
        Me.LblColBalance.Bounds = New Rectangle(6, 6, 100, 18)
        Me.LblColBalance.Text = "Color balance"
        Me.ColBalance.AutoSize = False
        Me.ColBalance.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ColBalance.TickStyle = TickStyle.None
        Me.ColBalance.Minimum = 1
        Me.ColBalance.Maximum = 99
        Me.ColBalance.Value = 50
        '
        'Panel17: Texture
        '
        Me.Panel17.Dock = DockStyle.Top
        Me.Panel17.Height = 148
        Me.Panel17.Controls.AddRange(New Control() {Me.TextureSizer, Me.DrawTextured, Me.TextureName, Me.Button1, Me.TexturePicture, Me.Panel19})
        Me.TextureSizer.Dock = DockStyle.Top
        Me.TextureSizer.Text = "Texture"
        Me.DrawTextured.Bounds = New Rectangle(6, 32, 170, 22)
        Me.DrawTextured.Text = "Draw textured"
        Me.TextureName.AutoEllipsis = True
        Me.TextureName.Bounds = New Rectangle(6, 56, 170, 18)
        Me.TextureName.Text = "<None>"
        Me.Button1.Bounds = New Rectangle(6, 78, 110, 24)
        Me.Button1.Text = "Load texture..."
        Me.TexturePicture.BorderStyle = BorderStyle.FixedSingle
        Me.TexturePicture.Bounds = New Rectangle(190, 32, 80, 72)
        Me.Panel19.Bounds = New Rectangle(0, 110, 276, 30)
        Me.Panel19.Controls.AddRange(New Control() {Me.Label13, Me.TrackBar1})
        Me.Label13.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label13.Text = "Zoom"
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Bounds = New Rectangle(106, 2, 166, 26)
        Me.TrackBar1.TickStyle = TickStyle.None
        Me.TrackBar1.Minimum = 10
        Me.TrackBar1.Maximum = 400
        Me.TrackBar1.Value = 100
        '
        'Panel14: Shadows
        '
        Me.Panel14.Dock = DockStyle.Top
        Me.Panel14.Height = 272
        Me.Panel14.Controls.AddRange(New Control() {Me.ShadowSizer, Me.Panel13, Me.Panel6, Me.Panel5, Me.Panel4, Me.Panel11, Me.Panel10, Me.Panel3, Me.Panel7})
        Me.ShadowSizer.Dock = DockStyle.Top
        Me.ShadowSizer.Text = "Shadows"
        Me.Panel13.Bounds = New Rectangle(0, 30, 276, 26)
        Me.Panel13.Controls.Add(Me.DropShadow)
        Me.DropShadow.Bounds = New Rectangle(6, 2, 200, 22)
        Me.DropShadow.Text = "Drop shadow"
        Me.Panel6.Bounds = New Rectangle(0, 56, 276, 28)
        Me.Panel6.Controls.AddRange(New Control() {Me.Label11, Me.ShadowColor})
        Me.Label11.Bounds = New Rectangle(6, 5, 100, 18)
        Me.Label11.Text = "Color"
        Me.ShadowColor.Bounds = New Rectangle(110, 3, 40, 20)
        Me.ShadowColor.Color = Color.Black
        Me.Panel5.Bounds = New Rectangle(0, 84, 276, 30)
        Me.Panel5.Controls.AddRange(New Control() {Me.Label4, Me.ShadowXOffset})
        Me.Label4.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label4.Text = "X offset"
        Me.ShadowXOffset.AutoSize = False
        Me.ShadowXOffset.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ShadowXOffset.TickStyle = TickStyle.None
        Me.ShadowXOffset.Minimum = -30
        Me.ShadowXOffset.Maximum = 30
        Me.ShadowXOffset.Value = 4
        Me.Panel4.Bounds = New Rectangle(0, 114, 276, 30)
        Me.Panel4.Controls.AddRange(New Control() {Me.Label3, Me.ShadowYOffset})
        Me.Label3.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label3.Text = "Y offset"
        Me.ShadowYOffset.AutoSize = False
        Me.ShadowYOffset.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ShadowYOffset.TickStyle = TickStyle.None
        Me.ShadowYOffset.Minimum = -30
        Me.ShadowYOffset.Maximum = 30
        Me.ShadowYOffset.Value = 4
        Me.Panel11.Bounds = New Rectangle(0, 144, 276, 30)
        Me.Panel11.Controls.AddRange(New Control() {Me.Label7, Me.ShadowArea})
        Me.Label7.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label7.Text = "Area"
        Me.ShadowArea.AutoSize = False
        Me.ShadowArea.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ShadowArea.TickStyle = TickStyle.None
        Me.ShadowArea.Minimum = 1
        Me.ShadowArea.Maximum = 10
        Me.ShadowArea.Value = 2
        Me.Panel10.Bounds = New Rectangle(0, 174, 276, 30)
        Me.Panel10.Controls.AddRange(New Control() {Me.Label6, Me.ShadowStrength})
        Me.Label6.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label6.Text = "Strength"
        Me.ShadowStrength.AutoSize = False
        Me.ShadowStrength.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ShadowStrength.TickStyle = TickStyle.None
        Me.ShadowStrength.Maximum = 255
        Me.ShadowStrength.Value = 160
        Me.Panel3.Bounds = New Rectangle(0, 204, 276, 30)
        Me.Panel3.Controls.AddRange(New Control() {Me.Label2, Me.ShadowBlur})
        Me.Label2.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label2.Text = "Blur"
        Me.ShadowBlur.AutoSize = False
        Me.ShadowBlur.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ShadowBlur.TickStyle = TickStyle.None
        Me.ShadowBlur.Maximum = 20
        Me.Panel7.Bounds = New Rectangle(0, 234, 276, 30)
        Me.Panel7.Controls.AddRange(New Control() {Me.Label5, Me.ShadowProjection})
        Me.Label5.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label5.Text = "Projection"
        Me.ShadowProjection.AutoSize = False
        Me.ShadowProjection.Bounds = New Rectangle(106, 2, 166, 26)
        Me.ShadowProjection.TickStyle = TickStyle.None
        Me.ShadowProjection.Maximum = 20
        '
        'Panel9: Border
        '
        Me.Panel9.Dock = DockStyle.Top
        Me.Panel9.Height = 122
        Me.Panel9.Controls.AddRange(New Control() {Me.BorderSizer, Me.DrawBorder, Me.Panel15, Me.Panel8})
        Me.BorderSizer.Dock = DockStyle.Top
        Me.BorderSizer.Text = "Border"
        Me.DrawBorder.Bounds = New Rectangle(6, 32, 200, 22)
        Me.DrawBorder.Text = "Draw border"
        Me.Panel15.Bounds = New Rectangle(0, 56, 276, 28)
        Me.Panel15.Controls.AddRange(New Control() {Me.Label12, Me.BorderColor})
        Me.Label12.Bounds = New Rectangle(6, 5, 100, 18)
        Me.Label12.Text = "Color"
        Me.BorderColor.Bounds = New Rectangle(110, 3, 40, 20)
        Me.BorderColor.Color = Color.Black
        Me.Panel8.Bounds = New Rectangle(0, 86, 276, 30)
        Me.Panel8.Controls.AddRange(New Control() {Me.Label10, Me.BorderWidth})
        Me.Label10.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label10.Text = "Width"
        Me.BorderWidth.AutoSize = False
        Me.BorderWidth.Bounds = New Rectangle(106, 2, 166, 26)
        Me.BorderWidth.TickStyle = TickStyle.None
        Me.BorderWidth.Maximum = 10
        Me.BorderWidth.Value = 2
        '
        'Panel23: Renderer
        '
        Me.Panel23.Dock = DockStyle.Top
        Me.Panel23.Height = 150
        Me.Panel23.Controls.AddRange(New Control() {Me.RendererSizer, Me.Panel25, Me.Panel22, Me.Panel24, Me.Panel20})
        Me.RendererSizer.Dock = DockStyle.Top
        Me.RendererSizer.Text = "Renderer"
        Me.Panel25.Bounds = New Rectangle(0, 30, 276, 28)
        Me.Panel25.Controls.AddRange(New Control() {Me.Label9, Me.CmbRenderStyle})
        Me.Label9.Bounds = New Rectangle(6, 5, 100, 18)
        Me.Label9.Text = "Render style"
        Me.CmbRenderStyle.Bounds = New Rectangle(106, 2, 166, 22)
        Me.CmbRenderStyle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.Panel22.Bounds = New Rectangle(0, 58, 276, 30)
        Me.Panel22.Controls.AddRange(New Control() {Me.Label14, Me.MosaicSize})
        Me.Label14.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label14.Text = "Mosaic"
        Me.MosaicSize.AutoSize = False
        Me.MosaicSize.Bounds = New Rectangle(106, 2, 166, 26)
        Me.MosaicSize.TickStyle = TickStyle.None
        Me.MosaicSize.Minimum = 1
        Me.MosaicSize.Maximum = 10
        Me.Panel24.Bounds = New Rectangle(0, 88, 276, 30)
        Me.Panel24.Controls.AddRange(New Control() {Me.Label15, Me.RenderBlur})
        Me.Label15.Bounds = New Rectangle(6, 6, 100, 18)
        Me.Label15.Text = "Blur"
        Me.RenderBlur.AutoSize = False
        Me.RenderBlur.Bounds = New Rectangle(106, 2, 166, 26)
        Me.RenderBlur.TickStyle = TickStyle.None
        Me.RenderBlur.Minimum = 1
        Me.RenderBlur.Maximum = 10
        Me.Panel20.Bounds = New Rectangle(0, 118, 276, 26)
        Me.Panel20.Controls.AddRange(New Control() {Me.ViewFaceRect, Me.ViewBorderRect, Me.ViewShadowRect})
        Me.ViewFaceRect.Bounds = New Rectangle(6, 2, 86, 22)
        Me.ViewFaceRect.Text = "Face rect"
        Me.ViewBorderRect.Bounds = New Rectangle(92, 2, 90, 22)
        Me.ViewBorderRect.Text = "Border rect"
        Me.ViewShadowRect.Bounds = New Rectangle(182, 2, 94, 22)
        Me.ViewShadowRect.Text = "Shadow rect"
        '
        'PnlExportSettings: Included fonts
        '
        Me.PnlExportSettings.Dock = DockStyle.Top
        Me.PnlExportSettings.Height = 180
        Me.PnlExportSettings.Controls.AddRange(New Control() {Me.ExportSizer, Me.Label16, Me.ExportText, Me.ButFullfont, Me.ButLowercase, Me.ButUppercase, Me.ButNumbers, Me.Button4, Me.Label17, Me.CmbTexturePack})
        Me.ExportSizer.Dock = DockStyle.Top
        Me.ExportSizer.Text = "Included fonts"
        Me.Label16.Bounds = New Rectangle(6, 32, 264, 18)
        Me.Label16.Text = "Characters to export"
        Me.ExportText.Bounds = New Rectangle(6, 52, 264, 56)
        Me.ExportText.Multiline = True
        Me.ButFullfont.Bounds = New Rectangle(6, 112, 50, 24)
        Me.ButFullfont.Text = "Full"
        Me.ButLowercase.Bounds = New Rectangle(59, 112, 50, 24)
        Me.ButLowercase.Text = "a-z"
        Me.ButUppercase.Bounds = New Rectangle(112, 112, 50, 24)
        Me.ButUppercase.Text = "A-Z"
        Me.ButNumbers.Bounds = New Rectangle(165, 112, 50, 24)
        Me.ButNumbers.Text = "0-9"
        Me.Button4.Bounds = New Rectangle(218, 112, 52, 24)
        Me.Button4.Text = "Clear"
        Me.Label17.Bounds = New Rectangle(6, 147, 120, 18)
        Me.Label17.Text = "Texture pack size"
        Me.CmbTexturePack.Bounds = New Rectangle(130, 144, 100, 22)
        Me.CmbTexturePack.DropDownStyle = ComboBoxStyle.DropDownList
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.Add(Me.Status)
        Me.Status.Text = "Ready"
        Me.TimerRender.Enabled = True
        '
        'MainForm
        '
        Me.ClientSize = New Size(960, 680)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Text = "Font Machine"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents NumFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrevText As System.Windows.Forms.TextBox
    Friend WithEvents DrawBorder As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ShadowBlur As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ShadowYOffset As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ShadowXOffset As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents ShadowProjection As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents ShadowStrength As System.Windows.Forms.TrackBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As FontMachine.NewPanel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents ShadowArea As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DropShadow As System.Windows.Forms.CheckBox
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents ShadowSizer As FontMachine.sizer
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents BorderSizer As FontMachine.sizer
    Friend WithEvents TimerRender As System.Windows.Forms.Timer
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents BorderWidth As System.Windows.Forms.TrackBar
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ShadowColor As FontMachine.ColorSelector
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents BorderColor As FontMachine.ColorSelector
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ColorSel1 As FontMachine.ColorSelector
    Friend WithEvents ColorSel2 As FontMachine.ColorSelector
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents GeneralSizer As FontMachine.sizer
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents DrawTextured As System.Windows.Forms.CheckBox
    Friend WithEvents TextureName As System.Windows.Forms.Label
    Friend WithEvents TextureSizer As FontMachine.sizer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TexturePicture As System.Windows.Forms.PictureBox
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents ColBalance As System.Windows.Forms.TrackBar
    Friend WithEvents LblColBalance As System.Windows.Forms.Label
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents InfoTip As System.Windows.Forms.ToolTip
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents MosaicSize As System.Windows.Forms.TrackBar
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents RendererSizer As FontMachine.sizer
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents Panel24 As System.Windows.Forms.Panel

End Class
