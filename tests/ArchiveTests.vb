Imports System.IO
Imports System.Reflection
Imports JalroNex
Imports JalroNex.Vhod

''' <summary>The archive: records at levels 1 to 3, their texts, and the .dnc file.</summary>
Public Class ArchiveTests
    Inherits TestBase

    ''' <summary>
    ''' Each test object gets its own folder under the temp path, named with a GUID in "N" form, so
    ''' the .dnc files a test writes never meet those of another test or run.
    ''' </summary>
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath(), "ArchiveTests" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' xUnit builds a new instance for every fact, so each test starts with an empty folder of its
    ''' own.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(tmp)
    End Sub

    ''' <summary>
    ''' The base cleanup runs first and stops any answer still waiting, so no queued dialog answer
    ''' outlives the test; only then is the folder deleted with everything in it.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Directory.Delete(tmp, True)
    End Sub

#Region " Helpers "

    ''' <summary>
    ''' Answers Mono's file dialog: the path as the file name, then Save (or the button given); a
    ''' folder, then names in it, where the path is the two joined by ChrW(0). The folder becomes
    ''' the dialog's last folder, which must stay.
    ''' </summary>
    Private Sub SaveAs(ByVal pth As String, Optional ByVal button As String = "Save")
        ' T is plain Form, so the file dialog is matched by the type name "DialogForm" instead.
        Dlg(Of Form)(Sub(d)
                         Dim cs = d.Controls.Cast(Of Control)()
                         ' Each ChrW(0)-separated part is one round of typing and clicking. For
                         ' example, a folder, ChrW(0), then """a.txt"" ""b.txt""" first goes into
                         ' the folder, then picks both names there.
                         For Each p As String In pth.Split(ChrW(0))
                             ' The exact-type test leaves out controls derived from ComboBox, and
                             ' the style test leaves out drop-down lists. Only the editable name
                             ' box is left. First throws when no box matches, which fails the
                             ' answer.
                             cs.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = p
                             ' The button is matched on its exact text, with no & handling, so
                             ' button must be written as the dialog shows it.
                             cs.OfType(Of Button).First(Function(b) b.Text = button).PerformClick()
                         Next
                     End Sub, "DialogForm")
    End Sub

    ''' <summary>Form3 with "S" and its numbers ticked: names stem + first .. last.</summary>
    Private Sub Series(ByVal item As MenuItem, ByVal stem As String, ByVal first As Integer, ByVal last As Integer, ByVal space As Boolean)
        ' CheckBox2 is the "S" box of the summary and CheckBox1 ticks the numbers. The last number
        ' is set before the first.
        Dlg(Of Form3)(Sub(d)
                          d.CheckBox2.Checked = True
                          d.ComboBox1.Text = stem
                          d.CheckBox1.Checked = True
                          d.CheckBox3.Checked = space
                          d.NumericUpDown2.Value = last
                          d.NumericUpDown1.Value = first
                          d.Button1.PerformClick()
                      End Sub)
        ' The menu item opens Form3, which the answer queued above fills in. DoEvents lets the
        ' lists update before the caller asserts.
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The texts come in display order, so an assert on them also checks the sort order.
    ''' </summary>
    Private Shared Function Rows(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' SubItems(0) is the item itself, so the first cell is included. A row with columns Dokuments
    ''' and Note1 gives two strings.
    ''' </summary>
    Private Shared Function Cells(ByVal it As ListViewItem) As String()
        Return it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()
    End Function

    ''' <summary>Selects the row with this text, as a click does.</summary>
    Private Shared Sub Pick(ByVal lv As ListView, ByVal text As String)
        ' Setting Selected raises the list's selection events as a click would. DoEvents lets the
        ' lists below follow before the test reads them.
        lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Names are given in the ArrayList's order, not the order shown. Tests that need a fixed order
    ''' sort them.
    ''' </summary>
    Private Shared Function Names(ByVal il As ArrayList) As String()
        Return il.Cast(Of imin).Select(Function(m) m.name22).ToArray()
    End Function

    ''' <summary>
    ''' Only the first ChrW(127) cell is compared, so "Vol" finds "Vol" &amp; ChrW(127) &amp;
    ''' "note". With duplicates the earliest record wins, and First throws when none matches.
    ''' </summary>
    Private Shared Function Find(ByVal il As ArrayList, ByVal name As String) As imin
        Return il.Cast(Of imin).First(Function(m) m.name22.Split(ChrW(127))(0) = name)
    End Function

    ''' <summary>A key pressed and let go in a list: KeyDown, then KeyUp.</summary>
    Private Shared Sub Press(ByVal lv As ListView, ByVal k As Keys)
        ' Both events carry the same key, so handlers on either one see it.
        Raise(lv, "KeyDown", New KeyEventArgs(k))
        Raise(lv, "KeyUp", New KeyEventArgs(k))
        Application.DoEvents()
    End Sub

    ''' <summary>A document of list 3 edited in DlgRn32 (F2): its cells in column order.</summary>
    Private Sub EditRow(ByVal f As Form1, ByVal doc As String, ParamArray cells As String())
        ' The row is selected first and the answer is queued before F2, so it is waiting when
        ' DlgRn32 opens for that row.
        Pick(f.LVE31, doc)
        Dlg(Of LVEd3.DlgRn32)(Sub(d)
                                  For i As Integer = 0 To cells.Length - 1
                                      ' Cell i goes into the box named ttm2 followed by i (ttm20,
                                      ' ttm21, ...). A cell with no matching box makes Controls
                                      ' return Nothing, and the assignment throws.
                                      d.Controls("ttm2" & i).Text = cells(i)
                                  Next
                                  d.Button1.PerformClick()
                              End Sub)
        Press(f.LVE31, Keys.F2)
    End Sub

    ''' <summary>The row's screen point, where a drag over it is reported.</summary>
    Private Shared Function Over(ByVal lv As ListView, ByVal text As String) As Point
        ' Bounds is in the list's client coordinates. Five pixels in from the left edge and half
        ' the height down keeps the point inside the row. A row at top 40 and 20 high gives y =
        ' 50.
        Dim r As Rectangle = lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text).Bounds
        ' DragEventArgs carries screen coordinates, so the point is converted before the events
        ' are built.
        Return lv.PointToScreen(New Point(r.Left + 5, r.Top + r.Height \ 2))
    End Function

    ''' <summary>
    ''' Drops the dragged row on the target row: DragEnter, DragOver and DragDrop as Mono raises
    ''' them, with KeyState 0 whatever the buttons, and the effect DragEnter set.
    ''' </summary>
    Private Shared Sub Drop(ByVal target As ListView, ByVal data As String, ByVal onto As String)
        ' The point is worked out once and shared by all three events, so every one of them lands
        ' on the same row.
        Dim p As Point = Over(target, onto)
        Dim o As New DataObject(DataFormats.Text, data)
        Dim all As DragDropEffects = DragDropEffects.Move Or DragDropEffects.Copy
        ' The effect starts as None. Whatever the DragEnter handler writes into e.Effect is
        ' carried into DragOver and DragDrop below.
        Dim e As New DragEventArgs(o, 0, p.X, p.Y, all, DragDropEffects.None)
        Raise(target, "DragEnter", e)
        Raise(target, "DragOver", New DragEventArgs(o, 0, p.X, p.Y, all, e.Effect))
        Raise(target, "DragDrop", New DragEventArgs(o, 0, p.X, p.Y, all, e.Effect))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' What ItemDrag leaves for the drop before its DoDragDrop: the dragged text, the row's owner
    ''' (sp1) and its key (spr). Mono's X11 drag loop waits for a real mouse button, so the drag
    ''' itself cannot be started here.
    ''' </summary>
    Private Shared Sub Dragged(ByVal f As Form1, ByVal field As String, ByVal text As String, ByVal owner As Integer, ByVal key As Integer)
        ' ss2 and ss3 are private fields, so they are set by reflection. A renamed field makes
        ' GetField return Nothing, and this line then throws.
        GetType(Form1).GetField(field, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, text)
        GetType(Form1).GetField("sp1", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, owner)
        ' spr is reachable directly, unlike sp1 above, so it is assigned without reflection.
        f.spr = key
        ' Any field name but "ss2" sets bEd3, so only "ss2" marks a drag from list 2.
        If field = "ss2" Then f.bEd2 = True Else f.bEd3 = True
    End Sub

#End Region

#Region " Jobs "

    <Fact>
    Public Sub AddsRecordsAtLevelsOneToThree()
        ' Main1 empties dat0, so the window starts with an empty archive.
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Assert.Equal("Vol", f.LVE1.Items(0).Text)
        ' A new record also brings one of the same name at each lower level and becomes the
        ' selection. That is why "Vol" shows in list 2 and list 3 holds Ch's own entry beside
        ' Letter.
        AddRecord(f, f.MIt26, "Ch")
        AddRecord(f, f.MIt27, "Letter")
        Assert.Equal({"Ch", "Vol"}, Rows(f.LVE2))
        Assert.Equal({"Ch", "Letter"}, Rows(f.LVE31))
        ' MIt12 comes on once there are unsaved changes. The new-archive and save tests show it
        ' off again.
        Assert.True(f.MIt12.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Public Sub AddsNumberedSeriesAtEachLevelAndBrowsesThem()
        Dim f = Main1()
        ' Space True puts a space before the two-digit number: first 1 and last 3 give "Vol 01" to
        ' "Vol 03". With False, as below, the result is "Ch01".
        Series(f.MIt9, "Vol", 1, 3, True)
        Assert.Equal({"Vol 01", "Vol 02", "Vol 03"}, Rows(f.LVE1))
        Pick(f.LVE1, "Vol 02")
        Assert.Equal({"Vol 02"}, Rows(f.LVE2))
        Assert.Equal({"Vol 02"}, Rows(f.LVE31))
        ' With "Vol 02", the second of three rows, selected, the panel reads "2".
        Assert.Equal("2", f.SBPn1.Text)
        Series(f.MIt26, "Ch", 1, 2, False)
        ' Vol 02 is still selected, so list 2 holds its own entry and the two new Small Safes.
        Assert.Equal({"Ch01", "Ch02", "Vol 02"}, Rows(f.LVE2))
        Pick(f.LVE2, "Ch02")
        Series(f.MIt27, "Page", 9, 10, True)
        Assert.Equal({"Ch02", "Page 09", "Page 10"}, Rows(f.LVE31))
        ' The level-2 series stayed under Vol 02, so Vol 03 shows only its own entry.
        Pick(f.LVE1, "Vol 03")
        Assert.Equal({"Vol 03"}, Rows(f.LVE2))
        Quit(f)
    End Sub

    <Fact>
    Public Sub NewArchiveAsksToSaveThenStartsEmpty()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        ' The column added here lets the test check below that New resets list 3 to its two
        ' default columns.
        Box("OK")
        f.MIt97.PerformClick()
        ' Cancel on the save question abandons New, and the archive stays as it was.
        Box("Cancel")
        f.MIt10.PerformClick()
        Assert.Equal({"Vol"}, Rows(f.LVE1))
        Box("No")
        f.MIt10.PerformClick()
        ' said(0) came from the column box and said(1) from the cancelled question, so said(2) is
        ' the question answered No.
        Assert.Equal("The archive was changed." & vbCrLf & "Save it?", said(2))
        Assert.Empty(Rows(f.LVE1))
        Assert.Empty(Rows(f.LVE2))
        Assert.Empty(Rows(f.LVE31))
        Assert.Equal(0, il3.Count)
        Assert.Equal({"Dokuments", "Note1"}, f.LVE31.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray())
        Assert.Equal("Archive", f.Text)
        Assert.False(f.MIt12.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Public Sub RenamesInPlaceResortsAndStampsTheChange()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol B")
        AddRecord(f, f.MIt9, "Vol C")
        AddRecord(f, f.MIt26, "Ch")
        ' A rename puts a new record in place of the old one, so made keeps the old dates for
        ' comparison.
        Dim made As imin = Find(il1, "Vol C")
        ' Dates are kept to the second: the change must come in a later one to be seen.
        Threading.Thread.Sleep(1100)
        Pick(f.LVE1, "Vol C")
        Press(f.LVE1, Keys.F2)
        ' txted is the list's in-place edit box. The Enter sent through Key commits the new text.
        f.LVE1.txted.Text = "A"
        Key(f.LVE1.txted, ChrW(13))
        ' "A" sorts before "Vol B" and stays selected at its new row.
        Assert.Equal({"A", "Vol B"}, Rows(f.LVE1))
        Assert.True(f.LVE1.Items(0).Selected)
        Dim renamed As imin = Find(il1, "A")
        ' The created date is carried over to the new record, while the changed date is stamped
        ' anew.
        Assert.Equal(made.dat1, renamed.dat1)
        Assert.NotEqual(made.dat2, renamed.dat2)
        ' Renaming at level 1 left the record of the same name in list 2 untouched, so it is still
        ' called "Vol C".
        Pick(f.LVE2, "Vol C")
        Press(f.LVE2, Keys.F2)
        f.LVE2.txted.Text = "B"
        Key(f.LVE2.txted, ChrW(13))
        Assert.Equal({"B", "Ch"}, Rows(f.LVE2))
        Assert.True(f.LVE2.Items(0).Selected)
        Assert.NotEqual(made.dat2, Find(il2, "B").dat2)
        Quit(f)
    End Sub

    <Fact>
    Public Sub RenamesTheCellsOfADocumentThroughDlgRn31AndDlgRn32()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Dlg(Of LVEd3.DlgRn31)(Sub(d)
                                  d.TextBox1.Text = "note"
                                  Key(d, ChrW(13))
                              End Sub)
        Dim r As Rectangle = f.LVE31.Items(0).Bounds
        ' The x is ClHd3's width plus 10, just right of that column's edge. The note cell, which
        ' the result shows changed, is the one double-clicked.
        Raise(f.LVE31, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, f.ClHd3.Width + 10, r.Top + 2, 0))
        Raise(f.LVE31, "DoubleClick", EventArgs.Empty)
        Application.DoEvents()
        ' The cells are stored joined by ChrW(127), the first cell followed by the note.
        Assert.Equal({"Vol" & ChrW(127) & "note"}, Names(il3))
        ' One DlgRn32 round replaces both cells at once.
        EditRow(f, "Vol", "Letter", "note")
        Assert.Equal({"Letter" & ChrW(127) & "note"}, Names(il3))
        Assert.Equal({"Letter", "note"}, Cells(f.LVE31.Items(0)))
        Assert.True(f.MIt12.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Public Sub MovesASmallSafeToAnotherBigSafeThroughLMove21()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol A")
        AddRecord(f, f.MIt9, "Vol B")
        Pick(f.LVE1, "Vol A")
        Dlg(Of LMove21)(Sub(d)
                            ' The dialog's selection is cleared first, so only the second row, Vol
                            ' B, is the target.
                            d.ListView1.SelectedItems.Clear()
                            d.ListView1.Items(1).Selected = True
                            ' The confirmation box comes while Button2 runs, so its answer is
                            ' queued just before the click.
                            Box("OK")
                            d.Button2.PerformClick()
                        End Sub)
        f.MIt96.PerformClick()
        ' After the move the selection follows the target Big Safe.
        Assert.Equal("Vol B", f.LVE1.SelectedItems(0).Text)
        Assert.Equal({"Vol A", "Vol B"}, Rows(f.LVE2))
        ' The level-3 entry of Vol A now carries Vol B's level-1 key, so the documents moved along
        ' with their Small Safe.
        Assert.Equal(Find(il1, "Vol B").znach22, Find(il3, "Vol A").znach22)
        Pick(f.LVE1, "Vol A")
        ' Vol A is left with nothing under it.
        Assert.Empty(Rows(f.LVE2))
        Quit(f)
    End Sub

    <Fact>
    Public Sub MovesADocumentToAnotherSmallSafeThroughLMove32()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt26, "Ch")
        Dlg(Of LMove32)(Sub(d)
                            d.ListView1.SelectedItems.Clear()
                            d.ListView1.Items(1).Selected = True
                            Box("OK")
                            d.Button2.PerformClick()
                        End Sub)
        f.MIt80.PerformClick()
        ' The document "Ch" now sits under the Small Safe Vol, which becomes the selection, and
        ' the moved document is selected in list 3.
        Assert.Equal("Vol", f.LVE2.SelectedItems(0).Text)
        Assert.Equal({"Ch", "Vol"}, Rows(f.LVE31))
        Assert.Equal("Ch", f.LVE31.SelectedItems(0).Text)
        Pick(f.LVE2, "Ch")
        Assert.Empty(Rows(f.LVE31))
        Quit(f)
    End Sub

    <Fact>
    Public Sub MovesByDragAndDropButNotOntoTheOwnOwner()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol A")
        AddRecord(f, f.MIt9, "Vol B")
        AddRecord(f, f.MIt26, "Ch")
        ' The document "Ch" onto its own Small Safe, then onto "Vol B".
        Dim doc As imin = Find(il3, "Ch")
        ' A document drag gives its level-2 key as the owner and its own key as spr.
        Dragged(f, "ss3", "Ch" & ChrW(127), doc.znach44, doc.znach55)
        Box("OK")
        ' "Ch" in list 2 is the document's own owner, so the drop is refused with the message
        ' checked next.
        Drop(f.LVE2, "Ch" & ChrW(127), "Ch")
        Assert.Equal("Choose the address different from its!", said(0))
        Dragged(f, "ss3", "Ch" & ChrW(127), doc.znach44, doc.znach55)
        Box("OK")
        Drop(f.LVE2, "Ch" & ChrW(127), "Vol B")
        Assert.Equal("Continue moving ?", said(1))
        ' List 3 now shows Vol B's records: its own entry and the moved "Ch".
        Assert.Equal({"Ch", "Vol B"}, Rows(f.LVE31))
        Assert.Equal("Ch", f.LVE31.SelectedItems(0).Text)
        ' The Small Safe "Ch" onto the Big Safe "Vol A".
        Pick(f.LVE2, "Ch")
        Dim safe As imin = Find(il2, "Ch")
        ' A Small Safe drag gives its level-1 key as the owner and its level-2 key as spr.
        Dragged(f, "ss2", "Ch", safe.znach22, safe.znach44)
        Box("OK")
        Drop(f.LVE1, "Ch", "Vol A")
        Assert.Equal("Vol A", f.LVE1.SelectedItems(0).Text)
        Assert.Equal({"Ch", "Vol A"}, Rows(f.LVE2))
        Assert.Equal("Ch", f.LVE2.SelectedItems(0).Text)
        Pick(f.LVE1, "Vol B")
        ' Vol B kept only its own entry after losing "Ch".
        Assert.Equal({"Vol B"}, Rows(f.LVE2))
        Quit(f)
    End Sub

    <Fact>
    Public Sub DeletesRecordsAtEachLevelFromTheMenuAndTheDelKey()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt26, "Ch")
        Box("OK")
        ' This removes the document "Ch", one of the two texts, so one is left.
        f.MIt41.PerformClick()
        Assert.Empty(Rows(f.LVE31))
        Assert.Equal(1, sl.Count)
        Box("OK")
        ' With its document gone, the Small Safe "Ch" can now be deleted.
        f.MIt39.PerformClick()
        Assert.Equal({"Vol"}, Rows(f.LVE2))
        Box("OK")
        ' The Delete key then removes the remaining "Vol" records bottom-up: list 3, list 2, list
        ' 1.
        Press(f.LVE31, Keys.Delete)
        Box("OK")
        Press(f.LVE2, Keys.Delete)
        Box("OK")
        Press(f.LVE1, Keys.Delete)
        Assert.Empty(Rows(f.LVE1))
        ' No record or text survives.
        Assert.Equal(0, il1.Count + il2.Count + il3.Count + sl.Count)
        ' Each of the five deletions asked once.
        Assert.Equal(5, said.Count)
        Quit(f)
    End Sub

    <Fact>
    Public Sub AddsAndRemovesAColumnOfList3()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Box("OK")
        f.MIt97.PerformClick()
        ' MIt97 adds "Note2" after the OK, and the document gains an empty cell for it.
        Assert.Equal({"Dokuments", "Note1", "Note2"}, f.LVE31.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray())
        Assert.Equal({"Vol", "", ""}, Cells(f.LVE31.Items(0)))
        Box("OK")
        ' MIt98 removes the last column and its cell.
        f.MIt98.PerformClick()
        Assert.Equal(2, f.LVE31.Columns.Count)
        Assert.Equal({"Vol", ""}, Cells(f.LVE31.Items(0)))
        Quit(f)
    End Sub

    ''' <summary>
    ''' Form3 with "S", List names and its contents box ticked, the file and gone chosen in the
    ''' file dialog (gone then removed) and read in code page cp as Form7 sets it (0 the default):
    ''' a record for each holding its text.
    ''' </summary>
    Private Sub FileList(ByVal item As MenuItem, ByVal file As String, ByVal cp As Integer, ByVal gone As String)
        ' gone exists when the dialog picks it and is deleted before OK. That makes a chosen file
        ' that can no longer be read.
        IO.File.WriteAllText(gone, "gone")
        Dlg(Of Form3)(Sub(d)
                          d.CheckBox2.Checked = True
                          ' With numbering off, records are named after the files, which is how
                          ' the test finds them.
                          d.CheckBox1.Checked = False
                          ' ncod is set directly, as Form7 would set it.
                          d.ncod = cp
                          ' The folder and the two quoted names are joined by ChrW(0), so SaveAs
                          ' enters the folder first, then opens both files.
                          SaveAs(Path.GetDirectoryName(file) & ChrW(0) & """" & Path.GetFileName(file) & """ """ & Path.GetFileName(gone) & """", "Open")
                          ' Button3 opens the file dialog that the SaveAs answer is waiting for.
                          d.Button3.PerformClick()
                          IO.File.Delete(gone)
                          d.Button1.PerformClick()
                      End Sub)
        item.PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub AddTwoAndThreeFromAFileListStoreEachFilesTextAsItIs()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        ' In the temporary folder itself, which stays, as the file dialog's last folder.
        Dim a As String = Path.Combine(Path.GetTempPath(), "jalronex_a.txt"), b As String = Path.Combine(Path.GetTempPath(), "jalronex_b.txt")
        File.WriteAllText(a, "The quick brown fox jumps ov.")
        File.WriteAllText(b, "Second file")
        Dim c As String = Path.Combine(Path.GetTempPath(), "jalronex_c.txt"), d As String = Path.Combine(Path.GetTempPath(), "jalronex_d.txt")
        FileList(f.MIt26, a, 0, c)
        FileList(f.MIt27, b, 20866, d)
        ' A file that cannot be read gets no text, not the text of the file before it.
        For Each doc In {a, b, c, d}
            Dim k55 As Integer = Find(il3, Path.GetFileName(doc)).znach55
            ' The text is found by the document's key, and Single fails unless exactly one text
            ' has that key. c and d no longer exist, so their records must hold "".
            Assert.Equal(If(File.Exists(doc), File.ReadAllText(doc), ""), sl.Cast(Of Clsl).Single(Function(x) x.kl55 = k55).tt55)
        Next
        ' a and b sit in the temp folder itself, not in tmp, so they are removed here.
        File.Delete(a)
        File.Delete(b)
        Quit(f)
    End Sub

    <Fact>
    Public Sub KeepsEachDocumentsTextWithCtrlWAndUpdateInArchive()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt27, "Letter")
        Pick(f.LVE31, "Letter")
        TypeIn(f.RTB1, "hi")
        ' Typed text turns TBB81 on, and keeping it with MenuItem10 turns it off.
        Assert.True(f.TBB81.Enabled)
        f.MenuItem10.PerformClick()
        Assert.False(f.TBB81.Enabled)
        Pick(f.LVE31, "Vol")
        ' Letter's text is not carried over, so "Vol" starts empty.
        Assert.Equal("", f.RTB1.Text)
        TypeIn(f.RTB1, "yo")
        ' TBB81's click is raised on its toolbar TBr6, keeping "yo" for "Vol" without the menu.
        Raise(f.TBr6, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB81))
        Pick(f.LVE31, "Letter")
        Assert.Equal("hi", f.RTB1.Text)
        Pick(f.LVE31, "Vol")
        Assert.Equal("yo", f.RTB1.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub SavesTheArchiveAndOpensItAgainWithEverythingRestored()
        Dim f = Main1()
        Dim dnc As String = Path.Combine(tmp, "a.dnc")
        AddRecord(f, f.MIt9, "Vol")
        ' The Save As answer is queued first; MIt13 then opens the dialog, and the archive is
        ' written to a.dnc.
        SaveAs(dnc)
        f.MIt13.PerformClick()
        Assert.Equal("Archive - " & dnc, f.Text)
        ' What changes after that goes into the same file with Save, and no dialog.
        AddRecord(f, f.MIt26, "Ch")
        Dlg(Of Form3)(Sub(d)
                          d.ComboBox1.Text = "Shelves"
                          d.Button1.PerformClick()
                      End Sub)
        ' MIt127 renames list 1's headline through Form3, and the reopened window shows it as
        ' ClHd1.
        f.MIt127.PerformClick()
        Box("OK")
        f.MIt97.PerformClick()
        EditRow(f, "Ch", "Letter", "to", "Ann")
        TypeIn(f.RTB1, "hi")
        f.MenuItem10.PerformClick()
        ' Every field of every record in the three lists is flattened to a string, so the reopened
        ' archive must restore names, keys and both dates alike.
        Dim before = {il1, il2, il3}.Select(Function(il) il.Cast(Of imin).Select(Function(m) String.Join("|", m.name22, m.znach22, m.znach44, m.znach55, m.dat1, m.dat2)).ToArray()).ToArray()
        ' Save goes to a.dnc without a dialog, which turns MIt12 off.
        f.MIt12.PerformClick()
        Assert.False(f.MIt12.Enabled)
        Quit(f)
        ' Restart with the path opens the archive as the command line would.
        Dim g = Restart(dnc)
        Assert.Equal("Archive - " & dnc, g.Text)
        Assert.Equal("Shelves", g.ClHd1.Text)
        Assert.Equal({"Dokuments", "Note1", "Note2"}, g.LVE31.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray())
        Dim after = {il1, il2, il3}.Select(Function(il) il.Cast(Of imin).Select(Function(m) String.Join("|", m.name22, m.znach22, m.znach44, m.znach55, m.dat1, m.dat2)).ToArray()).ToArray()
        Assert.Equal(before, after)
        Assert.Equal({"Vol"}, Rows(g.LVE1))
        Assert.Equal({"Ch", "Vol"}, Rows(g.LVE2))
        Pick(g.LVE2, "Ch")
        ' The three cells of "Letter" and its kept text come back after the reload.
        Assert.Equal({"Letter", "to", "Ann"}, Cells(g.LVE31.Items(0)))
        Pick(g.LVE31, "Letter")
        Assert.Equal("hi", g.RTB1.Text)
        Quit(g)
    End Sub

    <Fact>
    Public Sub TestOfArchiveFilesALostDocumentUnderLose()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        ' Texts whose documents are gone, as a damaged archive may hold.
        sl.Add(New Clsl(7, "lost text"))
        sl.Add(New Clsl(8, "second"))
        Dim found As String = Nothing
        Dlg(Of Form13)(Sub(d)
                           found = d.Label1.Text
                           d.Button1.PerformClick()
                           ' The second Form13 answer is queued from inside the first, so it waits
                           ' for the box that follows Button1.
                           Dlg(Of Form13)(Sub(n) n.Button2.PerformClick())
                       End Sub)
        f.MenuItem12.PerformClick()
        Assert.Equal("Lost documents found: 2", found)
        ' The lost texts are placed in a new "_Lose 1" record at level 1, with one document each
        ' in list 3.
        Assert.Equal({"_Lose 1", "Vol"}, Rows(f.LVE1))
        Assert.Equal({"_Lose 1", "_Lose 2"}, Rows(f.LVE31))
        Pick(f.LVE31, "_Lose 1")
        Assert.Equal("lost text", f.RTB1.Text)
        Pick(f.LVE31, "_Lose 2")
        Assert.Equal("second", f.RTB1.Text)
        ' Every text now has a document.
        Assert.Equal(il3.Count, sl.Count)
        Quit(f)
    End Sub

    <Fact>
    Public Sub PropertiesShowTheSelectedRecord()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt26, "Ch")
        Pick(f.LVE1, "Vol")
        Dim shown() As String = Nothing
        Dlg(Of Form14)(Sub(d)
                           shown = {d.TextBox1.Text, d.TextBox2.Text, d.TextBox3.Text, d.TextBox7.Text, d.TextBox6.Text, d.TextBox4.Text}
                           d.Button1.PerformClick()
                       End Sub)
        ' The list gets the focus before Shift+F10, as when the key is pressed there.
        f.LVE1.Focus()
        Press(f.LVE1, Keys.Shift Or Keys.F10)
        ' The six boxes are read in the order TextBox1, 2, 3, 7, 6, 4. The last one holds the
        ' created date of "Vol".
        Assert.Equal({"Vol", "1", "1", "2/2", "2", Find(il1, "Vol").dat1}, shown)
        Quit(f)
    End Sub

    <Fact>
    Public Sub CopiesAListWithListInBufferAndASelectedRowWithCtrlC()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt27, "Letter")
        EditRow(f, "Letter", "Letter", "to Ann")
        ' A right click on list 3: the menu knows the list it was opened on, then pops up.
        Popup(f.CntMn3, f.LVE31)
        Assert.Equal({"List in buffer", "Properties", "Name of headline"}, f.CntMn3.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
        f.CntMn3.MenuItems(0).PerformClick()
        ' The whole list is copied, one CRLF-ended line per row with tab-separated cells. Letter's
        ' two cells give "Letter", tab, "to Ann", tab.
        Assert.Equal("Letter" & vbTab & "to Ann" & vbTab & vbCrLf & "Vol" & vbTab & vbCrLf, Clipboard.GetText())
        ' Ctrl+C in list 1 copies only the selected row.
        Press(f.LVE1, Keys.Control Or Keys.C)
        Assert.Equal("Vol" & vbCrLf, Clipboard.GetText())
        Assert.True(f.TBB11.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Public Sub DocumentHistoryGoesBackAndOnwardForEachEditor()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        AddRecord(f, f.MIt27, "Letter")
        ' Each document is shown in editor 1 and part of its text is added to editor 2.
        For Each n As String In {"Vol", "Letter"}
            Pick(f.LVE31, n)
            TypeIn(f.RTB1, n)
            f.MenuItem10.PerformClick()
            f.RTB1.SelectAll()
            f.MIt94.PerformClick()
        Next
        ' TBB54 on TBr6 goes back to "Vol" and shows its kept text.
        Click(f.TBr6, f.TBB54)
        Assert.Equal("Vol", f.LVE31.SelectedItems(0).Text)
        Assert.Equal("Vol", f.RTB1.Text)
        Click(f.TBr6, f.TBB55)
        Assert.Equal("Letter", f.LVE31.SelectedItems(0).Text)
        ' At the newest entry, the onward button TBB55 is off.
        Assert.False(f.TBB55.Enabled)
        Click(f.TBr7, f.TBB60)
        ' Editor 2's history is stepped back twice, which reaches its oldest entry and turns TBB60
        ' off.
        Click(f.TBr7, f.TBB60)
        Assert.Equal("Vol", f.LVE31.SelectedItems(0).Text)
        Assert.False(f.TBB60.Enabled)
        Click(f.TBr7, f.TBB61)
        Assert.Equal("Letter", f.LVE31.SelectedItems(0).Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ToolbarsAddAndDeleteRecordsAndTheDeleteDropDownFollowsTheMenu()
        Dim f = Main1()
        Dim names() As String = {"Vol", "Ch", "Letter"}
        Dim buttons() As ToolBarButton = {f.TBB48, f.TBB49, f.TBB50}
        For i As Integer = 0 To 2
            Dim n As String = names(i)
            Dlg(Of Form3)(Sub(d)
                              d.ComboBox1.Text = n
                              d.Button1.PerformClick()
                          End Sub)
            ' TBB48, TBB49 and TBB50 add at levels 1, 2 and 3 through the same Form3 as the menu.
            Click(f.TBr4, buttons(i))
        Next
        Assert.Equal({"Vol"}, Rows(f.LVE1))
        Assert.Equal({"Ch", "Vol"}, Rows(f.LVE2))
        Assert.Equal({"Ch", "Letter"}, Rows(f.LVE31))
        ' TBB53 deletes at the level of the selection, here the document "Letter".
        Box("OK")
        Click(f.TBr5, f.TBB53)
        Assert.Equal({"Ch"}, Rows(f.LVE31))
        ' With list 3 hidden, Delete 3 is off in TBB53's drop-down as in the menu.
        f.MIt89.PerformClick()
        Raise(f.CntMn2, "Popup", EventArgs.Empty)
        Assert.Equal({True, True, False}, f.CntMn2.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Enabled).ToArray())
        Quit(f)
    End Sub

    <Fact>
    Public Sub ListMenuShowsPropertiesAndRenamesTheHeadline()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Pick(f.LVE1, "Vol")
        ' Opened over the list's header button.
        Popup(f.CntMn3, f.Btn1)
        Dim shown As String = Nothing
        Dlg(Of Form14)(Sub(d)
                           shown = d.TextBox1.Text
                           d.Button1.PerformClick()
                       End Sub)
        f.CntMn3.MenuItems(1).PerformClick()
        Assert.Equal("Vol", shown)
        Dlg(Of Form3)(Sub(d)
                          d.ComboBox1.Text = "Shelves"
                          d.Button1.PerformClick()
                      End Sub)
        f.CntMn3.MenuItems(2).PerformClick()
        Assert.Equal("Shelves", f.ClHd1.Text)
        Quit(f)
    End Sub

#End Region

#Region " Rules "

    ''' <summary>
    ''' qo1 to qo3: a new record takes the smallest key its list does not use, under the keys of
    ''' the selected rows; the text of a deleted document does not pass to the one reusing its key.
    ''' </summary>
    <Fact>
    Public Sub NewRecordsTakeTheSmallestUnusedKey()
        Dim f = Main1()
        For Each n As String In {"A", "B", "C"}
            AddRecord(f, f.MIt9, n)
        Next
        ' The first three records take keys 0, 1 and 2.
        Assert.Equal({0, 1, 2}, il1.Cast(Of imin).Select(Function(m) m.znach22).ToArray())
        Pick(f.LVE1, "B")
        TypeIn(f.RTB1, "old")
        f.MenuItem10.PerformClick()
        ' MIt41, MIt39 and MIt30 delete B's document, its Small Safe and B itself, each confirmed.
        For Each item As MenuItem In {f.MIt41, f.MIt39, f.MIt30}
            Box("OK")
            item.PerformClick()
        Next
        AddRecord(f, f.MIt9, "D")
        Dim d3 As imin = Find(il3, "D")
        ' Key 1 is free again at every level, so D takes it. Its text is empty even though B's
        ' text "old" had that key.
        Assert.Equal({1, 1, 1}, {Find(il1, "D").znach22, Find(il2, "D").znach44, d3.znach55})
        Assert.Equal("", f.RTB1.Text)
        AddRecord(f, f.MIt26, "E")
        Dim e3 As imin = Find(il3, "E")
        ' Level-2 keys in use are 0, 1 and 2 (A, D, C), and document keys are the same, so E gets
        ' 3 and 3 under D's key 1.
        Assert.Equal({1, 3, 3}, {e3.znach22, e3.znach44, e3.znach55})
        AddRecord(f, f.MIt27, "F")
        Dim f3 As imin = Find(il3, "F")
        ' F, under E, takes document key 4; keys 0 to 3 are taken.
        Assert.Equal({1, 3, 4}, {f3.znach22, f3.znach44, f3.znach55})
        Quit(f)
    End Sub

    ''' <summary>
    ''' Each list is kept in name order, and list 3 by its first cell alone: the other cells of a
    ''' name never move it.
    ''' </summary>
    <Fact>
    Public Sub ListsAreSortedByNameAndList3ByItsFirstCell()
        Dim f = Main1()
        For Each n As String In {"b", "C", "a"}
            AddRecord(f, f.MIt9, n)
        Next
        ' The order ignores case: "a", "b", "C".
        Assert.Equal({"a", "b", "C"}, Rows(f.LVE1))
        Pick(f.LVE1, "a")
        AddRecord(f, f.MIt26, "Z")
        AddRecord(f, f.MIt26, "M")
        Assert.Equal({"a", "M", "Z"}, Rows(f.LVE2))
        Pick(f.LVE2, "a")
        AddRecord(f, f.MIt27, "Ab")
        ' With cells "a" and "z", the document "a" still sorts before "Ab".
        EditRow(f, "a", "a", "z")
        Assert.Equal({"a", "Ab"}, Rows(f.LVE31))
        AddRecord(f, f.MIt27, "Aa")
        ' "Aa" lands between "a" and "Ab", compared by first cells alone.
        Assert.Equal({"a", "Aa", "Ab"}, Rows(f.LVE31))
        Quit(f)
    End Sub

    ''' <summary>
    ''' A column added or removed pads or cuts the ChrW(127) cells of every document, shown or not;
    ''' list 3 has at most five columns.
    ''' </summary>
    <Fact>
    Public Sub ColumnChangesPadAndCutTheCellsOfEveryDocument()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "X")
        AddRecord(f, f.MIt9, "Vol")
        EditRow(f, "Vol", "Vol", "n1")
        Dim del As Char = ChrW(127)
        Box("OK")
        f.MIt97.PerformClick()
        ' X's document is not shown, since Vol is selected, yet it gains an empty cell too. Each
        ' name grows one ChrW(127) per added column.
        Assert.Equal({"Vol" & del & "n1" & del, "X" & del & del}, Names(il3).OrderBy(Function(s) s).ToArray())
        EditRow(f, "Vol", "Vol", "n1", "n2")
        Box("OK")
        f.MIt98.PerformClick()
        ' Removing a column cuts the last cell, so "n2" goes and then "n1".
        Assert.Equal({"Vol" & del & "n1", "X" & del}, Names(il3).OrderBy(Function(s) s).ToArray())
        Box("OK")
        f.MIt98.PerformClick()
        Assert.Equal({"Vol", "X"}, Names(il3).OrderBy(Function(s) s).ToArray())
        Assert.Equal({"Vol"}, Cells(f.LVE31.Items(0)))
        ' Five more columns are asked for, but list 3 stops at five, so each name holds four
        ' separators.
        For i As Integer = 1 To 5
            Box("OK")
            f.MIt97.PerformClick()
        Next
        Assert.Equal(5, f.LVE31.Columns.Count)
        Assert.Equal({"Vol" & New String(del, 4), "X" & New String(del, 4)}, Names(il3).OrderBy(Function(s) s).ToArray())
        Assert.Equal({"Vol", "", "", "", ""}, Cells(f.LVE31.Items(0)))
        Quit(f)
    End Sub

    ''' <summary>A record with records below it is not deleted, nor one whose deletion is cancelled.</summary>
    <Fact>
    Public Sub DeleteIsRefusedWhileRecordsHangBelowOrWhenCancelled()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Box("OK")
        ' MIt30 and MIt39 are refused because Vol's records still hang below them, giving the same
        ' message twice.
        f.MIt30.PerformClick()
        Box("OK")
        f.MIt39.PerformClick()
        Assert.Equal({"First delete embedding !", "First delete embedding !"}, said)
        Box("Cancel")
        ' The document's deletion is cancelled, so every level and its text stay.
        f.MIt41.PerformClick()
        Assert.Equal({"Vol"}, Rows(f.LVE1))
        Assert.Equal({"Vol"}, Rows(f.LVE2))
        Assert.Equal({"Vol"}, Rows(f.LVE31))
        Assert.Equal(1, sl.Count)
        Quit(f)
    End Sub

    ''' <summary>
    ''' An archive file that is missing, not an archive or cut short gives a message and leaves
    ''' the open archive as it was.
    ''' </summary>
    <Fact>
    Public Sub AMissingOrDamagedArchiveFileChangesNothing()
        ' This run empties dat0 and closes the window, so the next start is fresh.
        Quit(Main1())
        Dim good As String = Path.Combine(tmp, "good.dnc")
        Dim cut As String = Path.Combine(tmp, "cut.dnc")
        Dim other As String = Path.Combine(tmp, "other.dnc")
        Box("OK")
        ' The missing file gives a message, and the window opens with an empty archive.
        Dim f = Restart(Path.Combine(tmp, "none.dnc"))
        Assert.Equal("Such File is Not found!", said(0))
        Assert.Empty(Rows(f.LVE1))
        AddRecord(f, f.MIt9, "Vol")
        ' With sDlg1 set, MIt12 saves to good.dnc with no dialog.
        f.sDlg1 = good
        f.MIt12.PerformClick()
        Quit(f)
        Dim b() As Byte = File.ReadAllBytes(good)
        ' cut is good.dnc short of its last 8 bytes.
        File.WriteAllBytes(cut, b.Take(b.Length - 8).ToArray())
        ' other is text that is not an archive.
        File.WriteAllText(other, ChrW(5) & "Notes")
        ' hist.txt in dat0 is written with both paths, so the next start lists them as the items
        ' under MIt22 used below.
        File.WriteAllLines(Path.Combine(Application.StartupPath, "dat0", "hist.txt"), {cut, other})
        f = Restart(good)
        AddRecord(f, f.MIt9, "New")
        ' Every item but good.dnc's is opened. The save question for "New" gets No, and the error
        ' message gets OK.
        For Each item As MenuItem In f.MIt22.MenuItems.Cast(Of MenuItem).Where(Function(m) Not m.Text.EndsWith(good)).ToArray()
            Box("No")
            Box("OK")
            item.PerformClick()
        Next
        ' One message for the missing file plus two for each bad file makes five.
        Assert.Equal(5, said.Count)
        Assert.Contains(other, said(4))
        ' Neither bad file replaced the open archive, so "New" is still there and the title and
        ' sDlg1 still name good.dnc.
        Assert.Equal({"New", "Vol"}, Rows(f.LVE1))
        Assert.Equal("Archive - " & good, f.Text)
        Assert.Equal(good, f.sDlg1)
        Quit(f)
    End Sub

#End Region

End Class
