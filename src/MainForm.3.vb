Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields are read in one fixed order that must match the order the project file was written
    ''' in; moving, adding or dropping a read shifts every later field.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadToolStripMenuItem.Click
        Dim Fic As New OpenFileDialog
        Dim Reader As System.IO.BinaryReader
        Dim FS As System.IO.FileStream
        Fic.Filter = "Font Machine Project|*.fmp"
        Fic.ShowDialog()
        If Fic.FileName = "" Then Exit Sub
        FS = New IO.FileStream(Fic.FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Reader = New IO.BinaryReader(FS)
        Dim Header As String = Reader.ReadString 'First string is the header&Version
        PrevText.Text = Reader.ReadString
        CmbFont.Text = Reader.ReadString
        ' A value outside a control's Minimum and Maximum throws, ending the load with later
        ' fields unchanged.
        NumFontSize.Value = Reader.ReadInt32
        ' Arguments are evaluated left to right, so the four bytes are taken as alpha, red, green,
        ' blue in that order.
        ColorSel1.Color = Drawing.Color.FromArgb(Reader.ReadByte, Reader.ReadByte, Reader.ReadByte, Reader.ReadByte)
        ColorSel2.Color = Drawing.Color.FromArgb(Reader.ReadByte, Reader.ReadByte, Reader.ReadByte, Reader.ReadByte)
        ColBalance.Value = Reader.ReadInt32
        FontBold.Checked = Reader.ReadBoolean
        FontItalic.Checked = Reader.ReadBoolean
        FontUnderline.Checked = Reader.ReadBoolean
        FontStrikeOut.Checked = Reader.ReadBoolean
        TextureName.Text = Reader.ReadString
        Try
            ' A texture that fails to load is only reported; its path was already read, so the
            ' following fields stay in step. "<None>" means no texture.
            If TextureName.Text <> "<None>" Then TexturePicture.BackgroundImage = Bitmap.FromFile(TextureName.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        DrawTextured.Checked = Reader.ReadBoolean
        TrackBar1.Value = Reader.ReadInt32
        ' Setting Value from code does not raise Scroll, so the handler is called directly to
        ' apply the loaded value.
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
        ' The export text and render style are optional at the end of the file; a file that stops
        ' after the blur value leaves both as they were.
        If Reader.BaseStream.Length <> Reader.BaseStream.Position Then
            ExportText.Text = Reader.ReadString
        End If
        If Reader.BaseStream.Length <> Reader.BaseStream.Position Then
            CmbRenderStyle.SelectedIndex = Reader.ReadInt32
        End If
        Reader.Close()
        FS.Close()
        Render()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ExportText.Text = ""
    End Sub

    Private Sub ButFullfont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Temp As String = ""
        ' Starts at 33 so space and control codes are left out; Chr maps 128 to 255 through the
        ' current ANSI code page.
        For i As Integer = 33 To 255
            Temp = Temp & Chr(i)
        Next
        ExportText.Text = Temp
    End Sub

    Private Sub ButLowercase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Temp As String = ExportText.Text
        For i As Integer = 97 To 122
            ' A character is appended only if absent, so repeated clicks add no duplicates and
            ' keep the existing order.
            If InStr(Temp, Chr(i)) = 0 Then Temp = Temp & Chr(i)
        Next
        ExportText.Text = Temp
    End Sub

    Private Sub ButUppercase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Temp As String = ExportText.Text
        For i As Integer = 65 To 90
            If InStr(Temp, Chr(i)) = 0 Then Temp = Temp & Chr(i)
        Next
        ExportText.Text = Temp
    End Sub

    Private Sub ButNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Temp As String = ExportText.Text
        For i As Integer = 48 To 57
            If InStr(Temp, Chr(i)) = 0 Then Temp = Temp & Chr(i)
        Next
        If InStr(Temp, ".") = 0 Then Temp = Temp & "."
        If InStr(Temp, "-") = 0 Then Temp = Temp & "-"
        If InStr(Temp, ",") = 0 Then Temp = Temp & ","
        ExportText.Text = Temp
    End Sub

    Private Sub ExportText_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Spaces are removed, matching the character sets above, which never include a space.
        ExportText.Text = ExportText.Text.Replace(" ", "")
    End Sub

    Private Sub IncludedFontsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Expand first so the scroll brings the full control into view.
        If ExportSizer.Expanded = False Then ExportSizer.Expanded = True
        SplitContainer1.Panel1.ScrollControlIntoView(ExportSizer)
    End Sub

    Private Sub CmbRenderStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Render()
    End Sub

    Private Sub Panel1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Load

    End Sub

    Private Sub RenderMojoFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class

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
    ''' Draws onto Buffer in place at XPos, YPos.
    ''' </summary>
    Public Sub StampImage(ByVal Buffer As Bitmap, ByVal Image As Drawing.Image, ByVal XPos As Integer, ByVal YPos As Integer)
        Dim GFX As Graphics = Graphics.FromImage(Buffer)
        GFX.DrawImageUnscaled(Image, New Point(XPos, YPos))
        GFX.Dispose()
    End Sub

    Public Sub CloseBackImage(ByVal Buffer As Bitmap, ByVal Filename As String)
        ' Always written as PNG, whatever extension Filename has.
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
                ' For example BaseName "font" and PageNumber 2 give "font_P_2.png".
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
        ''' Shared by every instance, so calls must not overlap; each call returns its own string,
        ''' so reuse does not alter earlier results.
        ''' </summary>
        Private Shared SB As New System.Text.StringBuilder

        ''' <summary>
        ''' One record per glyph with 14 comma-separated fields, CHK after the page rectangle and E
        ''' last, e.g. "65,F,0,10,20,12,14,CHK,1,-2,12,14,13,E".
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

    Public Class Packedfont

        Public Faces As New List(Of PackedChar)
        Public Borders As New List(Of PackedChar)
        Public [Shadows] As New List(Of PackedChar)

        'Packed fonts are stored in plain text for flexibility.

        Public Sub Save(ByVal filename As String)
            Dim SaveFile As New System.IO.FileStream(filename, IO.FileMode.Create)
            Dim SaveWriter As New System.IO.StreamWriter(SaveFile)
            ' The "P1.01," header comes first, then every face, border and shadow record in that
            ' order, each ended by ";". With all lists empty only the header is written.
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
