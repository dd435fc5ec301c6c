Imports JalroNex

''' <summary>
''' Find/ change (Form8) and the quick-find bar: find next and previous, replace, replace all in
''' RTF and text mode, find all in the editor and over the archive. Options are given as v: 0
''' none, 1 Match case, 2 Whole word, 3 both.
''' </summary>
Public Class FindTests
    Inherits TestBase

    ''' <summary>
    ''' Puts text into the editor, gives it focus and opens the dialog with Edit > Find/ change.
    ''' With no window manager under Xvfb no window is ever activated, so the main window's
    ''' Deactivate, which records that editor 1 had focus, is raised as Windows raises it.
    ''' </summary>
    Private Shared Function Open(ByVal f As Form1, ByVal rtb As RichTextBox, ByVal text As String, ByVal find As String, Optional ByVal repl As String = "") As Form8
        ' Passing Nothing keeps the text already in the editor, which the archive tests rely on
        ' because the record they chose has loaded it.
        If text IsNot Nothing Then rtb.Text = text
        rtb.Select(0, 0)
        rtb.Focus()
        Application.DoEvents()
        ' Raised only after Focus and DoEvents, so the editor already holds focus when the main
        ' window records which editor had it.
        Raise(f, "Deactivate", EventArgs.Empty)
        f.MItr41Find.PerformClick()
        Application.DoEvents()
        ' Picks the newest Form8 whose frm8 is this main window; Last throws if the menu click
        ' opened none.
        Dim d As Form8 = Application.OpenForms.OfType(Of Form8)().Last(Function(x) x.frm8 Is f)
        ' Both boxes are set after opening, so they override any word the dialog took from the
        ' editor.
        d.ComboBox1.Text = find
        d.ComboBox2.Text = repl
        Return d
    End Function

    ''' <summary>
    ''' Bit 1 drives CheckBox2 and bit 2 drives CheckBox3. For example, v = 3 checks both, and v = 2
    ''' checks only CheckBox3.
    ''' </summary>
    Private Shared Sub Opt(ByVal d As Form8, ByVal v As Integer)
        d.CheckBox2.Checked = (v And 1) <> 0
        d.CheckBox3.Checked = (v And 2) <> 0
    End Sub

    ''' <summary>
    ''' The main window is quit before the dialog is disposed.
    ''' </summary>
    Private Shared Sub Done(ByVal f As Form1, ByVal d As Form8)
        Quit(f)
        d.Dispose()
    End Sub

    ''' <summary>The selection of the editor as "start,length".</summary>
    Private Shared Function Sel(ByVal rtb As RichTextBox) As String
        ' For example, "8,3" means the three characters starting at index 8 are selected.
        Return rtb.SelectionStart & "," & rtb.SelectionLength
    End Function

    ''' <summary>The rows of the result list, cells joined by "|".</summary>
    Private Shared Function Rows(ByVal d As Form8) As String()
        ' For an editor hit the first three cells are empty, the fourth holds the position and the
        ' fifth the text from the hit on, as in "|||14|cat".
        Return d.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>The positions listed for the hits in the editor.</summary>
    Private Shared Function Positions(ByVal d As Form8) As String()
        ' Cell 3 is the fourth cell, the position column of editor hits.
        Return d.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray()
    End Function

    ''' <summary>Pushes or releases TBr6's TBB57 "Format of document" (RTF when pushed).</summary>
    Private Shared Sub RtfMode(ByVal f As Form1, ByVal rtf As Boolean)
        ' A click toggles the button, so it is raised only when the state differs; calling this
        ' twice with the same value leaves the mode alone.
        If f.TBB57.Pushed <> rtf Then Raise(f.TBr6, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB57))
    End Sub

    ''' <summary>Types the text of the record selected in list 3 and keeps it with Ctrl+W.</summary>
    Private Shared Sub Keep(ByVal f As Form1, ByVal text As String, Optional ByVal rtf As Boolean = False)
        ' The format is set before the text is typed, so the record is kept in the chosen format.
        RtfMode(f, rtf)
        f.RTB1.Text = text
        f.MenuItem10.PerformClick()
    End Sub

    ' "Cats cats Cat cat" ahead of its mirror image: the first hit going forward and the first
    ' going back differ for each of the four options.
    Private Const Mirror As String = "Cats cats Cat cat cat Cat cats Cats"

    Private Shared Sub NextAndPrevious(ByVal f As Form1, ByVal rtb As RichTextBox)
        Dim d = Open(f, rtb, Mirror, "cat")
        ' Traced on Mirror: forward from 0, no option finds "Cats" at 0, case finds "cats" at 5,
        ' whole finds "Cat" at 10, both find "cat" at 14. Backward from the end the same options
        ' find 31, 26, 22 and 18.
        Dim fwd() As Integer = {0, 5, 10, 14}, back() As Integer = {31, 26, 22, 18}
        For v As Integer = 0 To 3
            Opt(d, v)
            ' CheckBox4 unchecked searches forward from the caret; checked searches back, which is
            ' why the caret is moved to the end first.
            d.CheckBox4.Checked = False
            rtb.Select(0, 0)
            d.Button4.PerformClick()
            Assert.Equal(fwd(v) & ",3", Sel(rtb))
            d.CheckBox4.Checked = True
            rtb.Select(rtb.TextLength, 0)
            d.Button4.PerformClick()
            Assert.Equal(back(v) & ",3", Sel(rtb))
        Next
        ' The status panel reflects the last search of the loop, with both options and the
        ' backward direction set.
        Assert.Equal("Find ""cat"" , Case, Whole, Back", f.SBPn4.Text)
        Done(f, d)
    End Sub

    <Fact>
    Public Sub FindNextAndPreviousSelectTheHitInEditorOne()
        Dim f = Main1()
        NextAndPrevious(f, f.RTB1)
        ' Finding only moves the selection and never edits the text.
        Assert.Equal(Mirror, f.RTB1.Text)
    End Sub

    <Fact>
    Public Sub FindNextAndPreviousWorkInEditorTwoWhenItIsActive()
        Dim f = Main1()
        ' Editor 1 holds a hit of its own, so a search that went to the wrong editor would move
        ' its selection, which the final assertion checks stays at 0,0.
        f.RTB1.Text = "cat"
        f.MIt92.PerformClick()
        NextAndPrevious(f, f.RTB2)
        Assert.Equal("0,0", Sel(f.RTB1))
    End Sub

    <Fact>
    Public Sub ReplaceChangesTheSelectedHitAndFindsTheNext()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "cat Cat cat", "cat", "dog")
        ' With nothing selected the first Replace only finds and selects "cat" at 0. The second
        ' replaces it and selects "Cat" at 4 without regard to case. The third replaces that and
        ' selects "cat" at 8.
        d.Button2.PerformClick()
        Assert.Equal("0,3", Sel(f.RTB1))
        d.Button2.PerformClick()
        d.Button2.PerformClick()
        Assert.Equal("dog dog cat", f.RTB1.Text)
        Assert.Equal("8,3", Sel(f.RTB1))
        Assert.True(f.TBB3.Enabled)
        ' With Match case a selected "Cat" is not the word searched for: it stays, and the next
        ' hit is found.
        d.CheckBox2.Checked = True
        ' Writing SelectedText turns "dog" back into "Cat" and leaves the caret after it, so the
        ' hit is selected again before Replace.
        f.RTB1.Select(4, 3)
        f.RTB1.SelectedText = "Cat"
        f.RTB1.Select(4, 3)
        d.Button2.PerformClick()
        Assert.Equal("dog Cat cat", f.RTB1.Text)
        Assert.Equal("8,3", Sel(f.RTB1))
        Done(f, d)
    End Sub

    <Fact>
    Public Sub FindChangeOpensWithTheWordThatStartsTheText()
        Dim f = Main1()
        f.RTB1.Text = "a cat"
        f.RTB1.Select(1, 0)
        FocusOn(f.RTB1)
        f.MItr41Find.PerformClick()
        ' Single: the dialog opened here must be the only Form8 of this window.
        Dim d As Form8 = Application.OpenForms.OfType(Of Form8)().Single(Function(x) x.frm8 Is f)
        Assert.Equal("a", d.ComboBox1.Text)
        Assert.Equal("1,0", Sel(f.RTB1))
        f.MIt92.PerformClick()
        f.RTB2.Text = "ab cat"
        f.RTB2.Select(2, 0)
        FocusOn(f.RTB2)
        ' The same dialog d is checked afterwards, so Find/change on an open dialog refills its
        ' word from the other editor instead of opening a second one.
        f.MItr41Find.PerformClick()
        Assert.Equal("ab", d.ComboBox1.Text)
        Done(f, d)
    End Sub

    <Fact>
    Public Sub TheFirstReplaceAfterWorkInEditorOneActsOnIt()
        Dim f = Main1()
        f.RTB1.Text = "cat cat"
        f.LVE1.Focus()
        Application.DoEvents()
        f.MItr41Find.PerformClick()
        ' Deactivate comes while LVE1 still has focus, so the main window records the list, not
        ' editor 1, as the last focused control.
        Raise(f, "Deactivate", EventArgs.Empty)
        Dim d As Form8 = Application.OpenForms.OfType(Of Form8)().Single(Function(x) x.frm8 Is f)
        d.ComboBox1.Text = "cat"
        d.ComboBox2.Text = "dog"
        ' Back in editor 1, a click in the dialog: Mono runs it before the main window's Deactivate.
        FocusOn(f.RTB1)
        f.RTB1.Select(0, 0)
        d.Button2.PerformClick()
        ' "0,3" shows that the first Replace found its hit in editor 1, even though the recorded
        ' focus was the list.
        Assert.Equal("0,3", Sel(f.RTB1))
        Done(f, d)
    End Sub

    ' Replace all "cat" with "dog" in "Cat cat cats, cat" for each option.
    Private Shared ReadOnly Replaced() As String = {"dog dog dogs, dog", "Cat dog dogs, dog", "dog dog cats, dog", "Cat dog cats, dog"}
    ''' <summary>
    ''' Counted on "Cat cat cats, cat": no option gives 4 hits; case skips "Cat" and whole word
    ''' skips "cats", giving 3 each; both give 2.
    ''' </summary>
    Private Shared ReadOnly Counts() As Integer = {4, 3, 3, 2}

    <Fact>
    Public Sub ReplaceAllInRtfAndTextModeReplacesTheHitsOfEachOption()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "cat", "cat", "dog")
        ' Each option is run in RTF mode and in text mode, and the two must produce the same text
        ' and count.
        For Each rtf As Boolean In {True, False}
            RtfMode(f, rtf)
            For v As Integer = 0 To 3
                Opt(d, v)
                f.RTB1.Text = "Cat cat cats, cat"
                f.RTB1.Select(0, 0)
                d.Button1.PerformClick()
                Assert.Equal(Replaced(v), f.RTB1.Text)
                ' The count is followed by a space, so 3 cannot match 30.
                Assert.StartsWith(" It Replaced - " & Counts(v) & " ", d.StatusBarPanel1.Text)
            Next
        Next
        Done(f, d)
    End Sub

    <Fact>
    Public Sub ReplaceAllOverASelectionChangesOnlyTheSelection()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "cat", "cat", "dog")
        Dim inside() As String = {"dog dogs dog", "dog dogs Cat", "dog cats dog", "dog cats Cat"}
        For Each rtf As Boolean In {True, False}
            RtfMode(f, rtf)
            For v As Integer = 0 To 3
                Opt(d, v)
                f.RTB1.Text = "cat, cat cats Cat, cat"
                ' Index 5 with length 12 covers "cat cats Cat" only; the "cat" at 0 and at 19 lie
                ' outside and must stay.
                f.RTB1.Select(5, 12)
                d.Button1.PerformClick()
                Assert.Equal("cat, " & inside(v) & ", cat", f.RTB1.Text)
            Next
        Next
        Done(f, d)
    End Sub

    <Fact>
    Public Sub FindAllInTheEditorListsEachHitWithItsPosition()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "Cat cat cats, cat", "cat")
        ' Traced on "Cat cat cats, cat": the words start at 0, 4, 8 and 14. Case drops 0, whole
        ' word drops 8, and both drop the two.
        Dim at()() As String = {New String() {"0", "4", "8", "14"}, New String() {"4", "8", "14"}, New String() {"0", "4", "14"}, New String() {"4", "14"}}
        For v As Integer = 0 To 3
            Opt(d, v)
            d.Button3.PerformClick()
            ' The whole list is compared, so each Find all must clear the rows of the previous
            ' one.
            Assert.Equal(at(v), Positions(d))
            Assert.StartsWith(" It Found - " & at(v).Length & " ", d.StatusBarPanel1.Text)
        Next
        ' The last row is the "cat" at 14, whose text runs to the end of the editor.
        Assert.Equal("|||14|cat", Rows(d).Last())
        Done(f, d)
    End Sub

    ''' <summary>
    ''' Sections "Vol cat" and "Cats shelf"; groups and documents as Add makes them, with "Cat note"
    ''' and "bobcat" added to the group "Cats shelf".
    ''' </summary>
    Private Shared Function TitleArchive() As Form1
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol cat")
        AddRecord(f, f.MIt9, "Cats shelf")
        AddRecord(f, f.MIt27, "Cat note")
        AddRecord(f, f.MIt27, "bobcat")
        Return f
    End Function

    <Fact>
    Public Sub FindAllOverTheTitlesListsTheHitsOfEachLevel()
        Dim f = TitleArchive()
        Dim d = Open(f, f.RTB1, Nothing, "cat")
        ' With CheckBox5 checked, Find all lists archive titles instead of editor positions, as
        ' the rows asserted below show.
        d.CheckBox5.Checked = True
        ' Level 1 holds sections, 2 groups and 3 documents. Case drops "Cats shelf" and "Cat
        ' note", whole word drops "Cats shelf" and "bobcat", and both leave only "Vol cat".
        Dim all()() As String = {
            New String() {"1 Cats shelf", "1 Vol cat", "2 Cats shelf", "2 Vol cat", "3 Cat note", "3 Cats shelf", "3 Vol cat", "3 bobcat"},
            New String() {"1 Vol cat", "2 Vol cat", "3 Vol cat", "3 bobcat"},
            New String() {"1 Vol cat", "2 Vol cat", "3 Cat note", "3 Vol cat"},
            New String() {"1 Vol cat", "2 Vol cat", "3 Vol cat"}}
        For v As Integer = 0 To 3
            Opt(d, v)
            ' Sections, all groups and all documents.
            d.CheckBox6.Checked = True : d.CheckBox7.Checked = True : d.CheckBox9.Checked = True
            d.Button3.PerformClick()
            Assert.Equal(all(v), Titles(d))
            Assert.Contains("||Vol cat|0,0,0,4|", Rows(d))
            Assert.StartsWith(" It Found - " & all(v).Length & " ", d.StatusBarPanel1.Text)
            ' The groups of the current section and the documents of the current group.
            d.CheckBox6.Checked = False : d.CheckBox7.Checked = False : d.CheckBox9.Checked = False
            d.CheckBox8.Checked = True : d.CheckBox10.Checked = True
            d.Button3.PerformClick()
            ' The current section and group are the "Cats shelf" ones made last, so the section
            ' row and every "Vol cat" title drop out.
            Assert.Equal(all(v).Where(Function(t) t <> "1 Cats shelf" AndAlso Not t.Contains("Vol")).ToArray(), Titles(d))
            ' Cleared so the next option starts again from the all-levels boxes.
            d.CheckBox8.Checked = False : d.CheckBox10.Checked = False
        Next
        Done(f, d)
    End Sub

    ''' <summary>Each result row as the level of its title and the title, sorted.</summary>
    Private Shared Function Titles(ByVal d As Form8) As String()
        ' Each row must have exactly one of its first three cells filled, or Single throws. The
        ' level is column + 1. The ordinal sort puts "3 Vol cat" before "3 bobcat", because
        ' uppercase sorts first.
        Return d.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) Enumerable.Range(0, 3).Where(Function(c) i.SubItems(c).Text <> "").Select(Function(c) (c + 1) & " " & i.SubItems(c).Text).Single()).OrderBy(Function(t) t, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>
    ''' Section "Vol" with the document "Vol" (text) and, in group "Box", the document "Box" (RTF);
    ''' section "Shelf" with the document "Shelf" (text). Group "Box" is the current one.
    ''' </summary>
    Private Shared Function TextArchive() As Form1
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Keep(f, "cat one Cats")
        AddRecord(f, f.MIt26, "Box")
        Keep(f, "Cat two", True)
        AddRecord(f, f.MIt9, "Shelf")
        Keep(f, "bobcat three cat")
        ' DoEvents after each selection lets the list react before the next one is made, so group
        ' "Box" of section "Vol" ends up current.
        f.LVE1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Vol").Selected = True
        Application.DoEvents()
        f.LVE2.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Box").Selected = True
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub FindAllOverTheTextsListsTheHitsOfTheChosenPartAndFormat()
        Dim f = TextArchive()
        Dim d = Open(f, f.RTB1, Nothing, "cat")
        ' Cells are section, group, document, a number list ending in the hit's position, and the
        ' text from the hit on. For example, "bobcat three cat" yields a row at 3 and a row at 13.
        Dim hit() As String = {"Shelf|Shelf|Shelf|1,2,2,3|cat three cat", "Shelf|Shelf|Shelf|1,2,2,13|cat", "Vol|Box|Box|0,1,1,0|Cat two", "Vol|Vol|Vol|0,0,0,0|cat one Cats", "Vol|Vol|Vol|0,0,0,8|Cats"}
        ' Case drops "Cat two" and "Cats" (2 and 4), whole word drops "bobcat" and "Cats" (0 and
        ' 4), and both leave 1 and 3.
        Dim hits()() As Integer = {New Integer() {0, 1, 2, 3, 4}, New Integer() {0, 1, 3}, New Integer() {1, 2, 3}, New Integer() {1, 3}}
        For v As Integer = 0 To 3
            Opt(d, v)
            Dim found() As String = hits(v).Select(Function(i) hit(i)).ToArray()
            For Each scope In {d.RadioButton4, d.RadioButton5, d.RadioButton6}
                scope.Checked = True
                For Each kind In {d.RadioButton1, d.RadioButton2, d.RadioButton3}
                    kind.Checked = True
                    d.Button3.PerformClick()
                    ' RadioButton5 keeps only the current section "Vol" and RadioButton6 only
                    ' group "Box". RadioButton2 keeps the text documents, which are all but the
                    ' RTF "Box", and RadioButton3 keeps only "Box".
                    Dim want = found.Where(Function(r) (scope IsNot d.RadioButton5 OrElse r.StartsWith("Vol|")) AndAlso (scope IsNot d.RadioButton6 OrElse r.Contains("|Box|")) AndAlso
                                               (kind IsNot d.RadioButton2 OrElse Not r.Contains("|Box|")) AndAlso (kind IsNot d.RadioButton3 OrElse r.Contains("|Box|")))
                    Assert.Equal(want, Rows(d))
                    Assert.StartsWith(" It Found - " & want.Count() & " ", d.StatusBarPanel1.Text)
                Next
            Next
        Next
        Done(f, d)
    End Sub

    ''' <summary>
    ''' Chooses the result row whose cells, joined by "|", start so, as a double-click or Enter in
    ''' the list does.
    ''' </summary>
    Private Shared Sub Go(ByVal d As Form8, ByVal row As String)
        ' A prefix that matches no row gives -1, and Items(-1) throws.
        Dim i As Integer = Array.FindIndex(Rows(d), Function(r) r.StartsWith(row))
        ' Cleared first so only the chosen row is selected when ItemActivate runs.
        d.ListView1.SelectedItems.Clear()
        d.ListView1.Items(i).Selected = True
        Raise(d.ListView1, "ItemActivate", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ChoosingAHitFoundInTheEditorSelectsItThere()
        Dim f = Main1()
        f.RTB1.Text = "dog"
        f.MIt92.PerformClick()
        Dim d = Open(f, f.RTB2, "a dog, the dog; dog", "dog")
        d.Button3.PerformClick()
        ' In "a dog, the dog; dog" the hits are at 2, 11 and 16; this picks the middle one.
        Go(d, "|||11|")
        Assert.Equal("11,3", Sel(f.RTB2))
        Assert.Equal("0,0", Sel(f.RTB1))
        Done(f, d)
    End Sub

    <Fact>
    Public Sub ChoosingAHitFoundInTheArchiveSelectsItsRecordsAndTheHitInTheText()
        Dim f = TextArchive()
        ' Reads the selected text of the three lists, or "" for a list with no selection.
        Dim chosen = Function() New ListView() {f.LVE1, f.LVE2, f.LVE31}.Select(Function(l) If(l.SelectedItems.Count = 0, "", l.SelectedItems(0).Text)).ToArray()
        Dim d = Open(f, f.RTB1, Nothing, "Shelf")
        d.CheckBox5.Checked = True : d.CheckBox6.Checked = True : d.CheckBox7.Checked = True
        d.Button3.PerformClick()
        ' A section row selects only the section, and a group row also selects its section, as the
        ' next assertions show.
        Go(d, "Shelf||")
        Assert.Equal({"Shelf", "", ""}, chosen())
        Go(d, "|Shelf|")
        Assert.Equal({"Shelf", "Shelf", ""}, chosen())
        d.CheckBox6.Checked = False : d.CheckBox7.Checked = False
        d.ComboBox1.Text = "cat"
        d.RadioButton4.Checked = True
        d.Button3.PerformClick()
        ' This is "Cats" at 8 in "cat one Cats". Choosing it selects all three records, loads the
        ' text into editor 1 and selects the hit.
        Go(d, "Vol|Vol|Vol|0,0,0,8|")
        Assert.Equal({"Vol", "Vol", "Vol"}, chosen())
        Assert.Equal("cat one Cats", f.RTB1.Text)
        Assert.Equal("8,3", Sel(f.RTB1))
        Done(f, d)
    End Sub

    <Fact>
    Public Sub QuickFindBarFindsOnEnterF3AndItsButtonsAndMarksThePassedEnd()
        IconBesideStart()
        Dim f = Main1()
        f.RTB1.Text = "cat dog cat"
        ' Enter searches forward from the caret at 4, so the "cat" at 0 is passed and the one at 8
        ' is found.
        f.RTB1.Select(4, 0)
        f.RTB1.Focus()
        f.Cmb4.Text = "cat"
        Raise(f.Cmb4, "KeyDown", New KeyEventArgs(Keys.Return))
        Assert.Equal("8,3", Sel(f.RTB1))
        ' The searched word is put first in the quick-find list.
        Assert.Equal("cat", f.Cmb4.Items(0))
        ' F3 from the hit at 8 finds nothing further, wraps to 0 and reports the pass with an icon
        ' in the status panel.
        Raise(f.RTB1, "KeyDown", New KeyEventArgs(Keys.F3))
        Assert.Equal("0,3", Sel(f.RTB1))
        Assert.Equal("Is Passed end of the document", f.SBPn4.Text)
        Assert.NotNull(f.SBPn4.Icon)
        ' Shift+F3 from 0 wraps backward to 8. TBB74 then goes forward to 0 and TBB72 back to 8.
        Raise(f.RTB1, "KeyDown", New KeyEventArgs(Keys.F3 Or Keys.Shift))
        Assert.Equal("8,3", Sel(f.RTB1))
        Raise(f.TBr8, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB74))
        Assert.Equal("0,3", Sel(f.RTB1))
        Raise(f.TBr8, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB72))
        Assert.Equal("8,3", Sel(f.RTB1))
        Quit(f)
    End Sub

    ' With Whole word the overlapping hits are "a a" at 0 and 2 in "a a a".
    Private Shared ReadOnly Overlap()() As String = {New String() {"aaa", "aa", "|||1|aa", "ba"}, New String() {"a a a", "a a", "|||2|a a", "b a"}}

    <Fact>
    Public Sub OverlappingHitsAreAllFoundButReplacedOnceFromTheLeft()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "aaa", "aa", "b")
        For v As Integer = 0 To 3
            ' v \ 2 picks "aaa" for options 0 and 1, and "a a a" for the whole-word options 2 and
            ' 3.
            Dim o() As String = Overlap(v \ 2)
            Opt(d, v)
            d.ComboBox1.Text = o(1)
            f.RTB1.Text = o(0)
            d.Button3.PerformClick()
            ' Find all lists both overlapping hits, at 0 and 1 (or 0 and 2), each with its text to
            ' the end.
            Assert.Equal({"|||0|" & o(0), o(2)}, Rows(d))
            For Each rtf As Boolean In {True, False}
                RtfMode(f, rtf)
                f.RTB1.Text = o(0)
                f.RTB1.Select(0, 0)
                d.Button1.PerformClick()
                ' Replace all resumes after the replaced hit, so "aaa" becomes "b" plus the
                ' leftover "a", with a count of 1.
                Assert.Equal(o(3), f.RTB1.Text)
                Assert.StartsWith(" It Replaced - 1 ", d.StatusBarPanel1.Text)
            Next
        Next
        Done(f, d)
    End Sub

    <Fact>
    Public Sub AReplacementHoldingTheSearchWordIsNotSearchedAgain()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "cat cat", "cat", "a cat")
        For Each rtf As Boolean In {True, False}
            RtfMode(f, rtf)
            For v As Integer = 0 To 3
                Opt(d, v)
                f.RTB1.Text = "cat cat"
                f.RTB1.Select(0, 0)
                d.Button1.PerformClick()
                ' Scanning resumes after the inserted "a cat", so its "cat" is not replaced again
                ' and the count stays 2.
                Assert.Equal("a cat a cat", f.RTB1.Text)
                Assert.StartsWith(" It Replaced - 2 ", d.StatusBarPanel1.Text)
            Next
        Next
        Done(f, d)
    End Sub

    <Fact>
    Public Sub WholeWordCountsTheTextEdgesAndPunctuationButNotDigitsAsBounds()
        Dim f = Main1()
        Const text As String = "cat,(cat)cat2 cat"
        Dim d = Open(f, f.RTB1, text, "cat", "dog")
        For v As Integer = 2 To 3
            Opt(d, v)
            f.RTB1.Text = text
            d.Button3.PerformClick()
            ' "cat" starts at 0, 5, 9 and 14. The one at 9 is followed by the digit 2, so whole
            ' word rejects it, while the comma, parentheses and text edges count as bounds.
            Assert.Equal({"0", "5", "14"}, Positions(d))
            f.RTB1.Select(0, 0)
            d.Button4.PerformClick()
            Assert.Equal("0,3", Sel(f.RTB1))
            d.CheckBox4.Checked = True
            f.RTB1.Select(14, 0)
            d.Button4.PerformClick()
            ' Searching back from 14 skips the hit that starts at the caret and finds 5.
            Assert.Equal("5,3", Sel(f.RTB1))
            d.CheckBox4.Checked = False
            For Each rtf As Boolean In {True, False}
                RtfMode(f, rtf)
                f.RTB1.Text = text
                f.RTB1.Select(0, 0)
                d.Button1.PerformClick()
                Assert.Equal("dog,(dog)cat2 dog", f.RTB1.Text)
            Next
        Next
        Done(f, d)
    End Sub

    <Fact>
    Public Sub ASearchWithNoHitSaysSoAndChangesNothing()
        IconBesideStart()
        Dim f = Main1()
        Dim d = Open(f, f.RTB1, "cat dog", "cow", "pig")
        f.RTB1.Select(4, 0)
        ' Set up before Find next so that the message the failed search shows is answered; t is
        ' checked disabled afterwards.
        Dim t = AnswerBox("OK")
        d.Button4.PerformClick()
        Assert.False(t.Enabled)
        t.Dispose()
        ' The caret and the status panel are left as they were.
        Assert.Equal("4,0", Sel(f.RTB1))
        Assert.Equal("Ready", f.SBPn4.Text)
        d.Button3.PerformClick()
        Assert.Empty(Rows(d))
        Assert.StartsWith(" It Found - 0 ", d.StatusBarPanel1.Text)
        For Each rtf As Boolean In {True, False}
            RtfMode(f, rtf)
            ' Replace all with no hit leaves the text unchanged and reports 0 in both formats.
            d.Button1.PerformClick()
            Assert.Equal("cat dog", f.RTB1.Text)
            Assert.Contains("It Replaced - 0 ", d.StatusBarPanel1.Text)
        Next
        Done(f, d)
    End Sub
End Class
