' Builds the live preview of styled text and the controls that drive it. Most control events call
' Render, which invalidates Panel1. Panel1_Paint then draws up to three layers (shadow, border,
' face) through RenderLayer, which picks RenderShadow, RenderBorder or RenderFace and then applies
' DoBlur for mosaic and blur. Each render function centres the text in its bitmap and fills a
' RenderedImageSize with the painted region; DoBlur works inside that region and the outline
' options draw it. The doingDraw and RenderPending flags are shared by Render, Panel1_Paint and
' TimerRender_Tick: a request that arrives during a paint, as can happen when the render loops
' call Application.DoEvents, is held until the timer sees the paint has ended, and RenderToFile
' only stores NextSave, NextFile and NextFormat for the next paint to write.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the font list, the render styles (in the order GetTextRenderMode reads them) and the
    ''' page sizes, and starts with a font, size and text so that the preview has something to show.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Sistema_Fuente
        ' Created here because DoBlur assigns Dbg's BackgroundImage on every pass.
        Dbg = New Debugform
        ' Maps each family name to a 16-pixel Font used only to draw that family's entry in
        ' CmbFont; CmbFont_DrawItem looks the fonts up by the item string.
        Fonts = New Hashtable
        For Each Family As FontFamily In FontFamily.Families
            ' Added before the Font is built, so a family whose Font fails still appears in the
            ' list.
            CmbFont.Items.Add(Family.Name)
            ' A family without a regular style cannot build a Font; its item is then drawn in the
            ' combo's own font.
            Try
                Fonts(Family.Name) = New Font(Family, 16, FontStyle.Regular, GraphicsUnit.Pixel)
            Catch
            End Try
        Next
        CmbRenderStyle.Items.AddRange(New Object() {"Antialias grid fit", "ClearType grid fit", "Single bit per pixel grid fit", "Antialias", "ClearType", "System default", "Single bit per pixel"})
        ' Index 0 gives AntiAliasGridFit, the same hint Case Else returns when nothing is
        ' selected.
        CmbRenderStyle.SelectedIndex = 0
        CmbTexturePack.Items.AddRange(New Object() {256, 512, 1024, 2048})
        ' Index 1 starts the list at 512.
        CmbTexturePack.SelectedIndex = 1
        ' The size comes from NumFontSize in pixels, the same unit every later rebuild of
        ' Panel1.Font uses, so Panel1.Font.Size can be passed straight back into the Font
        ' constructor.
        Panel1.Font = New Font(FontFamily.GenericSansSerif, Convert.ToSingle(NumFontSize.Value), FontStyle.Regular, GraphicsUnit.Pixel)
        ' Selecting the family's name raises CmbFont_SelectedIndexChanged, which rebuilds
        ' Panel1.Font from that name.
        CmbFont.SelectedItem = Panel1.Font.FontFamily.Name
        ' Setting the text raises PrevText_TextChanged, which requests the first render.
        PrevText.Text = "Font Machine"
    End Sub

    ''' <summary>
    ''' Shrinks membitmap by narrower and stretches it back, so each reduced pixel spreads over a
    ''' narrower-by-narrower block: with HighQualityBicubic this blurs, with NearestNeighbor it
    ''' makes a mosaic. Example: a 200x100 bitmap with narrower 4 passes through a 50x25 copy. When
    ''' Rendersize is given, only Rendersize.RenderedRect is reduced and then drawn back at its own
    ''' X and Y. membitmap is changed in place.
    ''' </summary>
    Private Sub DoBlur(ByRef membitmap As Bitmap, ByVal narrower As Integer, Optional ByVal Mode As InterpolationMode = InterpolationMode.HighQualityBicubic, Optional ByVal Rendersize As RenderedImageSize = Nothing)
        Dim g As Graphics
        Dim bbmp As Bitmap
        If Rendersize Is Nothing = True Then
            ' CInt rounds the quotient, so sizes that do not divide evenly come back slightly
            ' different: 101/4 = 25.25 gives 25 pixels, which are redrawn 100 wide.
            bbmp = New Bitmap(CInt(membitmap.Width / narrower), CInt(membitmap.Height / narrower))
        Else
            ' A rectangle whose reduced width or height rounds to 0, e.g. 3 wide with narrower 8
            ' (0.375 gives 0), makes the Bitmap constructor throw; the sub then returns with
            ' membitmap untouched.
            Try
                bbmp = New Bitmap(CInt(Rendersize.RenderedRect.Width / narrower), CInt(Rendersize.RenderedRect.Height / narrower))
            Catch
                Exit Sub
            End Try

        End If

        g = Graphics.FromImage(bbmp)
        ' The reduced copy starts transparent, so areas without text keep zero alpha through the
        ' scaling.
        g.Clear(Color.Transparent)
        g.InterpolationMode = Mode
        If Rendersize Is Nothing = True Then
            g.DrawImage(membitmap, 0, 0, CInt(membitmap.Width / narrower), CInt(membitmap.Height / narrower))
        Else
            Try
                ' This overload takes RenderedRect out of the full-size layer as the source and
                ' fits it into the whole reduced bitmap.
                g.DrawImage(membitmap, New Rectangle(0, 0, bbmp.Width, bbmp.Height), Rendersize.RenderedRect, GraphicsUnit.Pixel)
            Catch
                g.Dispose()
                Exit Sub
            End Try

        End If

        ' bbmp is handed to Dbg as its background and is not disposed here, since Dbg still holds
        ' it.
        Dbg.BackgroundImage = bbmp
        g.Dispose()
        g = Graphics.FromImage(membitmap)
        ' The whole layer is cleared before the reduced copy is drawn back; with Rendersize only
        ' the RenderedRect area is refilled, so anything outside it is dropped.
        g.Clear(Color.Transparent)
        g.InterpolationMode = Mode
        If Rendersize Is Nothing = True Then
            ' Drawn at bbmp's size times narrower, e.g. 50x25 back to 200x100; this enlargement is
            ' where the interpolation mode shapes the result.
            g.DrawImage(bbmp, 0, 0, (bbmp.Width * narrower), (bbmp.Height * narrower))
        Else
            Try
                g.DrawImage(bbmp, Rendersize.RenderedRect.X, Rendersize.RenderedRect.Y, (bbmp.Width * narrower), (bbmp.Height * narrower))
            Catch
                g.Dispose()
                Exit Sub
            End Try

        End If

        g.Dispose()
    End Sub
    ''' <summary>
    ''' Averages each channel, alpha included. VB's / gives a Double, and assigning it to Integer
    ''' rounds .5 to even: 255 and 0 give 127.5, which becomes 128, while 1 and 0 give 0.5, which
    ''' becomes 0. RenderFace uses the result as the middle stop of its gradient.
    ''' </summary>
    Function MixColors(ByVal Col As Color, ByVal col2 As Color) As Color
        Dim ca As Integer = (CInt(Col.A) + col2.A) / 2
        Dim cr As Integer = (CInt(Col.R) + col2.R) / 2
        Dim cg As Integer = (CInt(Col.G) + col2.G) / 2
        Dim cb As Integer = (CInt(Col.B) + col2.B) / 2
        Return Color.FromArgb(ca, cr, cg, cb)

    End Function
    ''' <summary>
    ''' Owner-draw handler: each row shows the family name in its own face, followed by the name
    ''' again in grey in the combo's font, with a blue gradient on the highlighted row and a white
    ''' one elsewhere. The Static LastIndex and LastBounds keep their values between calls and hold
    ''' the row highlighted last time, so that when the highlight moves, the old row is repainted
    ''' plain from here.
    ''' </summary>
    Private Sub CmbFont_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CmbFont.DrawItem
        Static LastIndex As Integer = -1
        Static LastBounds As Rectangle
        ' Holds a measured name width; the grey copy of the name starts that far to the right.
        Dim MeasureLast As Integer

        Dim SelectionBrush As LinearGradientBrush

        Dim fr As Font = Nothing
        e.Graphics.TextRenderingHint = TextRenderingHint.AntiAlias
        If e.Index >= 0 Then
            ' Falls back to the combo's own font for families with no entry in Fonts.
            fr = CmbFont.Font
            Try
                ' Fonts keys are the family-name strings added in MainForm_Load, so the item
                ' itself serves as the key.
                If Fonts.Contains(CmbFont.Items(e.Index)) Then
                    fr = DirectCast(Fonts(CmbFont.Items(e.Index)), Font)
                End If
            Catch
            End Try
            Dim szi As SizeF = e.Graphics.MeasureString(CmbFont.Items(e.Index).ToString, fr)
            MeasureLast = szi.Width
        End If
        If e.Index = CmbFont.SelectedIndex Then
            SelectionBrush = New LinearGradientBrush(New Point(0, e.Bounds.Y), New Point(0, e.Bounds.Y + e.Bounds.Height + 1), SystemColors.GradientActiveCaption, SystemColors.Menu)
            ' Runs only when the highlight has moved to another row; a repeat paint of the same
            ' row skips the old-row cleanup and the tooltip.
            If LastIndex <> e.Index Then

                ' Structure comparison of the rectangles: when the new row lies elsewhere, the old
                ' row's area is wiped with the plain white gradient.
                If LastBounds <> e.Bounds Then
                    Dim PlainBrush As New LinearGradientBrush(New Point(0, e.Bounds.Y), New Point(0, e.Bounds.Y + e.Bounds.Height + 1), Color.White, Color.WhiteSmoke)
                    e.Graphics.FillRectangle(PlainBrush, LastBounds)
                    PlainBrush.Dispose()
                End If
                If LastIndex <> -1 Then
                    Dim prevfr As Font = CmbFont.Font
                    Try
                        If Fonts.Contains(CmbFont.Items(LastIndex)) Then
                            prevfr = DirectCast(Fonts(CmbFont.Items(LastIndex)), Font)
                        End If
                    Catch
                    End Try
                    Dim sz As SizeF = e.Graphics.MeasureString(CmbFont.Items(LastIndex).ToString, prevfr)
                    MeasureLast = sz.Width
                    e.Graphics.TextRenderingHint = TextRenderingHint.AntiAlias
                    ' Redraws the old row's name, and after it the grey copy, inside LastBounds,
                    ' in the same way as the current row is drawn further down.
                    e.Graphics.DrawString(CmbFont.Items(LastIndex).ToString, prevfr, SystemBrushes.WindowText, LastBounds)
                    Dim rc As Rectangle = LastBounds
                    rc.X += MeasureLast
                    rc.Width = rc.Width - MeasureLast
                    e.Graphics.TextRenderingHint = TextRenderingHint.SystemDefault
                    Dim PrevGreyBrush As New SolidBrush(Color.FromArgb(255, 100, 100, 100))
                    e.Graphics.DrawString("  (" & CmbFont.Items(LastIndex) & ")", CmbFont.Font, PrevGreyBrush, rc)
                    PrevGreyBrush.Dispose()
                End If
                ' Remembers this row and its bounds for the next time the highlight moves.
                LastIndex = e.Index
                LastBounds = e.Bounds


                ' Invalidate(True) repaints the combo and its child controls, so its rows are
                ' drawn again with the new highlight.
                CmbFont.Invalidate(True)


                ' While the list is open, the preview text is hidden and shown again for the new
                ' row: offset by the combo's width to sit beside the list, at the row's Y plus 25.
                If CmbFont.DroppedDown = True Then
                    FontTip.Hide(CmbFont)
                    FontTip.Show(PrevText.Text, CmbFont, New Point(e.Bounds.X + CmbFont.Width, e.Bounds.Y + 25))

                End If
            End If

        Else
            SelectionBrush = New LinearGradientBrush(New Point(0, e.Bounds.Y), New Point(0, e.Bounds.Y + e.Bounds.Height + 1), Color.White, Color.WhiteSmoke)
        End If

        ' The background goes down first; the names are drawn over it below.
        e.Graphics.FillRectangle(SelectionBrush, e.Bounds)
        SelectionBrush.Dispose()
        e.DrawFocusRectangle()
        ' Only the highlighted row is remembered; any other row would be repainted by mistake.
        If e.Index = CmbFont.SelectedIndex Then LastIndex = e.Index
        e.DrawFocusRectangle()
        If e.Index >= 0 Then
            e.Graphics.TextRenderingHint = TextRenderingHint.AntiAlias
            ' Drawing into e.Bounds clips the name at the row's edges.
            e.Graphics.DrawString(CmbFont.Items(e.Index).ToString, fr, SystemBrushes.WindowText, e.Bounds)
            Dim rc As Rectangle = e.Bounds
            rc.X += MeasureLast
            rc.Width = rc.Width - MeasureLast
            ' The grey copy uses SystemDefault rather than the antialiasing used for the name.
            e.Graphics.TextRenderingHint = TextRenderingHint.SystemDefault
            Dim GreyBrush As New SolidBrush(Color.FromArgb(255, 100, 100, 100))
            e.Graphics.DrawString("  (" & CmbFont.Items(e.Index) & ")", CmbFont.Font, GreyBrush, rc)
            GreyBrush.Dispose()
        End If

    End Sub

    Private Sub CmbFont_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFont.DropDownClosed
        ' Removes the preview tooltip that CmbFont_DrawItem shows while the list is open.
        FontTip.Hide(CmbFont)
    End Sub
    Private Sub CmbFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFont.SelectedIndexChanged
        Try
            ' Keeps the current size and style; a family that cannot build a font in that style
            ' throws, which is reported by MsgBox, and Panel1.Font stays as it was.
            Panel1.Font = New Font(CStr(CmbFont.SelectedItem), Panel1.Font.Size, Panel1.Font.Style, GraphicsUnit.Pixel)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub NumFontSize_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumFontSize.ValueChanged
        Try
            Panel1.Font = New Font(Panel1.Font.FontFamily.Name, Convert.ToSingle(NumFontSize.Value), Panel1.Font.Style, GraphicsUnit.Pixel)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub PrevText_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PrevText.TextChanged
        Render()

    End Sub
    ''' <summary>
    ''' Renders the text once into a small temporary bitmap, then stamps that bitmap at every offset
    ''' from -ShadowArea to +ShadowArea on both axes around the shifted centre, so (2n+1)^2
    ''' translucent copies build up a soft shape; a ShadowBlur above 1 then blurs the painted
    ''' region. ImageBitmap is drawn into in place and also returned. RenderSize is created if it is
    ''' Nothing and set to the area the shadow can cover.
    ''' </summary>
    Public Function RenderShadow(ByVal Text As String, ByRef ImageBitmap As Bitmap, ByRef RenderSize As RenderedImageSize, Optional ByVal BackgroundRendering As Boolean = False) As Bitmap
        Dim imgGraphics As Graphics = Graphics.FromImage(ImageBitmap)
        ' Starts at the bitmap centre; half the text size is subtracted below so that the text is
        ' centred.
        Dim tx1 As Single = ImageBitmap.Width / 2
        Dim ty1 As Single = ImageBitmap.Height / 2
        imgGraphics.TextRenderingHint = GetTextRenderMode()
        'Measure String.
        Dim sizf As New SizeF(5000, 5000)
        Dim tm1 As SizeF = imgGraphics.MeasureString(Text, Panel1.Font, sizf)
        tx1 -= tm1.Width / 2
        ty1 -= tm1.Height / 2
        ' Each copy gets alpha ShadowStrength / ShadowArea, so the overlapping copies add up
        ' towards the strength: strength 200 with area 4 gives alpha 50 on each of 81 copies. CInt
        ' rounds the quotient.
        Dim scb As New SolidBrush(Color.FromArgb(CInt(ShadowStrength.Value / ShadowArea.Value), ShadowColor.Color.R, ShadowColor.Color.G, ShadowColor.Color.B))
        Dim sx As Integer = ShadowXOffset.Value
        Dim sy As Integer = ShadowYOffset.Value
        ' A separate copy of Panel1.Font, disposed below once the stamp is drawn.
        Dim fr As New Font(Panel1.Font.FontFamily.Name, Panel1.Font.Size, Panel1.Font.Style, GraphicsUnit.Pixel)
        Dim bbox As Integer = ShadowArea.Value
        ' One pixel larger than the measured size, so rounding does not clip the last column or
        ' row of the text.
        Dim tbmp As New Bitmap(CInt(tm1.Width + 1), CInt(tm1.Height + 1), Imaging.PixelFormat.Format32bppArgb)
        Dim tg As Graphics = Graphics.FromImage(tbmp)
        tg.TextRenderingHint = GetTextRenderMode()
        ' Drawn at 0,0 of tbmp; placement happens when tbmp is stamped at tx1 and ty1 plus the
        ' offsets.
        tg.DrawString(Text, fr, scb, 0, 0)
        imgGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        Dim a As Integer
        Dim b As Integer
        Dim w As Integer = 0
        ' With ShadowArea 2 this gives 25 stamps, from (-2,-2) to (2,2), each also moved by the X
        ' and Y offsets.
        For a = -bbox To bbox
            For b = -bbox To bbox
                imgGraphics.DrawImage(tbmp, tx1 + sx + a, ty1 + sy + b)
                w += 1
                ' Every 20 stamps the message queue is pumped so the window stays responsive;
                ' events handled here can reach Render while doingDraw is True.
                If w = 20 Then
                    Application.DoEvents()
                    w = 0
                End If
                ' In background rendering w is reset on every stamp, so it never reaches 20 and
                ' DoEvents is never called.
                If BackgroundRendering = True Then
                    w = 0
                End If
            Next
        Next


        tg.Dispose()
        tbmp.Dispose()
        fr.Dispose()
        scb.Dispose()
        If RenderSize Is Nothing = True Then
            RenderSize = New RenderedImageSize
        End If
        ' Offset of the shadow's area from the face's origin: X offset 3, area 2 and blur 4 give 3
        ' - 2 - 4 = -3.
        RenderSize.DrawingOffset.X = ShadowXOffset.Value - ShadowArea.Value - ShadowBlur.Value
        RenderSize.DrawingOffset.Y = ShadowYOffset.Value - ShadowArea.Value - ShadowBlur.Value
        ' The rectangle grows by area and blur on each side. Example: tx1 100, area 2, blur 4 and
        ' offset 3 give X = 97; a text width of 60 gives Width = 60 + 4 + 8 + 1 = 73.
        RenderSize.RenderedRect.X = CInt(tx1 - ShadowArea.Value - ShadowBlur.Value + ShadowXOffset.Value)
        RenderSize.RenderedRect.Y = CInt(ty1 - ShadowArea.Value - ShadowBlur.Value + ShadowYOffset.Value)
        RenderSize.RenderedRect.Width = CInt(tm1.Width + (ShadowArea.Value * 2) + (ShadowBlur.Value * 2) + 1)
        RenderSize.RenderedRect.Height = CInt(tm1.Height + (ShadowArea.Value * 2) + (ShadowBlur.Value * 2))

        ' A factor of 1 would shrink and redraw at the same size, so only values above 1 call
        ' DoBlur.
        If ShadowBlur.Value > 1 Then
            ' DoBlur works inside RenderSize.RenderedRect, which is why the rectangle is filled in
            ' first.
            DoBlur(ImageBitmap, ShadowBlur.Value, InterpolationMode.HighQualityBicubic, RenderSize)

        End If
        imgGraphics.Dispose()
        Return ImageBitmap

    End Function
    Private Function GetTextRenderMode() As TextRenderingHint
        ' Maps the combo's position to a hint; Case Else also covers -1, when nothing is selected.
        Select Case CmbRenderStyle.SelectedIndex
            Case 0
                Return TextRenderingHint.AntiAliasGridFit
            Case 1
                Return TextRenderingHint.ClearTypeGridFit
            Case 2
                Return TextRenderingHint.SingleBitPerPixelGridFit
            Case 3
                Return TextRenderingHint.AntiAlias
            Case 4
                Return TextRenderingHint.ClearTypeGridFit
            Case 5
                Return TextRenderingHint.SystemDefault
            Case 6
                Return TextRenderingHint.SingleBitPerPixel
            Case Else
                Return TextRenderingHint.AntiAliasGridFit
        End Select

    End Function
    Private Sub DropShadow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DropShadow.CheckedChanged
        Render()

    End Sub
    Private Sub Border_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DrawBorder.CheckedChanged
        Render()
    End Sub
    ''' <summary>
    ''' Draws the outline by drawing the text in BorderColor at every offset from -BorderWidth to
    ''' +BorderWidth on both axes around the centred position, a filled square of (2n+1)^2 copies:
    ''' 25 for width 2. In the preview the face layer is drawn later on top and covers the centre,
    ''' leaving the border visible around it. RenderSize is created if it is Nothing and set to the
    ''' text box grown by the width on each side.
    ''' </summary>
    Public Function RenderBorder(ByVal Text As String, ByRef ImageBitmap As Bitmap, ByRef RenderSize As RenderedImageSize, Optional ByVal BackgroundRendering As Boolean = False) As Bitmap
        Dim imgGraphics As Graphics = Graphics.FromImage(ImageBitmap)
        Dim tx1 As Single = ImageBitmap.Width / 2
        Dim ty1 As Single = ImageBitmap.Height / 2
        imgGraphics.TextRenderingHint = GetTextRenderMode()
        'Measure String.
        Dim sizef As New SizeF(5000, 5000)
        Dim tm1 As SizeF = imgGraphics.MeasureString(Text, Panel1.Font, sizef)
        tx1 -= tm1.Width / 2
        ty1 -= tm1.Height / 2

        Dim size As Integer = BorderWidth.Value
        Dim scb As New SolidBrush(BorderColor.Color)

        Dim w As Integer = 0
        For a = -size To size
            For b = -size To size
                ' Unlike RenderShadow, each copy is drawn directly with DrawString in Panel1.Font,
                ' with no temporary bitmap.
                imgGraphics.DrawString(Text, Panel1.Font, scb, tx1 + a, ty1 + b)
                w += 1
                ' Same DoEvents pacing, and the same background-rendering rule, as in
                ' RenderShadow.
                If w = 20 Then
                    Application.DoEvents()
                    w = 0
                End If
                If BackgroundRendering = True Then
                    w = 0
                End If
            Next
        Next
        If RenderSize Is Nothing = True Then
            RenderSize = New RenderedImageSize
        End If

        RenderSize.DrawingOffset.X = -size
        RenderSize.DrawingOffset.Y = -size

        ' The Single position is rounded into the rectangle's Integer fields: tx1 120.4 with width
        ' 2 gives X 118.
        RenderSize.RenderedRect.X = tx1 + RenderSize.DrawingOffset.X
        RenderSize.RenderedRect.Y = ty1 + RenderSize.DrawingOffset.Y
        ' A width of 60 with border 2 gives 65: the text, 2 pixels on each side and one extra
        ' column; the height gets no extra row.
        RenderSize.RenderedRect.Width = CInt(tm1.Width + (size * 2)) + 1
        RenderSize.RenderedRect.Height = CInt(tm1.Height + (size * 2))
        scb.Dispose()
        imgGraphics.Dispose()
        Return ImageBitmap
    End Function
    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        ' Layers are sized from Panel1.Size, so a new size needs a new render.
        Render()

    End Sub
    Private Sub ShadowProjection_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowProjection.Scroll
        ' The tooltip shows the current value while the slider is dragged, as in the scroll
        ' handlers below.
        InfoTip.SetToolTip(ShadowProjection, "Shadow projection:" & ShadowProjection.Value)
        InfoTip.Active = True
        Render()

    End Sub
    Private Sub ShadowBlur_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowBlur.Scroll
        InfoTip.SetToolTip(ShadowBlur, "Shadow blur:" & ShadowBlur.Value)
        InfoTip.Active = True
        Render()

    End Sub

    Private Sub ShadowYOffset_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowYOffset.Scroll
        InfoTip.SetToolTip(ShadowYOffset, "Y Offset:" & ShadowYOffset.Value & " pix.")
        InfoTip.Active = True
        Render()

    End Sub

    Private Sub ShadowXOffset_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowXOffset.Scroll
        InfoTip.SetToolTip(ShadowXOffset, "X Offset:" & ShadowXOffset.Value & " pix.")
        InfoTip.Active = True
        Render()

    End Sub

    Private Sub ShadowStrength_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowStrength.Scroll
        InfoTip.SetToolTip(ShadowStrength, "Shadow strength:" & ShadowStrength.Value)
        InfoTip.Active = True
        Render()

    End Sub

    Private Sub ShadowArea_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowArea.Scroll
        InfoTip.SetToolTip(ShadowArea, "Area iterations:" & ShadowArea.Value)
        InfoTip.Active = True

        Render()

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub Col1Color_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)

    End Sub

    Private Sub TimerRender_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerRender.Tick
        ' Picks up a render that was requested during a paint, and keeps waiting while doingDraw
        ' is still True.
        If RenderPending Then
            If doingDraw = False Then
                RenderPending = False
                ' Refresh paints at once rather than queueing another invalidation.
                Panel1.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Invalidating the whole client area queues Panel1_Paint; while a paint is running (doingDraw
    ''' True), the request is held in RenderPending for TimerRender_Tick instead.
    ''' </summary>
    Private Sub Render()
        If doingDraw = False Then

            Dim r As New Rectangle(0, 0, Panel1.Width, Panel1.Height)
            Panel1.Invalidate(New Region(r))
        Else
            RenderPending = True
        End If
    End Sub

    Private Sub BorderWidth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BorderWidth.ValueChanged

        ' Renders on every value change from any source; BorderWidth_Scroll only updates the
        ' tooltip.
        Render()

    End Sub

    Private Sub Shadowcolor_colorChanged(ByVal OldColor As System.Drawing.Color, ByVal NewColor As System.Drawing.Color) Handles ShadowColor.colorChanged
        Render()

    End Sub

    Private Sub BorderColor_colorChanged(ByVal OldColor As System.Drawing.Color, ByVal NewColor As System.Drawing.Color) Handles BorderColor.colorChanged
        Render()

    End Sub

    ''' <summary>
    ''' One handler serves both gradient colours of the face.
    ''' </summary>
    Private Sub ColorSel1_colorChanged(ByVal OldColor As System.Drawing.Color, ByVal NewColor As System.Drawing.Color) Handles ColorSel1.colorChanged, ColorSel2.colorChanged
        Render()

    End Sub

    ''' <summary>
    ''' Loads the chosen image as the texture and turns textured drawing on. Checking DrawTextured
    ''' raises its CheckedChanged, which renders; when it is already checked, Render is called
    ''' directly, so each path renders once.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Known suported bitmaps|*.bmp;*.gif;*.png;*.jpg;*.tiff;*.jpeg;*.ico|All files|*.*"
        ofd.Title = "Select the file to load as a texture"
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            TexturePicture.BackgroundImage = Bitmap.FromFile(ofd.FileName)
            ' The path is kept because TrackBar1_Scroll reloads the original image from it for
            ' each zoom.
            TextureName.Text = ofd.FileName
            If DrawTextured.Checked = False Then
                DrawTextured.Checked = True
            Else
                Render()
            End If
        End If

    End Sub

    Private Sub DrawTextured_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DrawTextured.CheckedChanged
        ' Textured drawing needs an image; without one the box is unchecked again, which raises
        ' this handler once more, and that second call renders.
        If DrawTextured.Checked = True And TexturePicture.BackgroundImage Is Nothing = True Then
            DrawTextured.Checked = False
        Else
            Render()
        End If

    End Sub

    Private Sub ColBalance_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ColBalance.Scroll
        ' When called with sender Nothing, only the render runs.
        If sender Is Nothing = False Then
            InfoTip.SetToolTip(sender, "Color Balance: " & ColBalance.Value)
            InfoTip.Active = True
        End If
        Render()
    End Sub

    ''' <summary>
    ''' Rescales the texture from its file to TrackBar1 percent: 150 turns a 400x300 image into
    ''' 600x450. Loading from the file each time means every zoom starts from the original, not from
    ''' an earlier zoomed copy. Values under 10 are raised to 10%.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.Scroll
        If TexturePicture.BackgroundImage Is Nothing = False Then
            InfoTip.SetToolTip(TrackBar1, "Zoom: " & TrackBar1.Value & "%")
            InfoTip.Active = True

            Dim szbmp As Bitmap = Bitmap.FromFile(TextureName.Text)
            Dim zoom As Single = (TrackBar1.Value / 100)
            Dim ns As New Point(0, 0)
            If zoom < 0.1 Then
                zoom = 0.1
            End If
            ns.X = CInt(szbmp.Width * zoom)
            ns.Y = CInt(szbmp.Height * zoom)
            Dim nbmp As New Bitmap(ns.X, ns.Y)
            Dim g As Graphics = Graphics.FromImage(nbmp)
            g.InterpolationMode = InterpolationMode.Low
            g.SmoothingMode = SmoothingMode.HighQuality
            ' Drawn one pixel past the new bitmap's size on each axis; the part outside the bitmap
            ' is clipped.
            g.DrawImage(szbmp, 0, 0, ns.X + 1, ns.Y + 1)
            g.Dispose()
            szbmp.Dispose()
            ' The image that is replaced is released too: the first one was loaded from the file.
            Dim Replaced As Image = TexturePicture.BackgroundImage
            TexturePicture.BackgroundImage = nbmp
            Replaced.Dispose()
            Render()
        Else
            ' Without a texture, the slider snaps back to 100%.
            TrackBar1.Value = 100
        End If
    End Sub

    Private Sub BorderWidth_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles BorderWidth.Scroll
        ' Only the tooltip is updated here; rendering is left to BorderWidth_ValueChanged.
        InfoTip.SetToolTip(BorderWidth, "Border width: " & BorderWidth.Value)
        InfoTip.Active = True
    End Sub

    Private Sub MosaicSize_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles MosaicSize.Scroll
        ' The value is DoBlur's factor with NearestNeighbor in RenderLayer: 4 makes blocks of 4x4
        ' pixels.
        InfoTip.SetToolTip(MosaicSize, "Pixel size: 1:" & MosaicSize.Value)
        InfoTip.Active = True
        Render()
    End Sub

    Private Sub RenderBlur_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles RenderBlur.Scroll
        ' The value is DoBlur's factor with HighQualityBicubic, applied after the mosaic.
        InfoTip.SetToolTip(RenderBlur, "Post-Render blur: " & RenderBlur.Value)
        InfoTip.Active = True
        Render()

    End Sub

    Private Sub GeneralToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GeneralToolStripMenuItem.Click
        ' Expands the section if it is collapsed and scrolls its container into view in
        ' SplitContainer1's left pane; the four handlers below do the same for their own sections.
        If GeneralSizer.Expanded = False Then
            GeneralSizer.Expanded = True
        End If
        SplitContainer1.Panel1.ScrollControlIntoView(GeneralSizer.Parent)
    End Sub

    Private Sub TextureToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TextureToolStripMenuItem.Click
        If TextureSizer.Expanded = False Then
            TextureSizer.Expanded = True
        End If
        SplitContainer1.Panel1.ScrollControlIntoView(TextureSizer.Parent)
    End Sub

    Private Sub ShadowsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShadowsToolStripMenuItem.Click
        If ShadowSizer.Expanded = False Then
            ShadowSizer.Expanded = True
        End If
        SplitContainer1.Panel1.ScrollControlIntoView(ShadowSizer.Parent)
    End Sub

    Private Sub BorderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BorderToolStripMenuItem.Click
        If BorderSizer.Expanded = False Then
            BorderSizer.Expanded = True
        End If
        SplitContainer1.Panel1.ScrollControlIntoView(BorderSizer.Parent)
    End Sub

    Private Sub RendererToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RendererToolStripMenuItem.Click
        If RendererSizer.Expanded = False Then
            RendererSizer.Expanded = True
        End If
        SplitContainer1.Panel1.ScrollControlIntoView(RendererSizer.Parent)
    End Sub

    Private Sub RenderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RenderToolStripMenuItem.Click
        ' When isdemo is True, saving is refused and no dialog opens.
        If isdemo = True Then
            MsgBox("Not available on the DEMO version")
            Exit Sub
        End If
        Dim dlg As New SaveFileDialog
        dlg.Filter = "PNG file|*.png|BMP file|*.bmp|EMF file|*.emf|Exif format|*.exif|GIF file|*.gif|Icon file|*.ico|Jpeg file|*.jpg|TIFF file|*.tiff|WMF file|*.wmf"
        dlg.ShowDialog()
        ' Cancelling leaves FileName empty, and nothing happens.
        If dlg.FileName <> "" Then RenderToFile(dlg.FileName, dlg.FilterIndex)
    End Sub

    ''' <summary>
    ''' Nothing is written here: the request is stored in NextSave, NextFile and NextFormat, and a
    ''' render is queued; Panel1_Paint saves the image.
    ''' </summary>
    Friend Sub RenderToFile(ByVal FileName As String, ByVal FilterIndex As Integer)
        NextSave = True
        NextFile = FileName
        ' FilterIndex is 1-based and follows the order of the filter list in
        ' RenderToolStripMenuItem_Click; any other index leaves NextFormat at its previous value.
        Select Case FilterIndex
            Case 1
                NextFormat = Drawing.Imaging.ImageFormat.Png
            Case 2
                NextFormat = Drawing.Imaging.ImageFormat.Bmp
            Case 3
                NextFormat = Drawing.Imaging.ImageFormat.Emf
            Case 4
                NextFormat = Drawing.Imaging.ImageFormat.Exif
            Case 5
                NextFormat = Drawing.Imaging.ImageFormat.Gif
            Case 6
                NextFormat = Drawing.Imaging.ImageFormat.Icon
            Case 7
                NextFormat = Drawing.Imaging.ImageFormat.Jpeg
            Case 8
                NextFormat = Drawing.Imaging.ImageFormat.Tiff
            Case 9
                NextFormat = Drawing.Imaging.ImageFormat.Wmf
        End Select
        ' The paint that this queues is what writes the file.
        Render()
    End Sub

    ''' <summary>
    ''' Draws the preview: the background chosen in the Preview menu, then the shadow, border and
    ''' face layers, each rendered into a transparent bitmap the size of Panel1, then the outlines
    ''' asked for. A pending Render request also writes the layers alone to NextFile.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
        ' Set first, so any Render raised through DoEvents while the layers are rendered waits in
        ' RenderPending instead of invalidating mid-paint.
        doingDraw = True
        ' These stay Nothing for layers that are not drawn; the outline steps below test for that.
        Dim ShadowSize As RenderedImageSize = Nothing
        Dim BorderSize As RenderedImageSize = Nothing
        Dim FaceSize As RenderedImageSize = Nothing
        ' Listed bottom to top.
        Dim Layers As New List(Of Bitmap)
        ' Each layer is a full Panel1-size bitmap with the text centred, so all of them line up
        ' when drawn at 0,0.
        If DropShadow.Checked = True Then Layers.Add(RenderLayer(MojoPacker.eCharKind.Shadow, PrevText.Text, Panel1.Size, ShadowSize))
        If DrawBorder.Checked = True Then Layers.Add(RenderLayer(MojoPacker.eCharKind.Border, PrevText.Text, Panel1.Size, BorderSize))
        Layers.Add(RenderLayer(MojoPacker.eCharKind.Face, PrevText.Text, Panel1.Size, FaceSize))

        If TransparentBackgroundToolStripMenuItem.Checked = True Then
            Dim Tile As New TextureBrush(My.Resources.fondo)
            e.Graphics.FillRectangle(Tile, Panel1.ClientRectangle)
            Tile.Dispose()
        ElseIf BlackBackgroundToolStripMenuItem.Checked = True Then
            e.Graphics.Clear(Color.Black)
        Else
            e.Graphics.Clear(Color.White)
        End If
        For Each Layer As Bitmap In Layers
            e.Graphics.DrawImageUnscaled(Layer, 0, 0)
        Next
        ' FaceSize needs no Nothing test because the face layer is always rendered.
        If ViewShadowRect.Checked = True And ShadowSize IsNot Nothing Then e.Graphics.DrawRectangle(Pens.Blue, ShadowSize.RenderedRect)
        If ViewBorderRect.Checked = True And BorderSize IsNot Nothing Then e.Graphics.DrawRectangle(Pens.Red, BorderSize.RenderedRect)
        If ViewFaceRect.Checked = True Then e.Graphics.DrawRectangle(Pens.Lime, FaceSize.RenderedRect)

        If NextSave = True Then
            ' Cleared at once, so the request is used by this paint only.
            NextSave = False
            ' The saved image holds only the layers on a transparent canvas: no background and no
            ' outlines.
            Dim Composed As New Bitmap(Panel1.Width, Panel1.Height, Imaging.PixelFormat.Format32bppArgb)
            Dim g As Graphics = Graphics.FromImage(Composed)
            For Each Layer As Bitmap In Layers
                g.DrawImageUnscaled(Layer, 0, 0)
            Next
            g.Dispose()
            Try
                Composed.Save(NextFile, NextFormat)
                Status.Text = "Saved " & NextFile
            Catch ex As Exception
                ' A failed save is reported, and the paint carries on.
                MsgBox(ex.Message)
            End Try
            Composed.Dispose()
        End If
        ' The layers are released after both the screen draw and the save.
        For Each Layer As Bitmap In Layers
            Layer.Dispose()
        Next
        ' Cleared last; TimerRender_Tick then runs any render that was held back.
        doingDraw = False
    End Sub

    ''' <summary>
    ''' Renders one layer of Text into a new transparent bitmap of LayerSize, then applies the
    ''' Renderer section's mosaic and blur to it, so that the preview and the font export match.
    ''' </summary>
    Private Function RenderLayer(ByVal Kind As MojoPacker.eCharKind, ByVal Text As String, ByVal LayerSize As Size, ByRef RenderSize As RenderedImageSize, Optional ByVal BackgroundRendering As Boolean = False) As Bitmap
        ' A new 32-bit ARGB bitmap starts fully transparent, so only the drawn text carries alpha.
        Dim Layer As New Bitmap(LayerSize.Width, LayerSize.Height, Imaging.PixelFormat.Format32bppArgb)
        Select Case Kind
            Case MojoPacker.eCharKind.Shadow
                RenderShadow(Text, Layer, RenderSize, BackgroundRendering)
            Case MojoPacker.eCharKind.Border
                RenderBorder(Text, Layer, RenderSize, BackgroundRendering)
            Case Else
                RenderFace(Text, Layer, RenderSize, BackgroundRendering)
        End Select
        ' The mosaic runs before the blur, so the blur softens the blocks; both work on the
        ' RenderedRect that the render call above filled in.
        If MosaicSize.Value > 1 Then DoBlur(Layer, MosaicSize.Value, InterpolationMode.NearestNeighbor, RenderSize)
        If RenderBlur.Value > 1 Then DoBlur(Layer, RenderBlur.Value, InterpolationMode.HighQualityBicubic, RenderSize)
        Return Layer
    End Function

    ''' <summary>
    ''' Draws the text centred in ImageBitmap with the texture, or else with a vertical gradient from
    ''' ColorSel1 at the top to ColorSel2 at the bottom, passing their mix where ColBalance sets.
    ''' RenderSize is created if it is Nothing and returns the region that was painted.
    ''' </summary>
    Public Function RenderFace(ByVal Text As String, ByRef ImageBitmap As Bitmap, ByRef RenderSize As RenderedImageSize, Optional ByVal BackgroundRendering As Boolean = False) As Bitmap
        Dim imgGraphics As Graphics = Graphics.FromImage(ImageBitmap)
        Dim tx1 As Single = ImageBitmap.Width / 2
        Dim ty1 As Single = ImageBitmap.Height / 2
        imgGraphics.TextRenderingHint = GetTextRenderMode()
        'Measure String.
        Dim sizef As New SizeF(5000, 5000)
        Dim tm1 As SizeF = imgGraphics.MeasureString(Text, Panel1.Font, sizef)
        tx1 -= tm1.Width / 2
        ty1 -= tm1.Height / 2
        ' Measuring the text twice over isolates the padding MeasureString adds once per call.
        ' Example: a single width of 40 and a double width of 72 give tx2 = 80 - 72 = 8, so
        ' DrawingWidth becomes 40 - 8 = 32.
        Dim tm2 As SizeF = imgGraphics.MeasureString(Text & Text, Panel1.Font)
        Dim tx2 As Integer
        ' A single space skips this, with tx2 set to 0, so its DrawingWidth is the full measured
        ' width.
        If Text <> " " Then
            tx2 = CInt((tm1.Width * 2) - tm2.Width)
        Else
            tx2 = 0
        End If

        Dim FaceBrush As Brush
        If DrawTextured.Checked = True Then
            ' The texture tiles from the bitmap's origin, not from the text's position, so the
            ' part that shows depends on where the text lands.
            FaceBrush = New TextureBrush(TexturePicture.BackgroundImage)
        Else
            ' The gradient spans exactly the measured text height from ty1, so the first colour
            ' sits at the text's top.
            Dim Gradient As New LinearGradientBrush(New PointF(0, ty1), New PointF(0, ty1 + tm1.Height), ColorSel1.Color, ColorSel2.Color)
            Dim Blend As New ColorBlend(3)
            Blend.Colors = New Color() {ColorSel1.Color, MixColors(ColorSel1.Color, ColorSel2.Color), ColorSel2.Color}
            ' ColBalance runs from 1 to 99: the percentage of the height where the mix stands.
            Blend.Positions = New Single() {0, ColBalance.Value / 100, 1}
            Gradient.InterpolationColors = Blend
            FaceBrush = Gradient
        End If
        imgGraphics.DrawString(Text, Panel1.Font, FaceBrush, tx1, ty1)
        FaceBrush.Dispose()

        If RenderSize Is Nothing = True Then
            RenderSize = New RenderedImageSize
        End If
        ' The face is the reference, so its offset is zero; the shadow and border offsets are
        ' measured from it.
        RenderSize.DrawingOffset.X = 0
        RenderSize.DrawingOffset.Y = 0
        ' The Single position is rounded into the rectangle's Integer fields.
        RenderSize.RenderedRect.X = tx1
        RenderSize.RenderedRect.Y = ty1
        RenderSize.RenderedRect.Width = CInt(tm1.Width) + 1
        RenderSize.RenderedRect.Height = CInt(tm1.Height)
        ' The advance width: the measured width less the padding that MeasureString adds.
        RenderSize.DrawingWidth = CInt(tm1.Width) - tx2
        imgGraphics.Dispose()
        Return ImageBitmap
    End Function

    Private Sub FontStyle_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FontBold.CheckedChanged, FontItalic.CheckedChanged, FontUnderline.CheckedChanged, FontStrikeOut.CheckedChanged
        ' Builds the style as a bit combination of the four boxes and keeps family and size; a
        ' family lacking that combination throws, which is reported, and the font stays as it was.
        Dim Style As FontStyle = FontStyle.Regular
        If FontBold.Checked = True Then Style = Style Or FontStyle.Bold
        If FontItalic.Checked = True Then Style = Style Or FontStyle.Italic
        If FontUnderline.Checked = True Then Style = Style Or FontStyle.Underline
        If FontStrikeOut.Checked = True Then Style = Style Or FontStyle.Strikeout
        Try
            Panel1.Font = New Font(Panel1.Font.FontFamily.Name, Panel1.Font.Size, Style, GraphicsUnit.Pixel)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BackgroundToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TransparentBackgroundToolStripMenuItem.Click, WhiteBackgroundToolStripMenuItem.Click, BlackBackgroundToolStripMenuItem.Click
        ' One handler serves the three background items; afterwards only the clicked one is
        ' checked.
        TransparentBackgroundToolStripMenuItem.Checked = sender Is TransparentBackgroundToolStripMenuItem
        WhiteBackgroundToolStripMenuItem.Checked = sender Is WhiteBackgroundToolStripMenuItem
        BlackBackgroundToolStripMenuItem.Checked = sender Is BlackBackgroundToolStripMenuItem
        Render()
    End Sub

    Private Sub ViewRect_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ViewFaceRect.CheckedChanged, ViewBorderRect.CheckedChanged, ViewShadowRect.CheckedChanged
        ' The outlines are drawn in Panel1_Paint, so each toggle needs a repaint.
        Render()
    End Sub
End Class
