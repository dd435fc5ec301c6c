' Moves rows between three list views by drag and drop, keeps the menu state in step with the
' form, and loads and saves documents. A left-button drag from LVE31 or LVE2 stores the row's text
' in ss3 or ss2 and two keys in sp1 and spr. The next list's DragEnter accepts only that same
' text, and its DragOver selects the row under the cursor. DragDrop then reads that selection as
' the target and rewrites the matching records in il3 (and il2) before a refresh. LdF loads a file
' chosen in the dialog and asks before replacing text; LdFdrp loads a dropped file without asking.
Imports System.IO
Imports JalroNex.Vhod

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Move text from LVE31 to LVE2 "

    ''' <summary>
    ''' Starts a drag from LVE31. Both edit flags and both drag strings are cleared first, so a
    ''' value left from an earlier drag can't satisfy a DragEnter check. Only a left-button drag
    ''' with a selected row goes further; other buttons return with everything cleared.
    ''' </summary>
    Private Sub LVE31_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles LVE31.ItemDrag
        bEd2 = False
        bEd3 = False
        ss2 = ""
        ss3 = ""
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Return
        End If
        If LVE31.SelectedIndices.Count > 0 Then
            lc = LVE31.Columns.Count
            bEd3 = True
            screenOffset = SystemInformation.WorkingArea.Location
            ' ss3 joins the first selected row's columns with ChrW(127). Example: a three-column
            ' row "A", "B", "C" gives "A" & ChrW(127) & "B" & ChrW(127) & "C". This exact string
            ' is both the drag payload and what LVE2_DragEnter compares against.
            ss3 = LVE31.SelectedItems(0).Text
            If lc > 1 Then
                Dim jdx As Integer
                For jdx = 1 To lc - 1
                    ss3 = ss3 & ChrW(127) & LVE31.SelectedItems(0).SubItems(jdx).Text
                Next
            End If

            ' il33 is read with LVE31's row index, so its order must match LVE31's rows. sp1
            ' (znach44) and spr (znach55) are shared fields that LVE2_DragDrop reads later: sp1 to
            ' reject a drop onto the same znach44, spr to pick which il3 records change.
            Dim indx As Integer = LVE31.SelectedIndices(0)
            Dim ismn As imin = Nothing
            ismn = il33.Item(indx)
            sp1 = ismn.znach44
            ismn = il33.Item(indx)
            spr = ismn.znach55

            ' DoDragDrop does not return until the drag ends, so LVE2's DragEnter, DragOver and
            ' DragDrop handlers run while it is still on the stack and see the fields set above.
            LVE31.DoDragDrop(ss3, DragDropEffects.Move Or DragDropEffects.Copy)
        End If
    End Sub


    ''' <summary>
    ''' LVE31 refuses every drop, its own rows included, so text only moves out of it.
    ''' </summary>
    Private Sub LVE31_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE31.DragOver
        e.Effect = DragDropEffects.None
    End Sub


    Private Sub LVE31_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE31.DragEnter
        e.Effect = DragDropEffects.None
    End Sub


    Private Sub LVE2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE2.DragEnter
        ' This sets None for KeyState 0 only; for text data the test below overrides it, so it
        ' matters only for other data formats.
        If e.KeyState = 0 Then e.Effect = DragDropEffects.None
        ' Dropped files are refused here; this list does not take file drops.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.None
        End If
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim s As String = e.Data.GetData(DataFormats.Text)
            ' Only the string built in LVE31_ItemDrag is accepted. A drag started in LVE2 clears
            ' ss3 first, so LVE2 rejects its own rows unless their text is empty. Foreign text
            ' also fails and clears ss3 and bEd3.
            If Not s.Equals(ss3) Then
                e.Effect = DragDropEffects.None
                ss3 = ""
                bEd3 = False
                Exit Sub
            End If
            ' KeyState 1 is the left button alone and 9 is the left button with Ctrl; Mono gives 0
            ' for every drag. Only these give Move. DragDrop acts only on Move, so any other
            ' combination drops nothing.
            If e.KeyState = 0 Or e.KeyState = 1 Or e.KeyState = 9 Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
            ' The current selection is remembered in sr2 and cleared, so DragOver can highlight
            ' rows under the cursor and fall back to sr2 over empty space.
            If LVE2.SelectedItems.Count > 0 Then
                sr2 = LVE2.SelectedIndices(0)
                LVE2.SelectedItems(0).Selected = False
            End If


        End If
    End Sub
    ''' <summary>
    ''' The row under the cursor is selected because LVE2_DragDrop takes SelectedIndices(0) as the
    ''' drop target; without this the drop would land on whatever row was selected before.
    ''' </summary>
    Private Sub LVE2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE2.DragOver
        If e.Data.GetDataPresent(DataFormats.Text) Then
            LVE2.Focus()
            ' The screen coordinates in e are turned into client coordinates for GetItemAt. Over
            ' blank space GetItemAt gives Nothing, and IndexOf then returns -1.
            Dim index As Integer = LVE2.Items.IndexOf( _
                                    LVE2.GetItemAt(LVE2.PointToClient( _
                                    New Point(e.X, e.Y)).X, LVE2.PointToClient( _
                                    New Point(e.X, e.Y)).Y))
            If index >= 0 Then
                LVE2.Items(index).Selected = True
                sr2 = index
            Else
                ' With no row under the cursor, the row in sr2 is reselected: the one selected at
                ' DragEnter or the last one hovered.
                LVE2.Items(sr2).Selected = True
            End If
        End If
    End Sub 'DragOver

    Private Sub LVE2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE2.DragDrop
        Dim il As imin = Nothing
        Dim ismn As imin = Nothing
        Dim inf As imin = Nothing
        ' il22 is indexed by LVE2's row index, so it must stay in LVE2's row order. The target's
        ' znach22 and znach44 are what the moved records receive.
        il = il22.Item(LVE2.SelectedIndices(0))
        Dim d22 As Integer = il.znach22
        Dim d44 As Integer = il.znach44
        ' Example: the dragged LVE31 row gave sp1 = 7 and the target row also has znach44 = 7. The
        ' warning shows and il3 is left as is.
        If d44 = sp1 Then
            MessageBox.Show("Choose the address different from its!", " !", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim da1 As String = DateTime.Now.ToString
        Dim q As Integer
        Dim jc As Integer
        ' Only Move is acted on; DragEnter grants no other effect. Cancel at the prompt clears
        ' bEd3 and leaves the lists untouched.
        If e.Effect = DragDropEffects.Move Then
            q = MessageBox.Show("Continue moving ?", " Move", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If q = vbOK Then
                For jc = 0 To il3.Count - 1
                    ismn = il3.Item(jc)
                    If spr = ismn.znach55 Then
                        ' Insert at jc and then RemoveAt(jc + 1) replace the record in place, so
                        ' its position and the list count stay the same and the loop bounds remain
                        ' valid. There is no Exit For, so every il3 record whose znach55 equals
                        ' spr gets the target's znach22 and znach44, keeps its name and dat1 and takes da1.
                        il3.Insert(jc, New imin(ismn.name22, d22, d44, spr, ismn.dat1, da1))
                        il3.RemoveAt(jc + 1)
                    End If
                Next
                ' proc33 runs only after il3 has been rewritten. bModif and MIt12 then mark the
                ' archive as changed and enable saving.
                proc33()
                bEd3 = False
                bModif = True
                MIt12.Enabled = True
                Exit Sub
            Else
                bEd3 = False
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Starts a drag from LVE2 the same way as LVE31_ItemDrag, but the payload is only the row's
    ''' first column and goes into ss2, which LVE1_DragEnter checks. sp1 takes znach22 and spr takes
    ''' znach44 of the il22 record at the selected index; LVE1_DragDrop compares and matches against
    ''' these.
    ''' </summary>
    Private Sub LVE2_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles LVE2.ItemDrag
        bEd2 = False
        bEd3 = False
        ss2 = ""
        ss3 = ""
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Return
        End If

        If LVE2.SelectedIndices.Count > 0 Then
            bEd2 = True
            screenOffset = SystemInformation.WorkingArea.Location
            ss2 = LVE2.SelectedItems(0).Text
            Dim indx As Integer = LVE2.SelectedIndices(0)
            Dim ismn As imin = Nothing
            ismn = il22.Item(indx)
            sp1 = ismn.znach22
            ismn = il22.Item(indx)
            spr = ismn.znach44
            LVE2.DoDragDrop(ss2, DragDropEffects.Move Or DragDropEffects.Copy)
        End If

    End Sub 'ItemDrag

    ''' <summary>
    ''' One handler serves both source lists. The mouse position is shifted by screenOffset, the
    ''' working area's origin saved at ItemDrag, before it is compared with DesktopBounds, which is
    ''' in working-area coordinates. Example: with the working area starting at (0, 40), a cursor at
    ''' screen (300, 100) is tested as (300, 60). Leaving the form cancels the drag and clears both
    ''' flags and strings, so no target accepts a stale payload.
    ''' </summary>
    Private Sub LVE2_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles LVE31.QueryContinueDrag, LVE2.QueryContinueDrag
        Dim lv As ListView
        lv = CType(sender, ListView)

        If lv IsNot Nothing Then
            Dim f As Form = lv.FindForm
            Dim screenX As Integer = Windows.Forms.Control.MousePosition.X - screenOffset.X
            Dim screenY As Integer = Windows.Forms.Control.MousePosition.Y - screenOffset.Y
            If screenX < f.DesktopBounds.Left Or screenX > f.DesktopBounds.Right Or screenY < f.DesktopBounds.Top Or screenY > f.DesktopBounds.Bottom Then
                e.Action = DragAction.Cancel
                bEd2 = False
                bEd3 = False
                ss2 = ""
                ss3 = ""
            End If
        End If

    End Sub 'QueryContinueDrag
#End Region

#Region " Move text from LVE2 to LVE1 "
    ''' <summary>
    ''' Mirrors LVE2_DragEnter for the move from LVE2 to LVE1, with ss2, bEd2 and sr1 in place of
    ''' ss3, bEd3 and sr2. The dropped text must equal ss2, so only drags begun in LVE2 are
    ''' accepted.
    ''' </summary>
    Private Sub LVE1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE1.DragEnter
        If e.KeyState = 0 Then e.Effect = DragDropEffects.None
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.None
        End If
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim s As String = e.Data.GetData(DataFormats.Text)
            If Not s.Equals(ss2) Then
                e.Effect = DragDropEffects.None
                ss2 = ""
                bEd2 = False
                Exit Sub
            End If
            If e.KeyState = 0 Or e.KeyState = 1 Or e.KeyState = 9 Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
            If LVE1.SelectedItems.Count > 0 Then
                sr1 = LVE1.SelectedIndices(0)
                LVE1.SelectedItems(0).Selected = False
            End If


        End If
    End Sub 'DragEnter

    ''' <summary>
    ''' As in LVE2_DragOver, the hovered row becomes the selection that LVE1_DragDrop reads as its
    ''' target, with sr1 as the fallback.
    ''' </summary>
    Private Sub LVE1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE1.DragOver
        If e.Data.GetDataPresent(DataFormats.Text) Then
            LVE1.Focus()
            Dim index As Integer = LVE1.Items.IndexOf( _
                                    LVE1.GetItemAt(LVE1.PointToClient( _
                                    New Point(e.X, e.Y)).X, LVE1.PointToClient( _
                                    New Point(e.X, e.Y)).Y))
            If index >= 0 Then
                LVE1.Items(index).Selected = True
                sr1 = index
            Else
                LVE1.Items(sr1).Selected = True
            End If
        End If
    End Sub


    Private Sub LVE1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVE1.DragDrop
        ' il1 must follow LVE1's row order. d22 is the target's znach22. If it equals sp1, the
        ' znach22 of the dragged LVE2 row, the record is already under that target and nothing
        ' moves.
        Dim il As imin = il1.Item(LVE1.SelectedIndices(0))
        Dim ismn As imin = Nothing
        Dim inf As imin = Nothing
        Dim d22 As Integer = il.znach22
        If d22 = sp1 Then
            MessageBox.Show("Choose the address different from its!", " !", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim da1 As String = DateTime.Now.ToString
        Dim q As Integer
        Dim ic As Integer
        Dim jc As Integer
        If e.Effect = DragDropEffects.Move Then
            q = MessageBox.Show("Continue moving ?", " Move", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If q = vbOK Then
                ' Because of Exit For, only the first il2 record whose znach44 equals spr is
                ' replaced. It takes the dragged text ss2 as its name and d22 as its znach22,
                ' keeps spr and dat1, and gets 0 as the fourth argument and da1 as the last.
                For ic = 0 To il2.Count - 1
                    ismn = il2.Item(ic)
                    If spr = ismn.znach44 Then
                        Dim imin1 As New imin(ss2, d22, spr, 0, ismn.dat1, da1)
                        il2.Insert(ic, imin1)
                        il2.RemoveAt(ic + 1)
                        Exit For
                    End If
                Next
                ' Each il3 record whose znach44 is spr is rewritten with the new znach22 and keeps
                ' its name, znach55 and dat1, so the records under the moved LVE2 row follow it.
                ' Insert before RemoveAt keeps the count and loop bounds unchanged.
                For jc = 0 To il3.Count - 1
                    inf = il3.Item(jc)
                    If spr = inf.znach44 Then
                        il3.Insert(jc, New imin(inf.name22, d22, spr, inf.znach55, inf.dat1, da1))
                        il3.RemoveAt(jc + 1)
                    End If
                Next
                ' proc22 runs after both lists are rewritten; the flags then mark the archive
                ' changed and enable saving.
                proc22()
                bEd2 = False
                bModif = True
                MIt12.Enabled = True
                Exit Sub
            Else
                bEd2 = False
                Exit Sub
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Shows LMove32 modally with a reference back to this form and disposes it as soon as it
    ''' closes. DoEvents then processes the queued window messages before returning.
    ''' </summary>
    Private Sub LMove32_Click()
        Dim frmmov32 As New LMove32
        frmmov32.frmL32 = Me
        frmmov32.ShowDialog()
        frmmov32.Dispose()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Same pattern as LMove32_Click, for the LMove21 dialog.
    ''' </summary>
    Private Sub LMove21_Click()
        Dim frmmov21 As New LMove21
        frmmov21.frmL21 = Me
        frmmov21.ShowDialog()
        frmmov21.Dispose()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs each time the menu opens and sets which items are enabled from the current state.
    ''' </summary>
    Private Sub MIt1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt1.Popup
        ' If MIt7 is missing from MMnu1, the form is closed. Close does not end this handler, so
        ' the rest still runs.
        If Not MMnu1.MenuItems.Contains(MIt7) Then
            Me.Close()
        End If
        ' rgk is opened read-only under LocalMachine. If the key exists and has a value named
        ' exactly Nmr2 (Array.IndexOf compares case-sensitively), the form is closed; a missing
        ' key leaves it open. The key is closed before the test.
        rgk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If rgk IsNot Nothing Then
            Dim stn() As String = rgk.GetValueNames
            Dim o13 As Integer = Array.IndexOf(stn, "Nmr2")
            rgk.Close()
            If o13 >= 0 Then
                Me.Close()
            End If
        End If
        ' MIt13 is enabled only when LVE1 has rows and il3 has records, the same condition under
        ' which MIt12_Click saves an archive. Otherwise MIt10 and MIt12 follow whether RTB1 holds
        ' any non-whitespace text.
        If LVE1.Items.Count = 0 Then
            If RTB1.Text.Trim = "" Then
                MIt10.Enabled = False
                MIt12.Enabled = False
            Else
                MIt10.Enabled = True
                MIt12.Enabled = True
            End If
            MIt13.Enabled = False
        ElseIf il3.Count = 0 Then
            If RTB1.Text.Trim = "" Then
                MIt10.Enabled = False
                MIt12.Enabled = False
            Else
                MIt10.Enabled = True
                MIt12.Enabled = True
            End If
            MIt13.Enabled = False
        Else
            MIt10.Enabled = True
            MIt12.Enabled = True
            MIt13.Enabled = True
        End If
        ' MIt8, MIt16, MIt17 and MIt18 need text in RTB1 and a visible area for it: if Pn24 is
        ' visible, Pn26 must have width; otherwise Pn23 must have height.
        If RTB1.Text.Trim = "" Then
            MIt8.Enabled = False
            MIt16.Enabled = False
            MIt17.Enabled = False
            MIt18.Enabled = False
        Else
            If Pn24.Visible Then
                If Pn26.Width > 0 Then
                    MIt8.Enabled = True
                    MIt16.Enabled = True
                    MIt17.Enabled = True
                    MIt18.Enabled = True
                Else
                    MIt8.Enabled = False
                    MIt16.Enabled = False
                    MIt17.Enabled = False
                    MIt18.Enabled = False
                End If
            Else
                If Pn23.Height > 0 Then
                    MIt8.Enabled = True
                    MIt16.Enabled = True
                    MIt17.Enabled = True
                    MIt18.Enabled = True
                Else
                    MIt8.Enabled = False
                    MIt16.Enabled = False
                    MIt17.Enabled = False
                    MIt18.Enabled = False
                End If
            End If
        End If

        ' MIt22 stays disabled while it has no subitems.
        If MIt22.MenuItems.Count = 0 Then
            MIt22.Enabled = False
        Else
            MIt22.Enabled = True
        End If
    End Sub

    Private Sub MIt10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt10.Click
        clear_Click()
    End Sub

    Private Sub MItr9Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItr9Open.Click
        Application.DoEvents()
        Dim ofd1 As New OpenFileDialog
        With ofd1
            .Title = "Opening of the file"
            ' l holds the filter index from the last successful open; 0, before any open, selects
            ' index 2, the .dnc filter. Indexes are 1-based: 1 all files, 2 .dnc, 3 .rtf, 4 .txt.
            If l = 0 Then .FilterIndex = 2 Else .FilterIndex = l
            .RestoreDirectory = True
            .Filter = "All files (*.*)|*.*|Archive files (*.dnc)|*.dnc|Rtf files (*.rtf)|*.rtf|Text files (*.txt)|*.txt"
            ' And evaluates both sides, but on Cancel FileName is empty, so the length test also
            ' fails. l changes only after LdF returns, so a cancelled dialog keeps the previous
            ' filter.
            If .ShowDialog = Windows.Forms.DialogResult.OK And .FileName.Length > 0 Then
                LdF(.FileName)
                l = .FilterIndex
            End If
        End With

    End Sub

    ''' <summary>
    ''' Chooses how to load from the upper-cased end of the path: DNC goes to opnarh, RTF loads as
    ''' rich text, anything else as plain text. Example: "Notes.Rtf" becomes "NOTES.RTF" and loads
    ''' as RTF; "data.csv" loads as plain text. brtbx2 picks RTB2 over RTB1.
    ''' </summary>
    Friend Sub LdF(ByVal strf As String)
        If strf.ToUpper.EndsWith("DNC") Then
            opnarh(strf)
        ElseIf strf.ToUpper.EndsWith("RTF") Then
            If Not brtbx2 Then                               'RTBox1
                Try
                    ' Text of only whitespace counts as empty, so it is replaced without a prompt.
                    ' ShiftHistoryFiles runs before LoadFile, so it still runs when the load then
                    ' fails.
                    If RTB1.Text.Trim = "" Then                              'RTBox1
                        ShiftHistoryFiles(strf)
                        ' Windows' LoadFile empties the undo buffer; Mono's does not.
                        RTB1.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.RichText)
                        RTB1.ClearUndo()
                        ' With rows in LVE1 an archive is open, so only sD1 takes the path and the
                        ' title stays. With an empty LVE1 the file becomes the document itself:
                        ' zagldoc sets the title and sD1, and the document is marked unmodified
                        ' with saving disabled.
                        If LVE1.Items.Count > 0 Then
                            sD1 = strf
                        ElseIf LVE1.Items.Count = 0 Then
                            zagldoc(strf)
                            RTB1.Modified = False
                            bModif = False
                            MIt12.Enabled = False
                        End If
                        TBB13.Enabled = False
                        TBB14.Enabled = False
                        send1 = False
                    Else
                        Dim r As Integer
                        r = MessageBox.Show("Change document ?", " Loading the document", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        ' Choosing No leaves the box and all state as they were.
                        If r = vbYes Then
                            ShiftHistoryFiles(strf)
                            bq8 = True
                            ' After Clear, a LoadFile that throws leaves the editor empty and tells why.
                            RTB1.Clear()                                    'RTBox1
                            bq8 = False
                            RTB1.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.RichText)
                            RTB1.ClearUndo()
                            If LVE1.Items.Count > 0 Then
                                sD1 = strf
                            ElseIf LVE1.Items.Count = 0 Then
                                zagldoc(strf)
                                RTB1.Modified = False
                                bModif = False
                                MIt12.Enabled = False
                            End If
                            TBB13.Enabled = False
                            TBB14.Enabled = False
                            send1 = False
                        Else : Exit Sub
                        End If
                    End If
                Catch xcp As Exception
                    ' A failure in ShiftHistoryFiles, Clear or LoadFile is shown as a message, and
                    ' the branch's remaining steps are skipped.
                    MessageBox.Show(xcp.Message)
                End Try
            Else                                            'RTBox2
                Try
                    ' In RTB2, sD2 takes the path whether or not LVE1 has rows. Only with an empty
                    ' LVE1 is RTB2 marked unmodified; the title and bModif are not touched.
                    If RTB2.Text.Trim = "" Then                                'RTBox2
                        ShiftHistoryFiles(strf)
                        RTB2.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.RichText)
                        RTB2.ClearUndo()
                        If LVE1.Items.Count > 0 Then
                            sD2 = strf
                        ElseIf LVE1.Items.Count = 0 Then
                            sD2 = strf
                            RTB2.Modified = False
                        End If
                        TBB13.Enabled = False
                        TBB14.Enabled = False
                        send1 = False
                    Else
                        Dim r As Integer
                        r = MessageBox.Show("Change document ?", " Loading the document", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        If r = vbYes Then
                            ShiftHistoryFiles(strf)
                            bq8 = True
                            RTB2.Clear()                                     'RTBox2
                            bq8 = False
                            RTB2.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.RichText)
                            RTB2.ClearUndo()
                            If LVE1.Items.Count > 0 Then
                                sD2 = strf
                            ElseIf LVE1.Items.Count = 0 Then
                                sD2 = strf
                                RTB2.Modified = False
                            End If
                            TBB13.Enabled = False
                            TBB14.Enabled = False
                            send1 = False                                   'RTBox2
                        Else : Exit Sub
                        End If
                    End If
                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)

                End Try
            End If
        Else       'txt file
            ' Same structure as the RTF branch but loads with PlainText, so .txt and any other
            ' file that is neither RTF nor DNC is read as plain text.
            If Not brtbx2 Then                           'RTBox1
                Try
                    If RTB1.Text.Trim = "" Then                             'RTBox1
                        ShiftHistoryFiles(strf)
                        RTB1.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                        RTB1.ClearUndo()
                        If LVE1.Items.Count > 0 Then
                            sD1 = strf
                        ElseIf LVE1.Items.Count = 0 Then
                            zagldoc(strf)
                            RTB1.Modified = False
                            bModif = False
                            MIt12.Enabled = False
                        End If
                        TBB13.Enabled = False
                        TBB14.Enabled = False
                        send1 = False
                    Else
                        Dim r As Integer
                        r = MessageBox.Show("Change document ?", " Loading the document", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        If r = vbYes Then
                            ShiftHistoryFiles(strf)
                            bq8 = True
                            RTB1.Clear()                                   'RTBox1
                            bq8 = False
                            RTB1.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                            RTB1.ClearUndo()
                            If LVE1.Items.Count > 0 Then
                                sD1 = strf
                            ElseIf LVE1.Items.Count = 0 Then
                                zagldoc(strf)
                                RTB1.Modified = False
                                bModif = False
                                MIt12.Enabled = False
                            End If
                            TBB13.Enabled = False
                            TBB14.Enabled = False
                            send1 = False
                        Else : Exit Sub
                        End If
                    End If
                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)

                End Try
            Else                                                    'RTBox2
                Try
                    If RTB2.Text.Trim = "" Then                                        'RTBox2
                        ShiftHistoryFiles(strf)
                        RTB2.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                        RTB2.ClearUndo()
                        If LVE1.Items.Count > 0 Then
                            sD2 = strf
                        ElseIf LVE1.Items.Count = 0 Then
                            sD2 = strf
                            RTB2.Modified = False
                        End If
                        TBB13.Enabled = False
                        TBB14.Enabled = False
                        send1 = False
                    Else
                        Dim r As Integer
                        r = MessageBox.Show("Change document ?", " Loading the document", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                        If r = vbYes Then
                            ShiftHistoryFiles(strf)
                            bq8 = True
                            RTB2.Clear()                                   'RTBox2
                            bq8 = False
                            RTB2.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                            RTB2.ClearUndo()
                            If LVE1.Items.Count > 0 Then
                                sD2 = strf
                            ElseIf LVE1.Items.Count = 0 Then
                                sD2 = strf
                                RTB2.Modified = False
                            End If
                            TBB13.Enabled = False
                            TBB14.Enabled = False
                            send1 = False
                        Else : Exit Sub
                        End If
                    End If

                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)

                End Try
            End If
        End If
    End Sub 'LdF

    ''' <summary>
    ''' Loads a dropped file without asking and replaces the box's contents. Unlike LdF it has no
    ''' DNC branch, so anything but RTF loads as plain text, and send1 rather than brtbx2 selects
    ''' RTB2.
    ''' </summary>
    Friend Sub LdFdrp(ByVal strf As String)
        ' bq8 stays True for the whole load, including Clear, and is reset at the end even when
        ' LoadFile throws, since those errors are caught and told.
        bq8 = True
        If strf.ToUpper.EndsWith("RTF") Then
            ShiftHistoryFiles(strf)
            If Not send1 Then                        'RTBox1
                RTB1.Clear()                            'RTBox1
                Try
                    RTB1.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.RichText)
                    RTB1.ClearUndo()
                    ' When an archive is open, the loaded text is marked modified and saving is
                    ' enabled, so the new content is stored on the next save. With an empty LVE1
                    ' the file becomes the document and starts unmodified.
                    If LVE1.Items.Count > 0 Then
                        sD1 = strf
                        RTB1.Modified = True
                        bModif = True
                        MIt12.Enabled = True
                        TBB78.Enabled = True
                        TBB81.Enabled = True
                    ElseIf LVE1.Items.Count = 0 Then
                        zagldoc(strf)
                        RTB1.Modified = False
                        bModif = False
                        MIt12.Enabled = False
                    End If
                    TBB13.Enabled = False
                    TBB14.Enabled = False
                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)
                End Try
            Else
                RTB2.Clear()
                Try
                    RTB2.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.RichText)
                    RTB2.ClearUndo()
                    If LVE1.Items.Count > 0 Then
                        sD2 = strf
                    ElseIf LVE1.Items.Count = 0 Then
                        sD2 = strf
                        RTB2.Modified = False
                    End If
                    TBB13.Enabled = False
                    TBB14.Enabled = False
                    ' send1 is reset only after a successful load into RTB2; if LoadFile throws,
                    ' it stays True and the next drop targets RTB2 again.
                    send1 = False
                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)
                End Try
            End If
        Else
            ShiftHistoryFiles(strf)
            If Not send1 Then                             'RTBox1
                RTB1.Clear()                                      'RTBox1
                Try
                    RTB1.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                    RTB1.ClearUndo()
                    If LVE1.Items.Count > 0 Then
                        sD1 = strf
                        RTB1.Modified = True
                        bModif = True
                        MIt12.Enabled = True
                        TBB78.Enabled = True
                        TBB81.Enabled = True
                    ElseIf LVE1.Items.Count = 0 Then
                        zagldoc(strf)
                        RTB1.Modified = False
                        bModif = False
                        MIt12.Enabled = False
                    End If
                    TBB13.Enabled = False
                    TBB14.Enabled = False
                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)
                End Try
            Else
                RTB2.Clear()
                Try
                    RTB2.LoadFile(strf, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                    RTB2.ClearUndo()
                    If LVE1.Items.Count > 0 Then
                        sD2 = strf
                    ElseIf LVE1.Items.Count = 0 Then
                        sD2 = strf
                        RTB2.Modified = False
                    End If
                    TBB13.Enabled = False
                    TBB14.Enabled = False
                    send1 = False
                Catch xcp As Exception
                    MessageBox.Show(xcp.Message)
                End Try
            End If
        End If
        bq8 = False
    End Sub 'LdFdrp

    ''' <summary>
    ''' fulln1 chooses whether the title shows only the file name or the full path, and sD1 takes
    ''' the full path either way. Example: with fulln1 True, "dir\b.rtf" shows as "Archive - b.rtf".
    ''' </summary>
    Private Sub zagldoc(ByVal st As String)
        If fulln1 Then
            Me.Text = "Archive - " + Path.GetFileName(st)
            sD1 = st
        Else
            Me.Text = "Archive - " + st
            sD1 = st
        End If
    End Sub

    Private Sub MIt12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt12.Click
        Application.DoEvents()
        ' With rows in LVE1 and records in il3, the archive is saved: to sDlg1 when a path is
        ' known, setting fCancel1 first, or through Savkak otherwise. In every other case only the
        ' text is saved, by SaveFile1 or SaveFile2 as bMod2 selects.
        If LVE1.Items.Count > 0 AndAlso il3.Count > 0 Then
            If sDlg1 <> "" Then
                fCancel1 = True
                savarh(sDlg1)
            Else
                Savkak()
            End If
        Else
            If bMod2 = False Then
                SaveFile1()
            Else
                SaveFile2()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always goes through Savkak; MIt1_Popup enables this item only when LVE1 has rows and il3 has
    ''' records.
    ''' </summary>
    Private Sub MIt13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt13.Click
        Application.DoEvents()
        Savkak()
    End Sub

End Class
