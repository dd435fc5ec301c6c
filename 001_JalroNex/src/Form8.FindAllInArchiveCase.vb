Imports JalroNex.Vhod

Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs up to four independent search passes for the phrase typed in ComboBox1, in this order:
    ''' names (bf5), every note (bf11), notes under the selected LVE1 item (bf12), and notes under
    ''' the selected LVE2 item (bf13). The flags are tested separately, so one call can run several
    ''' passes. Each hit appends one ListView1 row whose fourth column is a position key. The hit
    ''' counts of the passes that finish are summed into nF.
    ''' </summary>
    Private Sub FnA2()

        ' The start time is taken before any work, so the status bar time covers every enabled
        ' block.
        Dim t1 As DateTime = DateTime.Now

        ' Entries from il1 are read for name22 and znach22. Entries from il2 and il22 are also
        ' read for znach44, and entries from il3 and il33 also for znach55. temp4 reads kl55 and
        ' tt55 from sl entries.
        Dim temp3 As imin = Nothing
        Dim temp31 As imin = Nothing
        Dim temp33 As imin = Nothing
        Dim temp1 As imin = Nothing
        Dim temp11 As imin = Nothing
        Dim temp4 As Clsl = Nothing

        ' nF sums hits across all enabled blocks. ListView1 is not cleared here, so new rows are
        ' appended to any already present.
        nF = 0
        Dim item1 As ListViewItem
        Dim i1, i12 As Integer
        ' ipos gets no explicit start value. An Integer local starts at 0, so the first scan of
        ' the first string begins at its first character.
        Dim i2, n, ipos As Integer
        ' These per-pass hit counters also start at 0 as Integer locals, which the first addition
        ' into nF relies on. xj, kf and lk each serve one name search and then one note search.
        Dim j, ch, kf, lk, xj As Integer
        Dim str1, str2, str3 As String
        ' The phrase is read once. Editing ComboBox1 while DoEvents runs in the note passes
        ' therefore does not change what the running search looks for.
        Dim proba As String = ComboBox1.Text
        ' j1 is the phrase length and also sets the snippet length when the phrase is 24
        ' characters or longer.
        Dim j1 As Integer = proba.Length() : nsz = j1

        ' This pass searches names only and fills no snippet column. CheckBox6 selects level-one
        ' names, CheckBox7 or CheckBox8 level-two names, and CheckBox9 or CheckBox10 level-three
        ' names.
        If bf5 Then
            ' CheckBox.Checked is true for both Checked and Indeterminate states, so an
            ' indeterminate CheckBox6 still runs the level-one name search.
            If CheckBox6.Checked Then
                i12 = il1.Count
                ' An empty list ends the whole method here. The later blocks and the status bar
                ' update are skipped as well; the same holds for every Count = 0 check below.
                If i12 = 0 Then Exit Sub
                ' For includes its upper limit, so the bound is Count - 1. With 3 entries, i1
                ' takes 0, 1 and 2.
                i12 = i12 - 1
                For i1 = 0 To i12
                    ' The name comes from LVE1, but the key comes from il1 at the same index. il1
                    ' and frm8.LVE1.Items must stay in the same order, and LVE1 must hold at least
                    ' il1.Count items.
                    str2 = CType(frm8.LVE1.Items(i1), ListViewItem).Text
                    Do
                        ' String.IndexOf(String, Int32) compares with the current culture and is
                        ' case-sensitive, so "Note" does not match "note".
                        ipos = (str2.IndexOf(proba, ipos))
                        If ipos < 0 Then Exit Do
                        ' The il1 entry is fetched again for each hit in this name. Its znach22 is
                        ' the only key a level-one row carries.
                        temp3 = CType(il1(i1), imin)
                        ' A position key is four comma-separated numbers: level-one key, level-two
                        ' key, level-three key and character offset. Levels that do not apply are
                        ' written as 0.
                        str1 = temp3.znach22.ToString & ",0,0," & ipos.ToString
                        ' Columns are level-one name, level-two name, level-three name, position
                        ' key and snippet. Name hits leave the other names and the snippet empty.
                        item1 = New ListViewItem(New String() {str2, "", "", str1, ""})
                        ListView1.Items.Add(item1)
                        ' j counts the rows added by this block alone. It is folded into nF once
                        ' the block ends.
                        j = j + 1
                        ' Restarting one past the hit start counts overlapping matches: "aa" in
                        ' "aaa" gives hits at 0 and 1.
                        ipos = ipos + 1
                    Loop
                    ' ipos is shared by every scan in this method. Resetting it keeps the next
                    ' string from being searched from a stale offset.
                    ipos = 0
                Next
                ' Each block's counter is added to nF and then zeroed, because xj, kf and lk are
                ' reused by the note searches below.
                nF = nF + j : j = 0
            End If
            ' Comparing CheckState to Checked makes an indeterminate CheckBox7 count as off, and
            ' the CheckBox8 branch can then run. At most one of the two level-two searches runs
            ' per call, and CheckBox7 takes precedence when it is fully checked.
            If CheckBox7.CheckState = CheckState.Checked Then
                i12 = il2.Count
                If i12 = 0 Then Exit Sub
                i12 = i12 - 1
                For i1 = 0 To i12
                    ' Names here come from the il2 entries themselves, not from a ListView. This
                    ' search therefore has no ordering tie to any control.
                    temp31 = CType(il2(i1), imin)
                    str2 = temp31.name22
                    Do
                        ipos = (str2.IndexOf(proba, ipos))
                        If ipos < 0 Then Exit Do
                        temp31 = CType(il2(i1), imin)
                        ' Level-two keys carry znach22 and znach44. For example, keys 3 and 17
                        ' with a hit at offset 5 give "3,17,0,5".
                        str1 = temp31.znach22.ToString & "," & temp31.znach44.ToString & ",0," & ipos.ToString
                        ' The level-two name goes in the second column. The first column stays
                        ' empty because the level-one name is not looked up in this search.
                        item1 = New ListViewItem(New String() {"", str2, "", str1, ""})
                        ListView1.Items.Add(item1)
                        ch = ch + 1
                        ipos = ipos + 1
                    Loop
                    ipos = 0
                Next
                nF = nF + ch : ch = 0
            ElseIf CheckBox8.Checked Then
                ' The bound comes from il22, but the loop also indexes frm8.LVE2.Items up to that
                ' bound. LVE2 must hold at least il22.Count items, or Items(i1) throws.
                i12 = il22.Count
                If i12 = 0 Then Exit Sub
                i12 = i12 - 1
                For i1 = 0 To i12
                    ' il22 is read in step with frm8.LVE2.Items, the same pairing the bf13 block
                    ' relies on when it indexes il22 by the LVE2 selection.
                    str2 = CType(frm8.LVE2.Items(i1), ListViewItem).Text
                    Do
                        ipos = (str2.IndexOf(proba, ipos))
                        If ipos < 0 Then Exit Do
                        temp1 = CType(il22(i1), imin)
                        str1 = temp1.znach22.ToString & "," & temp1.znach44.ToString & ",0," & ipos.ToString
                        item1 = New ListViewItem(New String() {"", str2, "", str1, ""})
                        ListView1.Items.Add(item1)
                        kf = kf + 1
                        ipos = ipos + 1
                    Loop
                    ipos = 0
                Next
                nF = nF + kf : kf = 0
            End If
            ' As with the level-two pair, CheckBox9 takes precedence over CheckBox10, and an
            ' indeterminate CheckBox9 counts as off here.
            If CheckBox9.CheckState = CheckState.Checked Then
                i12 = il3.Count
                If i12 = 0 Then Exit Sub
                i12 = i12 - 1
                For i1 = 0 To i12
                    temp33 = CType(il3(i1), imin)
                    ' Trailing ChrW(&H7F) characters are removed before searching, so offsets and
                    ' displayed names refer to the trimmed name.
                    str2 = (temp33.name22.TrimEnd(ChrW(&H7F)))
                    Do
                        ipos = (str2.IndexOf(proba, ipos))
                        If ipos < 0 Then Exit Do
                        temp33 = CType(il3(i1), imin)
                        ' Level-three keys fill all four fields. For example, keys 3, 17 and 42
                        ' with a hit at offset 0 give "3,17,42,0".
                        str1 = temp33.znach22.ToString & "," & temp33.znach44.ToString & "," & temp33.znach55.ToString & "," & ipos.ToString
                        item1 = New ListViewItem(New String() {"", "", str2, str1, ""})
                        ListView1.Items.Add(item1)
                        lk = lk + 1
                        ipos = ipos + 1
                    Loop
                    ipos = 0
                Next
                nF = nF + lk : lk = 0
            ElseIf CheckBox10.Checked Then
                i12 = il33.Count
                If i12 = 0 Then Exit Sub
                i12 = i12 - 1
                For i1 = 0 To i12
                    temp11 = CType(il33(i1), imin)
                    str2 = (temp11.name22.TrimEnd(ChrW(&H7F)))
                    Do
                        ipos = (str2.IndexOf(proba, ipos))
                        If ipos < 0 Then Exit Do
                        temp11 = CType(il33(i1), imin)
                        str1 = temp11.znach22.ToString & "," & temp11.znach44.ToString & "," & temp11.znach55.ToString & "," & ipos.ToString
                        item1 = New ListViewItem(New String() {"", "", str2, str1, ""})
                        ListView1.Items.Add(item1)
                        xj = xj + 1
                        ipos = ipos + 1
                    Loop
                    ipos = 0
                Next
                nF = nF + xj : xj = 0
            End If
        End If

        ' Searches every note. Each il1 item joins to il2 by znach22, each il2 item to il3 by
        ' znach44, and each il3 item to sl by kl55. The cost grows with the product of the four
        ' list sizes, since each inner list is scanned in full for every outer match.
        If bf11 Then
            ' With no notes in sl, the method ends here even if the name lists are filled, because
            ' no note could match.
            i12 = sl.Count
            If i12 = 0 Then Exit Sub
            ' One RichTextBox converts every rich-text note in this pass. It is disposed after the
            ' loops finish.
            Dim rtb As New RichTextBox
            ' Both radio buttons are read once before the loops, so changing them while DoEvents
            ' runs does not affect this search. RadioButton2 on skips rich-text notes, and
            ' RadioButton3 on skips plain notes.
            Dim rad11 As Boolean = RadioButton2.Checked
            Dim rad12 As Boolean = RadioButton3.Checked
            ' The lower-case count resolves to Count, because VB member names are
            ' case-insensitive. The bounds are fixed before the loops. An empty list gives -1, and
            ' its For loop then runs zero times rather than ending the method.
            Dim il1co As Integer = il1.count - 1
            Dim il2co As Integer = il2.count - 1
            Dim il3co As Integer = il3.count - 1
            i12 = i12 - 1
            Dim ino1 As Integer
            Dim ino3 As Integer
            Dim ino4 As Integer
            Dim ino5 As Integer
            Dim ino6 As Integer
            Dim k As Integer
            Dim str4, str5, str6, str7 As String
            Dim str8, str9, str10 As String
            ' The nesting walks level one, then level two, then level three, then notes. A note is
            ' reached only through that chain of matching keys, and every row carries the names of
            ' all three levels above it.
            For i1 = 0 To il1co
                ' Pumping messages once per level-one item keeps the form responsive. If the form
                ' has been hidden in the meantime, the search stops and the status bar keeps its
                ' old text.
                Application.DoEvents()
                If Not Me.Visible Then Me.Hide() : Exit Sub
                ' str4 and str8 hold the level-one name and key text. They are written into every
                ' row produced under this entry.
                temp3 = DirectCast(il1(i1), imin) : str4 = temp3.name22 : ino4 = temp3.znach22 : str8 = ino4.ToString
                For i2 = 0 To il2co
                    temp31 = DirectCast(il2(i2), imin)
                    ' Level-two entries join to the current level-one entry on znach22. An il2
                    ' entry whose znach22 matches no il1 key is never visited, so its notes are
                    ' not searched.
                    If temp31.znach22 = ino4 Then
                        str5 = temp31.name22 : ino5 = temp31.znach44 : str9 = ino5.ToString
                        For k = 0 To il3co
                            temp33 = DirectCast(il3(k), imin)
                            ' Level-three entries join to the current level-two entry on znach44,
                            ' the same key the level-two row carries as its second field.
                            If temp33.znach44 = ino5 Then
                                ' The trimmed name is the third column. ino6 is the key that notes
                                ' must carry in kl55 to be searched under this entry.
                                str6 = (temp33.name22.TrimEnd(ChrW(&H7F))) : ino6 = temp33.znach55 : str10 = ino6.ToString
                                For n = 0 To i12
                                    temp4 = DirectCast(sl(n), Clsl)
                                    ' The scan over sl does not stop at the first match, so every
                                    ' note carrying this key is searched and each one adds its own
                                    ' hits.
                                    If temp4.kl55 = ino6 Then
                                        ' ino1 is the note length before any conversion. Notes
                                        ' with empty text add no rows.
                                        str2 = temp4.tt55 : ino1 = str2.Length
                                        If ino1 > 0 Then
                                            ' Substring(0, 6) would throw on shorter text, so
                                            ' notes of 1 to 5 characters skip the RTF test and go
                                            ' straight to the plain branch.
                                            If ino1 >= 6 Then
                                                str7 = str2.Substring(0, 6)
                                                ' Only notes whose text starts with exactly "{\rtf1"
                                                ' (case-sensitive) count as rich text. They are
                                                ' searched only while RadioButton2 is off, and they
                                                ' never fall through to the plain branch, so
                                                ' RadioButton2 on means rich-text notes are skipped.
                                                If str7.Equals("{\rtf1") Then
                                                    If rad11 = False Then
                                                        ' The RTF is loaded into a hidden RichTextBox and
                                                        ' its Text is searched instead. Hit offsets and
                                                        ' snippets therefore refer to the displayed text,
                                                        ' not the raw RTF markup. The same box is reused for
                                                        ' every note in this block.
                                                        rtb.Rtf = str2 : str2 = rtb.Text : ino1 = str2.Length
                                                        Do
                                                            ipos = (str2.IndexOf(proba, ipos))
                                                            If ipos < 0 Then Exit Do
                                                            ' Snippet rule: if at least 24 characters follow the
                                                            ' hit start, take 24 characters, or the whole phrase
                                                            ' when it is 24 or longer. Otherwise take the rest
                                                            ' of the text. Example with text length 30 and
                                                            ' phrase length 5: a hit at 2 leaves 28, giving
                                                            ' characters 2 to 25; a hit at 10 leaves 20, giving
                                                            ' characters 10 to 29.
                                                            If ino1 - ipos > 23 Then
                                                                If j1 < 24 Then
                                                                    str1 = str2.Substring(ipos, 24)
                                                                Else
                                                                    str1 = str2.Substring(ipos, j1)
                                                                End If
                                                                ' The snippet is cut at its first line feed. A line
                                                                ' feed at offset 0 is kept, because the cut needs
                                                                ' ino3 > 0.
                                                                ino3 = str1.IndexOf(vbLf)
                                                                If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                                ' The key reuses the text forms of the three level
                                                                ' keys prepared in the outer loops. Only the offset
                                                                ' changes per hit; for example, a hit at 118 gives
                                                                ' "3,17,42,118".
                                                                str3 = str8 & "," & str9 & "," & str10 & "," & ipos.ToString
                                                                item1 = New ListViewItem(New String() {str4, str5, str6, str3, str1})
                                                                ListView1.Items.Add(item1)
                                                            Else
                                                                ' Fewer than 24 characters remain, so the snippet
                                                                ' runs to the end of the text. For example, a hit at
                                                                ' 90 in a 100-character text gives offsets 90 to 99.
                                                                str1 = str2.Substring(ipos, ino1 - ipos)
                                                                ino3 = str1.IndexOf(vbLf)
                                                                If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                                str3 = str8 & "," & str9 & "," & str10 & "," & ipos.ToString
                                                                item1 = New ListViewItem(New String() {str4, str5, str6, str3, str1})
                                                                ListView1.Items.Add(item1)
                                                            End If
                                                            ' xj was zeroed after the CheckBox10 name search, so
                                                            ' here it counts only note hits from this pass.
                                                            xj = xj + 1
                                                            ipos = ipos + 1
                                                        Loop
                                                        ipos = 0
                                                    End If
                                                ElseIf rad12 = False Then
                                                    Do
                                                        ipos = (str2.IndexOf(proba, ipos))
                                                        If ipos < 0 Then Exit Do
                                                        If ino1 - ipos > 23 Then
                                                            If j1 < 24 Then
                                                                str1 = str2.Substring(ipos, 24)
                                                            Else
                                                                str1 = str2.Substring(ipos, j1)
                                                            End If
                                                            ' Only a line feed ends the snippet. For example,
                                                            ' "ab" & vbCrLf & "cd" has its line feed at 3,
                                                            ' leaving "ab" followed by the carriage return.
                                                            ino3 = str1.IndexOf(vbLf)
                                                            If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                            str3 = str8 & "," & str9 & "," & str10 & "," & ipos.ToString
                                                            item1 = New ListViewItem(New String() {str4, str5, str6, str3, str1})
                                                            ListView1.Items.Add(item1)
                                                        Else
                                                            str1 = str2.Substring(ipos, ino1 - ipos)
                                                            ino3 = str1.IndexOf(vbLf)
                                                            If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                            str3 = str8 & "," & str9 & "," & str10 & "," & ipos.ToString
                                                            item1 = New ListViewItem(New String() {str4, str5, str6, str3, str1})
                                                            ListView1.Items.Add(item1)
                                                        End If
                                                        xj = xj + 1
                                                        ipos = ipos + 1
                                                    Loop
                                                    ipos = 0
                                                End If
                                            ElseIf rad12 = False Then
                                                Do
                                                    ipos = (str2.IndexOf(proba, ipos))
                                                    If ipos < 0 Then Exit Do
                                                    If ino1 - ipos > 23 Then
                                                        If j1 < 24 Then
                                                            str1 = str2.Substring(ipos, 24)
                                                        Else
                                                            str1 = str2.Substring(ipos, j1)
                                                        End If
                                                        ino3 = str1.IndexOf(vbLf)
                                                        If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                        str3 = str8 & "," & str9 & "," & str10 & "," & ipos.ToString
                                                        item1 = New ListViewItem(New String() {str4, str5, str6, str3, str1})
                                                        ListView1.Items.Add(item1)
                                                    Else
                                                        str1 = str2.Substring(ipos, ino1 - ipos)
                                                        ino3 = str1.IndexOf(vbLf)
                                                        If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                        str3 = str8 & "," & str9 & "," & str10 & "," & ipos.ToString
                                                        item1 = New ListViewItem(New String() {str4, str5, str6, str3, str1})
                                                        ListView1.Items.Add(item1)
                                                    End If
                                                    xj = xj + 1
                                                    ipos = ipos + 1
                                                Loop
                                                ipos = 0
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            Next
            ' The converter box is released once per pass, after the last note has been searched.
            rtb.Dispose()
            ' xj holds the hits from every note searched in this block.
            nF = nF + xj : xj = 0
        End If

        ' Limits the note search to the level-one item selected in LVE1. SelectedItems.Item(0)
        ' throws if nothing is selected.
        If bf12 Then
            ' As in the full note search, an empty sl ends the method before the LVE1 selection is
            ' read.
            i12 = sl.Count
            If i12 = 0 Then Exit Sub
            Dim rtb1 As New RichTextBox
            Dim rad11 As Boolean = RadioButton2.Checked
            Dim rad12 As Boolean = RadioButton3.Checked
            Dim str8 As String
            Dim i3 As Integer
            ' The selected LVE1 text fills the first column of every row in this pass.
            str8 = CType(frm8.LVE1.SelectedItems().Item(0), ListViewItem).Text()
            ' il1 is indexed by the LVE1 selection, which again depends on il1 matching LVE1's
            ' order.
            temp3 = DirectCast(il1(frm8.LVE1.SelectedIndices(0)), imin) : i3 = temp3.znach22 : str1 = i3.ToString
            ' il22, not il2, supplies the level-two entries in this pass. Level three still comes
            ' from il3, and notes from sl.
            Dim i2co As Integer = il22.Count - 1
            Dim il3co As Integer = il3.Count - 1
            i12 = i12 - 1
            Dim ino1 As Integer
            Dim ino3 As Integer
            Dim ino5 As Integer
            Dim ino6 As Integer
            Dim k As Integer
            Dim str6, str7, str9, str10, str11 As String
            ' DoEvents and the visibility check run once per il22 entry, including entries outside
            ' the selection.
            For i1 = 0 To i2co
                Application.DoEvents()
                If Not Me.Visible Then Me.Hide() : Exit Sub
                temp1 = DirectCast(il22(i1), imin)
                ' Only il22 entries whose znach22 equals the selected level-one key are searched.
                If temp1.znach22 = i3 Then
                    ' The level-two name in the second column comes from the il22 entry itself,
                    ' not from the LVE2 text.
                    str9 = temp1.name22 : ino5 = temp1.znach44 : str10 = ino5.ToString
                    For k = 0 To il3co
                        temp33 = DirectCast(il3(k), imin)
                        ' Level-three entries join to the current il22 entry on znach44.
                        If temp33.znach44 = ino5 Then
                            str7 = (temp33.name22.TrimEnd(ChrW(&H7F))) : ino6 = temp33.znach55 : str11 = ino6.ToString
                            For n = 0 To i12
                                temp4 = DirectCast(sl(n), Clsl)
                                If temp4.kl55 = ino6 Then
                                    str2 = temp4.tt55 : ino1 = str2.Length
                                    If ino1 > 0 Then
                                        If ino1 >= 6 Then
                                            str6 = str2.Substring(0, 6)
                                            If str6.Equals("{\rtf1") Then
                                                If rad11 = False Then
                                                    ' As in the full search, offsets refer to the
                                                    ' converted plain text rather than the RTF source.
                                                    rtb1.Rtf = str2 : str2 = rtb1.Text : ino1 = str2.Length
                                                    Do
                                                        ipos = (str2.IndexOf(proba, ipos))
                                                        If ipos < 0 Then Exit Do
                                                        If ino1 - ipos > 23 Then
                                                            If j1 < 24 Then
                                                                str1 = str2.Substring(ipos, 24)
                                                            Else
                                                                str1 = str2.Substring(ipos, j1)
                                                            End If
                                                            ino3 = str1.IndexOf(vbLf)
                                                            If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                            ' The first key part is always the selected entry's
                                                            ' znach22. Every row of this pass therefore starts
                                                            ' with the same number, for example "3,17,42,0".
                                                            str3 = i3.ToString & "," & str10 & "," & str11 & "," & ipos.ToString
                                                            item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                            ListView1.Items.Add(item1)
                                                        Else
                                                            str1 = str2.Substring(ipos, ino1 - ipos)
                                                            ino3 = str1.IndexOf(vbLf)
                                                            If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                            str3 = i3.ToString & "," & str10 & "," & str11 & "," & ipos.ToString
                                                            item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                            ListView1.Items.Add(item1)
                                                        End If
                                                        ' kf was zeroed after the CheckBox8 name search, so
                                                        ' it now counts only note hits from this pass.
                                                        kf = kf + 1
                                                        ipos = ipos + 1
                                                    Loop
                                                    ipos = 0
                                                End If
                                            ElseIf rad12 = False Then
                                                Do
                                                    ipos = (str2.IndexOf(proba, ipos))
                                                    If ipos < 0 Then Exit Do
                                                    ' The snippet rule matches the full search. For
                                                    ' example, a 30-character phrase hit at 5 in a
                                                    ' 100-character text takes offsets 5 to 34, because
                                                    ' j1 is 24 or more.
                                                    If ino1 - ipos > 23 Then
                                                        If j1 < 24 Then
                                                            str1 = str2.Substring(ipos, 24)
                                                        Else
                                                            str1 = str2.Substring(ipos, j1)
                                                        End If
                                                        ino3 = str1.IndexOf(vbLf)
                                                        If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                        str3 = i3.ToString & "," & str10 & "," & str11 & "," & ipos.ToString
                                                        item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                        ListView1.Items.Add(item1)
                                                    Else
                                                        str1 = str2.Substring(ipos, ino1 - ipos)
                                                        ino3 = str1.IndexOf(vbLf)
                                                        If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                        str3 = i3.ToString & "," & str10 & "," & str11 & "," & ipos.ToString
                                                        item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                        ListView1.Items.Add(item1)
                                                    End If
                                                    kf = kf + 1
                                                    ipos = ipos + 1
                                                Loop
                                                ipos = 0
                                            End If
                                        ElseIf rad12 = False Then
                                            Do
                                                ipos = (str2.IndexOf(proba, ipos))
                                                If ipos < 0 Then Exit Do
                                                If ino1 - ipos > 23 Then
                                                    If j1 < 24 Then
                                                        str1 = str2.Substring(ipos, 24)
                                                    Else
                                                        str1 = str2.Substring(ipos, j1)
                                                    End If
                                                    ino3 = str1.IndexOf(vbLf)
                                                    If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                    str3 = i3.ToString & "," & str10 & "," & str11 & "," & ipos.ToString
                                                    item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                    ListView1.Items.Add(item1)
                                                Else
                                                    str1 = str2.Substring(ipos, ino1 - ipos)
                                                    ino3 = str1.IndexOf(vbLf)
                                                    If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                    str3 = i3.ToString & "," & str10 & "," & str11 & "," & ipos.ToString
                                                    item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                    ListView1.Items.Add(item1)
                                                End If
                                                kf = kf + 1
                                                ipos = ipos + 1
                                            Loop
                                            ipos = 0
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            rtb1.Dispose()
            nF = nF + kf : kf = 0
        End If

        ' Limits the note search to the level-two item selected in LVE2. Both LVE1 and LVE2 need a
        ' selection, or SelectedItems.Item(0) throws.
        If bf13 Then
            ' As in the other note passes, an empty sl ends the method before either selection is
            ' read.
            i12 = sl.Count
            If i12 = 0 Then Exit Sub
            Dim rtb As New RichTextBox
            Dim rad11 As Boolean = RadioButton2.Checked
            Dim rad12 As Boolean = RadioButton3.Checked
            Dim str8, str9 As String
            Dim i3, i4 As Integer
            ' The selected LVE1 text fills the first column and the selected LVE2 text the second
            ' column of every row.
            str8 = CType(frm8.LVE1.SelectedItems().Item(0), ListViewItem).Text()
            str9 = CType(frm8.LVE2.SelectedItems().Item(0), ListViewItem).Text()
            ' The level-one part of the position key comes from the selected level-two entry's
            ' znach22, not from the LVE1 selection.
            temp1 = DirectCast(il22(frm8.LVE2.SelectedIndices(0)), imin) : i3 = temp1.znach22 : str1 = i3.ToString
            ' i4 is the level-two key that filters il33 below. Together with i3 it supplies the
            ' first two parts of every position key in this pass.
            i4 = temp1.znach44 : str2 = i4.ToString
            ' Level three comes from il33 here, not from il3. No level-two list is walked, because
            ' the LVE2 selection supplies that level directly.
            Dim il3co As Integer = il33.Count - 1
            i12 = i12 - 1
            Dim ino1 As Integer
            Dim ino3 As Integer
            Dim ino6 As Integer
            Dim str5, str7, str11 As String
            ' DoEvents and the visibility check run once per il33 entry, whether or not it belongs
            ' to the selection.
            For i1 = 0 To il3co
                Application.DoEvents()
                If Not Me.Visible Then Me.Hide() : Exit Sub
                temp11 = DirectCast(il33(i1), imin)
                ' Only il33 entries whose znach44 matches the selected level-two key are searched.
                If temp11.znach44 = i4 Then
                    str7 = (temp11.name22.TrimEnd(ChrW(&H7F)))
                    ' ino6 is the key that sl entries must carry in kl55 for their text to be
                    ' searched.
                    ino6 = temp11.znach55 : str11 = ino6.ToString
                    For n = 0 To i12
                        temp4 = DirectCast(sl(n), Clsl)
                        If temp4.kl55 = ino6 Then
                            str2 = temp4.tt55 : ino1 = str2.Length
                            If ino1 > 0 Then
                                If ino1 >= 6 Then
                                    str5 = str2.Substring(0, 6)
                                    If str5.Equals("{\rtf1") Then
                                        If rad11 = False Then
                                            ' Offsets and snippets refer to the converted plain
                                            ' text, as in the other note passes.
                                            rtb.Rtf = str2 : str2 = rtb.Text : ino1 = str2.Length
                                            Do
                                                ipos = (str2.IndexOf(proba, ipos))
                                                If ipos < 0 Then Exit Do
                                                If ino1 - ipos > 23 Then
                                                    If j1 < 24 Then
                                                        str1 = str2.Substring(ipos, 24)
                                                    Else
                                                        str1 = str2.Substring(ipos, j1)
                                                    End If
                                                    ino3 = str1.IndexOf(vbLf)
                                                    If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                    ' The key combines the selection (i3, i4) with the
                                                    ' il33 entry's key (str11). For example, keys 3, 17
                                                    ' and 42 with a hit at 9 give "3,17,42,9".
                                                    str3 = i3.ToString & "," & i4.ToString & "," & str11 & "," & ipos.ToString
                                                    item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                    ListView1.Items.Add(item1)
                                                Else
                                                    str1 = str2.Substring(ipos, ino1 - ipos)
                                                    ino3 = str1.IndexOf(vbLf)
                                                    If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                    str3 = i3.ToString & "," & i4.ToString & "," & str11 & "," & ipos.ToString
                                                    item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                    ListView1.Items.Add(item1)
                                                End If
                                                ' lk was zeroed after the level-three name search,
                                                ' so it counts only note hits from this pass.
                                                lk = lk + 1
                                                ipos = ipos + 1
                                            Loop
                                            ipos = 0
                                        End If
                                    ElseIf rad12 = False Then
                                        Do
                                            ipos = (str2.IndexOf(proba, ipos))
                                            If ipos < 0 Then Exit Do
                                            If ino1 - ipos > 23 Then
                                                If j1 < 24 Then
                                                    str1 = str2.Substring(ipos, 24)
                                                Else
                                                    str1 = str2.Substring(ipos, j1)
                                                End If
                                                ino3 = str1.IndexOf(vbLf)
                                                If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                str3 = i3.ToString & "," & i4.ToString & "," & str11 & "," & ipos.ToString
                                                item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                ListView1.Items.Add(item1)
                                            Else
                                                str1 = str2.Substring(ipos, ino1 - ipos)
                                                ino3 = str1.IndexOf(vbLf)
                                                If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                                str3 = i3.ToString & "," & i4.ToString & "," & str11 & "," & ipos.ToString
                                                item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                                ListView1.Items.Add(item1)
                                            End If
                                            lk = lk + 1
                                            ipos = ipos + 1
                                        Loop
                                        ipos = 0
                                    End If
                                ElseIf rad12 = False Then
                                    Do
                                        ipos = (str2.IndexOf(proba, ipos))
                                        If ipos < 0 Then Exit Do
                                        If ino1 - ipos > 23 Then
                                            If j1 < 24 Then
                                                str1 = str2.Substring(ipos, 24)
                                            Else
                                                str1 = str2.Substring(ipos, j1)
                                            End If
                                            ino3 = str1.IndexOf(vbLf)
                                            If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                            str3 = i3.ToString & "," & i4.ToString & "," & str11 & "," & ipos.ToString
                                            item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                            ListView1.Items.Add(item1)
                                        Else
                                            str1 = str2.Substring(ipos, ino1 - ipos)
                                            ino3 = str1.IndexOf(vbLf)
                                            If ino3 > 0 Then str1 = str1.Substring(0, ino3)
                                            str3 = i3.ToString & "," & i4.ToString & "," & str11 & "," & ipos.ToString
                                            item1 = New ListViewItem(New String() {str8, str9, str7, str3, str1})
                                            ListView1.Items.Add(item1)
                                        End If
                                        lk = lk + 1
                                        ipos = ipos + 1
                                    Loop
                                    ipos = 0
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            rtb.Dispose()
            ' After this last pass, nF holds the sum over every pass that ran. That sum is the
            ' count shown in the status bar.
            nF = nF + lk : lk = 0
        End If


        ' TimeSpan.ToString gives "hh:mm:ss.fffffff", and the first 12 characters keep
        ' milliseconds. For example, "00:00:01.2345678" shows as "00:00:01.234".
        StatusBarPanel1.Text = " It Found - " & CType(nF, String) & "   " & Mid((DateTime.Now - t1).ToString, 1, 12)
    End Sub

End Class
