''' <summary>
''' Drives the main window as a user would: it checks the startup lists, the font list's drawing,
''' collapsing and expanding a section through the Window menu and scrolling to Included fonts, then
''' the character-set buttons of the export section.
''' </summary>
Public Module MainWindowTests
    Public Sub OpensWithFontListAndWindowMenuExpandsCollapsedSection()
        Dim Form As MainForm = OpenMainForm()
        Check(Form.CmbFont.Items.Count > 0 And Form.CmbFont.SelectedIndex >= 0, "the font list is empty or nothing is chosen")
        Check(Form.CmbRenderStyle.Items.Count = 7, "there are not seven render styles")
        ' A repaint of the open list draws other rows between draws of the highlighted one: only a
        ' moved highlight may ask for another repaint.
        Dim Repaints As Integer = 0
        AddHandler Form.CmbFont.Invalidated, Sub() Repaints += 1
        Dim DrawItem As Reflection.MethodInfo = GetType(ComboBox).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Canvas As Graphics = Graphics.FromImage(New Bitmap(300, 60))
        ' The selected row is drawn, then its neighbour, then the selected row again, so the
        ' highlighted row never changes.
        For Each Row As Integer In {Form.CmbFont.SelectedIndex, Form.CmbFont.SelectedIndex + 1, Form.CmbFont.SelectedIndex}
            DrawItem.Invoke(Form.CmbFont, {New DrawItemEventArgs(Canvas, Form.CmbFont.Font, New Rectangle(0, (Row - Form.CmbFont.SelectedIndex) * 20, 300, 20), Row, DrawItemState.None)})
        Next
        Check(Repaints = 0, "drawing the list again asked for " & Repaints & " more repaints")
        ' Panel17's height with the section expanded; once collapsed it should shrink to the
        ' sizer's own height.
        Dim Expanded As Integer = Form.Panel17.Height
        Form.TextureSizer.Expanded = False
        Pump(Function() Form.Panel17.Height = Form.TextureSizer.Height)
        Check(Form.Panel17.Height = Form.TextureSizer.Height, "the Texture section did not collapse")
        Form.TextureToolStripMenuItem.PerformClick()
        Pump(Function() Form.Panel17.Height = Expanded)
        Check(Form.Panel17.Height = Expanded, "Window > Texture did not expand its section")
        Dim Settings As Panel = Form.SplitContainer1.Panel1
        Pump(Function() Settings.DisplayRectangle.Bottom >= Form.PnlExportSettings.Bottom)
        Check(Settings.DisplayRectangle.Bottom >= Form.PnlExportSettings.Bottom, "the scroll range stops short of Included fonts after a section collapsed and expanded")
        ' The menu item expands Included fonts if needed, then scrolls its parent into view, so
        ' the whole panel must fit inside the visible area.
        Form.IncludedFontsToolStripMenuItem.PerformClick()
        Pump(Function() Form.PnlExportSettings.Top >= 0 And Form.PnlExportSettings.Bottom <= Settings.ClientSize.Height)
        Check(Form.PnlExportSettings.Top >= 0 And Form.PnlExportSettings.Bottom <= Settings.ClientSize.Height, "Window > Included fonts did not bring its whole section into view")
    End Sub

    Public Sub IncludedFontButtonsAddEachCharacterOnceAndClear()
        Dim Form As MainForm = OpenMainForm()
        Form.ButNumbers.PerformClick()
        Form.ButUppercase.PerformClick()
        ' The second Numbers click adds nothing, since each button appends only characters not
        ' already present; the expected order is digits, ".", "-", "," then A to Z.
        Form.ButNumbers.PerformClick()
        Check(Form.ExportText.Text = "0123456789.-,ABCDEFGHIJKLMNOPQRSTUVWXYZ", "unexpected set: " & Form.ExportText.Text)
        ' Button4 empties the set.
        Form.Button4.PerformClick()
        Check(Form.ExportText.Text = "", "Clear left " & Form.ExportText.Text)
    End Sub
End Module
