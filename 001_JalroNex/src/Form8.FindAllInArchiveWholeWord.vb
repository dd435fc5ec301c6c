' Runs a case-insensitive whole-word search for the ComboBox1 text, adds one ListView1 row per
' hit, then shows the hit count and elapsed time in the status bar. Flags bf5, bf11, bf12 and bf13
' each enable a separate section. bf5 matches names from il1, from il2 or il22, and from il3 or
' il33. The other three follow integer keys from il1, or from the LVE1/LVE2 selection, down to the
' text records in sl. All sections share one scan loop, the position j and the running total nF,
' and each row's column 3 holds the comma-joined keys and offset of its hit.
Imports JalroNex.Vhod

Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sections run in the fixed order bf5, bf11, bf12, bf13 and append to ListView1 without
    ''' clearing it, so rows keep that order. Any section that finds its source list empty leaves
    ''' the sub at once, which skips every later section and the status bar text.
    ''' </summary>
    Private Sub FnA3()

        ' The start time is taken before any work, so the elapsed span printed at the end covers
        ' every enabled section.
        Dim t As Date = Date.Now

        ' These hold the current items of il1, il2, il22, il3 and il33, each cast to imin. Which
        ' fields are read (name22, znach22, znach44, znach55) depends on the level of the list.
        Dim el1, el2, el22, el3, el33 As imin
        el1 = Nothing
        el2 = Nothing
        el3 = Nothing
        el22 = Nothing
        el33 = Nothing
        ' Holds the current sl record cast to Clsl. Its kl55 is compared with an il3/il33 znach55,
        ' and its tt55 is the text that gets searched.
        Dim eln As Clsl = Nothing

        ' nF is a shared field. It is cleared here and each section adds its own local count, so
        ' the final figure is the total over all enabled sections.
        nF = 0
        Dim i, j, n, strt, nmrst As Integer
        Dim lvi As ListViewItem
        Dim stri, stra, strta1 As String
        Dim stre As String = ""
        Dim strb As String = ""
        Dim stx As String = ComboBox1.Text
        ' n is the length of the search term. It places the following-character test at j + n and
        ' limits the snippet width later. nsz receives the same value for use outside this sub.
        n = stx.Length
        nsz = n
        ' These are filled from RadioButton2 and RadioButton3 inside each text section. A True
        ' first flag skips RTF records, and a True second flag skips plain-text records.
        Dim RBTextFilter1, RBTextFilter2 As Boolean

        ' Name search: the term is compared only against display names, never against sl text, and
        ' each list is walked in index order.
        If bf5 Then
            Dim k As Integer
            Dim cnt1, cnt2, cnt22, cnt3, cnt33 As Integer
            Dim verupdf As String

            ' Top level: the text searched is the row caption in frm8.LVE1, while the keys come
            ' from il1.
            If CheckBox6.Checked = True Then
                nmrst = il1.Count
                ' An empty il1 leaves the sub immediately, so no later section runs and the status
                ' bar is not updated.
                If nmrst = 0 Then Exit Sub
                ' The upper bound is Count - 1 because both il1 and LVE1.Items are zero-based.
                nmrst = nmrst - 1
                For k = 0 To nmrst
                    ' Row k of LVE1 is paired with item k of il1, so the two must hold the same
                    ' entries in the same order. Otherwise the key written for a hit belongs to a
                    ' different entry.
                    stra = frm8.LVE1.Items(k).Text
                    strt = stra.Length
                    ' Scan loop: j holds the 0-based start of the last hit, is turned into a
                    ' 1-based InStr start one past it, and is turned back to 0-based after the
                    ' call. Trace for stra "cat cat" and stx "cat": j 0 to InStr(1) = 1, so j 0 is
                    ' a hit. j then moves to InStr(2) = 5, so j 4 is a hit. Next InStr(6) = 0
                    ' gives j -1 and the loop ends.
                    Do
                        j += 1
                        ' CompareMethod.Text makes the match case-insensitive, so "Cat" matches
                        ' "cat". InStr returns a 1-based position, or 0 when no further match
                        ' exists, including when the start lies past the end of stra.
                        j = InStr(j, stra, stx, CompareMethod.Text)
                        j -= 1
                        ' j is -1 only when InStr found nothing, and that is the loop's only exit.
                        If j < 0 Then Exit Do
                        ' A hit at index 0 has no preceding character, so stre stays empty and
                        ' that side counts as a word boundary.
                        If j > 0 Then
                            i = j - 1
                            stre = stra.Substring(i, 1)
                        End If
                        ' The following character exists only while j + n is inside the string.
                        ' For a hit that ends at the last character, strb stays empty.
                        If strt > j + n Then
                            i = j + n
                            strb = stra.Substring(i, 1)
                        End If
                        ' Whole-word test: both neighbours must be something other than a letter
                        ' or digit. The one-character strings are converted to Char, and an empty
                        ' one yields a null character, which passes. With stx "cat", "cat." and
                        ' "(cat)" qualify, while "cats" and "bobcat" do not. An underscore is not
                        ' a letter or digit, so "cat_1" qualifies.
                        If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                            '-------- add item --------
                            el1 = DirectCast(il1.Item(k), imin)
                            ' The key string has the shape level1,level2,level3,offset. Names from
                            ' il1 have no lower levels, so the middle two parts are 0. For
                            ' example, znach22 7 and a hit at offset 4 give "7,0,0,4".
                            verupdf = (el1.znach22).ToString & ",0,0," & j.ToString
                            ' The matched name goes in column 0, the column used for il1-level
                            ' names. Column 4 stays empty because name hits carry no snippet.
                            lvi = New ListViewItem(New String() {stra, "", "", verupdf, ""})
                            ListView1.Items.Add(lvi)
                            cnt1 += 1
                            '-------- add item --------
                        End If
                        ' Neighbours are cleared after every candidate so stale values cannot leak
                        ' into the next one, for example into a later hit that ends at the
                        ' string's last character.
                        stre = ""
                        strb = ""
                        ' Together with the increment at the top of the loop, the next search
                        ' starts one character after this hit's first character, so overlapping
                        ' hits are found too. stx "aa" in "aaa" yields offsets 0 and 1 before the
                        ' whole-word test.
                        j += 1
                    Loop While 1
                    ' j is shared by every scan in the sub and is -1 after the exit. Resetting it
                    ' to 0 makes the next scan start at InStr position 1, whereas position 0 would
                    ' make InStr throw.
                    j = 0
                Next
                ' cnt1 counts only hits that passed the whole-word test.
                nF = nF + cnt1
            End If

            ' Second level: il2 names are scanned when CheckBox7 is ticked. CheckBox8 and il22 are
            ' considered only when it is not, so at most one of the two lists is searched.
            If CheckBox7.CheckState = CheckState.Checked Then
                nmrst = il2.Count
                ' As with il1, an empty il2 ends the whole sub.
                If nmrst = 0 Then Exit Sub
                nmrst = nmrst - 1
                For k = 0 To nmrst
                    el2 = DirectCast(il2.Item(k), imin)
                    ' Here the text comes straight from the il2 item rather than from a list view
                    ' row.
                    stra = el2.name22
                    strt = stra.Length
                    Do
                        j += 1
                        j = InStr(j, stra, stx, CompareMethod.Text)
                        j -= 1
                        If j < 0 Then Exit Do
                        If j > 0 Then
                            i = j - 1
                            stre = stra.Substring(i, 1)
                        End If
                        If strt > j + n Then
                            i = j + n
                            strb = stra.Substring(i, 1)
                        End If
                        If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                            '-------- add item --------
                            el2 = DirectCast(il2.Item(k), imin)
                            ' The key adds the item's znach44 as the second part. For example,
                            ' znach22 7, znach44 12 and a hit at 0 give "7,12,0,0".
                            verupdf = (el2.znach22).ToString & "," & (el2.znach44).ToString & ",0," & j.ToString
                            ' Second-level names go in column 1.
                            lvi = New ListViewItem(New String() {"", stra, "", verupdf, ""})
                            ListView1.Items.Add(lvi)
                            cnt2 += 1
                            '-------- add item --------
                        End If
                        stre = ""
                        strb = ""
                        j += 1
                    Loop While 1
                    j = 0
                Next
                nF = nF + cnt2
            Else
                ' Fallback when CheckBox7 is clear: scans the LVE2 captions, with keys taken from
                ' il22.
                If CheckBox8.Checked = True Then
                    nmrst = il22.Count
                    If nmrst = 0 Then Exit Sub
                    nmrst = nmrst - 1
                    For k = 0 To nmrst
                        ' Row k of frm8.LVE2 must correspond to item k of il22, as with LVE1 and
                        ' il1. The loop count comes from il22.Count, not from the list view.
                        stra = frm8.LVE2.Items(k).Text
                        strt = stra.Length
                        Do
                            j += 1
                            j = InStr(j, stra, stx, CompareMethod.Text)
                            j -= 1
                            If j < 0 Then Exit Do
                            If j > 0 Then
                                i = j - 1
                                stre = stra.Substring(i, 1)
                            End If
                            If strt > j + n Then
                                i = j + n
                                strb = stra.Substring(i, 1)
                            End If
                            If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                '-------- add item --------
                                el22 = DirectCast(il22.Item(k), imin)
                                ' Same two-key format as the il2 branch, taken from the il22 item.
                                verupdf = (el22.znach22).ToString & "," & (el22.znach44).ToString & ",0," & j.ToString
                                lvi = New ListViewItem(New String() {"", stra, "", verupdf, ""})
                                ListView1.Items.Add(lvi)
                                cnt22 += 1
                                '-------- add item --------
                            End If
                            stre = ""
                            strb = ""
                            j += 1
                        Loop While 1
                        j = 0
                    Next
                    nF = nF + cnt22
                End If
            End If

            ' Third level: il3 is scanned when CheckBox9 is ticked, otherwise il33 when CheckBox10
            ' is.
            If CheckBox9.CheckState = CheckState.Checked Then
                nmrst = il3.Count
                If nmrst = 0 Then Exit Sub
                nmrst = nmrst - 1
                For k = 0 To nmrst
                    el3 = DirectCast(il3.Item(k), imin)
                    stri = el3.name22
                    ' Trailing ChrW(127) characters are removed before searching. They therefore
                    ' cannot act as the following neighbour of a hit and do not appear in the
                    ' displayed name.
                    stra = stri.TrimEnd(ChrW(127))
                    strt = stra.Length
                    Do
                        j += 1
                        j = InStr(j, stra, stx, CompareMethod.Text)
                        j -= 1
                        If j < 0 Then Exit Do
                        If j > 0 Then
                            i = j - 1
                            stre = stra.Substring(i, 1)
                        End If
                        If strt > j + n Then
                            i = j + n
                            strb = stra.Substring(i, 1)
                        End If
                        If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                            '-------- add item --------
                            el3 = DirectCast(il3.Item(k), imin)
                            ' Full key with all three levels. For example, keys 7, 12 and 30 with
                            ' offset 2 give "7,12,30,2".
                            verupdf = (el3.znach22).ToString & "," & (el3.znach44).ToString & "," & (el3.znach55).ToString & "," & j.ToString
                            ' Third-level names go in column 2.
                            lvi = New ListViewItem(New String() {"", "", stra, verupdf, ""})
                            ListView1.Items.Add(lvi)
                            cnt3 += 1
                            '-------- add item --------
                        End If
                        stre = ""
                        strb = ""
                        j += 1
                    Loop While 1
                    j = 0
                Next
                nF = nF + cnt3
            Else
                ' il33 is reached only when CheckBox9 is clear, and its items supply the same
                ' three keys as il3.
                If CheckBox10.Checked = True Then
                    nmrst = il33.Count
                    If nmrst = 0 Then Exit Sub
                    nmrst = nmrst - 1
                    For k = 0 To nmrst
                        el33 = DirectCast(il33.Item(k), imin)
                        stri = el33.name22
                        ' Same trailing ChrW(127) removal as for il3, so offsets and names are
                        ' measured on the trimmed text.
                        stra = stri.TrimEnd(ChrW(127))
                        strt = stra.Length
                        Do
                            j += 1
                            j = InStr(j, stra, stx, CompareMethod.Text)
                            j -= 1
                            If j < 0 Then Exit Do
                            If j > 0 Then
                                i = j - 1
                                stre = stra.Substring(i, 1)
                            End If
                            If strt > j + n Then
                                i = j + n
                                strb = stra.Substring(i, 1)
                            End If
                            If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                '-------- add item --------
                                el33 = DirectCast(il33.Item(k), imin)
                                ' The key is built exactly as in the il3 branch, so a consumer
                                ' cannot tell from column 3 which of the two lists produced the
                                ' row.
                                verupdf = (el33.znach22).ToString & "," & (el33.znach44).ToString & "," & (el33.znach55).ToString & "," & j.ToString
                                lvi = New ListViewItem(New String() {"", "", stra, verupdf, ""})
                                ListView1.Items.Add(lvi)
                                cnt33 += 1
                                '-------- add item --------
                            End If
                            stre = ""
                            strb = ""
                            j += 1
                        Loop While 1
                        j = 0
                    Next
                    nF = nF + cnt33
                End If
            End If
        End If

        ' Full text search: for every il1 item, the section follows matching keys from il1.znach22
        ' to il2.znach22, from il2.znach44 to il3.znach44, and from il3.znach55 to sl.kl55. It
        ' then scans the text of each sl record reached. A record reached through several chains
        ' is scanned once per chain.
        If bf11 Then
            Dim lV1, lVn1, lVd3 As Integer
            Dim n1, n2, n3, n44 As Integer
            Dim suba1, suba2, subipp As Integer
            Dim verupd1, verupd2, verupdq, verupdm1 As String
            Dim nm1, strt2, strta3, strb1 As String
            Dim subamsg As Integer
            Dim rtb As RichTextBox

            ' sl holds the records whose tt55 text is searched; with none, the sub ends here.
            nmrst = sl.Count
            If nmrst = 0 Then Exit Sub
            ' One hidden RichTextBox is reused to turn every RTF record into plain text and is
            ' disposed after the loops finish.
            rtb = New RichTextBox
            ' The radio buttons are read once per section, so changing them mid-search does not
            ' affect this section.
            RBTextFilter1 = RadioButton2.Checked
            RBTextFilter2 = RadioButton3.Checked

            ' These are the upper bounds for the nested loops. An empty list gives -1, so its For
            ' loop runs zero times.
            lVn1 = il1.Count - 1
            lV1 = il2.Count - 1
            lVd3 = il3.Count - 1
            ' Converted to the last index of sl for the innermost loop.
            nmrst = nmrst - 1

            For n1 = 0 To lVn1
                ' Lets the form process pending messages once per il1 item, so the window stays
                ' responsive during the nested scan.
                Application.DoEvents()
                ' If the form was hidden meanwhile, the search stops at once. Rows already added
                ' stay, but this section's count is not added to nF and the status bar is not
                ' updated.
                If Me.Visible = False Then Me.Hide() : Exit Sub
                el1 = DirectCast(il1.Item(n1), imin)
                nm1 = el1.name22
                ' suba1 is the key that selects the matching il2 items, and verupd1 is its text
                ' form for column 3.
                suba1 = el1.znach22
                verupd1 = (suba1).ToString
                For n2 = 0 To lV1
                    el2 = DirectCast(il2.Item(n2), imin)
                    ' Only il2 items whose znach22 equals the il1 key belong under this il1 item.
                    ' Every il2 item is checked, so the work grows with the product of the list
                    ' sizes.
                    If el2.znach22 = suba1 Then
                        strt2 = el2.name22
                        ' The il2 item's znach44 links on to il3 through il3.znach44.
                        suba2 = el2.znach44
                        verupd2 = (suba2).ToString
                        For n3 = 0 To lVd3
                            el3 = DirectCast(il3.Item(n3), imin)
                            If el3.znach44 = suba2 Then
                                stri = el3.name22
                                strta3 = stri.TrimEnd(ChrW(127))
                                ' The il3 item's znach55 is the key looked up in sl.kl55, and
                                ' verupdq is its text form.
                                subipp = el3.znach55
                                verupdq = (subipp).ToString
                                ' Every sl record is checked, not just the first match, so all
                                ' records sharing one kl55 are scanned.
                                For n44 = 0 To nmrst
                                    eln = DirectCast(sl.Item(n44), Clsl)
                                    If eln.kl55 = subipp Then
                                        stra = eln.tt55
                                        strt = stra.Length
                                        ' Empty text can hold no hit and is skipped.
                                        If strt > 0 Then
                                            ' The six-character prefix test needs at least six
                                            ' characters. Shorter texts go to the plain-text
                                            ' branch at the end.
                                            If strt >= 6 Then
                                                strb1 = stra.Substring(0, 6)
                                                ' Text starting exactly with {\rtf1 is treated as
                                                ' RTF. The comparison is case-sensitive and allows
                                                ' no leading spaces.
                                                If strb1.Equals("{\rtf1") Then ' rtf
                                                    ' A set RBTextFilter1 (RadioButton2) skips RTF
                                                    ' records entirely.
                                                    If RBTextFilter1 = False Then
                                                        ' Assigning Rtf parses the markup, and Text returns
                                                        ' only the visible characters. The term is therefore
                                                        ' searched, and offset and snippet are measured, in
                                                        ' the plain text rather than the raw markup.
                                                        rtb.Rtf = stra
                                                        stra = rtb.Text
                                                        ' The length must come from the converted text. The
                                                        ' longer raw length would let the
                                                        ' following-character test index past the end of the
                                                        ' plain text.
                                                        strt = stra.Length
                                                        ' Same scan loop as in the name search, applied to
                                                        ' the converted text.
                                                        Do
                                                            j += 1
                                                            j = InStr(j, stra, stx, CompareMethod.Text)
                                                            j -= 1
                                                            If j < 0 Then Exit Do
                                                            If j > 0 Then
                                                                i = j - 1
                                                                stre = stra.Substring(i, 1)
                                                            End If
                                                            If strt > j + n Then
                                                                i = j + n
                                                                strb = stra.Substring(i, 1)
                                                            End If
                                                            If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                                '-------- add item --------
                                                                If strt - j > 23 Then
                                                                    If n < 24 Then
                                                                        strta1 = stra.Substring(j, 24)
                                                                    Else
                                                                        strta1 = stra.Substring(j, n)
                                                                    End If
                                                                    ' The snippet is cut before its first line feed, so
                                                                    ' column 4 shows a single line. Because i must be
                                                                    ' above 0, it stays whole when it has no line feed
                                                                    ' (-1) or starts with one (0).
                                                                    i = strta1.IndexOf(vbLf)
                                                                    If i > 0 Then
                                                                        strta1 = strta1.Substring(0, i)
                                                                    End If
                                                                    ' Column 3 key: il1 znach22, il2 znach44, il3
                                                                    ' znach55 and the hit's offset in the converted
                                                                    ' text, for example "7,12,30,145".
                                                                    verupdm1 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                    ' Columns 0 to 2 carry the names of the three levels
                                                                    ' on the path to this record, and column 4 carries
                                                                    ' the snippet.
                                                                    lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm1, strta1})
                                                                    ListView1.Items.Add(lvi)
                                                                Else
                                                                    ' Fewer than 24 characters remain, so the snippet
                                                                    ' runs to the end. For example, strt 30 and j 20
                                                                    ' give Substring(20, 10).
                                                                    strta1 = stra.Substring(j, strt - j)
                                                                    i = strta1.IndexOf(vbLf)
                                                                    If i > 0 Then
                                                                        strta1 = strta1.Substring(0, i)
                                                                    End If
                                                                    verupdm1 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                    lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm1, strta1})
                                                                    ListView1.Items.Add(lvi)
                                                                End If
                                                                '-------- add item --------
                                                                subamsg = subamsg + 1
                                                            End If
                                                            stre = ""
                                                            strb = ""
                                                            j += 1
                                                        Loop While 1
                                                        j = 0
                                                    End If
                                                Else    'plaintext
                                                    ' Text of six or more characters that does not start
                                                    ' with {\rtf1 is searched as it is. A set
                                                    ' RBTextFilter2 (RadioButton3) skips it.
                                                    If RBTextFilter2 = False Then
                                                        ' Offsets here are positions in the raw tt55 string,
                                                        ' because no conversion takes place.
                                                        Do
                                                            j += 1
                                                            j = InStr(j, stra, stx, CompareMethod.Text)
                                                            j -= 1
                                                            If j < 0 Then Exit Do
                                                            If j > 0 Then
                                                                i = j - 1
                                                                stre = stra.Substring(i, 1)
                                                            End If
                                                            If strt > j + n Then
                                                                i = j + n
                                                                strb = stra.Substring(i, 1)
                                                            End If
                                                            If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                                '-------- add item --------
                                                                If strt - j > 23 Then
                                                                    If n < 24 Then
                                                                        strta1 = stra.Substring(j, 24)
                                                                    Else
                                                                        strta1 = stra.Substring(j, n)
                                                                    End If
                                                                    i = strta1.IndexOf(vbLf)
                                                                    If i > 0 Then
                                                                        strta1 = strta1.Substring(0, i)
                                                                    End If
                                                                    verupdm1 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                    lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm1, strta1})
                                                                    ListView1.Items.Add(lvi)
                                                                Else
                                                                    strta1 = stra.Substring(j, strt - j)
                                                                    i = strta1.IndexOf(vbLf)
                                                                    If i > 0 Then
                                                                        strta1 = strta1.Substring(0, i)
                                                                    End If
                                                                    verupdm1 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                    lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm1, strta1})
                                                                    ListView1.Items.Add(lvi)
                                                                End If
                                                                '-------- add item --------
                                                                subamsg = subamsg + 1
                                                            End If
                                                            stre = ""
                                                            strb = ""
                                                            j += 1
                                                        Loop While 1
                                                        j = 0
                                                    End If
                                                End If
                                            Else    'plaintext
                                                ' Texts of one to five characters cannot carry the
                                                ' RTF prefix, so they are always treated as plain
                                                ' text, subject only to RBTextFilter2.
                                                If RBTextFilter2 = False Then
                                                    Do
                                                        j += 1
                                                        j = InStr(j, stra, stx, CompareMethod.Text)
                                                        j -= 1
                                                        If j < 0 Then Exit Do
                                                        If j > 0 Then
                                                            i = j - 1
                                                            stre = stra.Substring(i, 1)
                                                        End If
                                                        If strt > j + n Then
                                                            i = j + n
                                                            strb = stra.Substring(i, 1)
                                                        End If
                                                        If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                            '-------- add item --------
                                                            If strt - j > 23 Then
                                                                If n < 24 Then
                                                                    strta1 = stra.Substring(j, 24)
                                                                Else
                                                                    strta1 = stra.Substring(j, n)
                                                                End If
                                                                i = strta1.IndexOf(vbLf)
                                                                If i > 0 Then
                                                                    strta1 = strta1.Substring(0, i)
                                                                End If
                                                                verupdm1 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm1, strta1})
                                                                ListView1.Items.Add(lvi)
                                                            Else
                                                                strta1 = stra.Substring(j, strt - j)
                                                                i = strta1.IndexOf(vbLf)
                                                                If i > 0 Then
                                                                    strta1 = strta1.Substring(0, i)
                                                                End If
                                                                verupdm1 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm1, strta1})
                                                                ListView1.Items.Add(lvi)
                                                            End If
                                                            '-------- add item --------
                                                            subamsg = subamsg + 1
                                                        End If
                                                        stre = ""
                                                        strb = ""
                                                        j += 1
                                                    Loop While 1
                                                    j = 0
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
            ' Frees the RichTextBox once all il1 items have been processed.
            rtb.Dispose()
            ' subamsg counts the hits from every record visited in this section.
            nF = nF + subamsg
        End If

        ' Text search limited to the il1 entry selected in frm8.LVE1. It walks il22 instead of
        ' il2, then il3 and sl, with the same RTF/plain-text handling and row layout as the bf11
        ' section.
        If bf12 Then
            Dim lV1, lVd3 As Integer
            Dim n1, n3, n44 As Integer
            Dim suba1, suba2, subipp As Integer
            Dim verupd1, verupd2, verupdq, verupdm2 As String
            Dim nm1, strt2, strta3, strb1 As String
            Dim cpsub As Integer
            Dim rtb2 As RichTextBox

            nmrst = sl.Count
            If nmrst = 0 Then Exit Sub
            rtb2 = New RichTextBox
            RBTextFilter1 = RadioButton2.Checked
            RBTextFilter2 = RadioButton3.Checked

            ' Requires at least one selected row in frm8.LVE1. Only the first selection is used,
            ' and its caption becomes column 0 of every row.
            nm1 = frm8.LVE1.SelectedItems(0).Text
            ' The selected row index is used directly as an il1 index, which relies on LVE1 rows
            ' following il1 order.
            el1 = DirectCast(il1.Item(frm8.LVE1.SelectedIndices(0)), imin)
            suba1 = el1.znach22
            verupd1 = (suba1).ToString
            ' il22, not il2, supplies the second level here, while the third level still comes
            ' from il3.
            lV1 = il22.Count - 1
            lVd3 = il3.Count - 1
            nmrst = nmrst - 1

            For n1 = 0 To lV1
                ' The responsiveness and visibility checks run once per il22 item in this section.
                Application.DoEvents()
                If Me.Visible = False Then Me.Hide() : Exit Sub
                el22 = DirectCast(il22.Item(n1), imin)
                ' Only il22 items whose znach22 equals the selected il1 key are followed.
                If el22.znach22 = suba1 Then
                    strt2 = el22.name22
                    suba2 = el22.znach44
                    verupd2 = (suba2).ToString
                    For n3 = 0 To lVd3
                        el3 = DirectCast(il3.Item(n3), imin)
                        If el3.znach44 = suba2 Then
                            stri = el3.name22
                            strta3 = stri.TrimEnd(ChrW(127))
                            subipp = el3.znach55
                            verupdq = (subipp).ToString
                            For n44 = 0 To nmrst
                                eln = DirectCast(sl.Item(n44), Clsl)
                                ' Each sl record whose kl55 matches this il3 item's znach55 is
                                ' searched, in sl order.
                                If eln.kl55 = subipp Then
                                    stra = eln.tt55
                                    strt = stra.Length
                                    If strt > 0 Then
                                        If strt >= 6 Then
                                            strb1 = stra.Substring(0, 6)
                                            ' Same RTF detection and conversion as in bf11, here
                                            ' using rtb2.
                                            If strb1.Equals("{\rtf1") Then ' rtf
                                                If RBTextFilter1 = False Then
                                                    rtb2.Rtf = stra
                                                    stra = rtb2.Text
                                                    strt = stra.Length
                                                    Do
                                                        j += 1
                                                        ' Offsets found here lie within rtb2.Text, the
                                                        ' converted plain text.
                                                        j = InStr(j, stra, stx, CompareMethod.Text)
                                                        j -= 1
                                                        If j < 0 Then Exit Do
                                                        If j > 0 Then
                                                            i = j - 1
                                                            stre = stra.Substring(i, 1)
                                                        End If
                                                        If strt > j + n Then
                                                            i = j + n
                                                            strb = stra.Substring(i, 1)
                                                        End If
                                                        If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                            '-------- add item --------
                                                            If strt - j > 23 Then
                                                                If n < 24 Then
                                                                    strta1 = stra.Substring(j, 24)
                                                                Else
                                                                    strta1 = stra.Substring(j, n)
                                                                End If
                                                                i = strta1.IndexOf(vbLf)
                                                                If i > 0 Then
                                                                    strta1 = strta1.Substring(0, i)
                                                                End If
                                                                ' The key string has the same shape as in bf11:
                                                                ' znach22, znach44, znach55 and offset.
                                                                verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                                ListView1.Items.Add(lvi)
                                                            Else
                                                                strta1 = stra.Substring(j, strt - j)
                                                                i = strta1.IndexOf(vbLf)
                                                                If i > 0 Then
                                                                    strta1 = strta1.Substring(0, i)
                                                                End If
                                                                verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                                ListView1.Items.Add(lvi)
                                                            End If
                                                            '-------- add item --------
                                                            cpsub = cpsub + 1
                                                        End If
                                                        stre = ""
                                                        strb = ""
                                                        j += 1
                                                    Loop While 1
                                                    j = 0
                                                End If
                                            Else    'plaintext
                                                ' Plain-text records of six or more characters are
                                                ' scanned directly unless RBTextFilter2 is set.
                                                If RBTextFilter2 = False Then
                                                    Do
                                                        j += 1
                                                        j = InStr(j, stra, stx, CompareMethod.Text)
                                                        j -= 1
                                                        If j < 0 Then Exit Do
                                                        If j > 0 Then
                                                            i = j - 1
                                                            stre = stra.Substring(i, 1)
                                                        End If
                                                        If strt > j + n Then
                                                            i = j + n
                                                            strb = stra.Substring(i, 1)
                                                        End If
                                                        If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                            '-------- add item --------
                                                            If strt - j > 23 Then
                                                                If n < 24 Then
                                                                    strta1 = stra.Substring(j, 24)
                                                                Else
                                                                    strta1 = stra.Substring(j, n)
                                                                End If
                                                                i = strta1.IndexOf(vbLf)
                                                                If i > 0 Then
                                                                    strta1 = strta1.Substring(0, i)
                                                                End If
                                                                verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                                ListView1.Items.Add(lvi)
                                                            Else
                                                                strta1 = stra.Substring(j, strt - j)
                                                                i = strta1.IndexOf(vbLf)
                                                                If i > 0 Then
                                                                    strta1 = strta1.Substring(0, i)
                                                                End If
                                                                verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                                lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                                ListView1.Items.Add(lvi)
                                                            End If
                                                            '-------- add item --------
                                                            cpsub = cpsub + 1
                                                        End If
                                                        stre = ""
                                                        strb = ""
                                                        j += 1
                                                    Loop While 1
                                                    j = 0
                                                End If
                                            End If
                                        Else    'plaintext
                                            ' Texts shorter than six characters take this branch
                                            ' regardless of their content.
                                            If RBTextFilter2 = False Then
                                                Do
                                                    j += 1
                                                    j = InStr(j, stra, stx, CompareMethod.Text)
                                                    j -= 1
                                                    If j < 0 Then Exit Do
                                                    If j > 0 Then
                                                        i = j - 1
                                                        stre = stra.Substring(i, 1)
                                                    End If
                                                    If strt > j + n Then
                                                        i = j + n
                                                        strb = stra.Substring(i, 1)
                                                    End If
                                                    If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                        '-------- add item --------
                                                        If strt - j > 23 Then
                                                            If n < 24 Then
                                                                strta1 = stra.Substring(j, 24)
                                                            Else
                                                                strta1 = stra.Substring(j, n)
                                                            End If
                                                            i = strta1.IndexOf(vbLf)
                                                            If i > 0 Then
                                                                strta1 = strta1.Substring(0, i)
                                                            End If
                                                            verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                            lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                            ListView1.Items.Add(lvi)
                                                        Else
                                                            strta1 = stra.Substring(j, strt - j)
                                                            i = strta1.IndexOf(vbLf)
                                                            If i > 0 Then
                                                                strta1 = strta1.Substring(0, i)
                                                            End If
                                                            verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                            lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                            ListView1.Items.Add(lvi)
                                                        End If
                                                        '-------- add item --------
                                                        cpsub = cpsub + 1
                                                    End If
                                                    stre = ""
                                                    strb = ""
                                                    j += 1
                                                Loop While 1
                                                j = 0
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            ' Releases rtb2 before this section's count is added to the total.
            rtb2.Dispose()
            nF = nF + cpsub
        End If

        ' Text search limited to the LVE2 selection. Only il33 items whose znach44 equals the
        ' selected il22 entry's znach44 are followed to sl, so this section matches keys at two
        ' levels instead of three.
        If bf13 Then
            Dim lVd3 As Integer
            Dim n3, n44 As Integer
            Dim suba2, subipp As Integer
            Dim verupd1, verupd2, verupdq, verupdm2 As String
            Dim nm1, strt2, strta3, strb2 As String
            Dim cpsub As Integer
            Dim rtb3 As RichTextBox

            nmrst = sl.Count
            If nmrst = 0 Then Exit Sub
            rtb3 = New RichTextBox
            RBTextFilter1 = RadioButton2.Checked
            RBTextFilter2 = RadioButton3.Checked

            ' Both LVE1 and LVE2 need a selected row. Their captions fill columns 0 and 1
            ' unchanged for every hit.
            nm1 = frm8.LVE1.SelectedItems(0).Text
            strt2 = frm8.LVE2.SelectedItems(0).Text
            ' The selected LVE2 index is used as an il22 index, so LVE2 rows must follow il22
            ' order.
            el22 = DirectCast(il22.Item(frm8.LVE2.SelectedIndices(0)), imin)
            ' The first key part comes from the il22 item's znach22, and no il1 item is read in
            ' this section.
            verupd1 = (el22.znach22).ToString
            suba2 = el22.znach44
            verupd2 = (suba2).ToString
            ' il33 replaces il3 as the third level in this section.
            lVd3 = il33.Count - 1
            nmrst = nmrst - 1

            For n3 = 0 To lVd3
                ' The outer loop runs over il33 directly, with the responsiveness and visibility
                ' checks once per item.
                Application.DoEvents()
                If Me.Visible = False Then Me.Hide() : Exit Sub
                el33 = DirectCast(il33.Item(n3), imin)
                If el33.znach44 = suba2 Then
                    stri = el33.name22
                    strta3 = stri.TrimEnd(ChrW(127))
                    subipp = el33.znach55
                    verupdq = (subipp).ToString
                    For n44 = 0 To nmrst
                        eln = DirectCast(sl.Item(n44), Clsl)
                        If eln.kl55 = subipp Then
                            stra = eln.tt55
                            strt = stra.Length
                            If strt > 0 Then
                                If strt >= 6 Then
                                    strb2 = stra.Substring(0, 6)
                                    ' RTF records are converted with rtb3 before scanning, unless
                                    ' RBTextFilter1 is set.
                                    If strb2.Equals("{\rtf1") Then ' rtf
                                        If RBTextFilter1 = False Then
                                            rtb3.Rtf = stra
                                            stra = rtb3.Text
                                            strt = stra.Length
                                            Do
                                                j += 1
                                                j = InStr(j, stra, stx, CompareMethod.Text)
                                                j -= 1
                                                If j < 0 Then Exit Do
                                                If j > 0 Then
                                                    i = j - 1
                                                    stre = stra.Substring(i, 1)
                                                End If
                                                If strt > j + n Then
                                                    i = j + n
                                                    strb = stra.Substring(i, 1)
                                                End If
                                                If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                    '-------- add item --------
                                                    If strt - j > 23 Then
                                                        If n < 24 Then
                                                            strta1 = stra.Substring(j, 24)
                                                        Else
                                                            strta1 = stra.Substring(j, n)
                                                        End If
                                                        i = strta1.IndexOf(vbLf)
                                                        If i > 0 Then
                                                            strta1 = strta1.Substring(0, i)
                                                        End If
                                                        ' Key parts 1 and 2 are the same for every row of
                                                        ' this section; only the znach55 part and the offset
                                                        ' vary.
                                                        verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                        lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                        ListView1.Items.Add(lvi)
                                                    Else
                                                        strta1 = stra.Substring(j, strt - j)
                                                        i = strta1.IndexOf(vbLf)
                                                        If i > 0 Then
                                                            strta1 = strta1.Substring(0, i)
                                                        End If
                                                        verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                        lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                        ListView1.Items.Add(lvi)
                                                    End If
                                                    '-------- add item --------
                                                    cpsub = cpsub + 1
                                                End If
                                                stre = ""
                                                strb = ""
                                                j += 1
                                            Loop While 1
                                            j = 0
                                        End If
                                    Else    'plaintext
                                        ' Plain text of six or more characters is searched raw
                                        ' unless RBTextFilter2 is set.
                                        If RBTextFilter2 = False Then
                                            Do
                                                j += 1
                                                j = InStr(j, stra, stx, CompareMethod.Text)
                                                j -= 1
                                                If j < 0 Then Exit Do
                                                If j > 0 Then
                                                    i = j - 1
                                                    stre = stra.Substring(i, 1)
                                                End If
                                                If strt > j + n Then
                                                    i = j + n
                                                    strb = stra.Substring(i, 1)
                                                End If
                                                If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                    '-------- add item --------
                                                    If strt - j > 23 Then
                                                        If n < 24 Then
                                                            strta1 = stra.Substring(j, 24)
                                                        Else
                                                            strta1 = stra.Substring(j, n)
                                                        End If
                                                        i = strta1.IndexOf(vbLf)
                                                        If i > 0 Then
                                                            strta1 = strta1.Substring(0, i)
                                                        End If
                                                        verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                        lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                        ListView1.Items.Add(lvi)
                                                    Else
                                                        strta1 = stra.Substring(j, strt - j)
                                                        i = strta1.IndexOf(vbLf)
                                                        If i > 0 Then
                                                            strta1 = strta1.Substring(0, i)
                                                        End If
                                                        verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                        lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                        ListView1.Items.Add(lvi)
                                                    End If
                                                    '-------- add item --------
                                                    cpsub = cpsub + 1
                                                End If
                                                stre = ""
                                                strb = ""
                                                j += 1
                                            Loop While 1
                                            j = 0
                                        End If
                                    End If
                                Else    'plaintext
                                    ' One- to five-character texts are searched raw, subject to
                                    ' RBTextFilter2.
                                    If RBTextFilter2 = False Then
                                        Do
                                            j += 1
                                            j = InStr(j, stra, stx, CompareMethod.Text)
                                            j -= 1
                                            If j < 0 Then Exit Do
                                            If j > 0 Then
                                                i = j - 1
                                                stre = stra.Substring(i, 1)
                                            End If
                                            If strt > j + n Then
                                                i = j + n
                                                strb = stra.Substring(i, 1)
                                            End If
                                            If Not Char.IsLetterOrDigit(stre) AndAlso Not Char.IsLetterOrDigit(strb) Then
                                                '-------- add item --------
                                                If strt - j > 23 Then
                                                    If n < 24 Then
                                                        strta1 = stra.Substring(j, 24)
                                                    Else
                                                        strta1 = stra.Substring(j, n)
                                                    End If
                                                    i = strta1.IndexOf(vbLf)
                                                    If i > 0 Then
                                                        strta1 = strta1.Substring(0, i)
                                                    End If
                                                    verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                    lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                    ListView1.Items.Add(lvi)
                                                Else
                                                    strta1 = stra.Substring(j, strt - j)
                                                    i = strta1.IndexOf(vbLf)
                                                    If i > 0 Then
                                                        strta1 = strta1.Substring(0, i)
                                                    End If
                                                    verupdm2 = verupd1 & "," & verupd2 & "," & verupdq & "," & j.ToString
                                                    lvi = New ListViewItem(New String() {nm1, strt2, strta3, verupdm2, strta1})
                                                    ListView1.Items.Add(lvi)
                                                End If
                                                '-------- add item --------
                                                cpsub = cpsub + 1
                                            End If
                                            stre = ""
                                            strb = ""
                                            j += 1
                                        Loop While 1
                                        j = 0
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            ' rtb3 is released after the loop, and cpsub is added to the total.
            rtb3.Dispose()
            nF = nF + cpsub
        End If

        ' Elapsed time is the TimeSpan text cut to its first 12 characters, so 1.2345678 seconds
        ' shows as 00:00:01.234. nF is the sum of all enabled sections' hit counts.
        StatusBarPanel1.Text = " It Found - " & nF & "   " & Mid((Date.Now - t).ToString, 1, 12)
    End Sub

End Class
