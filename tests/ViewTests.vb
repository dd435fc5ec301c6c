Imports System.Reflection
Imports JalroNex

''' <summary>
''' The view: the panes of the archive, the two editors, the toolbars, full screen, the block, the
''' status-bar clock, the hints of the lists and the Help menu.
''' </summary>
Public Class ViewTests
    Inherits TestBase

    <Fact>
    Public Sub ListThreeGoesOverTheEditorsAndBackToTheLeft()
        Dim f = Main1()
        Assert.Same(f.Pn25, f.LVE31.Parent)
        f.MIt56.PerformClick()
        Assert.Same(f.Pn22, f.LVE31.Parent)
        Assert.Same(f.Pn23, f.Pn27.Parent)
        Assert.False(f.MIt56.Checked)
        Click(f.TBr3, f.TBB37)
        Assert.Same(f.Pn25, f.LVE31.Parent)
        Assert.Same(f.Pn26, f.Pn27.Parent)
        Assert.True(f.MIt56.Checked)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ArchiveItemsAndTBr3HideAndShowTheLists()
        Dim f = Main1()
        Dim quarter As Integer = f.Pn16.Width \ 4
        Click(f.TBr3, f.TBB39)
        Assert.Equal(0, f.Pn17.Width)
        f.MIt84.PerformClick()
        Assert.Equal(quarter, f.Pn17.Width)
        Assert.Equal(quarter \ 2, f.Pn19.Width)
        Click(f.TBr3, f.TBB40)
        Assert.Equal(0, f.Pn19.Width)
        f.MIt85.PerformClick()
        Assert.Equal(quarter \ 2, f.Pn19.Width)
        f.MIt86.PerformClick()
        Assert.Equal(quarter - 3, f.Pn19.Width)
        Click(f.TBr3, f.TBB41)
        Assert.Equal(quarter \ 2, f.Pn19.Width)
        f.MIt89.PerformClick()
        Assert.Equal(0, f.Pn25.Width)
        Click(f.TBr3, f.TBB44)
        Assert.Equal(f.Pn18.Width \ 4, f.Pn25.Width)
        f.MIt90.PerformClick()
        Assert.Equal(f.Pn18.Width - 3, f.Pn25.Width)
        Click(f.TBr3, f.TBB45)
        Assert.Equal(f.Pn18.Width \ 4, f.Pn25.Width)
        f.MIt88.PerformClick()
        Assert.Equal(f.Pn16.Width - 3, f.Pn17.Width)
        Click(f.TBr3, f.TBB43)
        Assert.Equal(quarter, f.Pn17.Width)
        Quit(f)
    End Sub

    <Fact>
    Public Sub SeparateOnGorizAndVertPlaceEditorTwo()
        Dim f = Main1()
        f.MIt92.PerformClick()
        Assert.Same(f.Pn29, f.RTB2.Parent)
        Assert.True(f.Pn29.Height > 0)
        Assert.True(f.TBB64.Pushed)
        Click(f.TBr7, f.TBB63)
        Assert.Same(f.Pn32, f.RTB2.Parent)
        Assert.True(f.Pn32.Width > 0)
        Assert.Equal(0, f.Pn29.Height)
        Assert.False(f.MIt92.Checked)
        Assert.True(f.MIt93.Checked)
        f.MIt93.PerformClick()
        Assert.Equal(0, f.Pn32.Width)
        Assert.False(f.TBB63.Pushed)
        Quit(f)
    End Sub

    <Fact>
    Public Sub EditorTwoTakesTheSelectionGivesItBackAndIsCleaned()
        Dim f = Main1()
        f.MIt93.PerformClick()
        f.RTB1.Text = "alpha beta"
        f.RTB1.Focus()
        f.RTB1.Select(6, 4)
        Raise(f.MIt6, "Popup", EventArgs.Empty)
        Assert.True(f.MIt94.Enabled)
        f.MIt94.PerformClick()
        f.RTB1.Select(0, 5)
        Click(f.TBr7, f.TBB66)
        ' Mono's RichTextBox ends pasted RTF with a paragraph mark.
        Assert.Equal("beta" & vbLf & "alpha", f.RTB2.Text.TrimEnd(ChrW(10)))
        f.MIt121.PerformClick()
        Assert.Equal(f.RTB2.Text, f.RTB1.Text)
        Click(f.TBr7, f.TBB67)
        Assert.Equal("", f.RTB2.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub PanelsOfInstrumentsAndTheirClonesToggleAToolbarOnce()
        Dim f = Main1()
        Dim h As Integer = f.Pn2.Height
        f.MIt115.PerformClick()
        Assert.False(f.Pn35.Visible)
        Assert.False(f.MIt115.Checked)
        Assert.Equal(h - 26, f.Pn2.Height)
        Assert.Equal(0, f.Pn37.Top)
        Popup(f.CntMn3, f.Pn2)
        Assert.Equal(7, f.CntMn3.MenuItems.Count)
        Assert.False(f.CntMn3.MenuItems(0).Checked)
        f.CntMn3.MenuItems(0).PerformClick()
        Assert.True(f.Pn35.Visible)
        Assert.True(f.MIt115.Checked)
        Assert.Equal(h, f.Pn2.Height)
        Quit(f)
    End Sub

    <Fact>
    Public Sub FullScreenDropsTheBorderAndComesBack()
        Dim f = Main1()
        f.MIt118.PerformClick()
        ' Without a window manager the X server keeps the window's size, so only the border is seen.
        Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
        Assert.True(f.Visible)
        f.MIt118.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, f.FormBorderStyle)
        Assert.True(f.Visible)
        Quit(f)
    End Sub

    <Fact>
    Public Sub BlockWithoutPasswordGreysTheMenusUntilClickedAgain()
        Dim f = Main1()
        Box("Cancel")
        f.MIt119.PerformClick()
        Assert.True(f.MIt2.Enabled)
        Box("No")
        f.MIt119.PerformClick()
        Assert.True(f.MIt119.Checked)
        Assert.False(f.MIt2.Enabled)
        Assert.False(f.MIt113.Enabled)
        Assert.True(f.RTB1.ReadOnly)
        Assert.False(f.Pn2.Enabled)
        f.MIt119.PerformClick()
        Assert.False(f.MIt119.Checked)
        Assert.True(f.MIt2.Enabled)
        Assert.False(f.RTB1.ReadOnly)
        Assert.Equal({"Protection with password or no ?", "Protection with password or no ?"}, said)
        Quit(f)
    End Sub

    <Fact>
    Public Sub BlockWithPasswordLiftsOnlyForTheRightOne()
        Dim f = Main1()
        Box("Yes")
        Dlg(Of Form2)(Sub(d)
                          Box("OK")
                          d.Button1.PerformClick()
                          d.TextBox1.Text = "pw"
                          d.Button1.PerformClick()
                      End Sub)
        f.MIt119.PerformClick()
        Assert.False(f.MIt2.Enabled)
        Dlg(Of Form2)(Sub(d)
                          Box("OK")
                          d.TextBox1.Text = "wrong"
                          d.Button1.PerformClick()
                          d.Button2.PerformClick()
                      End Sub)
        f.MIt119.PerformClick()
        Assert.False(f.MIt2.Enabled)
        Assert.True(f.RTB1.ReadOnly)
        Dlg(Of Form2)(Sub(d)
                          d.TextBox1.Text = "pw"
                          d.Button1.PerformClick()
                      End Sub)
        f.MIt119.PerformClick()
        Assert.True(f.MIt2.Enabled)
        Assert.False(f.RTB1.ReadOnly)
        Assert.Equal({"Protection with password or no ?", "Enter the password", "Wrong password"}, said)
        Quit(f)
    End Sub

    <Fact>
    Public Sub DoubleClickRightOnTheStatusBarShowsAndHidesTheClock()
        Dim f = Main1()
        Raise(f.StatusBar1, "PanelClick", New StatusBarPanelClickEventArgs(f.SBPn4, MouseButtons.Left, 2, 400, 5))
        Assert.Matches("^\d\d:\d\d:\d\d    \d\d-\d\d-\d{4}$", f.SBPn4.Text)
        Raise(f.StatusBar1, "PanelClick", New StatusBarPanelClickEventArgs(f.SBPn4, MouseButtons.Left, 2, 400, 5))
        Assert.Equal("", f.SBPn4.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ANameTooLongForList1ShowsItsHint()
        Quit(Main1())
        ' prm.txt line 14 turns the hints of list 1 on.
        IO.File.WriteAllLines(IO.Path.Combine(Application.StartupPath, "dat0", "prm.txt"), {"DejaVu Sans", "10", "DejaVu Sans", "10", "0", "0", "False", "0", "0", "False", "False", "False", "False", "True", "False", "False", "False"})
        Dim f = Restart()
        AddRecord(f, f.MIt9, "A name far too long for the width of list one")
        AddRecord(f, f.MIt9, "B")
        Dim hint As Control = f.Controls("pntt")
        ' The pointer comes from below the rows, wherever the desktop's pointer has been.
        Raise(f.LVE1, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, f.LVE1.ClientSize.Height - 2, 0))
        For Each it As ListViewItem In f.LVE1.Items
            Raise(f.LVE1, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, it.Bounds.X + 5, it.Bounds.Y + 2, 0))
            Assert.Equal(it.Index = 0, hint.Visible)
        Next
        Quit(f)
    End Sub

    <Fact>
    Public Sub ReferenceWithoutItsHlpFolderSaysHelpIsNotFound()
        Dim f = Main1()
        Assert.False(IO.Directory.Exists(IO.Path.Combine(Application.StartupPath, "Hlp")))
        Box("OK")
        f.MIt66.PerformClick()
        Assert.Equal({"Help is not found"}, said)
        Quit(f)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndItsVersion()
        Dim f = Main1()
        Dim shown As String = Nothing
        Dlg(Of Form10)(Sub(d)
                           shown = d.Label1.Text & " " & d.Label2.Text
                           d.Button1.PerformClick()
                       End Sub)
        f.MIt68.PerformClick()
        Assert.Equal("JalroNex Version 1.2.1.1", shown)
        Quit(f)
    End Sub

    <Fact>
    Public Sub HiddenPanesAndEditorTwoKeepTheirSharesOnResize()
        Dim f = Main1()
        f.MIt85.PerformClick()
        f.MIt89.PerformClick()
        f.MIt92.PerformClick()
        f.Size = New Size(f.Width + 200, f.Height + 120)
        Application.DoEvents()
        Assert.Equal(0, f.Pn19.Width)
        Assert.Equal(0, f.Pn25.Width)
        Assert.Equal(CInt(f.Pn28.Height / 2), f.Pn29.Height)
        Quit(f)
    End Sub

    <Fact>
    Public Sub HidingAToolbarThatSharesItsRowKeepsTheStrip()
        Dim f = Main1()
        Dim h As Integer = f.Pn2.Height
        Dim top As Integer = f.Pn47.Top
        f.MIt130.PerformClick()
        Assert.False(f.Pn41.Visible)
        Assert.Equal(h, f.Pn2.Height)
        Assert.Equal(top, f.Pn47.Top)
        Quit(f)
        ' Six toolbars one to a row, the strip grown a row by a drag let go outside the window,
        ' and a seventh shown after them: the strip counts eight rows when one is hidden.
        f = OneToARow(1)
        Drag(f, f.Pn48, 0, 130, overStrip:=False, drop:=False)
        f.MIt112.PerformClick()
        f.MIt115.PerformClick()
        Assert.False(f.Pn35.Visible)
        Assert.False(f.MIt115.Checked)
        Quit(f)
    End Sub

    ''' <summary>
    ''' The next start with the toolbar panels Pn35, Pn37 ... Pn47 one to a row at Left 0, as
    ''' frm.txt keeps them; those hidden (their numbers 0 to 6 in that order) take no row.
    ''' </summary>
    Private Shared Function OneToARow(ByVal ParamArray hidden() As Integer) As Form1
        Quit(Main1())
        Dim frm As String = IO.Path.Combine(Application.StartupPath, "dat0", "frm.txt")
        Dim l As String() = IO.File.ReadAllLines(frm)
        Dim row As Integer = 0
        For k As Integer = 0 To 6
            l(5 + 2 * k) = "0"
            l(6 + 2 * k) = (row * 26).ToString()
            l(19 + k) = If(hidden.Contains(k), "0", "1")
            If Not hidden.Contains(k) Then row += 1
        Next
        l(4) = (row * 26 - 2).ToString()
        IO.File.WriteAllLines(frm, l)
        Return Restart()
    End Function

    ''' <summary>
    ''' A toolbar panel dragged by its grip so that its corner comes to (x, y) of the strip Pn2:
    ''' over the strip, or brought in over the window from outside; then dropped there, or let go
    ''' outside the window.
    ''' </summary>
    Private Shared Sub Drag(ByVal f As Form1, ByVal grip As Panel, ByVal x As Integer, ByVal y As Integer, Optional ByVal overStrip As Boolean = True, Optional ByVal drop As Boolean = True)
        GetType(Form1).GetField("panS", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, grip)
        Dim at As Point = f.Pn2.PointToScreen(New Point(x, y))
        Dim e As New DragEventArgs(New DataObject(grip), 1, at.X, at.Y, DragDropEffects.Move, DragDropEffects.None)
        Dim target As Control = If(overStrip, CType(f.Pn2, Control), f)
        Raise(target, If(overStrip, "DragOver", "DragEnter"), e)
        If drop Then Raise(target, "DragDrop", e)
    End Sub

    ''' <summary>The shown toolbar panels lie on rows 26 apart, none empty, and the strip ends with the last.</summary>
    Private Shared Sub RowsClosed(ByVal f As Form1)
        Dim tops As List(Of Integer) = f.Pn2.Controls.OfType(Of Panel)().Where(Function(p) p.Visible).Select(Function(p) p.Top).Distinct().OrderBy(Function(t) t).ToList()
        Assert.Equal(Enumerable.Range(0, tops.Count).Select(Function(r) r * 26), tops)
        Assert.Equal(tops.Last() + 24, f.Pn2.Height)
    End Sub

    <Fact>
    Public Sub ADroppedToolbarLeavesNoEmptyRowInTheStrip()
        ' Toolbar 2, alone on row 1, brought in over the window from below and dropped there: it
        ' goes to the bottom row, and both its old row and those it was dropped below are closed.
        Dim f = Main1()
        Drag(f, f.Pn38, 0, 200, overStrip:=False)
        RowsClosed(f)
        Assert.Equal(78, f.Pn37.Top)
        Quit(f)
        ' One toolbar to a row, seven rows: toolbar 2 dropped beside the last wraps to an eighth.
        f = OneToARow()
        Drag(f, f.Pn38, 100, 156)
        RowsClosed(f)
        Assert.Equal(156, f.Pn37.Top)
        Quit(f)
        ' After a drag let go outside the window, toolbar 2 hidden and shown again sits a little
        ' above row 3; toolbar 1 dropped on row 3 goes before it.
        f = Main1()
        Drag(f, f.Pn38, 0, 200, overStrip:=False, drop:=False)
        f.MIt112.PerformClick()
        f.MIt112.PerformClick()
        Drag(f, f.Pn36, 100, 78)
        RowsClosed(f)
        Assert.True(f.Pn37.Top > f.Pn35.Top)
        Quit(f)
    End Sub
End Class
