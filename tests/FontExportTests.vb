''' <summary>
''' Runs RenderPackedFont end to end on a form from OpenMainForm, exporting into a fresh temporary
''' folder and reading back the text file and page images. ReadRecords splits each record into
''' fields placed as SerializeData writes them: 0 code, 1 kind, 2 page, 3 to 6 page rectangle, 10
''' and 11 drawing size, 12 advance width.
''' </summary>
Public Module FontExportTests
    ''' <summary>The records of a packed font text file, each split into its fields.</summary>
    Private Function ReadRecords(ByVal FileName As String) As List(Of String())
        Dim Text As String = File.ReadAllText(FileName)
        Check(Text.StartsWith("P1.01,"), "the header is missing")
        ' Six characters skip the header, and RemoveEmptyEntries drops the empty piece after the
        ' final ";".
        Return Text.Substring(6).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(r) r.Split(","c)).ToList()
    End Function

    Public Sub ExportWritesPagesAndMatchingRecords()
        Dim Form As MainForm = OpenMainForm()
        Form.ExportText.Text = "AB"
        Form.DrawBorder.Checked = True
        Form.BorderColor.Color = Color.Blue
        Dim FileName As String = Path.Combine(NewTempFolder(), "font.txt")
        Form.RenderPackedFont(FileName)
        Dim Records As List(Of String()) = ReadRecords(FileName)
        Dim Page As New Bitmap(Path.Combine(Path.GetDirectoryName(FileName), "font_P_0.png"))
        Check(Page.Width = 512, "the page is not the chosen size")
        ' The exported characters are a space plus ExportText, and Save writes all faces before
        ' all borders, so the codes run 32, 65, 66 twice.
        Check(String.Join(" ", Records.Select(Function(r) r(0) & r(1))) = "32F 65F 66F 32B 65B 66B", "unexpected records: " & File.ReadAllText(FileName))
        For Each Record As String() In Records
            Dim SubRect As New Rectangle(CInt(Record(3)), CInt(Record(4)), CInt(Record(5)), CInt(Record(6)))
            Check(Record(2) = "0" And New Rectangle(0, 0, 512, 512).Contains(SubRect), "a piece lies outside its page")
            ' The piece is the rendered rectangle clipped to the glyph bitmap, so equal sizes mean
            ' nothing was clipped.
            Check(Record(10) = Record(5) And Record(11) = Record(6), "the drawing size is not the piece's size")
            If Record(0) <> "32" Then Check(CountPixels(Page, Function(c) c.A > 0, SubRect) > 20, "the page is blank where a glyph should be")
        Next
        ' Records 1 and 4 are the face and border of "A"; every record of a character carries the
        ' face's advance width.
        Check(Records(1)(12) = Records(4)(12) And CInt(Records(1)(12)) > 0, "the border does not carry the face's advance width")
        Check(Records(4)(8) = (-Form.BorderWidth.Value).ToString, "the border offset is not its width")
    End Sub

    Public Sub SmallPagesOverflowToASecondPage()
        Dim Form As MainForm = OpenMainForm()
        Form.NumFontSize.Value = 150
        Form.ExportText.Text = "WMWM"
        Form.CmbTexturePack.SelectedItem = 256
        Dim FileName As String = Path.Combine(NewTempFolder(), "big.txt")
        Form.RenderPackedFont(FileName)
        ' At size 150 the four wide glyphs cannot all fit one 256 pixel page, so the packer moves
        ' on to page 1, whose image ends in _P_1.
        Check(ReadRecords(FileName).Any(Function(r) r(2) = "1"), "no piece went to a second page")
        Check(File.Exists(Path.Combine(Path.GetDirectoryName(FileName), "big_P_1.png")), "the second page was not written")
    End Sub

    Public Sub CancelLeavesNoTextFile()
        Dim Form As MainForm = OpenMainForm()
        Form.ExportText.Text = "ABCDEFGHIJ"
        Form.DropShadow.Checked = True
        Dim FileName As String = Path.Combine(NewTempFolder(), "font.txt")
        ' Presses Cancel in the Rendering window once it is open. The timer ticks only once the
        ' message loop has run.
        Dim Pressed As Boolean = False
        Dim Press As New Timer With {.Interval = 1, .Enabled = True}
        AddHandler Press.Tick, Sub()
                                   For Each Progress As Rendering In Application.OpenForms.OfType(Of Rendering)()
                                       Progress.Button1.PerformClick()
                                       Pressed = True
                                   Next
                               End Sub
        Pump(Function() False, 50)
        ' The export loop calls Application.DoEvents for each character, which lets the timer tick
        ' and press Cancel mid-export.
        Form.RenderPackedFont(FileName)
        Press.Dispose()
        Check(Pressed, "the Rendering window never opened")
        ' A cancelled export skips both the last page and Packed.Save, but closes the Rendering
        ' window either way.
        Check(Not File.Exists(FileName), "a cancelled export wrote its text file")
        Check(Application.OpenForms.OfType(Of Rendering)().Count = 0, "the Rendering window stayed open")
    End Sub
End Module
