' Runs the Edit menu of the main form for two rich text boxes, RTB1 and RTB2. Each handler first
' pumps pending messages with Application.DoEvents, then acts on whichever box holds the focus,
' and keeps toolbar buttons, the bpst flag and modified state in step with what it did. Undo and
' redo refresh the enabled state of TBB13 and TBB14, and clear Modified only while il3 is empty.
' The Find handler keeps one fm8 window alive across uses and seeds its ComboBox1 with a
' selection, a list item or the word under the caret from pst1 or pst2. fm8_Closing hides that
' window instead of closing it, so the same instance is reused, and pst1 reads the word around
' RTB1's caret by scanning characters both ways, selecting the word briefly and then restoring the
' caret.
Imports JalroNex.Vhod

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Edit"
    ''' <summary>
    ''' Undoes one step in the focused box. Once that box has nothing left to undo, TBB13 is
    ''' disabled. Modified is cleared and MIt12 disabled only when il3 is also empty, so a non-empty
    ''' il3 keeps the document marked as changed. The same reset runs when Undo is chosen with
    ''' nothing to undo.
    ''' </summary>
    Private Sub MItr26Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr26Undo.Click
        Application.DoEvents()
        If RTB2.ContainsFocus Then
            If CBool(RTB2.CanUndo) = True Then
                RTB2.Undo()
                If CBool(RTB2.CanUndo) = False Then
                    TBB13.Enabled = False
                    If il3.Count = 0 Then
                        RTB2.Modified = False
                        MIt12.Enabled = False
                    End If
                End If
            Else
                TBB13.Enabled = False
                If il3.Count = 0 Then
                    RTB2.Modified = False
                    MIt12.Enabled = False
                End If
            End If
        ElseIf RTB1.ContainsFocus Then
            If CBool(RTB1.CanUndo) = True Then
                RTB1.Undo()
                If CBool(RTB1.CanUndo) = False Then
                    TBB13.Enabled = False
                    If il3.Count = 0 Then
                        RTB1.Modified = False
                        MIt12.Enabled = False
                    End If
                    ' Only the RTB1 path also checks redo: when neither undo nor redo is left,
                    ' TBB14 is disabled and bModif cleared, again only if il3 is empty.
                    If CBool(RTB1.CanRedo) = False Then
                        TBB14.Enabled = False
                        If il3.Count = 0 Then bModif = False
                    End If
                End If
            Else
                TBB13.Enabled = False
                If il3.Count = 0 Then
                    RTB1.Modified = False
                    MIt12.Enabled = False
                End If
                If CBool(RTB1.CanRedo) = False Then
                    TBB14.Enabled = False
                    If il3.Count = 0 Then bModif = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Redoes one step in the focused box and puts the caret back where it was before the redo,
    ''' with an empty selection, so the redone text is not left selected. With nothing to redo, or
    ''' no box focused, nothing happens.
    ''' </summary>
    Private Sub MItr27Redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr27Redo.Click
        Dim p As Integer
        Application.DoEvents()
        If RTB2.ContainsFocus Then
            If CBool(RTB2.CanRedo) = True Then
                p = RTB2.SelectionStart
                RTB2.Redo()
                RTB2.Select(p, 0) 'unselect
            End If
        ElseIf RTB1.ContainsFocus Then
            If CBool(RTB1.CanRedo) = True Then
                p = RTB1.SelectionStart
                RTB1.Redo()
                RTB1.Select(p, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cuts only a non-empty selection, then sets bpst True and enables TBB11, the same state Copy
    ''' leaves; a later paste sets bpst back to False.
    ''' </summary>
    Private Sub MItr29Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr29Cut.Click
        Application.DoEvents()
        If RTB2.ContainsFocus Then
            If RTB2.SelectedText = "" Then
            Else
                RTB2.Cut()
                bpst = True
                TBB11.Enabled = True
            End If
        ElseIf RTB1.ContainsFocus Then
            If RTB1.SelectedText = "" Then
            Else
                RTB1.Cut()
                bpst = True
                TBB11.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies only when something is selected and leaves the same bpst and TBB11 state as Cut; with
    ''' no selection or no focused box the clipboard is untouched.
    ''' </summary>
    Private Sub MItr30Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr30Copy.Click
        Application.DoEvents()
        If RTB2.ContainsFocus Then
            If RTB2.SelectionLength > 0 Then
                RTB2.Copy()
                bpst = True
                TBB11.Enabled = True
            End If
        ElseIf RTB1.ContainsFocus Then
            If RTB1.SelectionLength > 0 Then
                RTB1.Copy()
                bpst = True
                TBB11.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pastes only when the clipboard holds text or a metafile picture; any other content leaves
    ''' both boxes unchanged. Unlike the other handlers this one tests Focused, so when neither box
    ''' has the focus itself the paste is offered to RTB1.
    ''' </summary>
    Private Sub MItr39Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr39Paste.Click
        Application.DoEvents()
        Try
            Dim iData As IDataObject
            iData = Clipboard.GetDataObject()
            If Not iData Is Nothing AndAlso (iData.GetDataPresent(DataFormats.Text) OrElse iData.GetDataPresent(DataFormats.MetafilePict)) Then
                If RTB2.Focused = True Then
                    RTB2.Paste()
                    ' Every completed paste clears bpst, the flag that Cut and Copy set.
                    bpst = False
                ElseIf RTB1.Focused = True Then
                    RTB1.Paste()
                    bpst = False
                Else
                    ' With RTB1 empty there is nothing to overwrite, so the paste goes in without
                    ' asking.
                    If RTB1.Text = "" Then
                        RTB1.Paste()
                        bpst = False
                    Else
                        ' Yes pastes at the caret, replacing any selection; No pastes after the
                        ' last character; Cancel, or closing the box, leaves RTB1 and bpst
                        ' untouched.
                        Dim reply As Integer = MessageBox.Show("Document not empty:" + vbCrLf + "Yes - Paste on place of cursor (change of selected text)" + vbCrLf + "No - Paste in end of document" + vbCrLf + "Cancel - Cancel of paste", "Paste in 1", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        If reply = DialogResult.Yes Then
                            RTB1.Paste()
                            bpst = False
                        ElseIf reply = DialogResult.No Then
                            ' Moving the caret to TextLength with length 0 drops any selection, so
                            ' the paste appends instead of replacing selected text.
                            RTB1.Select(RTB1.TextLength, 0)
                            RTB1.Paste()
                            bpst = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception from reading the clipboard or pasting is shown in a message box and
            ' the handler ends without changing bpst.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the focused box's selection by replacing it with an empty string; with nothing
    ''' selected it does nothing.
    ''' </summary>
    Private Sub MItr124Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr124Del.Click
        Application.DoEvents()
        If RTB2.ContainsFocus Then
            If RTB2.SelectedText = "" Then
            Else
                RTB2.SelectedText = ""
            End If
        ElseIf RTB1.ContainsFocus Then
            If RTB1.SelectedText = "" Then
            Else
                RTB1.SelectedText = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects all text of the focused box, skipping a box whose text is empty.
    ''' </summary>
    Private Sub MItr125SelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr125SelAll.Click
        Application.DoEvents()
        If RTB2.ContainsFocus Then
            If RTB2.Text = "" Then
            Else
                RTB2.SelectAll()
            End If
        ElseIf RTB1.ContainsFocus Then
            If RTB1.Text = "" Then
            Else
                RTB1.SelectAll()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens or raises fm8 and seeds its ComboBox1 with a search string. When RTB2 has focus and
    ''' non-blank text, the seed comes from RTB2; otherwise the RTB1 branch runs if RTB1 is
    ''' non-blank or il3 has items, and with neither the handler does nothing. Each branch has three
    ''' sub-cases that seed the same way: fm8 not yet created, created but hidden, and visible,
    ''' differing only in creation and in Show versus BringToFront.
    ''' </summary>
    Private Sub MItr41Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr41Find.Click
        Application.DoEvents()
        ' rich textbox2 Focused
        If RTB2.ContainsFocus AndAlso RTB2.Text.Trim <> "" Then
            ' First use creates the window and hands it this form through frm8; fm8 is never reset
            ' to Nothing here, since fm8_Closing only hides it.
            If fm8 Is Nothing Then
                fm8 = New Form8
                fm8.frm8 = Me
                ' The list font is copied on every opening, so a font change on LVE1 reaches fm8
                ' the next time Find is used.
                fm8.ListView1.Font = LVE1.Font
                ' CanFocus is False while a form has not yet been shown, so on first creation this
                ' focus call has no effect.
                If fm8.ComboBox1.CanFocus = True Then fm8.ComboBox1.Focus()
                ' need for put selected text of rtb2 in combobox1 textbox of form8 like a string
                If RTB2.SelectionLength > 0 Then
                    ' A one-character selection is used as is; a longer one only when it has no
                    ' line feed, so with a multi-line selection ComboBox1 keeps whatever text it
                    ' already had.
                    If RTB2.SelectionLength > 1 Then
                        If RTB2.SelectedText.IndexOf(vbLf) < 0 Then ' single line from many lines in rtb2
                            ' bnsf is raised only for the duration of each assignment to
                            ' ComboBox1.Text made here and lowered right after; every seed below
                            ' follows the same pattern.
                            bnsf = True
                            fm8.ComboBox1.Text = RTB2.SelectedText
                            bnsf = False
                        End If
                    Else
                        bnsf = True
                        fm8.ComboBox1.Text = RTB2.SelectedText
                        bnsf = False
                    End If
                ElseIf RTB2.Text.Trim = "" Then
                    bnsf = True
                    fm8.ComboBox1.Text = Cmb4.Text
                    bnsf = False
                Else
                    ' With no selection the seed is the word under the caret from pst2, and
                    ' Cmb4.Text is the fallback when pst2 returns an empty string.
                    Dim wordText As String = pst2() ' need for put the word in cursor in rtb2 text like a string
                    If wordText = "" Then
                        bnsf = True 'cursor not under word
                        fm8.ComboBox1.Text = Cmb4.Text
                        bnsf = False
                    Else
                        bnsf = True
                        fm8.ComboBox1.Text = wordText
                        bnsf = False
                    End If
                End If
                fm8.Show()
            Else
                ' Window exists but is hidden, as fm8_Closing leaves it: refresh the font, seed
                ' the same way, then show it again.
                If CBool(fm8.Visible) = False Then
                    fm8.ListView1.Font = LVE1.Font
                    If fm8.ComboBox1.CanFocus = True Then fm8.ComboBox1.Focus()
                    ' need for put selected text of rtb2 in combobox1 textbox of form8 like a string
                    If RTB2.SelectionLength > 0 Then
                        If RTB2.SelectionLength > 1 Then
                            If RTB2.SelectedText.IndexOf(vbLf) < 0 Then ' single line from many lines in rtb2
                                bnsf = True
                                fm8.ComboBox1.Text = RTB2.SelectedText
                                bnsf = False
                            End If
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = RTB2.SelectedText
                            bnsf = False
                        End If
                    ElseIf RTB2.Text.Trim = "" Then
                        bnsf = True
                        fm8.ComboBox1.Text = Cmb4.Text
                        bnsf = False
                    Else
                        Dim wordText As String = pst2() ' need for put the word in cursor in rtb2 text like a string
                        If wordText = "" Then
                            bnsf = True 'cursor not under word
                            fm8.ComboBox1.Text = Cmb4.Text
                            bnsf = False
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = wordText
                            bnsf = False
                        End If
                    End If
                    fm8.Show()
                Else
                    ' Window already visible: reseed it and bring it in front of other windows
                    ' instead of showing it again.
                    fm8.ListView1.Font = LVE1.Font
                    If fm8.ComboBox1.CanFocus = True Then fm8.ComboBox1.Focus()
                    ' need for put selected text of rtb2 in combobox1 textbox of form8 like a string
                    If RTB2.SelectionLength > 0 Then
                        If RTB2.SelectionLength > 1 Then
                            If RTB2.SelectedText.IndexOf(vbLf) < 0 Then ' single line from many lines in rtb2
                                bnsf = True
                                fm8.ComboBox1.Text = RTB2.SelectedText
                                bnsf = False
                            End If
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = RTB2.SelectedText
                            bnsf = False
                        End If
                    ElseIf RTB2.Text.Trim = "" Then
                        bnsf = True
                        fm8.ComboBox1.Text = Cmb4.Text
                        bnsf = False
                    Else
                        Dim wordText As String = pst2() ' need for put the word in cursor in rtb2 text like a string
                        If wordText = "" Then
                            bnsf = True 'cursor not under word
                            fm8.ComboBox1.Text = Cmb4.Text
                            bnsf = False
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = wordText
                            bnsf = False
                        End If
                    End If
                    fm8.BringToFront()
                End If
            End If
            ' sttc is raised from 0 to 1 here; any other value is left as it is.
            If sttc = 0 Then sttc = 1
        ElseIf RTB1.Text.Trim <> "" OrElse il3.Count > 0 Then
            Application.DoEvents()
            ' This RTB1 branch is also entered with blank RTB1 text when il3 has items; the seed
            ' then comes from a focused list's selection or from Cmb4.Text.
            If fm8 Is Nothing Then
                fm8 = New Form8
                fm8.frm8 = Me
                fm8.ListView1.Font = LVE1.Font
                If fm8.ComboBox1.CanFocus = True Then fm8.ComboBox1.Focus()
                'in listview1
                If LVE1.ContainsFocus = True Then
                    If LVE1.Items.Count > 0 Then
                        If LVE1.SelectedItems.Count > 0 Then
                            bnsf = True
                            fm8.ComboBox1.Text = LVE1.SelectedItems(0).Text
                            bnsf = False
                        End If
                    End If
                ElseIf LVE2.ContainsFocus = True Then
                    If LVE2.Items.Count > 0 Then
                        If LVE2.SelectedItems.Count > 0 Then
                            bnsf = True
                            fm8.ComboBox1.Text = LVE2.SelectedItems(0).Text
                            bnsf = False
                        End If
                    End If
                ElseIf LVE31.ContainsFocus = True Then
                    If LVE31.Items.Count > 0 Then
                        If LVE31.SelectedItems.Count > 0 Then
                            bnsf = True
                            fm8.ComboBox1.Text = LVE31.SelectedItems(0).Text
                            bnsf = False
                        End If
                    End If
                    'end in listview1
                    ' need for put selected text of rtb1 in combobox1 textbox of form8 like a string
                ElseIf RTB1.SelectionLength > 0 Then
                    If RTB1.SelectionLength > 1 Then
                        If RTB1.SelectedText.IndexOf(vbLf) < 0 Then ' single line from many lines in rtb1
                            bnsf = True
                            fm8.ComboBox1.Text = RTB1.SelectedText
                            bnsf = False
                        End If
                    Else
                        bnsf = True
                        fm8.ComboBox1.Text = RTB1.SelectedText
                        bnsf = False
                    End If
                ElseIf RTB1.Text.Trim <> "" Then
                    ' pst1 returns the word around RTB1's caret. For example, "hello world" with
                    ' the caret at 1 gives "hello", while a caret between two spaces gives an
                    ' empty string, which falls back to Cmb4.Text.
                    Dim wordText As String = pst1() ' need for put the word in cursor in rtb1 text like a string
                    If wordText = "" Then
                        bnsf = True
                        fm8.ComboBox1.Text = Cmb4.Text
                        bnsf = False
                    Else
                        bnsf = True
                        fm8.ComboBox1.Text = wordText
                        bnsf = False
                    End If
                Else
                    ' Blank RTB1 text here means the branch was entered only because il3 has
                    ' items, so Cmb4.Text is the seed.
                    bnsf = True
                    fm8.ComboBox1.Text = Cmb4.Text
                    bnsf = False
                End If
                fm8.Show()
            Else
                ' Hidden window: the same seeding as on first creation, then Show.
                If CBool(fm8.Visible) = False Then
                    fm8.ListView1.Font = LVE1.Font
                    If fm8.ComboBox1.CanFocus = True Then fm8.ComboBox1.Focus()
                    'in listview1
                    If LVE1.ContainsFocus = True Then
                        If LVE1.Items.Count > 0 Then
                            If LVE1.SelectedItems.Count > 0 Then
                                bnsf = True
                                fm8.ComboBox1.Text = LVE1.SelectedItems(0).Text
                                bnsf = False
                            End If
                        End If
                    ElseIf LVE2.ContainsFocus = True Then
                        If LVE2.Items.Count > 0 Then
                            If LVE2.SelectedItems.Count > 0 Then
                                bnsf = True
                                fm8.ComboBox1.Text = LVE2.SelectedItems(0).Text
                                bnsf = False
                            End If
                        End If
                    ElseIf LVE31.ContainsFocus = True Then
                        If LVE31.Items.Count > 0 Then
                            If LVE31.SelectedItems.Count > 0 Then
                                bnsf = True
                                fm8.ComboBox1.Text = LVE31.SelectedItems(0).Text
                                bnsf = False
                            End If
                        End If
                        'end in listview1
                        ' need for put selected text of rtb1 in combobox1 textbox of form8 like a string
                    ElseIf RTB1.SelectionLength > 0 Then
                        If RTB1.SelectionLength > 1 Then
                            If RTB1.SelectedText.IndexOf(vbLf) < 0 Then ' single line from many lines in rtb1
                                bnsf = True
                                fm8.ComboBox1.Text = RTB1.SelectedText
                                bnsf = False
                            End If
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = RTB1.SelectedText
                            bnsf = False
                        End If
                    ElseIf RTB1.Text.Trim <> "" Then
                        Dim wordText As String = pst1() ' need for put the word in cursor in rtb1 text like a string
                        If wordText = "" Then
                            bnsf = True
                            fm8.ComboBox1.Text = Cmb4.Text
                            bnsf = False
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = wordText
                            bnsf = False
                        End If
                    Else
                        bnsf = True
                        fm8.ComboBox1.Text = Cmb4.Text
                        bnsf = False
                    End If
                    fm8.Show()
                Else
                    ' Visible window: the same seeding, then BringToFront instead of Show.
                    fm8.ListView1.Font = LVE1.Font
                    If fm8.ComboBox1.CanFocus = True Then fm8.ComboBox1.Focus()
                    'in listview1
                    If LVE1.ContainsFocus = True Then
                        If LVE1.Items.Count > 0 Then
                            If LVE1.SelectedItems.Count > 0 Then
                                bnsf = True
                                fm8.ComboBox1.Text = LVE1.SelectedItems(0).Text
                                bnsf = False
                            End If
                        End If
                    ElseIf LVE2.ContainsFocus = True Then
                        If LVE2.Items.Count > 0 Then
                            If LVE2.SelectedItems.Count > 0 Then
                                bnsf = True
                                fm8.ComboBox1.Text = LVE2.SelectedItems(0).Text
                                bnsf = False
                            End If
                        End If
                    ElseIf LVE31.ContainsFocus = True Then
                        If LVE31.Items.Count > 0 Then
                            If LVE31.SelectedItems.Count > 0 Then
                                bnsf = True
                                fm8.ComboBox1.Text = LVE31.SelectedItems(0).Text
                                bnsf = False
                            End If
                        End If
                        'end in listview1
                        ' need for put selected text of rtb1 in combobox1 textbox of form8 like a string
                    ElseIf RTB1.SelectionLength > 0 Then
                        If RTB1.SelectionLength > 1 Then
                            If RTB1.SelectedText.IndexOf(vbLf) < 0 Then ' single line from many lines in rtb1
                                bnsf = True
                                fm8.ComboBox1.Text = RTB1.SelectedText
                                bnsf = False
                            End If
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = RTB1.SelectedText
                            bnsf = False
                        End If
                    ElseIf RTB1.Text.Trim <> "" Then
                        Dim wordText As String = pst1() ' need for put the word in cursor in rtb1 text like a string
                        If wordText = "" Then
                            bnsf = True
                            fm8.ComboBox1.Text = Cmb4.Text
                            bnsf = False
                        Else
                            bnsf = True
                            fm8.ComboBox1.Text = wordText
                            bnsf = False
                        End If
                    Else
                        bnsf = True
                        fm8.ComboBox1.Text = Cmb4.Text
                        bnsf = False
                    End If
                    fm8.BringToFront()
                End If
            End If
            ' The same one-way raise of sttc from 0 to 1 as in the RTB2 branch.
            If sttc = 0 Then sttc = 1
        End If
    End Sub
    ''' <summary>
    ''' Cancelling the close and hiding instead keeps the single fm8 instance alive, so the next
    ''' Find reuses it through its Visible check instead of creating a new one.
    ''' </summary>
    Private Sub fm8_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles fm8.Closing
        Application.DoEvents()
        e.Cancel = True ' no close the Form8
        fm8.Hide()  ' invisible form8
    End Sub
    ''' <summary>
    ''' Returns the run of letters and digits that touches RTB1's caret, or an empty string when the
    ''' caret has none on either side. Characters are read through GetPositionFromCharIndex and
    ''' GetCharFromPosition. One of three cases is chosen by comparing the line of the caret index
    ''' with the lines of the next one or two indexes. The word is read by selecting it and taking
    ''' SelectedText, so any selection ends as an empty one at the caret; the shown callers use it
    ''' only when RTB1 has no selection.
    ''' </summary>
    Private Function pst1() As String
        Dim index As Integer, ch As Char, lineNum1 As Integer
        Dim leftLen As Integer, rightLen As Integer, indRight As Integer, incCur As Integer
        ' index is the caret, and ch starts as the character just right of it.
        index = RTB1.SelectionStart
        ch = RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index))
        lineNum1 = RTB1.GetLineFromCharIndex(index)
        Dim lineNum2 As Integer = RTB1.GetLineFromCharIndex(index + CInt(1))
        If CInt(lineNum1) = CInt(lineNum2) Then
            lineNum2 = RTB1.GetLineFromCharIndex(index + CInt(2))
            ' Both following indexes lie on the caret's line, so the word may extend both ways:
            ' scan right, then left.
            If CInt(lineNum1) = CInt(lineNum2) Then
                Dim selText As String
                Dim length As Integer = RTB1.Text.Length()
                ' The right scan counts letters and digits in indRight from the caret onward,
                ' stopping at the first other character or at the text end, where ch is forced to
                ' a space. For "hello world" with the caret at 1, it stops at the space with
                ' indRight 4 (e, l, l, o).
                If length > index AndAlso Char.IsLetterOrDigit(ch) Then
                    While Char.IsLetterOrDigit(ch)
                        If (index + indRight) < length Then
                            indRight += 1
                            ch = RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index + indRight))
                        Else
                            ch = Chr(32)
                        End If
                    End While
                    If (index + indRight) >= length Then
                        rightLen = indRight
                    Else
                        ' When the stopping character lies on a different line from index+2,
                        ' rightLen is one less than indRight; at the text end indRight is used as
                        ' is.
                        Dim lineNum5 As Integer = RTB1.GetLineFromCharIndex(index + indRight)
                        If CInt(lineNum2) = CInt(lineNum5) Then
                            rightLen = indRight
                        Else
                            rightLen = CInt(indRight) - 1
                        End If
                    End If
                End If
                ' The left scan resets indRight and reuses it as a counter. Its first pass rereads
                ' index-1, so leftLen is indRight minus 1. For caret 1 in "hello world" only "h"
                ' lies to the left, giving leftLen 1.
                If index > 0 Then
                    indRight = 0
                    ch = RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - 1))
                    If Char.IsLetterOrDigit(ch) Then
                        While Char.IsLetterOrDigit(ch)
                            ' Stops the scan from running before the start of the text: index -1
                            ' reads as a space (Windows answers it, Mono throws).
                            If index >= indRight Then
                                indRight += 1
                                ch = If(index < indRight, Chr(32), RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - indRight)))
                            Else
                                ch = Chr(32)
                            End If
                        End While
                        leftLen = CInt(indRight) - 1
                    End If
                End If
                ' The selection starts at index-leftLen and spans rightLen+leftLen characters. For
                ' caret 1 that is Select(0, 5), giving "hello". With the caret just after "hello"
                ' at 5, the right scan is skipped and Select(0, 5) still gives "hello".
                If index >= leftLen Then
                    RTB1.Select(index - leftLen, rightLen + leftLen)
                    selText = RTB1.SelectedText
                    ' The caret is put back with an empty selection, so reading the word leaves
                    ' nothing visibly selected.
                    RTB1.Select(index, 0)
                    Return selText
                Else
                    Return ""
                End If
            Else
                ' Case two: index+1 is on the caret's line but index+2 is not, so the caret
                ' character is the last on its line and only the left side is scanned. incCur is 1
                ' when that character is a letter or digit, so it is included. For example, "ab"
                ' then a line feed with the caret at 1 gives Select(0, 2), which is "ab".
                If Char.IsLetterOrDigit(ch) Then
                    incCur = 1
                    If index > 0 Then
                        ch = RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - 1))
                    Else
                        ch = Chr(32)
                    End If
                    If Char.IsLetterOrDigit(ch) Then
                        While Char.IsLetterOrDigit(ch)
                            If index >= indRight Then
                                indRight += 1
                                ch = If(index < indRight, Chr(32), RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - indRight)))
                            Else
                                ch = Chr(32)
                            End If
                        End While
                        leftLen = CInt(indRight) - 1
                    End If
                Else
                    ' When the caret character is not a letter or digit, a caret at 0 has nothing
                    ' to its left, so an empty string is returned at once.
                    If index > 0 Then
                        ch = RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - 1))
                    Else
                        Return ""
                    End If
                    If Char.IsLetterOrDigit(ch) Then
                        While Char.IsLetterOrDigit(ch)
                            If index >= indRight Then
                                indRight += 1
                                ch = If(index < indRight, Chr(32), RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - indRight)))
                            Else
                                ch = Chr(32)
                            End If
                        End While
                        leftLen = CInt(indRight) - 1
                    End If
                End If
                If index >= leftLen Then
                    ' The length leftLen + incCur covers the letters left of the caret plus, when
                    ' incCur is 1, the caret character itself.
                    RTB1.Select(index - leftLen, leftLen + incCur)
                    pst1 = RTB1.SelectedText
                    RTB1.Select(index, 0)
                    Return pst1
                Else
                    Return ""
                End If
            End If
        Else
            ' Case three: index+1 is already on another line, as with the caret at the end of a
            ' line, so only characters left of the caret count; a caret at 0 returns an empty
            ' string.
            If index > 0 Then
                ch = RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - 1))
            Else
                Return ""
            End If
            If Char.IsLetterOrDigit(ch) Then
                ' indRight starts at 1 here, so the first pass reads index-2 instead of rereading
                ' index-1, and leftLen is still indRight minus 1. For "ab" then a line feed with
                ' the caret at 2, the scan reads "b", then "a", then stops, leaving leftLen 2 and
                ' Select(0, 2), which is "ab".
                indRight = 1
                While Char.IsLetterOrDigit(ch)
                    If index >= indRight Then
                        indRight += 1
                        ch = If(index < indRight, Chr(32), RTB1.GetCharFromPosition(RTB1.GetPositionFromCharIndex(index - indRight)))
                    Else
                        ch = Chr(32)
                    End If
                End While
                leftLen = CInt(indRight) - 1
            End If
            ' If the character left of the caret is not a letter or digit, leftLen stays 0 and the
            ' empty selection yields an empty string.
            If index >= leftLen Then
                RTB1.Select(index - leftLen, leftLen)
                pst1 = RTB1.SelectedText
                RTB1.Select(index, 0)
                Return pst1
            Else
                Return ""
            End If
        End If
    End Function
#End Region
End Class
