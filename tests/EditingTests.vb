Imports JalroNex

''' <summary>
''' Editing in the editors: the Edit, Insert, Format and View items, the toolbars TBr1, TBr2 and
''' TBr6, the font and zoom boxes and the dialogs Go to line (Form5) and Strings operations (Form6).
''' </summary>
Public Class EditingTests
    ''' <summary>A new main window with text in editor 1, which has the focus.</summary>
    Private Shared Function With1(ByVal text As String) As Form1
        Dim f = Main1()
        FocusOn(f.RTB1)
        f.RTB1.Text = text
        Return f
    End Function

    ''' <summary>Go to line with n typed.</summary>
    Private Shared Function GoTo1(ByVal f As Form1, ByVal n As String) As String
        Dim shown As String = Nothing
        Answer(Of Form5)(Sub(d)
                             shown = d.Label1.Text & " " & d.TextBox1.Text
                             d.TextBox1.Text = n
                             d.Button1.PerformClick()
                         End Sub)
        f.MItr48ToLine.PerformClick()
        Return shown
    End Function

    Private Shared Function F1Says(ByVal f As Form1) As String
        Dim seen As New List(Of String)
        AnswerBox("OK", seen, titled:=True)
        Raise(f.RTB1, "KeyDown", New KeyEventArgs(Keys.F1))
        Return seen.Single()
    End Function

    ''' <summary>
    ''' A click with the mouse on a toolbar button, through the toolbar's own mouse messages: Mono's
    ''' toolbar then takes the focus if it can.
    ''' </summary>
    Private Shared Sub Press(ByVal tb As ToolBar, ByVal b As ToolBarButton)
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim at As New IntPtr((b.Rectangle.Y + 5) << 16 Or (b.Rectangle.X + 5))
        For Each msg As Integer In {&H201, &H202}
            wndProc.Invoke(tb, New Object() {Message.Create(tb.Handle, msg, New IntPtr(1), at)})
        Next
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub UndoAndRedoFromTheToolbar()
        Dim f = With1("")
        f.RTB1.SelectedText = "one"
        Assert.True(f.TBB13.Enabled)
        Press(f.TBr1, f.TBB13)
        Assert.Equal("", f.RTB1.Text)
        Assert.False(f.TBB13.Enabled)
        Press(f.TBr1, f.TBB14)
        Assert.Equal("one", f.RTB1.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub CutCopyAndPasteFromTheToolbar()
        Dim f = With1("hello world")
        ' Mono raises SelectionChanged for a selection made with the mouse or the keys, not for Select.
        f.RTB1.Select(6, 5) : Raise(f.RTB1, "SelectionChanged", EventArgs.Empty)
        Press(f.TBr1, f.TBB10)
        Assert.Equal("world", Clipboard.GetText())
        Assert.True(f.TBB11.Enabled)
        f.RTB1.Select(0, 6) : Raise(f.RTB1, "SelectionChanged", EventArgs.Empty)
        Press(f.TBr1, f.TBB9)
        Assert.Equal("world", f.RTB1.Text)
        Assert.Equal("hello ", Clipboard.GetText())
        f.RTB1.Select(5, 0)
        Press(f.TBr1, f.TBB11)
        ' Mono pastes the RTF that Cut put on the clipboard, with its closing paragraph mark.
        Assert.Equal("worldhello ", f.RTB1.Text.TrimEnd(ChrW(10)))
        Quit(f)
    End Sub

    <Fact>
    Public Sub GoToLinePutsTheCaretAtTheLinesStart()
        Dim f = With1("l1" & vbLf & "l2" & vbLf & "l3" & vbLf & "l4")
        f.RTB1.Select(0, 0)
        Assert.Equal("Line number (1 - 4) 1", GoTo1(f, "3"))
        Assert.Equal(6, f.RTB1.SelectionStart)
        Quit(f)
    End Sub

    ''' <summary>
    ''' A key with modifiers as Windows Forms hands it to the focused control, whose ProcessCmdKey
    ''' passes it up to the form and its menu; whether the key was taken.
    ''' </summary>
    Private Shared Function Press(ByVal c As Control, ByVal k As Keys) As Boolean
        Dim m As Message = Message.Create(c.Handle, &H100, New IntPtr(k And Keys.KeyCode), IntPtr.Zero)
        Return CBool(GetType(Control).GetMethod("ProcessCmdKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, New Object() {m, k}))
    End Function

    <Fact>
    Public Sub EditShortcutsWorkBeforeTheEditMenuWasOpened()
        Dim f = With1("one")
        f.RTB1.Select(3, 0)
        f.RTB1.SelectedText = " two"
        f.RTB1.Undo()
        Press(f.RTB1, Keys.Control Or Keys.Y)
        Assert.Equal("one two", f.RTB1.Text)
        ' With nothing left to redo the editor still takes the key, which Mono would type as a letter.
        Assert.True(Press(f.RTB1, Keys.Control Or Keys.Y))
        Press(f.RTB1, Keys.Control Or Keys.F)
        Dim d8 As Form8 = Application.OpenForms.OfType(Of Form8)().Single(Function(x) x.frm8 Is f)
        Assert.True(d8.Visible)
        FocusOn(f.RTB1)
        Dim shown As Boolean
        Answer(Of Form5)(Sub(d)
                             shown = True
                             d.Button2.PerformClick()
                         End Sub)
        Press(f.RTB1, Keys.Control Or Keys.G)
        Assert.True(shown)
        Quit(f)
        d8.Dispose()
    End Sub

    <Fact>
    Public Sub F1ShowsTheCharacterAtTheCaret()
        Dim f = With1("AB")
        f.RTB1.Select(1, 0)
        Dim s As String = F1Says(f)
        Assert.StartsWith("JalroNex: Symbol - B" & vbCrLf & vbCrLf & "Code - 66" & vbCrLf & vbCrLf & "Position - 1" & vbCrLf & vbCrLf & "Line - 0" & vbCrLf & vbCrLf & "Coordinates - {", s)
        Quit(f)
    End Sub

    <Fact>
    Public Sub DateAndTimeIsInsertedInBoldAtTheCaret()
        Dim f = With1("x")
        f.RTB1.Select(1, 0)
        Dim before As Date = Now.AddSeconds(-1)
        f.MIt32.PerformClick()
        Dim t As String = f.RTB1.Text.Substring(1)
        Assert.InRange(Date.Parse(t), before.AddSeconds(-1), Now)
        Assert.Equal(f.RTB1.TextLength, f.RTB1.SelectionStart)
        f.RTB1.Select(1, t.Length)
        Assert.True(f.RTB1.SelectionFont.Bold)
        f.RTB1.Select(0, 1)
        Assert.False(f.RTB1.SelectionFont.Bold)
        Quit(f)
    End Sub

    <Fact>
    Public Sub FontDialogAndSizeBoxSetTheSelectionsFont()
        Dim f = With1("abc def")
        f.RTB1.Select(0, 3)
        Answer(Of Form)(Sub(d)
                            Dim dlg As Object = MonoField(d, "owner")
                            DirectCast(MonoField(dlg, "underlinedCheckBox"), CheckBox).Checked = True
                            DirectCast(MonoField(dlg, "okButton"), Button).PerformClick()
                        End Sub, "DialogForm")
        f.MIt35.PerformClick()
        Assert.True(f.RTB1.SelectionFont.Underline)
        f.RTB1.Select(4, 3)
        Assert.False(f.RTB1.SelectionFont.Underline)
        f.Cmb3.Text = "20"
        Raise(f.Cmb3, "KeyDown", New KeyEventArgs(Keys.Return))
        Assert.Equal(20.0F, f.RTB1.SelectionFont.Size)
        Assert.True(f.RTB1.ContainsFocus)
        f.RTB1.Select(0, 3)
        Assert.NotEqual(20.0F, f.RTB1.SelectionFont.Size)
        Quit(f)
    End Sub

    <Fact>
    Public Sub RegisterChangesTheCaseOfTheSelection()
        Dim f = With1("abc DEF gHi")
        f.RTB1.Select(4, 7)
        f.MenuItem1.PerformClick()
        Assert.Equal("abc def ghi", f.RTB1.Text)
        Assert.Equal("def ghi", f.RTB1.SelectedText)
        f.MenuItem2.PerformClick()
        Assert.Equal("abc DEF GHI", f.RTB1.Text)
        f.MenuItem3.PerformClick()
        Assert.Equal("abc Def Ghi", f.RTB1.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub AlignmentFromTheMenuAndTheToolbar()
        Dim f = With1("abc")
        f.MIt54.PerformClick()
        Assert.Equal(HorizontalAlignment.Center, f.RTB1.SelectionAlignment)
        Assert.True(f.TBB27.Pushed)
        Click(f.TBr2, f.TBB28)
        Assert.Equal(HorizontalAlignment.Right, f.RTB1.SelectionAlignment)
        Assert.Equal({False, False, True}, {f.TBB26.Pushed, f.TBB27.Pushed, f.TBB28.Pushed})
        Click(f.TBr2, f.TBB26)
        Assert.Equal(HorizontalAlignment.Left, f.RTB1.SelectionAlignment)
        Assert.Equal({True, False, False}, {f.TBB26.Pushed, f.TBB27.Pushed, f.TBB28.Pushed})
        Quit(f)
    End Sub

    <Fact>
    Public Sub MarkersAreToggledByMenuAndToolbarAlike()
        ' Mono keeps no SelectionBullet: only the menu's check and the button are asserted.
        Dim f = With1("abc")
        f.MIt37.PerformClick()
        Assert.True(f.MIt37.Checked)
        Assert.True(f.TBB33.Pushed)
        Click(f.TBr2, f.TBB33)
        Assert.False(f.MIt37.Checked)
        Assert.False(f.TBB33.Pushed)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ColourFromTheDropDownIsKeptForTheButton()
        Dim f = With1("abc def")
        f.RTB1.Select(0, 3)
        Dim red = f.TBB24.DropDownMenu.MenuItems.OfType(Of MenuItemColor).First(Function(m) m.Color.ToArgb() = Color.FromArgb(255, 0, 0).ToArgb())
        red.PerformClick()
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), f.RTB1.SelectionColor.ToArgb())
        f.RTB1.Select(4, 3)
        Assert.NotEqual(Color.FromArgb(255, 0, 0).ToArgb(), f.RTB1.SelectionColor.ToArgb())
        Click(f.TBr2, f.TBB24)
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), f.RTB1.SelectionColor.ToArgb())
        Quit(f)
    End Sub

    <Fact>
    Public Sub ZoomTypedInTheScaleBox()
        Dim f = With1("abc")
        f.Cmb5.Text = "200"
        Key(f.Cmb5, ChrW(13))
        Assert.Equal(2.0F, f.RTB1.ZoomFactor)
        ' Wrapped at the page width (a right margin, as Parameters sets it), on the metric setting
        ' of the tests: the margin is the page's width at 96 pixels to the inch, times the zoom,
        ' typed, picked from the list, or fitted to the window.
        Dim page As Double = f.PrDoc1.DefaultPageSettings.Bounds.Width * 96.19 / 100
        f.RTB1.RightMargin = 500
        Key(f.Cmb5, ChrW(13))
        Assert.InRange(f.RTB1.RightMargin, page * 2 - 4, page * 2 + 4)
        Raise(f.Cmb5, "Enter", EventArgs.Empty)
        f.Cmb5.DroppedDown = True
        f.Cmb5.SelectedIndex = 3
        Raise(f.Cmb5, "SelectionChangeCommitted", EventArgs.Empty)
        f.Cmb5.DroppedDown = False
        Assert.InRange(f.RTB1.RightMargin, page * 1.5 - 3, page * 1.5 + 3)
        f.Cmb5.SelectedIndex = 11
        Key(f.Cmb5, ChrW(13))
        Assert.InRange(f.RTB1.ZoomFactor, f.RTB1.ClientSize.Width / page * 0.98, f.RTB1.ClientSize.Width / page * 1.02)
        Quit(f)
    End Sub

    <Fact>
    Public Sub WrapWordsSwitchesBothEditorsAndKeepsTheText()
        Dim f = With1("a long line")
        Dim w As Boolean = f.RTB1.WordWrap
        f.MIt44.PerformClick()
        Assert.Equal(Not w, f.MIt44.Checked)
        Assert.Equal(Not w, f.RTB1.WordWrap)
        Assert.Equal(Not w, f.RTB2.WordWrap)
        ' Mono adds a paragraph mark when the RTF is put back.
        Assert.Equal("a long line", f.RTB1.Text.TrimEnd(ChrW(10)))
        f.MIt44.PerformClick()
        Assert.Equal(w, f.RTB1.WordWrap)
        Quit(f)
    End Sub

    <Fact>
    Public Sub StringsOperationsCopyTheMatchesOfAPattern()
        Dim f = With1("a cat" & vbLf & "a cut and a dog")
        f.RTB1.SelectAll()
        f.MIt70.PerformClick()
        Assert.NotNull(f.fm6)
        ' No Deactivate of the main window before the click, as on Mono.
        f.fm6.TextBox1.Text = "C?T"
        f.fm6.Button1.PerformClick()
        Assert.Equal("cat" & vbCrLf & "cut" & vbCrLf, Clipboard.GetText())
        ' A pattern that Like cannot read is told once, not for each piece of the text.
        Dim boxes As New List(Of Form)
        Dim ts = Enumerable.Range(0, 3).Select(Function(k) Answer(Of Form)(Sub(m)
                                                                            boxes.Add(m)
                                                                            m.Controls.OfType(Of Button)().First().PerformClick()
                                                                        End Sub, "MessageBoxForm", Function(m) Not boxes.Contains(m))).ToList()
        f.RTB1.Select(0, 2)
        f.fm6.TextBox1.Text = "["
        f.fm6.Button1.PerformClick()
        ts.ForEach(Sub(t) t.Dispose())
        Assert.Single(boxes)
        f.fm6.Button2.PerformClick()
        Assert.Null(f.fm6)
        Quit(f)
    End Sub

    <Fact>
    Public Sub FormattingToolbarSetsTheFontStyles()
        Dim f = With1("abc def")
        f.RTB1.Select(0, 3)
        For Each b As ToolBarButton In {f.TBB19, f.TBB20, f.TBB21, f.TBB22}
            Click(f.TBr2, b)
        Next
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout, f.RTB1.SelectionFont.Style)
        Click(f.TBr2, f.TBB19)
        Assert.Equal(FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout, f.RTB1.SelectionFont.Style)
        f.RTB1.Select(4, 3)
        Assert.Equal(FontStyle.Regular, f.RTB1.SelectionFont.Style)
        Assert.False(f.TBB20.Pushed)
        Quit(f)
    End Sub

    <Fact>
    Public Sub DocumentInClipboardCopiesAllOfEditor1()
        Dim f = With1("whole doc")
        f.RTB1.Select(0, 1)
        Click(f.TBr6, f.TBB80)
        Assert.Equal("whole doc", Clipboard.GetText())
        Assert.False(Clipboard.ContainsData(DataFormats.Rtf))
        ' An RTF document (Format > Choice Rtf / Txt) goes as RTF too.
        f.MIt51.PerformClick()
        Click(f.TBr6, f.TBB80)
        Assert.True(Clipboard.ContainsData(DataFormats.Rtf))
        Quit(f)
    End Sub

    <Fact>
    Public Sub Clean1EditorEmptiesEditor1()
        Dim f = With1("text")
        f.RTB2.Text = "kept"
        Click(f.TBr6, f.TBB59)
        Assert.Equal("", f.RTB1.Text)
        Assert.Equal("kept", f.RTB2.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub NamesOfFilesInBufferListThePickedFilesSorted()
        Dim d As String = DocFolder()
        Dim a As String = PutFile(d, "a.txt", "")
        Dim b As String = PutFile(d, "b.txt", "")
        IO.Directory.CreateDirectory(IO.Path.Combine(d, "sub"))
        Dim f = Main1()
        FileTo("""" & b & """ """ & a & """")
        f.MenuItem5.PerformClick()
        Assert.Equal(a & vbCrLf & b & vbCrLf & vbCrLf, Clipboard.GetText())
        ' Only names, with the folders beside the first file.
        FileTo("""" & b & """ """ & a & """")
        f.MenuItem9.PerformClick()
        Assert.Equal("sub" & vbCrLf & "a.txt" & vbCrLf & "b.txt" & vbCrLf & vbCrLf, Clipboard.GetText())
        Quit(f)
    End Sub

    <Fact>
    Public Sub F6AndShiftF6MoveTheFocusBetweenTheEditors()
        Dim f = With1("")
        f.MIt92.PerformClick()
        FocusOn(f.RTB1)
        Raise(f.RTB1, "KeyDown", New KeyEventArgs(Keys.F6))
        Assert.True(f.RTB2.Focused)
        Raise(f.RTB2, "KeyDown", New KeyEventArgs(Keys.F6))
        Assert.True(f.Cmb5.Focused)
        FocusOn(f.RTB2)
        Raise(f.RTB2, "KeyDown", New KeyEventArgs(Keys.F6 Or Keys.Shift))
        Assert.True(f.RTB1.Focused)
        Raise(f.RTB1, "KeyDown", New KeyEventArgs(Keys.F6 Or Keys.Shift))
        Assert.True(f.LVE31.Focused)
        Quit(f)
    End Sub

    <Fact>
    Public Sub Editor1sMenuOffersSaveForATextAndTheEditItemsForTheSelection()
        Dim f = With1(" ")
        Popup(f.CntMn1, f.RTB1)
        Assert.False(f.MIt76.Enabled)
        Assert.Equal(7, f.CntMn1.MenuItems.Count)
        Assert.False(f.CntMn1.MenuItems(2).Enabled)
        f.RTB1.Text = "abc"
        f.RTB1.Select(0, 1)
        Popup(f.CntMn1, f.RTB1)
        Assert.True(f.MIt76.Enabled)
        Assert.True(f.CntMn1.MenuItems(2).Enabled)
        Quit(f)
    End Sub

    ' Rules the editing jobs rest on.

    <Fact>
    Public Sub PasteWithNoEditorFocusedGoesToEditor1()
        Dim f = With1("")
        Clipboard.SetText("X")
        f.LVE1.Focus()
        Application.DoEvents()
        ' Into an empty editor 1 without a question.
        f.MItr39Paste.PerformClick()
        Assert.Equal("X", f.RTB1.Text)
        f.RTB1.Text = "abc"
        f.RTB1.Select(0, 0)
        Dim seen As New List(Of String)
        AnswerBox("Cancel", seen, titled:=True)
        f.MItr39Paste.PerformClick()
        Assert.Equal("abc", f.RTB1.Text)
        AnswerBox("No", seen, titled:=True)
        f.MItr39Paste.PerformClick()
        Assert.Equal("abcX", f.RTB1.Text)
        AnswerBox("Yes", seen, titled:=True)
        f.RTB1.Select(0, 1)
        f.MItr39Paste.PerformClick()
        Assert.Equal("XbcX", f.RTB1.Text)
        Assert.Equal(3, seen.Count)
        Assert.All(seen, Sub(s) Assert.StartsWith("Paste in 1: Document not empty:", s))
        Quit(f)
    End Sub

    <Fact>
    Public Sub AnEmptyClipboardLeavesNothingToPaste()
        ' A fresh desktop: no program owns the clipboard, and Mono's GetDataObject gives Nothing.
        Clipboard.Clear()
        Dim f = With1("abc")
        Raise(f, "Activated", EventArgs.Empty)
        Assert.False(f.TBB11.Enabled)
        Raise(f.MIt2, "Popup", EventArgs.Empty)
        Assert.False(f.MItr39Paste.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ASelectionMonoCannotReadLeavesTheButtonsAndBoxesAsTheyAre()
        ' Mono's SelectionAlignment throws inside a line wrapped in a narrow editor.
        Dim f = Main1()
        f.MIt93.PerformClick()
        f.Pn32.Width = 30
        f.RTB2.Text = "hello world this is a long line that wraps"
        FocusOn(f.RTB2)
        f.RTB2.Select(6, 0)
        Assert.True(f.TBB26.Pushed)
        ' Its SelectionFont throws on a line typed after a word replaced at the text's end, as
        ' Replace leaves it: the key goes on.
        f.RTB1.Text = "a cat"
        f.RTB1.Select(2, 3)
        f.RTB1.SelectedText = "dog"
        TypeIn(f.RTB1, vbCr)
        Raise(f.RTB1, "KeyUp", New KeyEventArgs(Keys.Enter))
        Assert.Equal("a dog" & vbLf, f.RTB1.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub GoToLineClampsAndIgnoresWhatIsNoNumber()
        Dim f = With1("l1" & vbLf & "l2" & vbLf & "l3")
        f.RTB1.Select(4, 0)
        Assert.Equal("Line number (1 - 3) 2", GoTo1(f, "9"))
        Assert.Equal(6, f.RTB1.SelectionStart)
        GoTo1(f, "x")
        Assert.Equal(6, f.RTB1.SelectionStart)
        GoTo1(f, "1")
        Assert.Equal(0, f.RTB1.SelectionStart)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ZoomRefusesWhatIsNoNumberAndClampsTo400()
        Dim f = With1("abc")
        f.Cmb5.Text = "1000"
        Key(f.Cmb5, ChrW(13))
        Assert.Equal(4.0F, f.RTB1.ZoomFactor)
        Assert.Equal("400", f.Cmb5.Text)
        Dim seen As New List(Of String)
        AnswerBox("OK", seen, titled:=True)
        f.Cmb5.Text = "big"
        Key(f.Cmb5, ChrW(13))
        Assert.Equal({"JalroNex: Must be a number"}, seen)
        Assert.Equal(4.0F, f.RTB1.ZoomFactor)
        Assert.Equal("400", f.Cmb5.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub F1CountsTheSelectedCharacters()
        Dim f = With1("abcd")
        f.RTB1.Select(0, 3)
        Assert.Matches("^JalroNex: Symbols - +3$", F1Says(f))
        Quit(f)
    End Sub

    <Fact>
    Public Sub OnlyEditsTypedIntoEditor1MarkTheArchivesDocumentEdited()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt26, "Ch")
        AddRecord(f, f.MIt27, "Letter")
        Assert.False(f.TBB81.Enabled)
        ' Editor 2 is not kept in the archive.
        FocusOn(f.RTB2)
        f.RTB2.SelectedText = "two"
        Assert.False(f.TBB81.Enabled)
        FocusOn(f.RTB1)
        f.RTB1.SelectedText = "typed"
        Assert.True(f.TBB81.Enabled)
        Assert.True(f.TBB78.Enabled)
        ' Load again puts the stored text back, and that is no edit.
        Click(f.TBr6, f.TBB78)
        Assert.Equal("", f.RTB1.Text)
        Assert.False(f.TBB81.Enabled)
        Quit(f)
    End Sub
End Class
