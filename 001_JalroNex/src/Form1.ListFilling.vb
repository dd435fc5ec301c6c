' Manages a three-level list of records shown in LVE1, LVE2 and LVE31. il1 holds level-1 entries,
' il2 holds level-2 entries linked to a level-1 entry by znach22, and il3 holds level-3 entries
' linked to a level-2 entry by znach44. The text of each level-3 entry is kept in sl under the
' matching kl55 key. proc22 and proc33 rebuild the visible level-2 and level-3 lists (il22, il33)
' from the selection one level up, and proc33 reads il22, so it depends on proc22 having rebuilt
' it for the current level-1 selection. The delete routines refuse to remove a parent that still
' has children, the mouse handlers restore or guard the selection while RTB1 holds unsaved edits,
' and pr1 and pr2 insert a new record and re-sort their level by name.
Imports RTBExVB
Imports JalroNex.Vhod

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "My code"

    ''' <summary>
    ''' Deletes the selected level-1 record after confirmation, but only when no il2 entry still
    ''' points to it through znach22. It requires a selection in LVE1, since SelectedIndices.Item(0)
    ''' is read unconditionally.
    ''' </summary>
    Private Sub proc1()
        ' The ListBox is never shown; its Items collection only gathers the parent keys of all
        ' level-2 records so that Contains can test membership.
        Dim m As New ListBox
        If il1.Count > 0 Then
            Dim n As Integer = LVE1.SelectedIndices.Item(0)

            Dim e As imin = DirectCast(il1.Item(n), imin)

            If il2.Count > 0 Then
                For index As Integer = 0 To il2.Count - 1
                    Dim f As imin = DirectCast(il2.Item(index), imin)
                    m.Items.Add(f.znach22)
                Next
            End If

            ' Example: if the selected entry has znach22 = 5 and any level-2 record also has
            ' znach22 = 5, the delete is refused with the message below.
            If Not m.Items.Contains(e.znach22) Then
                Dim resulp As Integer
                resulp = MessageBox.Show("This not restore operation" & vbCrLf & "Continue ?", " Removing from - 1", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                ' 1 is DialogResult.OK; Cancel leaves everything untouched.
                If resulp = 1 Then
                    ' il1 is removed first, while the list view still reports the same selected
                    ' index; removing the ListView item afterwards clears that selection.
                    il1.RemoveAt(LVE1.SelectedIndices.Item(0))
                    LVE1.Items.RemoveAt(LVE1.SelectedIndices.Item(0))
                    RTB1.Clear()

                    ' Keeps the cursor at the same position, or on the new last item when the
                    ' deleted one was last. For example, deleting index 4 of 5 items leaves 4
                    ' items, so index 3 is selected.
                    If LVE1.Items.Count > 0 Then
                        If LVE1.Items.Count <= n Then
                            LVE1.Items(LVE1.Items.Count - 1).Selected = True
                        Else
                            LVE1.Items(n).Selected = True
                        End If
                    End If
                    col()
                    additm()
                    ' Marks the data as having unsaved changes and enables the menu item MIt12.
                    bModif = True
                    MIt12.Enabled = True
                End If
            Else
                MessageBox.Show("First delete embedding !", " L1 - a Mistake", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds LVE2 and its backing list il22 with the level-2 records whose znach22 equals that
    ''' of the selected level-1 record, then picks which row to select. il22 indices match LVE2 row
    ''' indices, which proc2 and proc33 rely on.
    ''' </summary>
    Friend Sub proc22()
        If il1.Count > 0 Then
            LVE2.BeginUpdate()
            LVE2.Items.Clear()
            il22.Clear()
            Dim e2 As imin
            Dim e22 As imin

            Dim s2 As Integer = il2.Count - 1
            Dim e1 As imin = DirectCast(il1.Item(LVE1.SelectedIndices.Item(0)), imin)
            Dim st As Integer = e1.znach22
            Dim i, pos As Integer
            For i = 0 To s2
                e2 = DirectCast(il2.Item(i), imin)

                If e2.znach22 = st Then
                    ' The copy keeps the name, the parent key, the own key znach44 and both dates;
                    ' the fourth field is set to 0.
                    il22.Add(New imin(e2.name22, e2.znach22, e2.znach44, 0, e2.dat1, e2.dat2))
                    LVE2.Items.Add(e2.name22)
                End If
            Next

            s2 = il22.Count - 1

            ' Looks for a row to reselect by both its text (st7) and its key (ii74), because names
            ' alone could repeat.
            For i = 0 To s2
                If LVE2.Items(i).Text = st7 Then
                    e22 = DirectCast(il22.Item(i), imin)
                    If e22.znach44 = ii74 Then
                        pos = i
                        Exit For
                    End If
                End If
            Next

            ' st7 and ii74 are used once and then cleared, so a later rebuild does not reuse them.
            st7 = ""
            ii74 = 0

            If bEd2 = False Then
                If LVE2.Items.Count > 0 Then
                    ' pos starts at 0 and is only ever set to a found index, so when no row
                    ' matches, the first row is selected.
                    If pos >= 0 Then
                        LVE2.Items(pos).Selected = True
                    Else
                        LVE2.Items(0).Selected = True
                    End If
                End If
            Else
                ' In edit mode (bEd2), the row whose znach44 equals spr is preferred; if none
                ' matches, pos keeps whatever the st7 search found.
                s2 = il22.Count - 1
                For i = 0 To s2
                    e22 = DirectCast(il22.Item(i), imin)
                    If e22.znach44 = spr Then
                        pos = i
                        Exit For
                    End If
                Next
                If LVE2.Items.Count > 0 Then
                    If pos >= 0 Then
                        LVE2.Items(pos).Selected = True
                    Else
                        LVE2.Items(0).Selected = True
                    End If
                End If
            End If
            LVE2.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected level-2 record after confirmation, refusing while any il3 entry still
    ''' names it as parent through znach44. The record is removed from the master list il2, the
    ''' filtered list il22 and LVE2.
    ''' </summary>
    Private Sub proc2()
        Dim m As New ListBox
        If il22.Count > 0 Then
            Dim n As Integer = LVE2.SelectedIndices.Item(0)
            Dim e2 As imin = DirectCast(il22.Item(n), imin)
            Dim e3 As imin
            Dim index As Integer
            If il3.Count > 0 Then
                For index = 0 To il3.Count - 1
                    e3 = DirectCast(il3.Item(index), imin)
                    m.Items.Add(e3.znach44)
                Next
            End If
            If Not m.Items.Contains(e2.znach44) Then
                Dim resulp As Integer
                resulp = MessageBox.Show("This not restore operation" & vbCrLf & "Continue ?", " Removing from - 2", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                If resulp = 1 Then
                    ' il22 holds copies, so the master entry in il2 is located by its key znach44;
                    ' only the first match is removed.
                    Dim s As Integer = il2.Count - 1
                    Dim e22 As imin
                    For index = 0 To s
                        e22 = DirectCast(il2.Item(index), imin)
                        If e22.znach44 = e2.znach44 Then
                            il2.RemoveAt(index)
                            Exit For
                        End If
                    Next

                    il22.RemoveAt(LVE2.SelectedIndices.Item(0))
                    LVE2.Items.RemoveAt(LVE2.SelectedIndices.Item(0))
                    RTB1.Clear()
                    ' Uses the same reselection rule as proc1: the same index, or the last row if
                    ' the deleted one was last.
                    If LVE2.Items.Count > 0 Then
                        If LVE2.Items.Count <= n Then
                            LVE2.Items(LVE2.Items.Count - 1).Selected = True
                        Else
                            LVE2.Items(n).Selected = True
                        End If
                    End If
                    col()
                    additm()
                    bModif = True
                    MIt12.Enabled = True
                End If
            Else
                MessageBox.Show("First delete embedding !", " L2 - a Mistake", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds LVE31 and il33 with the level-3 records whose znach44 equals the key of the
    ''' selected level-2 row, and requires a selection in LVE2. When lc is above 1, each record name
    ''' is split on Chr(127) into one field per column; otherwise the whole name goes into a single
    ''' column.
    ''' </summary>
    Friend Sub proc33()
        If il1.Count > 0 Then
            If LVE2.Items.Count > 0 Then
                If lc > 1 Then
                    Dim x As Integer = 0
                    Dim zst As String = ""
                    ' lc is tested before being refreshed here from the actual column count, which
                    ' then sizes the field array and the subitem loop.
                    lc = LVE31.Columns.Count
                    Dim subItemArray(lc - 1) As String
                    Dim e As System.Windows.Forms.ListViewItem = Nothing
                    LVE31.BeginUpdate()
                    LVE31.Items.Clear()
                    il33.Clear()

                    Dim e2 As imin
                    Dim e32 As imin
                    Dim s2 As Integer = il3.Count - 1
                    Dim e22 As imin = DirectCast(il22.Item(LVE2.SelectedIndices.Item(0)), imin)
                    Dim st As Integer = e22.znach44
                    Dim i, pos As Integer
                    For i = 0 To s2
                        e2 = DirectCast(il3.Item(i), imin)

                        If e2.znach44 = st Then
                            il33.Add(New imin(e2.name22, e2.znach22, e2.znach44, e2.znach55, e2.dat1, e2.dat2))
                            zst = e2.name22
                            Try
                                ' Example: a name of the form A, Chr(127), B, Chr(127), C yields
                                ' three fields for the first three columns.
                                subItemArray = zst.Split(CChar(Chr(127)))
                            Catch excpt As Exception
                            End Try
                            e = New ListViewItem(subItemArray(0))

                            For x = 1 To lc - 1
                                ' A field missing for a remaining column raises an index exception
                                ' that is swallowed, so that subitem is simply not added.
                                Try
                                    e.SubItems.Add(subItemArray(x))
                                Catch excpt As Exception
                                End Try
                            Next

                            LVE31.Items.Add(e)
                        End If
                    Next

                    ' Reselection works as in proc22, but it matches the level-3 key znach55
                    ' against ii75.
                    s2 = il33.Count - 1
                    For i = 0 To s2
                        If LVE31.Items(i).Text = st7 Then
                            e32 = DirectCast(il33.Item(i), imin)
                            If e32.znach55 = ii75 Then
                                pos = i
                                Exit For
                            End If
                        End If
                    Next

                    st7 = ""
                    ii75 = 0

                    If bEd3 = False Then
                        If LVE31.Items.Count > 0 Then
                            If pos >= 0 Then
                                LVE31.Items(pos).Selected = True
                            Else
                                LVE31.Items(0).Selected = True
                            End If
                        End If
                    Else
                        ' With bEd3 set, the row whose znach55 equals spr is preferred; if none
                        ' matches, pos keeps the earlier result.
                        s2 = il33.Count - 1
                        For i = 0 To s2
                            e32 = DirectCast(il33.Item(i), imin)
                            If e32.znach55 = spr Then
                                pos = i
                                Exit For
                            End If
                        Next
                        If LVE31.Items.Count > 0 Then
                            If pos >= 0 Then
                                LVE31.Items(pos).Selected = True
                            Else
                                LVE31.Items(0).Selected = True
                            End If
                        End If
                    End If

                    LVE31.EndUpdate()
                Else
                    ' Single-column mode uses the same filtering and reselection, with the name as
                    ' plain item text.
                    LVE31.BeginUpdate()
                    LVE31.Items.Clear()
                    il33.Clear()

                    Dim e2 As imin
                    Dim e32 As imin
                    Dim s2 As Integer = il3.Count - 1
                    Dim e22 As imin = DirectCast(il22.Item(LVE2.SelectedIndices.Item(0)), imin)
                    Dim st As Integer = e22.znach44
                    Dim i, pos As Integer
                    For i = 0 To s2
                        e2 = DirectCast(il3.Item(i), imin)
                        If e2.znach44 = st Then
                            il33.Add(New imin(e2.name22, e2.znach22, e2.znach44, e2.znach55, e2.dat1, e2.dat2))
                            LVE31.Items.Add(e2.name22)
                        End If
                    Next

                    s2 = il33.Count - 1
                    For i = 0 To s2
                        If LVE31.Items(i).Text = st7 Then
                            e32 = DirectCast(il33.Item(i), imin)
                            If e32.znach55 = ii75 Then
                                pos = i
                                Exit For
                            End If
                        End If
                    Next

                    st7 = ""
                    ii75 = 0

                    If bEd3 = False Then
                        If LVE31.Items.Count > 0 Then
                            If pos >= 0 Then
                                LVE31.Items(pos).Selected = True
                            Else
                                LVE31.Items(0).Selected = True
                            End If
                        End If
                    Else
                        s2 = il33.Count - 1
                        For i = 0 To s2
                            e32 = DirectCast(il33.Item(i), imin)
                            If e32.znach55 = spr Then
                                pos = i
                                Exit For
                            End If
                        Next
                        If LVE31.Items.Count > 0 Then
                            If pos >= 0 Then
                                LVE31.Items(pos).Selected = True
                            Else
                                LVE31.Items(0).Selected = True
                            End If
                        End If
                    End If

                    LVE31.EndUpdate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected level-3 record after confirmation; there is no child check at this
    ''' level. The record is removed from il3, and its text entry from sl (matched by kl55 =
    ''' znach55), then from il33 and LVE31. It requires a selection in LVE31.
    ''' </summary>
    Private Sub proc3()
        Dim resulp As Integer
        resulp = MessageBox.Show("This not restore operation" & vbCrLf & "Continue ?", " Removing from - 3", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        If resulp = 1 Then
            Dim n As Integer = LVE31.SelectedIndices.Item(0)
            Dim e33 As imin = DirectCast(il33.Item(n), imin)
            Dim e3 As imin
            Dim index As Integer
            Dim val1 As Integer = e33.znach55
            Dim s3 As Integer = il3.Count - 1
            For index = 0 To s3
                e3 = DirectCast(il3.Item(index), imin)
                If e3.znach55 = val1 Then

                    il3.RemoveAt(index)
                    Exit For
                End If
            Next
            Dim i As Integer
            ' sl holds the document text for each level-3 record, so dropping the entry keeps sl
            ' in step with il3.
            Dim s As Integer = sl.Count - 1
            For i = 0 To s
                Dim e As Clsl = DirectCast(sl.Item(i), Clsl)
                If e.kl55 = val1 Then
                    sl.RemoveAt(i)
                    Exit For
                End If
            Next


            il33.RemoveAt(LVE31.SelectedIndices.Item(0))
            LVE31.Items.RemoveAt(LVE31.SelectedIndices.Item(0))
            RTB1.Clear()
            If LVE31.Items.Count > 0 Then
                If LVE31.Items.Count <= n Then
                    LVE31.Items(LVE31.Items.Count - 1).Selected = True
                Else
                    LVE31.Items(n).Selected = True
                End If
            End If
            col()
            additm()
            bModif = True
            MIt12.Enabled = True
            ' If the edit buttons were active, the pending edit of the deleted record is
            ' abandoned: both buttons are disabled and the modified and selection flags are
            ' cleared.
            If TBB81.Enabled Then
                TBB78.Enabled = False
                TBB81.Enabled = False
                RTB1.Modified = False
                bsel = False
                baed = False
            End If

        End If
    End Sub

#End Region

#Region "Windows Form Designer generated code "


#End Region

    ''' <summary>
    ''' Records each list's selection before the click can change it, so MouseUp can restore it. A
    ''' click on LVE1 saves all three indices; a click on LVE2 saves its own and LVE31's.
    ''' </summary>
    Private Sub LVE1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVE1.MouseDown
        If LVE1.SelectedItems.Count > 0 Then
            If LVE31.SelectedItems.Count > 0 Then sr3 = LVE31.SelectedIndices.Item(0)
            If LVE2.SelectedItems.Count > 0 Then sr2 = LVE2.SelectedIndices.Item(0)
            sr1 = LVE1.SelectedIndices.Item(0)
        End If
    End Sub

    Private Sub LVE2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVE2.MouseDown
        If LVE2.SelectedItems.Count > 0 Then
            If LVE31.SelectedItems.Count > 0 Then sr3 = LVE31.SelectedIndices.Item(0)
            sr2 = LVE2.SelectedIndices.Item(0)
        End If
    End Sub

    Private Sub LVE31_MouseDown(sender As Object, e As MouseEventArgs) Handles LVE31.MouseDown
        If LVE31.SelectedItems.Count > 0 Then

            sr3 = LVE31.SelectedIndices.Item(0)
        End If
        ' On a right click, stores the column index under the cursor (selsubIn) in ndx3 and that
        ' column's header text in stndx3. Failures are ignored, and the old values remain.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If LVE31.Columns.Count = 0 Then Exit Sub
            Try
                ndx3 = LVE31.selsubIn
                stndx3 = LVE31.Columns.Item(ndx3).Text
            Catch Excpt As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Shared MouseUp handler for the three lists. bsel stays True while it runs and is reset to
    ''' False on every exit.
    ''' </summary>
    Private Sub LVE1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVE1.MouseUp, LVE2.MouseUp, LVE31.MouseUp
        bsel = True
        Try
            If sender Is LVE1 Then
                ' A click on empty space deselects all items in a ListView, so the remembered
                ' index is selected again.
                If LVE1.GetItemAt(e.X, e.Y) Is Nothing Then
                    LVE1.Items(sr1).Selected = True
                Else
                    ' While TBB81 is enabled and bS12 is set, the item at nLs1 is reselected
                    ' before LV_G asks about the modified document.
                    If TBB81.Enabled Then

                        If bS12 Then
                            LVE1.Items.Item(nLs1).Selected = True
                            LV_G()
                            ' LV_G disables TBB81 after Yes or No, so the item remembered in sr1
                            ' is selected and focused. After Cancel, TBB81 stays enabled and the
                            ' item at nLs1 stays selected.
                            If TBB81.Enabled = False Then
                                LVE1.Items.Item(sr1).Selected = True
                                LVE1.Items.Item(sr1).Focused = True
                            End If
                        End If

                    End If
                End If
            ElseIf sender Is LVE2 Then
                If LVE2.GetItemAt(e.X, e.Y) Is Nothing Then
                    LVE2.Items(sr2).Selected = True
                Else
                    ' The same guard runs for LVE2 only when nLt2 is 0 or more.
                    If nLt2 >= 0 Then
                        If TBB81.Enabled Then
                            If bS12 Then
                                LVE2.Items.Item(nLt2).Selected = True
                                LV_G()

                                If TBB81.Enabled = False Then
                                    LVE2.Items.Item(sr2).Selected = True
                                    LVE2.Items.Item(sr2).Focused = True
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf sender Is LVE31 Then
                If LVE31.GetItemAt(e.X, e.Y) Is Nothing Then
                    LVE31.Items(sr3).Selected = True
                Else
                    If nL31 >= 0 Then
                        If TBB81.Enabled Then
                            If bS12 Then
                                LVE31.Items.Item(nL31).Selected = True
                                LV_G()
                                If TBB81.Enabled = False Then
                                    LVE31.Items.Item(sr3).Selected = True
                                    LVE31.Items.Item(sr3).Focused = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch excpt As Exception
            ' Any exception, such as a remembered index past the end of a list, is swallowed here.
            bsel = False
        End Try
        bsel = False
    End Sub
    ''' <summary>
    ''' Asks whether to save the changed document. Yes (6) calls f_sl, and No (7) reloads the stored
    ''' text through proc55, discarding the edits; in both cases the edit buttons are disabled and
    ''' the modified flags cleared. Cancel changes nothing.
    ''' </summary>
    Private Sub LV_G()
        Dim result As Integer
        result = MessageBox.Show("Документ изменялся." & vbCrLf & "Обновить Архив?", "Архив", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If result = 6 Then
            f_sl()
            TBB78.Enabled = False
            TBB81.Enabled = False
            RTB1.Modified = False
            bsel = False
        ElseIf result = 7 Then
            proc55()
            TBB78.Enabled = False
            TBB81.Enabled = False
            RTB1.Modified = False
            bsel = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the stored text of the selected level-3 record into RTB1. The sl entry whose kl55
    ''' equals the record's znach55 supplies tt55. Text beginning with {\rtf1 is loaded as RTF with
    ''' TBB57 pushed, anything else as plain text with TBB57 released, and tipdoc2 runs before the
    ''' text is set.
    ''' </summary>
    Private Sub proc55()

        Dim el As Clsl = Nothing
        ' A pending paste flagged by bpst is performed, and the flag is cleared before the box is
        ' emptied.
        If bpst Then
            bpst = False
            RTB1.Paste()
        End If
        RTB1.SelectedText = ""
        RTB1.Clear()
        If LVE31.SelectedIndices.Count > 0 Then
            Dim indx31, i As Integer
            Dim tte As String = ""
            indx31 = LVE31.SelectedIndices.Item(0)
            Dim e33 As imin = DirectCast(il33.Item(indx31), imin)
            Dim val21 As Integer
            val21 = e33.znach55
            Dim n21 As Integer = sl.Count - 1
            For i = 0 To n21
                el = DirectCast(sl.Item(i), Clsl)
                If el.kl55 = val21 Then
                    tte = el.tt55
                    Exit For
                End If
            Next
            If tte <> "" Then
                ' The length check keeps Substring from throwing on strings shorter than six
                ' characters; for example, abc goes straight to plain text.
                If tte.Length >= 6 Then
                    Dim zs As String = tte.Substring(0, 6)
                    If zs.Equals("{\rtf1") Then
                        TBB57.Pushed = True
                        tipdoc2()
                        RTB1.Rtf = tte
                    Else
                        TBB57.Pushed = False
                        tipdoc2()
                        RTB1.Text = tte
                    End If
                Else
                    TBB57.Pushed = False
                    tipdoc2()
                    RTB1.Text = tte
                End If
            Else
                ' If no sl entry matches or its text is empty, RTB1 is left empty in plain-text
                ' mode.
                TBB57.Pushed = False
                tipdoc2()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a new level-1 record named zapnew, or zapNw when zapnew is empty, with key o22 and the
    ''' current time as both dates, then rebuilds il1 sorted by name.
    ''' </summary>
    Private Sub pr1()
        Dim zs1, zs2, zs3 As String
        Dim datamod As String
        Dim items1 As String() = New String(-1) {}
        Dim items2 As String() = New String(-1) {}
        Dim SubItemArray As String() = New String(2) {}
        ' The same current-culture time string is stored as both dates of the new record.
        datamod = Date.Now.ToString
        If il1.Count > 0 Then
            Dim ii1, ii2 As Integer

            ' Each array gets one slot more than il1 holds, for the new record.
            ReDim items1(il1.Count)
            ReDim items2(il1.Count)

            Dim s_z As Integer = il1.Count - 1
            Dim erl1 As imin
            For ii1 = 0 To s_z
                erl1 = DirectCast(il1.Item(ii1), imin)
                items1(ii1) = erl1.name22
                ' The other fields are packed into one string joined by Chr(127), so they travel
                ' with the name through the sort.
                items2(ii1) = erl1.znach22.ToString & Chr(127) & erl1.dat1 & Chr(127) & erl1.dat2
            Next
            If zapnew <> "" Then
                items1(il1.Count) = zapnew
            Else
                items1(il1.Count) = zapNw
            End If
            items2(il1.Count) = CStr(o22) & Chr(127) & datamod & Chr(127) & datamod
            ' Sorts the names, and reorders items2 in step with them. Example: names B and D plus
            ' the new C become B, C, D, each still paired with its packed fields.
            Array.Sort(items1, items2)
            il1.Clear()
            For ii2 = 0 To items1.Length - 1
                Try
                    ' Unpacking yields the parent key and two dates; CInt converts the key back to
                    ' a number.
                    SubItemArray = items2(ii2).Split(CChar(Chr(127)))
                Catch excpt As Exception
                End Try
                zs1 = SubItemArray(0)
                zs2 = SubItemArray(1)
                zs3 = SubItemArray(2)
                il1.Add(New imin(items1(ii2), CInt(zs1), 0, 0, zs2, zs3))
            Next
        Else
            ' With an empty list, the record is added directly and no sort is needed.
            If zapnew <> "" Then
                il1.Add(New imin(zapnew, o22, 0, 0, datamod, datamod))
            Else
                il1.Add(New imin(zapNw, o22, 0, 0, datamod, datamod))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like pr1 for level 2: the new record gets parent key o22 and own key o44, and il2 is
    ''' rebuilt sorted by name with four packed fields per entry.
    ''' </summary>
    Private Sub pr2()
        Dim zs1, zs2, zs3, zs4 As String
        Dim datamod As String
        Dim items1 As String() = New String(-1) {}
        Dim items2 As String() = New String(-1) {}
        Dim SubItemArray As String() = New String(3) {}
        datamod = Date.Now.ToString
        If il2.Count > 0 Then
            Dim ii1, ii2 As Integer
            ReDim items1(il2.Count)
            ReDim items2(il2.Count)

            Dim s_z As Integer = il2.Count - 1
            Dim erl1 As imin
            For ii1 = 0 To s_z
                erl1 = DirectCast(il2.Item(ii1), imin)
                items1(ii1) = erl1.name22
                items2(ii1) = erl1.znach22.ToString & Chr(127) & erl1.znach44.ToString & Chr(127) & erl1.dat1 & Chr(127) & erl1.dat2
            Next
            If zapnew <> "" Then
                items1(il2.Count) = zapnew
            Else
                items1(il2.Count) = zapNw
            End If
            items2(il2.Count) = CStr(o22) & Chr(127) & CStr(o44) & Chr(127) & datamod & Chr(127) & datamod
            Array.Sort(items1, items2)
            il2.Clear()
            For ii2 = 0 To items1.Length - 1
                Try
                    SubItemArray = items2(ii2).Split(CChar(Chr(127)))
                Catch excpt As Exception
                End Try
                zs1 = SubItemArray(0)
                zs2 = SubItemArray(1)
                zs3 = SubItemArray(2)
                zs4 = SubItemArray(3)
                ' The fourth numeric value is set to 0 here, as in pr1.
                il2.Add(New imin(items1(ii2), CInt(zs1), CInt(zs2), 0, zs3, zs4))
            Next
        Else
            If zapnew <> "" Then
                il2.Add(New imin(zapnew, o22, o44, 0, datamod, datamod))
            Else
                il2.Add(New imin(zapNw, o22, o44, 0, datamod, datamod))
            End If
        End If
    End Sub

End Class
