Imports System.IO
Imports JalroNex

''' <summary>
''' What the document and editing tests share: Mono's file dialog answered from a timer (its boxes
''' are private fields of Mono's classes), a fresh folder of files, and the focus of an editor.
''' </summary>
Friend Module DocUI
    ''' <summary>Answers the next file dialog with a path and, if given, the filter at index type.</summary>
    Friend Sub FileTo(ByVal path As String, Optional ByVal type As Integer = -1)
        Answer(Of Form)(Sub(d)
                            Dim dlg As Object = MonoField(d, "owner")
                            If type >= 0 Then DirectCast(MonoField(dlg, "fileTypeComboBox"), ComboBox).SelectedIndex = type
                            DirectCast(MonoField(dlg, "fileNameComboBox"), ComboBox).Text = path
                            DirectCast(MonoField(dlg, "openSaveButton"), Button).PerformClick()
                        End Sub, "DialogForm")
    End Sub

    ''' <summary>An empty folder for the test's files.</summary>
    Friend Function DocFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "jalronex_docs")
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    Friend Function PutFile(ByVal dir As String, ByVal name As String, ByVal text As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    Friend Sub FocusOn(ByVal rtb As RichTextBox)
        rtb.Focus()
        Application.DoEvents()
    End Sub

    Friend Function HistTxt() As String()
        Return File.ReadAllLines(Path.Combine(Application.StartupPath, "dat0", "hist.txt"))
    End Function
End Module

''' <summary>Documents: open, start on a file, save, save as, the last files and dropped files.</summary>
Public Class DocumentTests
    Private Const Rtf As String = "{\rtf1\ansi {\b X} y\par }"

    ''' <summary>A start as Main makes it after Api1 has set sD1 from the command line.</summary>
    Private Shared Function StartOn(ByVal doc As String, ParamArray history As String()) As Form1
        Quit(Main1())
        If history.Length > 0 Then File.WriteAllLines(Path.Combine(Application.StartupPath, "dat0", "hist.txt"), history)
        Return Restart(doc:=doc)
    End Function

    Private Shared Function Dragged(ByVal file As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
    End Function

    <Fact>
    Public Sub OpenShowsAnRtfFileInEditor1()
        Dim b As String = PutFile(DocFolder(), "b.rtf", Rtf)
        Dim f = Main1()
        FileTo(b)
        f.MItr9Open.PerformClick()
        Assert.Equal("X y", f.RTB1.Text.TrimEnd())
        f.RTB1.Select(0, 1)
        Assert.True(f.RTB1.SelectionFont.Bold)
        Assert.Equal("Archive - " & b, f.Text)
        Assert.Equal(b, f.sD1)
        Assert.False(f.MIt12.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Public Sub StartOnATextFileShowsIt()
        Dim a As String = PutFile(DocFolder(), "a.txt", "hello")
        Dim f = StartOn(a)
        Assert.Equal("hello", f.RTB1.Text)
        Assert.Equal("Archive - " & a, f.Text)
        Assert.Equal({a}, HistTxt())
        Quit(f)
    End Sub

    <Fact>
    Public Sub QuickSaveWritesTheDocumentToItsFileWithoutADialog()
        Dim a As String = PutFile(DocFolder(), "a.txt", "hello")
        Dim f = StartOn(a)
        FocusOn(f.RTB1)
        f.RTB1.Select(5, 0)
        f.RTB1.SelectedText = " world"
        Assert.True(f.MIt12.Enabled)
        Raise(f.TBr1, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB3))
        Assert.Equal("hello world", File.ReadAllText(a))
        Assert.False(f.RTB1.Modified)
        Assert.False(f.bModif)
        ' After Save document as, the quick save writes the new file.
        Dim b As String = Path.Combine(Path.GetDirectoryName(a), "b.txt")
        FileTo(b, 1)
        f.MIt8.PerformClick()
        f.RTB1.SelectedText = "!"
        Raise(f.TBr1, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB3))
        Assert.Equal("hello world!", File.ReadAllText(b))
        Assert.Equal("hello world", File.ReadAllText(a))
        Assert.Equal("Archive - " & b, f.Text)
        ' A quick save that fails offers Save as; cancelled, the document is still unsaved.
        File.Delete(b)
        Directory.CreateDirectory(b)
        f.RTB1.SelectedText = "?"
        Answer(Of Form)(Sub(d) DirectCast(MonoField(MonoField(d, "owner"), "cancelButton"), Button).PerformClick(), "DialogForm")
        Raise(f.TBr1, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB3))
        Assert.True(f.RTB1.Modified)
        Assert.Equal("Archive - " & b, f.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub SaveDocumentAsWritesRtfOrTextFromEitherEditor()
        Dim d As String = DocFolder()
        Dim f = Main1()
        f.RTB1.Text = "abc"
        ' Window > Separate on Vert opens editor 2 beside editor 1.
        f.MIt93.PerformClick()
        f.RTB2.Text = "two"
        FileTo(Path.Combine(d, "o.rtf"), 0)
        f.MIt8.PerformClick()
        Assert.StartsWith("{\rtf", File.ReadAllText(Path.Combine(d, "o.rtf")))
        Assert.Equal("Archive - " & Path.Combine(d, "o.rtf"), f.Text)
        ' RTB1's menu item has the same handler; the text filter writes plain text.
        FileTo(Path.Combine(d, "o.txt"), 1)
        f.MIt76.PerformClick()
        Assert.Equal("abc", File.ReadAllText(Path.Combine(d, "o.txt")))
        ' RTB2's menu: editor 2's text, the title stays.
        FileTo(Path.Combine(d, "t.txt"))
        f.RTB2.ContextMenu.MenuItems(0).PerformClick()
        Assert.Equal("two", File.ReadAllText(Path.Combine(d, "t.txt")))
        Assert.Equal("Archive - " & Path.Combine(d, "o.txt"), f.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub LastFilesKeepFourNewestFirstAndReopen()
        Dim d As String = DocFolder()
        Dim p As New List(Of String)
        Dim f = Main1()
        For Each n As String In {"a", "b", "c", "d", "e"}
            p.Add(PutFile(d, n & ".txt", n))
            f.RTB1.Clear()
            f.LdF(p(p.Count - 1))
        Next
        Assert.Equal({p(4), p(3), p(2), p(1)}, HistTxt())
        Quit(f)
        ' The next start lists them under File > Last files.
        f = Restart()
        Assert.Equal({"&1 " & p(4), "&2 " & p(3), "&3 " & p(2), "&4 " & p(1)}, f.MIt22.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
        f.MIt22.MenuItems(2).PerformClick()
        Assert.Equal("c", f.RTB1.Text)
        Assert.Equal({p(2), p(4), p(3), p(1)}, HistTxt())
        Assert.Equal("&1 " & p(2), f.MIt22.MenuItems(0).Text)
        Assert.Equal(4, f.MIt22.MenuItems.Count)
        Quit(f)
    End Sub

    <Fact>
    Public Sub DroppedFileReplacesEditor1WithoutAsking()
        Dim a As String = PutFile(DocFolder(), "a.txt", "dropped")
        Dim f = Main1()
        f.RTB1.Text = "old"
        Raise(f.RTB1, "DragDrop", Dragged(a))
        Assert.Equal("dropped", f.RTB1.Text)
        Assert.Equal("Archive - " & a, f.Text)
        Assert.Equal({a}, HistTxt())
        ' A dropped file that cannot be read is told.
        Dim seen As New List(Of String)
        Dim t As Timer = AnswerBox("OK", seen)
        Raise(f.RTB1, "DragDrop", Dragged(Directory.CreateDirectory(a & ".rtf").FullName))
        t.Dispose()
        Assert.Single(seen)
        Quit(f)
    End Sub

    ' Rules the document jobs rest on.

    <Fact>
    Public Sub SuffixDecidesRtfOrPlainTextOnOpenAndQuickSave()
        Dim d As String = DocFolder()
        Dim up As String = PutFile(d, "n.RTF", Rtf)
        Dim txt As String = PutFile(d, "r.txt", Rtf)
        Dim f = Main1()
        f.LdF(txt)
        Assert.StartsWith("{\rtf1", f.RTB1.Text)
        f.RTB1.Clear()
        f.LdF(up)
        Assert.Equal("X y", f.RTB1.Text.TrimEnd())
        FocusOn(f.RTB1)
        f.RTB1.Select(0, 0)
        f.RTB1.SelectedText = "Z"
        Raise(f.TBr1, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB3))
        Assert.StartsWith("{\rtf", File.ReadAllText(up))
        f.RTB1.Clear()
        f.LdF(up)
        Assert.Equal("ZX y", f.RTB1.Text.TrimEnd())
        Quit(f)
    End Sub

    <Fact>
    Public Sub OpeningOverATextAsksToChangeTheDocument()
        Dim d As String = DocFolder()
        Dim a As String = PutFile(d, "a.txt", "new")
        Dim f = Main1()
        FocusOn(f.RTB1)
        f.RTB1.SelectedText = "mine"
        Dim seen As New List(Of String)
        AnswerBox("No", seen, titled:=True)
        f.LdF(a)
        Assert.Equal({" Loading the document: Change document ?"}, seen)
        Assert.Equal("mine", f.RTB1.Text)
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "dat0", "hist.txt")))
        AnswerBox("Yes", seen, titled:=True)
        f.LdF(a)
        Assert.Equal("new", f.RTB1.Text)
        Assert.Equal({a}, HistTxt())
        ' The edits of the document replaced are not undone into the new one.
        FocusOn(f.RTB1)
        f.MItr26Undo.PerformClick()
        Assert.Equal("new", f.RTB1.Text)
        Quit(f)
    End Sub

    <Fact>
    Public Sub MissingFilesAreReported()
        Dim gone As String = Path.Combine(DocFolder(), "gone.txt")
        Dim seen As New List(Of String)
        AnswerBox("OK", seen, titled:=True)
        Dim f = StartOn(gone, gone)
        Assert.Equal("", f.RTB1.Text)
        AnswerBox("OK", seen, titled:=True)
        f.MIt22.MenuItems(0).PerformClick()
        Assert.Equal({": Such File is Not found!", ": File is not found " & gone}, seen)
        Quit(f)
    End Sub

    <Fact>
    Public Sub EditorsRefuseAnArchiveAndADropMarksAnOpenArchiveEdited()
        Dim d As String = DocFolder()
        Dim a As String = PutFile(d, "a.txt", "dropped")
        Dim f = Main1()
        Dim e As DragEventArgs = Dragged(Path.Combine(d, "x.dnc"))
        e.Effect = DragDropEffects.Copy
        Raise(f.RTB1, "DragEnter", e)
        Assert.Equal(DragDropEffects.None, e.Effect)
        e = Dragged(a)
        Raise(f.RTB1, "DragEnter", e)
        Assert.Equal(DragDropEffects.Copy, e.Effect)
        ' With an archive open the dropped file is an edit of it: the title stays the archive's.
        AddRecord(f, f.MIt9, "Vol")
        Dim title As String = f.Text
        Raise(f.RTB1, "DragDrop", Dragged(a))
        Assert.Equal("dropped", f.RTB1.Text)
        Assert.Equal(title, f.Text)
        Assert.Equal(a, f.sD1)
        Assert.True(f.bModif)
        Assert.True(f.RTB1.Modified)
        Assert.True(f.TBB81.Enabled)
        ' Load again drops the edit, so closing asks nothing about it.
        Raise(f.TBr6, "ButtonClick", New ToolBarButtonClickEventArgs(f.TBB78))
        Quit(f)
    End Sub
End Class
