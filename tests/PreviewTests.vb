''' <summary>
''' Checks what the main window draws by changing its controls and reading pixels. The pixels come
''' from the preview panel copied into a bitmap, or from images that RenderFace, RenderBorder and
''' RenderToFile fill. Most tests start from OpenRedTextForm, whose solid red text lets IsRed tell
''' text apart from background and shadow. Those tests then pick a black or white background so that
''' neither colour test can match it. Pixel checks mostly compare counts against thresholds, so
''' small changes in antialiasing or layout do not fail a test.
''' </summary>
Public Module PreviewTests
    Private Function IsRed(ByVal c As Color) As Boolean
        ' The bounds are loose so that antialiased text pixels that are nearly pure red still
        ' count, and the colour's alpha is ignored.
        Return c.R > 200 And c.G < 60 And c.B < 60
    End Function

    Private Function IsLime(ByVal c As Color) As Boolean
        Return c.G > 200 And c.R < 60 And c.B < 60
    End Function

    Private Function PaintPreview(ByVal Form As MainForm) As Bitmap
        ' DrawToBitmap copies what the panel paints at its current size, so the bitmap holds the
        ' chosen background as well as the text.
        Dim Image As New Bitmap(Form.Panel1.Width, Form.Panel1.Height)
        Form.Panel1.DrawToBitmap(Image, New Rectangle(0, 0, Image.Width, Image.Height))
        Return Image
    End Function

    Private Function OpenRedTextForm() As MainForm
        Dim Form As MainForm = OpenMainForm()
        ' Both selectors get the same colour, so the face, which shades from one to the other, is
        ' plain red wherever it is drawn.
        Form.ColorSel1.Color = Color.Red
        Form.ColorSel2.Color = Color.Red
        Return Form
    End Function

    Public Sub PreviewShowsTextInFaceColorsOnChosenBackground()
        Dim Form As MainForm = OpenRedTextForm()
        Form.BlackBackgroundToolStripMenuItem.PerformClick()
        Check(Not Form.TransparentBackgroundToolStripMenuItem.Checked, "two backgrounds are checked")
        Dim Preview As Bitmap = PaintPreview(Form)
        Check(Preview.GetPixel(1, 1).ToArgb = Color.Black.ToArgb, "the background is not black")
        Check(CountPixels(Preview, AddressOf IsRed) > 100, "the text is not drawn in the face colour")
    End Sub

    Public Sub RenderWritesTheTextAloneToAnImageFile()
        Dim Form As MainForm = OpenRedTextForm()
        Dim FileName As String = Path.Combine(NewTempFolder(), "text.png")
        Form.RenderToFile(FileName, 1)
        ' Pump returns once the file exists or after five seconds, so a missing file makes the
        ' Bitmap load below fail instead of the test waiting forever.
        Pump(Function() File.Exists(FileName))
        Dim Saved As New Bitmap(FileName)
        Check(Saved.Size = Form.Panel1.Size, "the image is not the preview's size")
        ' An alpha of zero at the corner means the panel's background is left out of the file and
        ' only the text is written.
        Check(Saved.GetPixel(1, 1).A = 0, "the preview background was saved")
        Check(CountPixels(Saved, AddressOf IsRed) > 100, "the image holds no text")
        Check(Form.Status.Text.Contains(FileName), "the status does not name the file")
    End Sub

    Public Sub FaceIsAVerticalGradientUnlessTextured()
        Dim Form As MainForm = OpenMainForm()
        Form.ColorSel1.Color = Color.Red
        Form.ColorSel2.Color = Color.Blue
        Dim Face As New Bitmap(200, 200)
        Dim Size As RenderedImageSize = Nothing
        Form.RenderFace("H", Face, Size)
        ' RenderFace reports the drawn area through Size, and Upper and Lower are two equal halves
        ' of it. For a height of 41, rows 0 to 19 and 20 to 39 are compared, and the last row is
        ' skipped.
        Dim Upper As New Rectangle(Size.RenderedRect.X, Size.RenderedRect.Y, Size.RenderedRect.Width, Size.RenderedRect.Height \ 2)
        Dim Lower As New Rectangle(Upper.X, Upper.Bottom, Upper.Width, Upper.Height)
        Check(CountPixels(Face, Function(c) c.A = 255 And c.R > c.B, Upper) > 20, "the top is not towards ColorSel1")
        ' Only opaque pixels with more red than blue are counted, and the lower half must have
        ' none, so blue must dominate from the midpoint down.
        Check(CountPixels(Face, Function(c) c.A = 255 And c.R > c.B, Lower) = 0, "the bottom is not towards ColorSel2")

        Dim Texture As New Bitmap(8, 8)
        Graphics.FromImage(Texture).Clear(Color.Lime)
        Form.TexturePicture.BackgroundImage = Texture
        Form.DrawTextured.Checked = True
        Face = New Bitmap(200, 200)
        Form.RenderFace("H", Face, Size)
        ' Every pixel with any alpha must be lime, so even the face's edge pixels are expected to
        ' carry the texture's colour.
        Check(CountPixels(Face, AddressOf IsLime) > 20 And CountPixels(Face, Function(c) c.A > 0 And Not IsLime(c)) = 0, "the texture does not fill the face")
    End Sub

    Public Sub ShadowAppearsOnlyWhenDropShadowIsChecked()
        Dim Form As MainForm = OpenRedTextForm()
        Form.WhiteBackgroundToolStripMenuItem.PerformClick()
        Form.ShadowColor.Color = Color.Lime
        Form.ShadowStrength.Value = 255
        Form.ShadowArea.Value = 1
        Check(CountPixels(PaintPreview(Form), AddressOf IsLime) = 0, "a shadow is drawn while DropShadow is unchecked")
        Form.DropShadow.Checked = True
        Check(CountPixels(PaintPreview(Form), AddressOf IsLime) > 100, "no shadow is drawn while DropShadow is checked")
    End Sub

    Public Sub BorderWidthWidensTheBorderRectangle()
        Dim Form As MainForm = OpenMainForm()
        Dim Narrow As RenderedImageSize = Nothing
        Dim Wide As RenderedImageSize = Nothing
        Form.BorderWidth.Value = 1
        Form.RenderBorder("A", New Bitmap(200, 200), Narrow)
        Form.BorderWidth.Value = 4
        Form.RenderBorder("A", New Bitmap(200, 200), Wide)
        ' Going from width 1 to width 4 adds 3 on each side, so both dimensions grow by 2 × 3 = 6.
        Check(Wide.RenderedRect.Width - Narrow.RenderedRect.Width = 6 And Wide.RenderedRect.Height - Narrow.RenderedRect.Height = 6, "the rectangle does not grow by the width on each side")
        Check(Wide.DrawingOffset = New Point(-4, -4), "the offset is not the border width")
    End Sub

    Public Sub StyleBoxesChangeThePreviewFont()
        Dim Form As MainForm = OpenMainForm()
        Dim Before As Font = Form.Panel1.Font
        Form.FontBold.Checked = True
        Form.FontItalic.Checked = True
        Check(Form.Panel1.Font.Bold And Form.Panel1.Font.Italic, "the style boxes do not reach the font")
        Check(Form.Panel1.Font.Name = Before.Name And Form.Panel1.Font.Size = Before.Size, "the family or size changed")
        Form.FontBold.Checked = False
        Check(Not Form.Panel1.Font.Bold And Form.Panel1.Font.Italic, "unticking Bold does not clear it alone")
    End Sub

    Public Sub MosaicPixelatesThePreview()
        Dim Form As MainForm = OpenRedTextForm()
        Form.WhiteBackgroundToolStripMenuItem.PerformClick()
        Dim Sharp As Bitmap = PaintPreview(Form)
        Form.MosaicSize.Value = 8
        Dim Blocky As Bitmap = PaintPreview(Form)
        ' The mosaic must cut the edge columns to under a quarter: if the sharp preview has 120,
        ' the blocky one needs fewer than 30.
        Check(Edges(Blocky) * 4 < Edges(Sharp), "the mosaic does not pixelate the text")
    End Sub

    ''' <summary>Counts the columns where some pixel differs from its right-hand neighbour.</summary>
    Private Function Edges(ByVal Image As Bitmap) As Integer
        Dim Count As Integer = 0
        For x As Integer = 0 To Image.Width - 2
            For y As Integer = 0 To Image.Height - 1
                If Image.GetPixel(x, y) <> Image.GetPixel(x + 1, y) Then
                    Count += 1
                    ' Leaving the inner loop at the first difference counts each column once,
                    ' however many rows differ there.
                    Exit For
                End If
            Next
        Next
        Return Count
    End Function
End Module
