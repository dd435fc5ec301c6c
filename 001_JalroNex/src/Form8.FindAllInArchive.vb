' Searches the loaded records for the text typed in ComboBox1 and appends every hit as a row of
' ListView1, then writes the hit count and the elapsed time to the status bar. FnA4 runs up to
' four passes, chosen by bf5, bf11, bf12 and bf13, in that order: a match on the names of three
' nested levels, a full-text scan that joins il1 to il2 to il3 to sl through matching numeric
' keys, and two narrower text scans that start from the current selection in frm8.LVE1 or
' frm8.LVE2. Each pass keeps its own local hit counter and adds it to nF when it finishes, and
' each row stores a comma-joined key path ending in the zero-based offset of the match. Because of
' Option Compare Text, every InStr call here ignores case, so "Abc" finds "aBC".
Option Compare Text

Imports JalroNex.Vhod

Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flags may be combined, and each enabled pass adds rows after those of the passes before it.
    ''' ListView1 is never cleared here, so rows are added after whatever the list already holds. If
    ''' a list that an enabled pass needs is empty, the method returns at that point, so the later
    ''' passes do not run and the status bar keeps its old text.
    ''' </summary>
    Private Sub FnA4()

        ' The record holders are shared by all passes and are reassigned before each use, so a
        ' value left over from an earlier pass is never read for a new hit.
        Dim im1, im2, im3, im22, im33 As imin
        Dim sl1 As Clsl

        ' The start time is taken before any searching, so the elapsed time shown at the end
        ' covers every enabled pass and the time spent filling ListView1.
        Dim zzfrm7Searchindb_Find_Click As DateTime = DateTime.Now

        im1 = Nothing
        im2 = Nothing
        im3 = Nothing
        im22 = Nothing
        im33 = Nothing
        sl1 = Nothing

        ' nF is reset before any pass adds to it, so the count shown at the end covers this call
        ' only and not earlier searches.
        nF = 0

        Dim lvi1 As ListViewItem

        ' i12 is the search cursor shared by every InStr loop in the method. It starts at 0
        ' through Dim, holds the zero-based index of the latest hit, and each loop puts it back to
        ' 0 when it finishes.
        Dim i10, i11, i12 As Integer
        Dim s4 As String
        ' The search text is read once, so the same value is used for every pass even while
        ' DoEvents lets the user edit the combo box. Its length i10 later decides how long each
        ' text snippet is.
        Dim s1 As String = ComboBox1.Text
        i10 = s1.Length
        nsz = i10

        ' search in names
        If bf5 Then
            ' Level-one names are read from the item texts of frm8.LVE1, and the record at the
            ' same index in il1 supplies the key. Item i13 of that list must therefore correspond
            ' to il1(i13), and the list must hold at least il1.Count items.
            If CheckBox6.Checked Then
                Dim nrr11 As Integer
                ' The check comes before the conversion to a last index, so an empty il1 ends the
                ' whole method here instead of giving a loop from 0 to -1.
                i11 = il1.Count
                If i11 = 0 Then
                    Exit Sub
                End If

                i11 -= 1
                For i13 As Integer = 0 To i11
                    Dim s2 As String
                    s2 = frm8.LVE1.Items(i13).Text
                    ' Each loop converts InStr's one-based result to a zero-based index and
                    ' restarts one character after the start of the previous hit, so overlapping
                    ' hits all count. For example, with s2 = "aaa" and s1 = "aa", the first call
                    ' finds index 0, the second starts at position 2 and finds index 1, and the
                    ' third starts at position 3, gets 0, and leaves the loop after two rows.
                    Do
                        i12 += 1
                        i12 = InStr(i12, s2, s1)
                        i12 -= 1
                        If i12 < 0 Then Exit Do
                        im1 = il1(i13)
                        Dim s3 As String
                        ' A level-one hit has no lower-level keys, so those places are filled with
                        ' zeros. With znach22 = 7 and a match at index 4, the location text is
                        ' "7,0,0,4".
                        s3 = im1.znach22.ToString + ",0,0," + i12.ToString
                        ' The column that receives the name tells which level matched: column 0
                        ' for level one, 1 for level two and 2 for level three. Column 3 holds the
                        ' location, and the snippet column 4 stays empty for name hits.
                        lvi1 = New ListViewItem(New String() {s2, "", "", s3, ""}, -1)
                        ListView1.Items.Add(lvi1)

                        nrr11 += 1

                        i12 += 1
                    Loop
                    ' On leaving the loop i12 is -1. Without this reset, the next string's first
                    ' call would pass a start of 0 to InStr, which needs a start of at least 1,
                    ' and would then continue from a stale position.
                    i12 = 0
                Next

                nF += nrr11

            End If

            ' CheckBox7 and CheckBox8 form an If/ElseIf pair, so when both are ticked only il2 is
            ' searched and the il22 branch is skipped.
            If CheckBox7.CheckState = CheckState.Checked Then
                Dim nrr22 As Integer
                i11 = il2.Count
                If i11 = 0 Then
                    Exit Sub
                End If

                i11 -= 1
                For i13 As Integer = 0 To i11
                    Dim s2 As String
                    im2 = il2(i13)
                    ' Unlike level one, the level-two name comes from the il2 record itself, so
                    ' this branch does not depend on any list view being in step with il2.
                    s2 = im2.name22
                    Do
                        i12 += 1
                        i12 = InStr(i12, s2, s1)
                        i12 -= 1
                        If i12 < 0 Then Exit Do
                        im2 = il2(i13)
                        Dim s3 As String
                        ' Level-two hits carry their parent key znach22 and their own key znach44,
                        ' followed by a zero for the missing level-three key and then the match
                        ' offset.
                        s3 = im2.znach22.ToString + "," + im2.znach44.ToString + ",0," + i12.ToString
                        lvi1 = New ListViewItem(New String() {"", s2, "", s3, ""}, -1)
                        ListView1.Items.Add(lvi1)

                        nrr22 += 1

                        i12 += 1
                    Loop
                    i12 = 0
                Next

                nF += nrr22

            ElseIf CheckBox8.Checked Then
                Dim nrr33 As Integer

                ' This branch runs only when CheckBox7 is clear. It searches the item texts of
                ' frm8.LVE2 and pairs item i13 with il22(i13) by index, the same way the level-one
                ' branch pairs frm8.LVE1 with il1.
                i11 = il22.Count
                If i11 = 0 Then
                    Exit Sub
                End If

                i11 -= 1
                For i13 As Integer = 0 To i11
                    Dim s2 As String
                    s2 = frm8.LVE2.Items(i13).Text
                    Do
                        i12 += 1
                        i12 = InStr(i12, s2, s1)
                        i12 -= 1
                        If i12 < 0 Then Exit Do
                        im22 = il22(i13)
                        Dim s3 As String
                        s3 = im22.znach22.ToString + "," + im22.znach44.ToString + ",0," + i12.ToString
                        lvi1 = New ListViewItem(New String() {"", s2, "", s3, ""}, -1)
                        ListView1.Items.Add(lvi1)

                        nrr33 += 1

                        i12 += 1
                    Loop
                    i12 = 0
                Next

                nF += nrr33

            End If

            ' CheckBox9 and CheckBox10 are again an If/ElseIf pair, so il3 is searched instead of
            ' il33 whenever both are ticked.
            If CheckBox9.CheckState = CheckState.Checked Then
                Dim nrr44 As Integer
                i11 = il3.Count
                If i11 = 0 Then
                    Exit Sub
                End If

                i11 -= 1
                For i13 As Integer = 0 To i11
                    Dim s2 As String
                    im3 = il3(i13)
                    ' Trailing Chr(127) characters are removed before searching, so they can
                    ' neither take part in a match nor show up in the name column. Characters of
                    ' that code inside the name are kept.
                    s2 = im3.name22.TrimEnd(Chr(127))
                    Do
                        i12 += 1
                        i12 = InStr(i12, s2, s1)
                        i12 -= 1
                        If i12 < 0 Then Exit Do
                        im3 = il3(i13)
                        Dim s3 As String
                        ' A level-three row fills all three key places. For example, keys 7, 12
                        ' and 40 with a hit at index 0 give "7,12,40,0".
                        s3 = im3.znach22.ToString + "," + im3.znach44.ToString + "," + im3.znach55.ToString + "," + i12.ToString
                        lvi1 = New ListViewItem(New String() {"", "", s2, s3, ""}, -1)
                        ListView1.Items.Add(lvi1)

                        nrr44 += 1

                        i12 += 1
                    Loop
                    i12 = 0
                Next

                nF += nrr44

            ElseIf CheckBox10.Checked Then
                Dim nrr55 As Integer

                ' The il33 branch reads names from the records, like the il3 branch, and writes
                ' the same three-key location, so rows from either list look the same in
                ' ListView1.
                i11 = il33.Count
                If i11 = 0 Then
                    Exit Sub
                End If

                i11 -= 1
                For i13 As Integer = 0 To i11
                    Dim s2 As String
                    im33 = il33(i13)
                    s2 = im33.name22.TrimEnd(Chr(127))
                    Do
                        i12 += 1
                        i12 = InStr(i12, s2, s1)
                        i12 -= 1
                        If i12 < 0 Then Exit Do
                        im33 = il33(i13)
                        Dim s3 As String
                        s3 = im33.znach22.ToString + "," + im33.znach44.ToString + "," + im33.znach55.ToString + "," + i12.ToString
                        lvi1 = New ListViewItem(New String() {"", "", s2, s3, ""}, -1)
                        ListView1.Items.Add(lvi1)

                        nrr55 += 1

                        i12 += 1
                    Loop
                    i12 = 0
                Next

                nF += nrr55

            End If

        End If

        ' search in texts all fields
        If bf11 Then
            Dim nrr111 As Integer
            ' The full-text pass needs sl. An empty sl ends the method here, before il1, il2 or
            ' il3 are looked at.
            i11 = sl.Count
            If i11 = 0 Then
                Exit Sub
            End If

            ' A single hidden RichTextBox is reused for every RTF conversion in this pass and is
            ' disposed when the pass ends normally.
            Dim rt1 As New RichTextBox
            ' RadioButton2 turns off the search of RTF texts and RadioButton3 turns off the search
            ' of all other texts. The states are read once, so changing them during DoEvents does
            ' not affect a search that is already running.
            Dim b1 As Boolean = RadioButton2.Checked
            Dim b2 As Boolean = RadioButton3.Checked

            Dim i15, i16, i17 As Integer
            ' These bounds become -1 for an empty list, which makes the matching For loop run zero
            ' times instead of ending the method.
            i15 = il1.Count - 1
            i16 = il2.Count - 1
            i17 = il3.Count - 1

            ' i11 now holds the last index of sl and stays fixed for the whole pass.
            i11 -= 1
            For i13 As Integer = 0 To i15
                ' DoEvents runs once for each il1 entry so that the window stays responsive. If
                ' the form is no longer visible afterwards, the pass ends at once and its partial
                ' count is never added to nF.
                Application.DoEvents()
                If Me.Visible = False Then
                    Me.Hide()
                    Exit Sub
                End If

                im1 = il1(i13)
                Dim s9 As String = im1.name22
                Dim i14 As Integer = im1.znach22
                Dim s6 As String = i14.ToString
                ' The levels are joined by nested scans rather than by lookups: an il2 record
                ' belongs to the current il1 record when their znach22 values are equal. The work
                ' therefore grows with the product of the list sizes.
                For i18 As Integer = 0 To i16
                    im2 = il2(i18)
                    If im2.znach22 = i14 Then
                        Dim s7 As String = im2.name22
                        Dim i19 As Integer = im2.znach44
                        Dim s3 As String = i19.ToString
                        For i7 As Integer = 0 To i17
                            im3 = il3(i7)
                            ' An il3 record belongs to the current il2 record when their znach44
                            ' values are equal. Every il3 entry is scanned for each matching il2
                            ' record.
                            If im3.znach44 = i19 Then
                                Dim s8 As String = im3.name22.TrimEnd(Chr(127))
                                Dim i8 As Integer = im3.znach55
                                Dim s11 As String = i8.ToString
                                For i2 As Integer = 0 To i11
                                    sl1 = sl(i2)
                                    ' A text belongs to the il3 record when kl55 equals its
                                    ' znach55. All of sl is scanned each time, and several texts
                                    ' with the same kl55 are all searched.
                                    If sl1.kl55 = i8 Then
                                        Dim s10 As String = sl1.tt55
                                        Dim i0 As Integer = s10.Length
                                        ' Empty texts are skipped without any rows. Texts of one
                                        ' to five characters cannot carry the RTF header, so they
                                        ' go to the plain-text branch below.
                                        If i0 > 0 Then
                                            If i0 >= 6 Then
                                                Dim s5 As String = s10.Substring(0, 6)
                                                ' String.Equals compares ordinally, so unlike InStr
                                                ' it is not affected by Option Compare Text. Only an
                                                ' exact, case-sensitive "{\rtf1" prefix marks a text
                                                ' as RTF.
                                                If s5.Equals("{\rtf1") Then
                                                    ' RTF
                                                    If Not b1 Then
                                                        ' RTF texts are converted to their plain text before
                                                        ' searching, so matches inside control words are not
                                                        ' found, and the offsets and snippets refer to the
                                                        ' text as displayed. i0 is recomputed because the
                                                        ' plain text is shorter than the markup.
                                                        rt1.Rtf = s10
                                                        s10 = rt1.Text
                                                        i0 = s10.Length
                                                        Do
                                                            i12 += 1
                                                            i12 = InStr(i12, s10, s1)
                                                            i12 -= 1
                                                            If i12 < 0 Then Exit Do
                                                            ' When at least 24 characters remain from the hit to
                                                            ' the end of the text, the snippet is 24 characters,
                                                            ' or the match itself if the search text is 24 or
                                                            ' more characters long. Otherwise the rest of the
                                                            ' text is taken. For example, a 30-character text
                                                            ' with a hit at index 10 leaves 20 characters, so
                                                            ' the snippet is that 20-character tail.
                                                            If i0 - i12 > 23 Then
                                                                If i10 < 24 Then
                                                                    s4 = s10.Substring(i12, 24)
                                                                Else
                                                                    s4 = s10.Substring(i12, i10)
                                                                End If
                                                                ' The snippet is cut at its first line feed so that
                                                                ' it shows a single line. A line feed at index 0 is
                                                                ' kept because the test requires a position greater
                                                                ' than 0.
                                                                Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                                If iv1 > 0 Then
                                                                    s4 = s4.Substring(0, iv1)
                                                                End If
                                                                ' The location joins the il1, il2 and il3 keys with
                                                                ' the match offset, so a row records the full path
                                                                ' to the text as well as where the hit lies in it.
                                                                Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                                lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                                ListView1.Items.Add(lvi1)
                                                            Else
                                                                s4 = s10.Substring(i12, i0 - i12)
                                                                Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                                If iv1 > 0 Then
                                                                    s4 = s4.Substring(0, iv1)
                                                                End If
                                                                Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                                lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                                ListView1.Items.Add(lvi1)
                                                            End If

                                                            nrr111 += 1

                                                            i12 += 1
                                                        Loop
                                                        i12 = 0
                                                    End If
                                                Else
                                                    ' Plain texts of six or more characters are skipped
                                                    ' when RadioButton3 was checked. The text is
                                                    ' searched as stored, and its original length i0
                                                    ' bounds the snippet.
                                                    If Not b2 Then
                                                        Do
                                                            i12 += 1
                                                            i12 = InStr(i12, s10, s1)
                                                            i12 -= 1
                                                            If i12 < 0 Then Exit Do
                                                            If i0 - i12 > 23 Then
                                                                If i10 < 24 Then
                                                                    s4 = s10.Substring(i12, 24)
                                                                Else
                                                                    s4 = s10.Substring(i12, i10)
                                                                End If
                                                                Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                                If iv1 > 0 Then
                                                                    s4 = s4.Substring(0, iv1)
                                                                End If
                                                                Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                                lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                                ListView1.Items.Add(lvi1)
                                                            Else
                                                                s4 = s10.Substring(i12, i0 - i12)
                                                                Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                                If iv1 > 0 Then
                                                                    s4 = s4.Substring(0, iv1)
                                                                End If
                                                                Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                                lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                                ListView1.Items.Add(lvi1)
                                                            End If

                                                            nrr111 += 1

                                                            i12 += 1
                                                        Loop
                                                        i12 = 0
                                                    End If
                                                End If
                                            Else
                                                ' This branch handles texts of one to five
                                                ' characters. It follows the same RadioButton3 rule
                                                ' as the other non-RTF texts, and each snippet is
                                                ' simply the rest of the text after the hit.
                                                If Not b2 Then
                                                    Do
                                                        i12 += 1
                                                        i12 = InStr(i12, s10, s1)
                                                        i12 -= 1
                                                        If i12 < 0 Then Exit Do
                                                        If i0 - i12 > 23 Then
                                                            If i10 < 24 Then
                                                                s4 = s10.Substring(i12, 24)
                                                            Else
                                                                s4 = s10.Substring(i12, i10)
                                                            End If
                                                            Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                            If iv1 > 0 Then
                                                                s4 = s4.Substring(0, iv1)
                                                            End If
                                                            Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                            lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                            ListView1.Items.Add(lvi1)
                                                        Else
                                                            s4 = s10.Substring(i12, i0 - i12)
                                                            Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                            If iv1 > 0 Then
                                                                s4 = s4.Substring(0, iv1)
                                                            End If
                                                            Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                            lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                            ListView1.Items.Add(lvi1)
                                                        End If

                                                        nrr111 += 1

                                                        i12 += 1
                                                    Loop
                                                    i12 = 0
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                            End If
                        Next

                    End If
                Next

            Next

            ' The pass's counter is added to nF only after all loops finish. An early return from
            ' the visibility check skips both the disposal and this addition.
            rt1.Dispose()
            nF += nrr111

        End If

        ' SELECTED item
        If bf12 Then
            Dim nrr1111 As Integer
            i11 = sl.Count
            If i11 = 0 Then
                Exit Sub
            End If

            Dim rt2 As New RichTextBox
            Dim b3 As Boolean = RadioButton2.Checked
            Dim b4 As Boolean = RadioButton3.Checked

            ' This pass needs at least one selected item in frm8.LVE1. Only the first selection is
            ' used: its text fills column 0, and its index picks the il1 record, so the list must
            ' be in the same order as il1.
            Dim s9 As String = frm8.LVE1.SelectedItems(0).Text
            im1 = il1(frm8.LVE1.SelectedIndices(0))
            Dim i20, i21 As Integer
            Dim i14 As Integer = im1.znach22
            Dim s6 As String = i14.ToString
            ' Level two is searched in il22 and level three in il3, so only records from those two
            ' lists can join to the selected entry.
            i20 = il22.Count - 1
            i21 = il3.Count - 1

            i11 -= 1
            For i13 As Integer = 0 To i20
                ' DoEvents and the visibility check now run once per il22 entry rather than once
                ' per il1 entry.
                Application.DoEvents()
                If Me.Visible = False Then
                    Me.Hide()
                    Exit Sub
                End If

                im22 = il22(i13)
                ' Only il22 records whose znach22 equals the selected record's key are followed.
                ' Rows keep the selected text in column 0 and take the level-two and level-three
                ' names from the records that were joined.
                If im22.znach22 = i14 Then
                    Dim s7 As String = im22.name22
                    Dim i19 As Integer = im22.znach44
                    Dim s3 As String = i19.ToString
                    For i7 As Integer = 0 To i21
                        im3 = il3(i7)
                        If im3.znach44 = i19 Then
                            Dim s8 As String = im3.name22.TrimEnd(Chr(127))
                            Dim i8 As Integer = im3.znach55
                            Dim s11 As String = i8.ToString
                            For i2 As Integer = 0 To i11
                                sl1 = sl(i2)
                                If sl1.kl55 = i8 Then
                                    Dim s10 As String = sl1.tt55
                                    Dim i0 As Integer = s10.Length
                                    If i0 > 0 Then
                                        If i0 >= 6 Then
                                            Dim s5 As String = s10.Substring(0, 6)
                                            If s5.Equals("{\rtf1") Then
                                                ' RTF
                                                If Not b3 Then
                                                    ' The RTF conversion, snippet and location rules are
                                                    ' the same as in the full-text pass. Here the
                                                    ' location starts with the selected il1 key, because
                                                    ' il1 is not looped.
                                                    rt2.Rtf = s10
                                                    s10 = rt2.Text
                                                    i0 = s10.Length
                                                    Do
                                                        i12 += 1
                                                        i12 = InStr(i12, s10, s1)
                                                        i12 -= 1
                                                        If i12 < 0 Then Exit Do
                                                        If i0 - i12 > 23 Then
                                                            If i10 < 24 Then
                                                                s4 = s10.Substring(i12, 24)
                                                            Else
                                                                s4 = s10.Substring(i12, i10)
                                                            End If
                                                            Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                            If iv1 > 0 Then
                                                                s4 = s4.Substring(0, iv1)
                                                            End If
                                                            Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                            lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                            ListView1.Items.Add(lvi1)
                                                        Else
                                                            s4 = s10.Substring(i12, i0 - i12)
                                                            Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                            If iv1 > 0 Then
                                                                s4 = s4.Substring(0, iv1)
                                                            End If
                                                            Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                            lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                            ListView1.Items.Add(lvi1)
                                                        End If

                                                        ' The counter grows by one per hit, overlapping hits
                                                        ' included, and is added to nF once the loops end.
                                                        nrr1111 += 1

                                                        i12 += 1
                                                    Loop
                                                    i12 = 0
                                                End If
                                            Else
                                                If Not b4 Then
                                                    Do
                                                        i12 += 1
                                                        i12 = InStr(i12, s10, s1)
                                                        i12 -= 1
                                                        If i12 < 0 Then Exit Do
                                                        If i0 - i12 > 23 Then
                                                            If i10 < 24 Then
                                                                s4 = s10.Substring(i12, 24)
                                                            Else
                                                                s4 = s10.Substring(i12, i10)
                                                            End If
                                                            Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                            If iv1 > 0 Then
                                                                s4 = s4.Substring(0, iv1)
                                                            End If
                                                            Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                            lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                            ListView1.Items.Add(lvi1)
                                                        Else
                                                            s4 = s10.Substring(i12, i0 - i12)
                                                            Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                            If iv1 > 0 Then
                                                                s4 = s4.Substring(0, iv1)
                                                            End If
                                                            Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                            lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                            ListView1.Items.Add(lvi1)
                                                        End If

                                                        nrr1111 += 1

                                                        i12 += 1
                                                    Loop
                                                    i12 = 0
                                                End If
                                            End If
                                        Else
                                            If Not b4 Then
                                                Do
                                                    i12 += 1
                                                    i12 = InStr(i12, s10, s1)
                                                    i12 -= 1
                                                    If i12 < 0 Then Exit Do
                                                    If i0 - i12 > 23 Then
                                                        If i10 < 24 Then
                                                            s4 = s10.Substring(i12, 24)
                                                        Else
                                                            s4 = s10.Substring(i12, i10)
                                                        End If
                                                        Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                        If iv1 > 0 Then
                                                            s4 = s4.Substring(0, iv1)
                                                        End If
                                                        Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                        lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                        ListView1.Items.Add(lvi1)
                                                    Else
                                                        s4 = s10.Substring(i12, i0 - i12)
                                                        Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                        If iv1 > 0 Then
                                                            s4 = s4.Substring(0, iv1)
                                                        End If
                                                        Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                        lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                        ListView1.Items.Add(lvi1)
                                                    End If

                                                    nrr1111 += 1

                                                    i12 += 1
                                                Loop
                                                i12 = 0
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                        End If
                    Next

                End If

            Next

            ' This pass has its own RichTextBox, declared in this block, and disposes it here.
            rt2.Dispose()
            nF += nrr1111

        End If

        ' SELECTED subitem
        If bf13 Then
            Dim nrr11111 As Integer
            i11 = sl.Count
            If i11 = 0 Then
                Exit Sub
            End If

            Dim rt2 As New RichTextBox
            Dim b5 As Boolean = RadioButton2.Checked
            Dim b6 As Boolean = RadioButton3.Checked

            ' This pass needs a selection in both frm8.LVE1 and frm8.LVE2. The two texts fill
            ' columns 0 and 1 of every row no matter which level-three record matched.
            Dim s9 As String = frm8.LVE1.SelectedItems(0).Text
            Dim s7 As String = frm8.LVE2.SelectedItems(0).Text
            ' The first selected index in frm8.LVE2 picks the il22 record, so that list must
            ' follow il22's order. The record supplies both the level-three filter key and the
            ' first key of the location.
            im22 = il22(frm8.LVE2.SelectedIndices(0))
            Dim i19 As Integer = im22.znach44
            Dim s3 As String = i19.ToString
            Dim i20 As Integer
            Dim i14 As Integer = im22.znach22
            Dim s6 As String = i14.ToString
            ' Only il33 is scanned at level three, with no il1 or il2 loop. The cost depends on
            ' il33 and sl alone.
            i20 = il33.Count - 1

            i11 -= 1
            For i13 As Integer = 0 To i20
                ' The check runs once for each il33 entry, so closing the form stops the pass
                ' between records but not while one record's texts are being searched.
                Application.DoEvents()
                If Me.Visible = False Then
                    Me.Hide()
                    Exit Sub
                End If

                im33 = il33(i13)
                ' Only il33 records whose znach44 equals the selected il22 record's key are
                ' followed. Their texts are then matched through kl55 = znach55, as in the other
                ' text passes.
                If im33.znach44 = i19 Then

                    Dim s8 As String = im33.name22.TrimEnd(Chr(127))
                    Dim i8 As Integer = im33.znach55
                    Dim s11 As String = i8.ToString
                    For i2 As Integer = 0 To i11
                        sl1 = sl(i2)
                        If sl1.kl55 = i8 Then
                            Dim s10 As String = sl1.tt55
                            Dim i0 As Integer = s10.Length
                            If i0 > 0 Then
                                If i0 >= 6 Then
                                    Dim s5 As String = s10.Substring(0, 6)
                                    If s5.Equals("{\rtf1") Then
                                        ' RTF
                                        If Not b5 Then
                                            ' The RTF branch here runs when RadioButton2 was not
                                            ' checked, like the other text passes, so the same
                                            ' radio state applies to all three text passes.
                                            rt2.Rtf = s10
                                            s10 = rt2.Text
                                            i0 = s10.Length
                                            Do
                                                i12 += 1
                                                i12 = InStr(i12, s10, s1)
                                                i12 -= 1
                                                If i12 < 0 Then Exit Do
                                                If i0 - i12 > 23 Then
                                                    If i10 < 24 Then
                                                        s4 = s10.Substring(i12, 24)
                                                    Else
                                                        s4 = s10.Substring(i12, i10)
                                                    End If
                                                    Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                    If iv1 > 0 Then
                                                        s4 = s4.Substring(0, iv1)
                                                    End If
                                                    Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                    lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                    ListView1.Items.Add(lvi1)
                                                Else
                                                    s4 = s10.Substring(i12, i0 - i12)
                                                    Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                    If iv1 > 0 Then
                                                        s4 = s4.Substring(0, iv1)
                                                    End If
                                                    Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                    lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                    ListView1.Items.Add(lvi1)
                                                End If

                                                nrr11111 += 1

                                                i12 += 1
                                            Loop
                                            i12 = 0
                                        End If
                                    Else
                                        ' The non-RTF text rule here is again RadioButton3 through
                                        ' b6, and snippets are cut at the first line feed in the
                                        ' same way.
                                        If Not b6 Then
                                            Do
                                                i12 += 1
                                                i12 = InStr(i12, s10, s1)
                                                i12 -= 1
                                                If i12 < 0 Then Exit Do
                                                If i0 - i12 > 23 Then
                                                    If i10 < 24 Then
                                                        s4 = s10.Substring(i12, 24)
                                                    Else
                                                        s4 = s10.Substring(i12, i10)
                                                    End If
                                                    Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                    If iv1 > 0 Then
                                                        s4 = s4.Substring(0, iv1)
                                                    End If
                                                    Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                    lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                    ListView1.Items.Add(lvi1)
                                                Else
                                                    s4 = s10.Substring(i12, i0 - i12)
                                                    Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                    If iv1 > 0 Then
                                                        s4 = s4.Substring(0, iv1)
                                                    End If
                                                    Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                    lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                    ListView1.Items.Add(lvi1)
                                                End If

                                                nrr11111 += 1

                                                i12 += 1
                                            Loop
                                            i12 = 0
                                        End If
                                    End If
                                Else
                                    If Not b6 Then
                                        Do
                                            i12 += 1
                                            i12 = InStr(i12, s10, s1)
                                            i12 -= 1
                                            If i12 < 0 Then Exit Do
                                            If i0 - i12 > 23 Then
                                                If i10 < 24 Then
                                                    s4 = s10.Substring(i12, 24)
                                                Else
                                                    s4 = s10.Substring(i12, i10)
                                                End If
                                                Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                If iv1 > 0 Then
                                                    s4 = s4.Substring(0, iv1)
                                                End If
                                                Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                ListView1.Items.Add(lvi1)
                                            Else
                                                s4 = s10.Substring(i12, i0 - i12)
                                                Dim iv1 As Integer = s4.IndexOf(vbLf)
                                                If iv1 > 0 Then
                                                    s4 = s4.Substring(0, iv1)
                                                End If
                                                Dim s2 As String = s6 + "," + s3 + "," + s11 + "," + i12.ToString
                                                lvi1 = New ListViewItem(New String() {s9, s7, s8, s2, s4}, -1)
                                                ListView1.Items.Add(lvi1)
                                            End If

                                            nrr11111 += 1

                                            i12 += 1
                                        Loop
                                        i12 = 0
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If

            Next

            rt2.Dispose()
            ' nF now holds the sum of the counters of every pass that ran to its end.
            nF += nrr11111

        End If

        ' The elapsed TimeSpan text is cut to its first 12 characters, so "00:00:01.2345678" is
        ' shown as "00:00:01.234". When there is no fractional part, the shorter text "00:00:01"
        ' is shown in full.
        StatusBarPanel1.Text = " It Found - " & nF & "   " + Mid(DateTime.Now.Subtract(zzfrm7Searchindb_Find_Click).ToString, 1, 12)

    End Sub

End Class
