Imports LVEd3

''' <summary>The editable lists LVEd1 and LVEd3 and LVEd3's two row dialogs.</summary>
Public Class ListEditTests
    ''' <summary>
    ''' Columns are 120 pixels wide, which the pointer positions in the double-click tests rely on.
    ''' At least one row is needed, since row 0 is selected.
    ''' </summary>
    Private Shared Function Fill(Of T As ListView)(ByVal lv As T, ByVal columns As Integer, ParamArray rows As String()()) As T
        For i As Integer = 1 To columns
            lv.Columns.Add("C" & i, 120, HorizontalAlignment.Left)
        Next
        For Each r As String() In rows
            lv.Items.Add(New ListViewItem(r))
        Next
        Host(lv)
        lv.Items(0).Selected = True
        Return lv
    End Function

    Private Shared Sub F2(ByVal lv As ListView)
        Dim e As New KeyEventArgs(Keys.F2)
        ' LVEd1 starts editing on KeyUp and the other list on KeyDown, so the event each one
        ' listens to is raised.
        If TypeOf lv Is LVEd1.LVEd1 Then Raise(lv, "KeyUp", e) Else Raise(lv, "KeyDown", e)
    End Sub

    <Fact>
    Public Sub EnterCommitsTrimmedTextAndRaisesSavEd()
        Dim lv1 = Fill(New LVEd1.LVEd1(), 1, {"Vol 01"}, {"Vol 02"})
        Dim lv3 = Fill(New LVEd3.LVEd3(), 1, {"Doc 01"})
        Dim n1, n3 As Integer
        AddHandler lv1.SavEd, Sub() n1 += 1
        AddHandler lv3.SavEd, Sub() n3 += 1
        F2(lv1)
        Assert.True(lv1.txted.Visible)
        Assert.Equal("Vol 01", lv1.txted.Text)
        lv1.txted.Text = "  Shelf A  "
        ' Enter commits the text trimmed of its spaces and raises SavEd once.
        Key(lv1.txted, ChrW(13))
        F2(lv3)
        lv3.txted.Text = " Letter "
        Key(lv3.txted, ChrW(13))
        Assert.Equal("Shelf A", lv1.Items(0).Text)
        Assert.Equal("Letter", lv3.Items(0).Text)
        Assert.Equal(1, n1)
        Assert.Equal(1, n3)
        Assert.False(lv1.txted.Visible)
    End Sub

    <Fact>
    Public Sub DoubleClickEditsTheCellUnderThePointerAlsoWhereTheRowHasNone()
        Dim lv = Fill(New LVEd1.LVEd1(), 2, {"a"})
        Dim y As Integer = lv.Items(0).Bounds.Y + 3
        ' x = 150 lies in the second column (120 to 240), where the row has no cell yet; the edit
        ' box opens there and Enter adds "b" as that cell.
        Raise(lv, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 150, y, 0))
        Raise(lv, "DoubleClick", EventArgs.Empty)
        Assert.True(lv.txted.Visible)
        Assert.InRange(lv.txted.Left, 120, 125)
        lv.txted.Text = "b"
        Key(lv.txted, ChrW(13))
        Assert.Equal({"a", "b"}, lv.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text).ToArray())
    End Sub

    <Fact>
    Public Sub EscapeLeavingAndUnchangedTextWriteNothing()
        For Each lv As ListView In New ListView() {Fill(New LVEd1.LVEd1(), 1, {"Vol 01"}), Fill(New LVEd3.LVEd3(), 1, {"Vol 01"})}
            Dim n As Integer
            Dim box As TextBox
            If TypeOf lv Is LVEd1.LVEd1 Then
                AddHandler DirectCast(lv, LVEd1.LVEd1).SavEd, Sub() n += 1
                box = DirectCast(lv, LVEd1.LVEd1).txted
            Else
                AddHandler DirectCast(lv, LVEd3.LVEd3).SavEd, Sub() n += 1
                box = DirectCast(lv, LVEd3.LVEd3).txted
            End If
            F2(lv)
            box.Text = "Other"
            ' Escape (27) and losing focus both close the box without writing "Other". Enter with
            ' the text unchanged writes nothing and raises no SavEd.
            Key(box, ChrW(27))
            Assert.False(box.Visible)
            F2(lv)
            box.Text = "Other"
            Raise(box, "LostFocus", EventArgs.Empty)
            Assert.False(box.Visible)
            F2(lv)
            Key(box, ChrW(13))
            Assert.Equal("Vol 01", lv.Items(0).Text)
            Assert.Equal(0, n)
        Next
    End Sub

    <Fact>
    Public Sub CtrlCCopiesSelectedRowsInEachListsFormat()
        ' Only row 0 is selected by Fill, so "d e f" is not copied. LVEd1 joins the cells
        ' directly, while LVEd3 puts a tab after each non-empty one; each row ends with CRLF.
        Dim lv1 = Fill(New LVEd1.LVEd1(), 3, {"a", "", "c"}, {"d", "e", "f"})
        Dim lv3 = Fill(New LVEd3.LVEd3(), 3, {"a", "", "c"}, {"d", "e", "f"})
        Dim ctrlC As New KeyEventArgs(Keys.Control Or Keys.C)
        Raise(lv1, "KeyDown", ctrlC)
        Assert.Equal("ac" & vbCrLf, Clipboard.GetText())
        Raise(lv3, "KeyDown", ctrlC)
        Assert.Equal("a" & vbTab & "c" & vbTab & vbCrLf, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub DlgRn31EditsTheDoubleClickedCellRaisesSavEdAndFreesTheWindowBelow()
        Dim lv = Fill(New LVEd3.LVEd3(), 2, {"Doc 01", "note"})
        Dim n As Integer
        AddHandler lv.SavEd, Sub() n += 1
        Dim shown As String = Nothing
        ' The answer is registered before the double-click that opens DlgRn31. TextBox2 shows the
        ' old cell text and TextBox1 takes the new one, trimmed on Enter.
        Answer(Of DlgRn31)(Sub(d)
                               shown = d.TextBox2.Text
                               d.TextBox1.Text = " changed "
                               Key(d, ChrW(13))
                           End Sub)
        Dim r As Rectangle = lv.Items(0).Bounds
        ' Left + 130 falls in the second column, so the "note" cell is edited and the first cell
        ' stays.
        Raise(lv, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.Left + 130, r.Top + 2, 0))
        Raise(lv, "DoubleClick", EventArgs.Empty)
        Assert.Equal("note", shown)
        Assert.Equal("changed", lv.Items(0).SubItems(1).Text)
        Assert.Equal("Doc 01", lv.Items(0).Text)
        Assert.Equal(1, n)
        ' The owning form must be enabled again once the dialog has closed.
        Assert.True(lv.FindForm().Enabled)
    End Sub

    <Fact>
    Public Sub DlgRn32EditsEveryCellOfTheRowAndRaisesSavEd()
        Dim lv = Fill(New LVEd3.LVEd3(), 3, {"Doc 01", "x", "y"})
        Dim n As Integer
        AddHandler lv.SavEd, Sub() n += 1
        Answer(Of DlgRn32)(Sub(d)
                               ' Only the first and third cells are changed; the second keeps "x",
                               ' and " Doc 02 " is stored trimmed.
                               d.Controls("ttm20").Text = " Doc 02 "
                               d.Controls("ttm22").Text = "z"
                               d.Button1.PerformClick()
                           End Sub)
        F2(lv)
        Assert.Equal({"Doc 02", "x", "z"}, lv.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        Assert.Equal(1, n)
    End Sub
End Class
