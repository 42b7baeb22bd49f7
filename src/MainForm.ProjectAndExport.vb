' Saves and restores the form's render settings as a binary project file, fills the list of
' characters to export, and exports a packed font. LoadProject reads fields in the same order and
' with the same types that SaveProject writes them; the last two fields are read only when bytes
' remain, so a file that ends after RenderBlur still loads. RenderPackedFont gets each glyph layer
' from RenderLayer, crops it, and places it left to right in rows on square pages through
' MojoPacker. PackPage names each page file, and Packedfont collects one PackedChar record per
' piece and writes them all as text at the end.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadToolStripMenuItem.Click
        Dim Fic As New OpenFileDialog
        Fic.Filter = "Font Machine Project|*.fmp"
        Fic.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so nothing is loaded.
        If Fic.FileName = "" Then Exit Sub
        LoadProject(Fic.FileName)
    End Sub

    Friend Sub LoadProject(ByVal FileName As String)
        Dim Reader As System.IO.BinaryReader
        Dim FS As System.IO.FileStream
        ' A missing or locked file throws here, before the Try, so there is nothing to close yet
        ' and the exception goes to the caller.
        FS = New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Reader = New IO.BinaryReader(FS)
        ' The file is closed even when a field cannot be read or set.
        Try
            ' The header is read only to move past it; its text is not checked against what
            ' SaveProject writes.
            Dim Header As String = Reader.ReadString 'First string is the header&Version
            PrevText.Text = Reader.ReadString
            CmbFont.Text = Reader.ReadString
            NumFontSize.Value = Reader.ReadInt32
            ' VB evaluates the arguments left to right, so the four bytes become alpha, red, green
            ' and blue in the order SaveProject wrote them; for example, bytes 255, 0, 128, 0 give
            ' an opaque color with green 128.
            ColorSel1.Color = Drawing.Color.FromArgb(Reader.ReadByte, Reader.ReadByte, Reader.ReadByte, Reader.ReadByte)
            ColorSel2.Color = Drawing.Color.FromArgb(Reader.ReadByte, Reader.ReadByte, Reader.ReadByte, Reader.ReadByte)
            ColBalance.Value = Reader.ReadInt32
            FontBold.Checked = Reader.ReadBoolean
            FontItalic.Checked = Reader.ReadBoolean
            FontUnderline.Checked = Reader.ReadBoolean
            FontStrikeOut.Checked = Reader.ReadBoolean
            TextureName.Text = Reader.ReadString
            ' A texture that cannot be opened only shows a message, and reading goes on so the
            ' rest of the project still loads; "<None>" means no texture was chosen.
            Try
                If TextureName.Text <> "<None>" Then TexturePicture.BackgroundImage = Bitmap.FromFile(TextureName.Text)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            DrawTextured.Checked = Reader.ReadBoolean
            TrackBar1.Value = Reader.ReadInt32
            ' TrackBar1_Scroll is called by hand so that whatever it does with the new value also
            ' runs when the value comes from a file.
            Me.TrackBar1_Scroll(TrackBar1, New System.EventArgs)
            DropShadow.Checked = Reader.ReadBoolean
            ShadowColor.Color = Drawing.Color.FromArgb(Reader.ReadByte, Reader.ReadByte, Reader.ReadByte, Reader.ReadByte)
            ShadowArea.Value = Reader.ReadInt32
            ShadowStrength.Value = Reader.ReadInt32
            ShadowYOffset.Value = Reader.ReadInt32
            ShadowXOffset.Value = Reader.ReadInt32
            ShadowBlur.Value = Reader.ReadInt32
            ShadowProjection.Value = Reader.ReadInt32
            DrawBorder.Checked = Reader.ReadBoolean
            BorderColor.Color = Drawing.Color.FromArgb(Reader.ReadByte, Reader.ReadByte, Reader.ReadByte, Reader.ReadByte)
            BorderWidth.Value = Reader.ReadInt32
            MosaicSize.Value = Reader.ReadInt32
            RenderBlur.Value = Reader.ReadInt32
            ' ExportText keeps its current text when the file ends here.
            If Reader.BaseStream.Length <> Reader.BaseStream.Position Then
                ExportText.Text = Reader.ReadString
            End If
            ' CmbRenderStyle keeps its current selection when the file ends before this field.
            If Reader.BaseStream.Length <> Reader.BaseStream.Position Then
                CmbRenderStyle.SelectedIndex = Reader.ReadInt32
            End If
        Finally
            Reader.Close()
            FS.Close()
        End Try
        ' Render runs only after every field is set; if a read throws, the Finally still closes
        ' the file, but Render is skipped.
        Render()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim Fic As New SaveFileDialog
        Fic.Filter = "Font Machine Project|*.fmp"
        Fic.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so nothing is written.
        If Fic.FileName = "" Then Exit Sub
        SaveProject(Fic.FileName)
    End Sub

    ''' <summary>
    ''' Writes the fields in the order and with the types that LoadProject reads them.
    ''' </summary>
    Friend Sub SaveProject(ByVal FileName As String)
        ' FileMode.Create truncates an existing file, so a shorter project never leaves old bytes
        ' behind.
        Dim FS As New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
        Dim Writer As New IO.BinaryWriter(FS)
        Writer.Write("Font Machine Project 1.0")
        Writer.Write(PrevText.Text)
        Writer.Write(CmbFont.Text)
        ' CInt makes the value an Int32, which picks the four-byte overload that matches ReadInt32
        ' in LoadProject.
        Writer.Write(CInt(NumFontSize.Value))
        ' Write(Byte()) writes the raw bytes without a length prefix, so each color takes exactly
        ' four bytes, A, R, G, B, which LoadProject reads back with four ReadByte calls.
        Writer.Write(New Byte() {ColorSel1.Color.A, ColorSel1.Color.R, ColorSel1.Color.G, ColorSel1.Color.B})
        Writer.Write(New Byte() {ColorSel2.Color.A, ColorSel2.Color.R, ColorSel2.Color.G, ColorSel2.Color.B})
        Writer.Write(ColBalance.Value)
        Writer.Write(FontBold.Checked)
        Writer.Write(FontItalic.Checked)
        Writer.Write(FontUnderline.Checked)
        Writer.Write(FontStrikeOut.Checked)
        Writer.Write(TextureName.Text)
        Writer.Write(DrawTextured.Checked)
        Writer.Write(TrackBar1.Value)
        Writer.Write(DropShadow.Checked)
        Writer.Write(New Byte() {ShadowColor.Color.A, ShadowColor.Color.R, ShadowColor.Color.G, ShadowColor.Color.B})
        Writer.Write(ShadowArea.Value)
        Writer.Write(ShadowStrength.Value)
        Writer.Write(ShadowYOffset.Value)
        Writer.Write(ShadowXOffset.Value)
        Writer.Write(ShadowBlur.Value)
        Writer.Write(ShadowProjection.Value)
        Writer.Write(DrawBorder.Checked)
        Writer.Write(New Byte() {BorderColor.Color.A, BorderColor.Color.R, BorderColor.Color.G, BorderColor.Color.B})
        Writer.Write(BorderWidth.Value)
        Writer.Write(MosaicSize.Value)
        Writer.Write(RenderBlur.Value)
        ' These two fields come last because LoadProject reads them only when bytes remain after
        ' RenderBlur.
        Writer.Write(ExportText.Text)
        Writer.Write(CmbRenderStyle.SelectedIndex)
        ' Closing the writer flushes its buffered bytes to the file.
        Writer.Close()
        FS.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox(My.Application.Info.Title & " " & My.Application.Info.Version.ToString, MsgBoxStyle.Information, "About")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ExportText.Text = ""
    End Sub

    Private Sub ButFullfont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFullfont.Click
        Dim Temp As String = ""
        ' This replaces the list with codes 33 to 255, which is 223 characters; space (32) is left
        ' out because RenderPackedFont always puts a space first.
        For i As Integer = 33 To 255
            Temp = Temp & Chr(i)
        Next
        ExportText.Text = Temp
    End Sub

    Private Sub ButLowercase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButLowercase.Click
        Dim Temp As String = ExportText.Text
        ' A character is added only when InStr finds it nowhere in the list, so clicking again
        ' adds no duplicates; 97 to 122 are the lowercase letters a to z.
        For i As Integer = 97 To 122
            If InStr(Temp, Chr(i)) = 0 Then Temp = Temp & Chr(i)
        Next
        ExportText.Text = Temp
    End Sub

    Private Sub ButUppercase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUppercase.Click
        Dim Temp As String = ExportText.Text
        ' 65 to 90 are the uppercase letters A to Z, added only when missing.
        For i As Integer = 65 To 90
            If InStr(Temp, Chr(i)) = 0 Then Temp = Temp & Chr(i)
        Next
        ExportText.Text = Temp
    End Sub

    Private Sub ButNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNumbers.Click
        Dim Temp As String = ExportText.Text
        ' 48 to 57 are the digits 0 to 9; the period, minus sign and comma are then added the same
        ' way, each only when missing.
        For i As Integer = 48 To 57
            If InStr(Temp, Chr(i)) = 0 Then Temp = Temp & Chr(i)
        Next
        If InStr(Temp, ".") = 0 Then Temp = Temp & "."
        If InStr(Temp, "-") = 0 Then Temp = Temp & "-"
        If InStr(Temp, ",") = 0 Then Temp = Temp & ","
        ExportText.Text = Temp
    End Sub

    Private Sub ExportText_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportText.LostFocus
        ' RenderPackedFont already puts a space first in its list, so a typed space would be
        ' exported twice.
        ExportText.Text = ExportText.Text.Replace(" ", "")
    End Sub

    Private Sub IncludedFontsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncludedFontsToolStripMenuItem.Click
        ' Setting Expanded to True on a collapsed sizer runs its click, which starts the height
        ' animation; the panel is then scrolled so the sizer's container is in view.
        If ExportSizer.Expanded = False Then ExportSizer.Expanded = True
        SplitContainer1.Panel1.ScrollControlIntoView(ExportSizer.Parent)
    End Sub

    Private Sub CmbRenderStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbRenderStyle.SelectedIndexChanged
        Render()
    End Sub

    Private Sub Panel1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Load

    End Sub

    Private Sub RenderMojoFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenderMojoFontToolStripMenuItem.Click
        Dim Fic As New SaveFileDialog
        Fic.Filter = "Packed font text file|*.txt"
        Fic.ShowDialog()
        If Fic.FileName = "" Then Exit Sub
        ' A cancelled dialog leaves FileName empty, so nothing is rendered or written.
        RenderPackedFont(Fic.FileName)
    End Sub

    ''' <summary>
    ''' Exports a space and each character of ExportText as face, border and shadow pieces. The
    ''' pieces go left to right in rows onto pages of the size chosen in CmbTexturePack; each page is
    ''' written as BaseName_P_N.png, and at the end the records of all pieces go to FileName.
    ''' </summary>
    Friend Sub RenderPackedFont(ByVal FileName As String)
        Dim Packer As New MojoPacker
        Dim Packed As New MojoPacker.Packedfont
        Dim Page As New MojoPacker.PackPage
        ' Page files share the text file's folder and name without its extension; for example,
        ' out\glyphs.txt gives out\glyphs_P_0.png, out\glyphs_P_1.png and so on, because
        ' PageNumber starts at 0.
        Page.BaseName = IO.Path.Combine(IO.Path.GetDirectoryName(FileName), IO.Path.GetFileNameWithoutExtension(FileName))
        Dim PageSize As Integer = CInt(CmbTexturePack.SelectedItem)
        Dim Buffer As New Bitmap(PageSize, PageSize, Imaging.PixelFormat.Format32bppArgb)
        ' Measures on a bitmap of its own: Buffer is replaced at each new page.
        Dim Measure As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        ' X and Y mark where the next piece goes on the current page, and RowHeight is the height
        ' of the tallest piece in the current row; all three start at 0.
        Dim X, Y, RowHeight As Integer
        Dim Chars As String = " " & ExportText.Text
        ' Room on each side of the glyph for the border, and for the shadow's offset, area and blur.
        Dim Margin As Integer = BorderWidth.Value + Math.Max(Math.Abs(ShadowXOffset.Value), Math.Abs(ShadowYOffset.Value)) + ShadowArea.Value + ShadowBlur.Value + 2
        Dim Progress As New Rendering
        Progress.ProgressBar1.Maximum = Chars.Length
        Progress.Show(Me)
        For i As Integer = 0 To Chars.Length - 1
            Dim Character As String = Chars.Substring(i, 1)
            Progress.LblStatus.Text = "Character " & (i + 1) & " of " & Chars.Length & ": " & Character
            Progress.ProgressBar1.Value = i
            ' Lets the window repaint and its Cancel button be pressed.
            Application.DoEvents()
            ' On cancel, the loop ends and the check after it skips the last page and the text
            ' file.
            If Progress.canceled = True Then Exit For
            Dim tm As SizeF = Measure.MeasureString(Character, Panel1.Font)
            ' CInt rounds the measured size; for example, 20.6 by 30.2 with a margin of 14 gives a
            ' 49 by 58 glyph bitmap.
            Dim GlyphSize As New Size(CInt(tm.Width) + Margin * 2, CInt(tm.Height) + Margin * 2)
            ' The face comes first: every record of the character carries its advance width.
            Dim Kinds As New List(Of MojoPacker.eCharKind)
            Kinds.Add(MojoPacker.eCharKind.Face)
            If DrawBorder.Checked = True Then Kinds.Add(MojoPacker.eCharKind.Border)
            If DropShadow.Checked = True Then Kinds.Add(MojoPacker.eCharKind.Shadow)
            Dim CharWidth As Integer
            For Each Kind As MojoPacker.eCharKind In Kinds
                ' RenderSize starts as Nothing and is read right after the call, so RenderLayer
                ' has to fill it through this argument.
                Dim RenderSize As RenderedImageSize = Nothing
                Dim Glyph As Bitmap = RenderLayer(Kind, Character, GlyphSize, RenderSize, True)
                If Kind = MojoPacker.eCharKind.Face Then CharWidth = RenderSize.DrawingWidth
                ' The piece keeps only the rendered rectangle, clipped to the glyph bitmap's
                ' bounds so Clone is never asked for pixels outside the image.
                Dim Piece As Bitmap = Glyph.Clone(Rectangle.Intersect(RenderSize.RenderedRect, New Rectangle(0, 0, Glyph.Width, Glyph.Height)), Imaging.PixelFormat.Format32bppArgb)
                Glyph.Dispose()
                ' Row wrap: for example, on a 256 page with X at 240, a 30-wide piece does not
                ' fit, so it starts a new row below the tallest piece of the current one.
                If X + Piece.Width > PageSize Then
                    X = 0
                    Y += RowHeight
                    RowHeight = 0
                End If
                If Y + Piece.Height > PageSize Then
                    ' Page.FileName is read before PageNumber is incremented, so the full page is
                    ' saved under its own number before the new page starts.
                    Packer.CloseBackImage(Buffer, Page.FileName)
                    Buffer.Dispose()
                    Buffer = New Bitmap(PageSize, PageSize, Imaging.PixelFormat.Format32bppArgb)
                    Page.PageNumber += 1
                    X = 0
                    Y = 0
                    RowHeight = 0
                End If
                Packer.StampImage(Buffer, Piece, X, Y)
                Dim Record As New MojoPacker.PackedChar
                Record.Kind = Kind
                ' AscW gives the UTF-16 code, so "A" is stored as 65 and the leading space as 32.
                Record.CharNumber = AscW(Character)
                ' PackNum matches the N in the BaseName_P_N.png file that this piece is stamped
                ' on.
                Record.PackNum = Page.PageNumber
                Record.PackSubRect = New Rectangle(X, Y, Piece.Width, Piece.Height)
                Record.DrawingOffset = RenderSize.DrawingOffset
                Record.DrawingSize = RenderSize.RenderedRect.Size
                ' CharWidth was set by the Face pass of this same character, because Face is
                ' always first in Kinds.
                Record.DrawingCharWidth = CharWidth
                Select Case Kind
                    Case MojoPacker.eCharKind.Face
                        Packed.Faces.Add(Record)
                    Case MojoPacker.eCharKind.Border
                        Packed.Borders.Add(Record)
                    Case MojoPacker.eCharKind.Shadow
                        Packed.Shadows.Add(Record)
                End Select
                ' The next piece goes to the right of this one, and the row grows to the tallest
                ' piece placed in it.
                X += Piece.Width
                RowHeight = Math.Max(RowHeight, Piece.Height)
                Piece.Dispose()
            Next
        Next
        Measure.Dispose()
        Progress.Close()
        ' Pages closed earlier in the loop are already on disk, but after a cancel the last page
        ' and the text file are not written.
        If Progress.canceled = False Then
            Packer.CloseBackImage(Buffer, Page.FileName)
            Packed.Save(FileName)
            Status.Text = "Saved " & FileName
        End If
        Buffer.Dispose()
    End Sub
End Class

''' <summary>
''' RenderedRect gives the crop of each piece and its DrawingSize, DrawingOffset is copied into each
''' record, and DrawingWidth of the face becomes the character width in all records of that
''' character.
''' </summary>
Public Class RenderedImageSize
    Public RenderedRect As New Rectangle
    Public DrawingOffset As New Point
    Public DrawingWidth As Integer
End Class

Public Class MojoPacker

    Sub New()
    End Sub
#Region "Image Helpers"

    ''' <summary>
    ''' Draws Image onto Buffer with its top-left corner at XPos, YPos; anything past the buffer's
    ''' edge is clipped.
    ''' </summary>
    Public Sub StampImage(ByVal Buffer As Bitmap, ByVal Image As Drawing.Image, ByVal XPos As Integer, ByVal YPos As Integer)
        Dim GFX As Graphics = Graphics.FromImage(Buffer)
        GFX.DrawImageUnscaled(Image, New Point(XPos, YPos))
        GFX.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the page as PNG, keeping the alpha channel of the 32bppArgb buffer.
    ''' </summary>
    Public Sub CloseBackImage(ByVal Buffer As Bitmap, ByVal Filename As String)
        Buffer.Save(Filename, Imaging.ImageFormat.Png)
    End Sub

#End Region

#Region "Packed Font Save Routines"

    Public Enum eCharKind
        Face
        Border
        Shadow
    End Enum

    Friend Class PackPage
        Public PageNumber As Integer
        Public BaseName As String

        ReadOnly Property FileName() As String
            Get
                ' For example, BaseName out\glyphs and PageNumber 2 give out\glyphs_P_2.png.
                Return Me.BaseName & "_P_" & Me.PageNumber & ".png"
            End Get
        End Property
    End Class


    Public Class PackedChar
        Public Kind As eCharKind
        Public CharNumber As Integer
        Public PackNum As Integer
        Public PackSubRect As Rectangle
        Public DrawingOffset As Point
        Public DrawingSize As Size
        Public DrawingCharWidth As Integer

        ''' <summary>
        ''' The builder is shared by all instances and cleared at the start of each SerializeData,
        ''' so only one call may run at a time.
        ''' </summary>
        Private Shared SB As New System.Text.StringBuilder

        ''' <summary>
        ''' Produces one comma-separated record, for example
        ''' "65,F,0,10,20,15,18,CHK,-3,-4,15,18,12,E": code, kind letter, page, the page rectangle,
        ''' the CHK marker, drawing offset, drawing size, character width, and the E terminator.
        ''' </summary>
        Public Function SerializeData() As String
            SB.Remove(0, SB.Length)
            SB.Append(CharNumber & ",")
            Select Case Kind
                Case eCharKind.Border
                    SB.Append("B,")
                Case eCharKind.Face
                    SB.Append("F,")
                Case eCharKind.Shadow
                    SB.Append("S,")
            End Select
            SB.Append(PackNum & ",")
            SB.Append(PackSubRect.X & ",")
            SB.Append(PackSubRect.Y & ",")
            SB.Append(PackSubRect.Width & ",")
            SB.Append(PackSubRect.Height & ",")
            SB.Append("CHK,")
            SB.Append(DrawingOffset.X & ",")
            SB.Append(DrawingOffset.Y & ",")
            SB.Append(DrawingSize.Width & ",")
            SB.Append(DrawingSize.Height & ",")
            SB.Append(Me.DrawingCharWidth & ",E")
            Return SB.ToString
        End Function
    End Class

    ''' <summary>
    ''' Faces, Borders and Shadows are written to the file in that order.
    ''' </summary>
    Public Class Packedfont

        Public Faces As New List(Of PackedChar)
        Public Borders As New List(Of PackedChar)
        Public [Shadows] As New List(Of PackedChar)

        'Packed fonts are stored in plain text for flexibility.

        Public Sub Save(ByVal filename As String)
            Dim SaveFile As New System.IO.FileStream(filename, IO.FileMode.Create)
            Dim SaveWriter As New System.IO.StreamWriter(SaveFile)
            ' The file is "P1.01," followed by every record, each ending in ";", with no line
            ' breaks.
            SaveWriter.Write("P1.01,")

            For Each Piece As PackedChar In Faces
                SaveWriter.Write(Piece.SerializeData & ";")
            Next
            For Each Piece As PackedChar In Borders
                SaveWriter.Write(Piece.SerializeData & ";")
            Next
            For Each Piece As PackedChar In [Shadows]
                SaveWriter.Write(Piece.SerializeData & ";")
            Next

            SaveWriter.Close()
            SaveFile.Close()
        End Sub

    End Class

#End Region

End Class
