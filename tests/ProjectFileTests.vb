''' <summary>
''' Checks that a project file written by SaveProject restores the window's settings through
''' LoadProject. SaveChangedProject moves the settings off their defaults on one window and saves
''' them. Settings turns a window's settings into one string, so two windows compare in a single
''' step. The second test cuts the end off a saved file to check that a shorter file loads what it
''' holds and leaves later settings alone.
''' </summary>
Public Module ProjectFileTests
    ''' <summary>Every setting that a project file holds, as text, read off the window.</summary>
    Private Function Settings(ByVal Form As MainForm) As String
        ' Colours go in as ToArgb numbers so alpha and channels compare by value, and joining with
        ' "|" makes a difference in any one field change the whole string.
        Return String.Join("|", New Object() {Form.PrevText.Text, Form.CmbFont.Text, Form.NumFontSize.Value, Form.ColorSel1.Color.ToArgb, Form.ColorSel2.Color.ToArgb, Form.ColBalance.Value,
            Form.FontBold.Checked, Form.FontItalic.Checked, Form.FontUnderline.Checked, Form.FontStrikeOut.Checked, Form.TextureName.Text, Form.DrawTextured.Checked, Form.TrackBar1.Value,
            Form.DropShadow.Checked, Form.ShadowColor.Color.ToArgb, Form.ShadowArea.Value, Form.ShadowStrength.Value, Form.ShadowYOffset.Value, Form.ShadowXOffset.Value, Form.ShadowBlur.Value,
            Form.ShadowProjection.Value, Form.DrawBorder.Checked, Form.BorderColor.Color.ToArgb, Form.BorderWidth.Value, Form.MosaicSize.Value, Form.RenderBlur.Value, Form.ExportText.Text, Form.CmbRenderStyle.SelectedIndex})
    End Function

    ''' <summary>Changes every setting from its default and saves the project.</summary>
    Private Function SaveChangedProject(ByVal Folder As String, Optional ByRef Saved As String = Nothing) As String
        Dim Form As MainForm = OpenMainForm()
        Dim Texture As String = Path.Combine(Folder, "texture.png")
        Dim Image As New Bitmap(16, 16)
        Graphics.FromImage(Image).Clear(Color.Orange)
        ' The texture is saved next to the project so that TextureName holds the path of a real
        ' image file.
        Image.Save(Texture)
        Form.PrevText.Text = "Saved text"
        Form.CmbFont.SelectedIndex = Form.CmbFont.Items.Count - 1
        Form.NumFontSize.Value = 30
        ' Alpha values below 255 check that transparency is kept, not only the colour channels.
        Form.ColorSel1.Color = Color.FromArgb(200, 10, 20, 30)
        Form.ColorSel2.Color = Color.FromArgb(100, 40, 50, 60)
        Form.ColBalance.Value = 30
        Form.FontBold.Checked = True
        Form.FontItalic.Checked = True
        Form.FontUnderline.Checked = True
        Form.FontStrikeOut.Checked = True
        Form.TexturePicture.BackgroundImage = Image
        Form.TextureName.Text = Texture
        Form.DrawTextured.Checked = True
        Form.TrackBar1.Value = 150
        Form.DropShadow.Checked = True
        Form.ShadowColor.Color = Color.FromArgb(90, 1, 2, 3)
        Form.ShadowArea.Value = 3
        Form.ShadowStrength.Value = 100
        Form.ShadowYOffset.Value = -5
        Form.ShadowXOffset.Value = 7
        Form.ShadowBlur.Value = 2
        Form.ShadowProjection.Value = 4
        Form.DrawBorder.Checked = True
        Form.BorderColor.Color = Color.FromArgb(255, 9, 8, 7)
        Form.BorderWidth.Value = 3
        Form.MosaicSize.Value = 2
        Form.RenderBlur.Value = 3
        Form.ExportText.Text = "abc"
        Form.CmbRenderStyle.SelectedIndex = 3
        Dim FileName As String = Path.Combine(Folder, "design.fmp")
        Form.SaveProject(FileName)
        ' This only proves that at least one field differs from a fresh window; it catches the
        ' case where none of the changes took effect.
        Check(Settings(Form) <> Settings(OpenMainForm()), "the settings were not changed from the defaults")
        Saved = Settings(Form)
        Return FileName
    End Function

    Public Sub SavedProjectLoadsEverySettingBack()
        Dim Saved As String = Nothing
        Dim FileName As String = SaveChangedProject(NewTempFolder(), Saved)
        Dim Fresh As MainForm = OpenMainForm()
        Fresh.LoadProject(FileName)
        Check(Settings(Fresh) = Saved, "loaded " & Settings(Fresh) & " but saved " & Saved)
    End Sub

    Public Sub FileEndingAfterRenderBlurLeavesExportTextAndStyle()
        Dim FileName As String = SaveChangedProject(NewTempFolder())
        ' Drops the export text ("abc": a length byte and three bytes) and the style's Int32.
        Dim Bytes As Byte() = File.ReadAllBytes(FileName)
        File.WriteAllBytes(FileName, Bytes.Take(Bytes.Length - 8).ToArray())
        Dim Fresh As MainForm = OpenMainForm()
        ' Non-default values are set first, so the check can tell "left as it was" apart from
        ' "reset to a default".
        Fresh.ExportText.Text = "kept"
        Fresh.CmbRenderStyle.SelectedIndex = 5
        Fresh.LoadProject(FileName)
        Check(Fresh.ExportText.Text = "kept" And Fresh.CmbRenderStyle.SelectedIndex = 5, "the missing fields were not left as they were")
        ' RenderBlur and DrawBorder lie before the cut, so they show the rest of the file was
        ' still read.
        Check(Fresh.RenderBlur.Value = 3 And Fresh.DrawBorder.Checked, "the fields before them were not loaded")
    End Sub
End Module
