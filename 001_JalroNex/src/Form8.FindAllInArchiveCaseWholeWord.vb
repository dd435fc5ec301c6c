' Runs a case-sensitive, whole-word search for the text in ComboBox1 and adds one ListView1 row
' per hit. Each row carries the names it was found under, a comma-separated key of record numbers
' ending with the hit's character offset, and for text hits a short snippet. The form flags pick
' the sections: bf5 searches the names themselves, while bf11, bf12 and bf13 follow il1 → il2/il22
' → il3/il33 → sl by matching znach22, znach44 and znach55 against kl55, and search the sl texts.
' bf12 and bf13 start from the rows selected in frm8's LVE1 and LVE2. Every section runs the same
' scan loop and adds its hit count to nF, and the status bar then shows the total and the elapsed
' time.
Imports JalroNex.Vhod

Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sections run in a fixed order: bf5, then bf11, then bf12, then bf13. Any of them can return
    ''' early, and then the later sections and the status bar update are skipped. Rows are only
    ''' added and never cleared here, so ListView1 keeps whatever it held before the call.
    ''' </summary>
    Private Sub FnA1()

        ' Start time, read once; the status bar line at the end subtracts it from the current
        ' time.
        Dim t As DateTime = DateTime.Now
        ' Each of these holds the current record from one of the il lists while its fields are
        ' read. p7 holds the current sl record.
        Dim p1, p2, p3, p4, p5 As imin
        Dim p7 As Clsl

        p1 = Nothing : p2 = Nothing : p3 = Nothing
        p4 = Nothing : p5 = Nothing : p7 = Nothing

        ' Running total of hits for this call. Each section adds its own counter to it once that
        ' section's loops are done.
        nF = 0


        Dim citem As ListViewItem
        Dim ind2 As Integer = 0
        ' pos is the offset the next IndexOf starts from. The scan loops only end when it falls
        ' back to 0, so it must be reset to 0 after each string.
        Dim pos As Integer = 0, col As Integer
        Dim poisk As String = ""

        ' Hold the single characters just before and just after the current hit. They stay empty
        ' when the hit touches the start or end of the string.
        Dim abc As String = "", abv As String = ""
        Dim lenmas, bukv1, bukv2, kol1, kol2, kol3, kol4 As Integer
        ' The search text is taken exactly as typed, so matching is case-sensitive and surrounding
        ' spaces count as part of it.
        Dim str As String = ComboBox1.Text
        Dim lenstr As Integer = str.Length

        ' The length is stored in the form field nsz as well as kept locally, where it is used to
        ' find the character after a hit.
        nsz = lenstr

        ' Name search: the chosen lists are searched by their display names rather than by the sl
        ' texts.
        If Me.bf5 = True Then
            Dim stro As String
            ' Searches the row texts of frm8's LVE1, using row i of LVE1 with item i of il1. The
            ' two must therefore have the same count and order, or the wrong key is attached or
            ' the index runs past the end.
            If CheckBox6.Checked = True Then
                lenmas = il1.Count
                ' An empty list returns from the whole method, so no later section runs and the
                ' status bar keeps its old text.
                If lenmas = 0 Then Return
                lenmas = lenmas - 1
                For bukv1 = 0 To lenmas
                    stro = DirectCast(frm8.LVE1, System.Windows.Forms.ListView).Items(bukv1).Text
                    col = stro.Length
                    Do
                        ' Finds the next occurrence at or after pos. IndexOf with a string uses
                        ' the current culture's comparison, which is case-sensitive. It returns -1
                        ' when nothing more is found.
                        pos = stro.IndexOf(str, pos)
                        If pos >= 0 Then
                            ' There is a character before the hit only when it does not start at
                            ' offset 0.
                            If pos > 0 Then
                                bukv2 = pos - 1
                                abc = stro.Substring(bukv2, 1)
                            End If
                            ' There is a character after the hit only when the hit ends before the
                            ' end of the string. Example: in "cat dog" (length 7), "cat" at 0 ends
                            ' at 3 and 7 > 3, so the neighbour is the space. "dog" at 4 ends at 7,
                            ' so no neighbour is read.
                            If col > (pos + lenstr) Then
                                bukv2 = pos + lenstr
                                abv = stro.Substring(bukv2, 1)
                            End If
                            ' Whole-word test: the hit counts only when neither neighbour is a
                            ' letter or digit. Example: searching "cat" in "cats" fails because of
                            ' the trailing "s". In "a cat." it passes, since the neighbours are a
                            ' space and a period.
                            If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then
                                p1 = il1.Item(bukv1)
                                ' Key for a name hit in il1 is "znach22,0,0,offset". The two zeros
                                ' fill the places that deeper levels use, so every key has four
                                ' comma-separated numbers.
                                poisk = p1.znach22.ToString + ",0,0," + pos.ToString
                                ' Five columns: il1 name, il2 name, il3 name, key, snippet. A name
                                ' hit puts the matched text in the column for its level and leaves
                                ' the snippet empty.
                                Dim cols(4) As String
                                cols(0) = stro
                                cols(1) = ""
                                cols(2) = ""
                                cols(3) = poisk
                                cols(4) = ""
                                citem = New ListViewItem(cols)
                                ListView1.Items.Add(citem)
                                ind2 = ind2 + 1
                            End If
                        End If
                        ' Neighbours are cleared after every attempt so the next hit cannot reuse
                        ' a character from the previous one.
                        abc = "" : abv = ""
                        ' Steps one past the hit start, so overlapping occurrences are also tried.
                        ' When IndexOf returned -1, this makes pos 0 and the loop condition ends
                        ' the scan.
                        pos = pos + 1
                    Loop While pos > 0
                    pos = 0
                Next
                ' ind2 counts only the LVE1 name hits. Here it is a counter; later sections reuse
                ' it as a scratch index.
                nF = nF + ind2

            End If

            ' Second level: CheckBox7 searches il2 names and takes priority. CheckBox8 is only
            ' consulted when CheckBox7 is not checked.
            If CheckBox7.CheckState = CheckState.Checked Then
                lenmas = il2.Count
                If lenmas = 0 Then Return
                lenmas = lenmas - 1
                For bukv1 = 0 To lenmas
                    p2 = il2.Item(bukv1)
                    ' The il2 name is searched as stored. The il3/il33 names below are trimmed
                    ' first.
                    stro = p2.name22
                    col = stro.Length
                    Do
                        pos = stro.IndexOf(str, pos)

                        If pos >= 0 Then
                            If pos > 0 Then
                                bukv2 = pos - 1
                                abc = stro.Substring(bukv2, 1)
                            End If

                            If col > (pos + lenstr) Then
                                bukv2 = pos + lenstr
                                abv = stro.Substring(bukv2, 1)
                            End If

                            If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then
                                p2 = il2.Item(bukv1)
                                Dim cols(4) As String
                                ' Key is "znach22,znach44,0,offset", built as a seven-part array
                                ' and joined. Example: znach22 3, znach44 17, hit at 5 gives
                                ' "3,17,0,5".
                                cols(0) = p2.znach22.ToString
                                cols(1) = ","
                                cols(2) = p2.znach44.ToString
                                cols(3) = ",0,"
                                cols(4) = pos.ToString
                                poisk = String.Concat(cols)

                                ' The same variable is re-dimensioned to the five display columns.
                                ' The matched name goes in column 1, the il2 level.
                                ReDim cols(4)
                                cols(0) = ""
                                cols(1) = stro
                                cols(2) = ""
                                cols(3) = poisk
                                cols(4) = ""
                                citem = New ListViewItem(cols)
                                ListView1.Items.Add(citem)
                                kol3 = kol3 + 1
                            End If
                        End If
                        abc = "" : abv = ""
                        pos = pos + 1
                    Loop While pos > 0
                    pos = 0
                Next
                nF = nF + kol3
            ElseIf CheckBox8.Checked = True Then
                lenmas = il22.Count
                If lenmas = 0 Then Return
                lenmas = lenmas - 1
                For bukv1 = 0 To lenmas
                    ' The text comes from the LVE2 row, but the key numbers come from the il22
                    ' item at the same index.
                    stro = DirectCast(frm8.LVE2, System.Windows.Forms.ListView).Items(bukv1).Text
                    col = stro.Length
                    Do
                        pos = stro.IndexOf(str, pos)

                        If pos >= 0 Then
                            If pos > 0 Then
                                bukv2 = pos - 1
                                abc = stro.Substring(bukv2, 1)
                            End If

                            If col > (pos + lenstr) Then
                                bukv2 = pos + lenstr
                                abv = stro.Substring(bukv2, 1)
                            End If

                            If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then
                                p3 = il22.Item(bukv1)
                                Dim cols(4) As String
                                cols(0) = p3.znach22.ToString
                                cols(1) = ","
                                cols(2) = p3.znach44.ToString
                                cols(3) = ",0,"
                                cols(4) = pos.ToString
                                poisk = String.Concat(cols)

                                ReDim cols(4)
                                cols(0) = ""
                                cols(1) = stro
                                cols(2) = ""
                                cols(3) = poisk
                                cols(4) = ""
                                citem = New ListViewItem(cols)
                                ListView1.Items.Add(citem)
                                kol4 = kol4 + 1
                            End If
                        End If
                        abc = "" : abv = ""
                        pos = pos + 1
                    Loop While pos > 0
                    pos = 0
                Next
                nF = nF + kol4

            End If

            ' Third level: CheckBox9 searches il3 names and takes priority. CheckBox10 searches
            ' il33 only when CheckBox9 is not checked.
            If Me.CheckBox9.CheckState = CheckState.Checked Then
                lenmas = il3.Count
                If lenmas = 0 Then Return
                lenmas = lenmas - 1
                For bukv1 = 0 To lenmas
                    p4 = il3.Item(bukv1)
                    ' Trailing Chr(&H7F) characters are removed before searching. Offsets and the
                    ' end-of-string neighbour check are therefore measured on the trimmed name.
                    stro = p4.name22.TrimEnd(Chr(&H7F))
                    col = stro.Length
                    Do
                        pos = stro.IndexOf(str, pos)

                        If pos >= 0 Then
                            If pos > 0 Then
                                bukv2 = pos - 1
                                abc = stro.Substring(bukv2, 1)
                            End If

                            If col > (pos + lenstr) Then
                                bukv2 = pos + lenstr
                                abv = stro.Substring(bukv2, 1)
                            End If

                            If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then
                                p4 = il3.Item(bukv1)
                                ' Third-level key uses all three record numbers:
                                ' "znach22,znach44,znach55,offset". Example: 3, 17 and 42 with a
                                ' hit at 0 give "3,17,42,0".
                                Dim cols(6) As String
                                cols(0) = p4.znach22.ToString
                                cols(1) = ","
                                cols(2) = p4.znach44.ToString
                                cols(3) = ","
                                cols(4) = p4.znach55.ToString
                                cols(5) = ","
                                cols(6) = pos.ToString
                                poisk = String.Concat(cols)

                                ' The matched name goes in column 2, the il3 level. The snippet
                                ' column stays empty.
                                ReDim cols(4)
                                cols(0) = ""
                                cols(1) = ""
                                cols(2) = stro
                                cols(3) = poisk
                                cols(4) = ""
                                citem = New ListViewItem(cols)
                                ListView1.Items.Add(citem)
                                kol2 = kol2 + 1
                            End If

                        End If
                        abc = "" : abv = ""
                        pos = pos + 1
                    Loop While pos > 0
                    pos = 0
                Next
                nF = nF + kol2
            ElseIf CheckBox10.Checked = True Then
                lenmas = il33.Count
                If lenmas = 0 Then Return
                lenmas = lenmas - 1
                For bukv1 = 0 To lenmas
                    p5 = il33.Item(bukv1)
                    ' The il33 names get the same trailing Chr(&H7F) trim as the il3 names.
                    stro = p5.name22.TrimEnd(Chr(&H7F))
                    col = stro.Length
                    Do
                        pos = stro.IndexOf(str, pos)

                        If pos >= 0 Then
                            If pos > 0 Then
                                bukv2 = pos - 1
                                abc = stro.Substring(bukv2, 1)
                            End If

                            If col > (pos + lenstr) Then
                                bukv2 = pos + lenstr
                                abv = stro.Substring(bukv2, 1)
                            End If

                            If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then
                                p5 = il33.Item(bukv1)
                                Dim cols(6) As String
                                cols(0) = p5.znach22.ToString
                                cols(1) = ","
                                cols(2) = p5.znach44.ToString
                                cols(3) = ","
                                cols(4) = p5.znach55.ToString
                                cols(5) = ","
                                cols(6) = pos.ToString
                                poisk = String.Concat(cols)

                                ReDim cols(4)
                                cols(0) = ""
                                cols(1) = ""
                                cols(2) = stro
                                cols(3) = poisk
                                cols(4) = ""
                                citem = New ListViewItem(cols)
                                ListView1.Items.Add(citem)
                                kol1 = kol1 + 1
                            End If
                        End If
                        abc = "" : abv = ""
                        pos = pos + 1
                    Loop While pos > 0
                    pos = 0
                Next
                nF = nF + kol1

            End If

        End If

        ' Working variables for the three text sections. Each section has its own RichTextBox and
        ' radio-button flags, but several string and counter variables are shared between them.
        Dim p21 As Integer, Rrtf As Boolean, Rtext As Boolean
        Dim p22, p23, p11, p12, p13 As Integer
        Dim rtf As System.Windows.Forms.RichTextBox
        Dim SS, S As String
        Dim p51, p52, p53 As Integer
        Dim S2, S3, S4, S5, S6, S7, POI As String

        Dim p71, p72, p73, p74, p75 As Integer
        Dim rtf5 As System.Windows.Forms.RichTextBox
        Dim S8, S9, S11, S13 As String
        Dim Rrtf5, Rtext5 As Boolean
        Dim p24, p55, p56 As Integer
        Dim rtf11 As System.Windows.Forms.RichTextBox
        Dim S16, S17, S18, S19, S20 As String
        Dim Rrtf11, Rtext11 As Boolean
        Dim p57, p58, p101, p106, p124, p127 As Integer
        Dim L21 As Integer

        ' Full text search: for every il1 item, find il2 items with the same znach22, then il3
        ' items with the same znach44 as that il2 item, then sl records whose kl55 equals the il3
        ' item's znach55. Each such record's tt55 text is searched.
        If Me.bf11 = True Then
            lenmas = sl.Count
            ' With no sl records there is nothing to search, and the method returns before the
            ' later sections and the status bar update.
            If lenmas = 0 Then Return
            ' The RichTextBox is never shown. It is used only to turn RTF text into plain text,
            ' and is reused for every record in this section.
            rtf = New System.Windows.Forms.RichTextBox
            ' Filter: with RadioButton3 checked, records that are not RTF are skipped; with
            ' RadioButton2 checked, RTF records are skipped; with neither checked, both kinds are
            ' searched.
            Rrtf = RadioButton2.Checked : Rtext = RadioButton3.Checked

            ' Upper bounds are taken once before the loops, so the lists must not change size
            ' while the search runs.
            p11 = il1.Count - 1 : p12 = il2.Count - 1 : p13 = il3.Count - 1
            lenmas = lenmas - 1
            For p21 = 0 To p11
                ' Lets the window repaint and handle input between il1 items. User actions can
                ' therefore run in the middle of this loop.
                Application.DoEvents()


                ' If the form has been hidden or closed during DoEvents, the search stops here.
                ' Rows already added stay, and the status bar is not updated.
                If Me.Visible = False Then
                    Me.Hide() : Return
                End If


                p1 = DirectCast(il1.Item(p21), imin)

                ' Name and number of the il1 item. They become column 0 and the first field of
                ' every key found beneath it.
                S3 = p1.name22
                p51 = p1.znach22
                S = p51.ToString

                For p22 = 0 To p12
                    p2 = DirectCast(il2.Item(p22), imin)

                    ' Link from level one to level two: an il2 item belongs to this il1 item when
                    ' their znach22 values are equal.
                    If p2.znach22 = p51 Then

                        S4 = p2.name22
                        p52 = p2.znach44
                        S2 = p52.ToString


                        For p23 = 0 To p13
                            p3 = DirectCast(il3.Item(p23), imin)

                            ' Link from level two to level three: an il3 item belongs when its
                            ' znach44 equals that of the current il2 item.
                            If p3.znach44 = p52 Then

                                S6 = p3.name22.TrimEnd(Chr(&H7F))
                                p53 = p3.znach55
                                SS = p53.ToString


                                ' The whole sl list is scanned for each matching il3 item, so the
                                ' work grows with the product of the list sizes.
                                For p24 = 0 To lenmas

                                    p7 = DirectCast(sl.Item(p24), Clsl)
                                    ' Link to the text records: an sl record belongs to the il3
                                    ' item when its kl55 equals that item's znach55. Several
                                    ' records may match.
                                    If p7.kl55 = p53 Then

                                        S7 = p7.tt55

                                        L21 = S7.Length

                                        ' Empty texts are skipped with no hit and no row.
                                        If L21 > 0 Then

                                            ' A text shorter than six characters cannot begin with
                                            ' the RTF header. It is sent to the plain-text path,
                                            ' unless plain texts are being skipped.
                                            If L21 < 6 Then
                                                If Rtext = True Then Continue For
                                                GoTo LO05

                                            End If

                                            S5 = S7.Substring(0, 6)
                                            ' Texts starting with "{\rtf1" are treated as RTF.
                                            ' Anything else goes to the plain-text path at LO05.
                                            If S5.Equals("{\rtf1") = False Then
                                                If Rtext = True Then Continue For
                                                GoTo LO05
                                            End If

                                            If Rrtf = True Then Continue For
                                            ' Loading the RTF and reading Text back gives the
                                            ' visible text. Offsets, the length and the snippet in
                                            ' this branch therefore refer to that plain text, not
                                            ' to the stored markup.
                                            rtf.Rtf = S7
                                            S7 = rtf.Text : L21 = S7.Length

                                            Do
                                                pos = S7.IndexOf(str, pos)


                                                If pos >= 0 Then
                                                    If pos > 0 Then
                                                        ind2 = pos - 1
                                                        abc = S7.Substring(ind2, 1)
                                                    End If


                                                    If L21 > (pos + lenstr) Then
                                                        ind2 = pos + lenstr
                                                        abv = S7.Substring(ind2, 1)
                                                    End If

                                                    If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then

                                                        ' More than 23 characters remain from the hit, so a
                                                        ' fixed-size snippet is taken. It is 24 characters,
                                                        ' or the search text's own length when that is 24 or
                                                        ' more. Example: length 100, hit at 10, search "cat"
                                                        ' gives characters 10 to 33.
                                                        If (L21 - pos) > 23 Then
                                                            If lenstr < 24 Then
                                                                poisk = S7.Substring(pos, 24)
                                                            Else
                                                                poisk = S7.Substring(pos, lenstr)
                                                            End If

                                                            ' The snippet is cut before its first line feed so
                                                            ' it stays on one line. A line feed at index 0 is
                                                            ' not cut, because the test needs an index above 0.
                                                            ind2 = poisk.IndexOf(vbLf)
                                                            If ind2 > 0 Then poisk = poisk.Substring(0, ind2)

                                                            ' Key for a text hit: il1 znach22, il2 znach44, il3
                                                            ' znach55 and the offset. Example: "3,17,42,120" for
                                                            ' a hit at 120.
                                                            Dim cols(6) As String
                                                            cols(0) = S
                                                            cols(1) = ","
                                                            cols(2) = S2
                                                            cols(3) = ","
                                                            cols(4) = SS
                                                            cols(5) = ","
                                                            cols(6) = pos.ToString
                                                            POI = String.Concat(cols)


                                                            ' Row shows the three level names, the key and the
                                                            ' snippet.
                                                            ReDim cols(4)
                                                            cols(0) = S3
                                                            cols(1) = S4
                                                            cols(2) = S6
                                                            cols(3) = POI
                                                            cols(4) = poisk
                                                            citem = New ListViewItem(cols)
                                                            ListView1.Items.Add(citem)
                                                        Else
                                                            ' Near the end of the text the snippet is the rest
                                                            ' of the string. Example: length 100, hit at 90
                                                            ' gives the last 10 characters, still cut at a line
                                                            ' feed.
                                                            poisk = S7.Substring(pos, L21 - pos)
                                                            ind2 = poisk.IndexOf(vbLf)
                                                            If ind2 > 0 Then poisk = poisk.Substring(0, ind2)

                                                            Dim cols(6) As String
                                                            cols(0) = S
                                                            cols(1) = ","
                                                            cols(2) = S2
                                                            cols(3) = ","
                                                            cols(4) = SS
                                                            cols(5) = ","
                                                            cols(6) = pos.ToString
                                                            POI = String.Concat(cols)


                                                            ReDim cols(4)
                                                            cols(0) = S3
                                                            cols(1) = S4
                                                            cols(2) = S6
                                                            cols(3) = POI
                                                            cols(4) = poisk
                                                            citem = New ListViewItem(cols)
                                                            ListView1.Items.Add(citem)

                                                        End If

                                                        ' p101 counts text hits across every record in this
                                                        ' section and is added to nF after the loops.
                                                        p101 = p101 + 1
                                                    End If
                                                End If
                                                abc = "" : abv = ""
                                                pos = pos + 1
                                            Loop While pos > 0
                                            pos = 0

                                            ' The RTF record is done; skipping to the next sl
                                            ' record keeps the plain-text scan below from also
                                            ' running on it.
                                            Continue For
LO05:
                                            ' Plain-text path, reached by GoTo for texts without
                                            ' the RTF header. It is searched as stored, so offsets
                                            ' count every raw character.
                                            If Rtext = True Then Continue For


                                            Do
                                                pos = S7.IndexOf(str, pos)

                                                If pos >= 0 Then
                                                    If pos > 0 Then
                                                        ind2 = pos - 1
                                                        abc = S7.Substring(ind2, 1)
                                                    End If

                                                    If L21 > (pos + lenstr) Then
                                                        ind2 = pos + lenstr
                                                        abv = S7.Substring(ind2, 1)
                                                    End If

                                                    If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then

                                                        ' Same snippet rule as the RTF branch: up to 24
                                                        ' characters, or the search length when longer, cut
                                                        ' at the first line feed after index 0.
                                                        If (L21 - pos) > 23 Then
                                                            If lenstr < 24 Then
                                                                poisk = S7.Substring(pos, 24)
                                                            Else
                                                                poisk = S7.Substring(pos, lenstr)
                                                            End If

                                                            ind2 = poisk.IndexOf(vbLf)
                                                            If ind2 > 0 Then poisk = poisk.Substring(0, ind2)

                                                            Dim cols(6) As String
                                                            cols(0) = S
                                                            cols(1) = ","
                                                            cols(2) = S2
                                                            cols(3) = ","
                                                            cols(4) = SS
                                                            cols(5) = ","
                                                            cols(6) = pos.ToString
                                                            POI = String.Concat(cols)


                                                            ReDim cols(4)
                                                            cols(0) = S3
                                                            cols(1) = S4
                                                            cols(2) = S6
                                                            cols(3) = POI
                                                            cols(4) = poisk
                                                            citem = New ListViewItem(cols)
                                                            ListView1.Items.Add(citem)

                                                        Else
                                                            poisk = S7.Substring(pos, L21 - pos)
                                                            ind2 = poisk.IndexOf(vbLf)
                                                            If ind2 > 0 Then poisk = poisk.Substring(0, ind2)

                                                            Dim cols(6) As String
                                                            cols(0) = S
                                                            cols(1) = ","
                                                            cols(2) = S2
                                                            cols(3) = ","
                                                            cols(4) = SS
                                                            cols(5) = ","
                                                            cols(6) = pos.ToString
                                                            POI = String.Concat(cols)


                                                            ReDim cols(4)
                                                            cols(0) = S3
                                                            cols(1) = S4
                                                            cols(2) = S6
                                                            cols(3) = POI
                                                            cols(4) = poisk
                                                            citem = New ListViewItem(cols)
                                                            ListView1.Items.Add(citem)

                                                        End If

                                                        p101 = p101 + 1
                                                    End If
                                                End If

                                                abc = "" : abv = ""
                                                pos = pos + 1
                                            Loop While pos > 0
                                            ' pos must be back at 0 before the next sl record, or
                                            ' that record's search would start part-way in.
                                            pos = 0


                                        End If

                                    End If


                                Next

                            End If

                        Next

                    End If

                Next

            Next

            ' The converter is released once the section has finished. nF then takes this
            ' section's total.
            rtf.Dispose()
            nF = nF + p101
        End If

        ' Text search limited to the row selected in frm8's LVE1: il1 gives the starting znach22,
        ' then il22 (not il2), il3 and sl are followed as above.
        If Me.bf12 = True Then

            lenmas = sl.Count
            ' Same early return as the previous section when there are no sl records.
            If lenmas = 0 Then Return
            rtf5 = New System.Windows.Forms.RichTextBox
            Rrtf5 = RadioButton2.Checked : Rtext5 = RadioButton3.Checked

            ' A row must be selected in LVE1; SelectedItems(0) fails when the selection is empty.
            ' Its text is used as column 0 of every row this section adds.
            S8 = DirectCast(frm8.LVE1, System.Windows.Forms.ListView).SelectedItems(0).Text
            ' The selected row's index picks the il1 item, so LVE1 rows must line up with il1.
            p1 = DirectCast(il1.Item(DirectCast(frm8.LVE1, System.Windows.Forms.ListView).SelectedIndices(0)), imin)
            p56 = p1.znach22
            S = p56.ToString
            ' Bounds for the il22 and il3 lists, taken once before the loops.
            p12 = il22.Count - 1 : p13 = il3.Count - 1
            lenmas = lenmas - 1
            For p71 = 0 To p12
                Application.DoEvents()


                ' Same abort as the full search when the form is hidden during DoEvents.
                If Me.Visible = False Then Me.Hide() : Return


                p3 = DirectCast(il22.Item(p71), imin)
                ' Only il22 items whose znach22 matches the selected il1 item are followed.
                If p3.znach22 = p56 Then

                    S11 = p3.name22

                    p57 = p3.znach44
                    S2 = p57.ToString
                    For p72 = 0 To p13

                        p4 = DirectCast(il3.Item(p72), imin)
                        ' il3 items are linked to the il22 item by znach44.
                        If p4.znach44 = p57 Then

                            S13 = p4.name22.TrimEnd(Chr(&H7F))

                            p58 = p4.znach55
                            S4 = p58.ToString
                            For p73 = 0 To lenmas

                                p7 = DirectCast(sl.Item(p73), Clsl)
                                ' sl records are linked to the il3 item by kl55 equal to znach55.
                                If p7.kl55 = p58 Then

                                    S7 = p7.tt55

                                    L21 = S7.Length

                                    If L21 > 0 Then

                                        ' Same RTF-or-plain routing as the full search, using this
                                        ' section's radio flags and the label LO06.
                                        If L21 < 6 Then
                                            If Rtext5 = True Then Continue For
                                            GoTo LO06
                                        End If


                                        S9 = S7.Substring(0, 6)
                                        If S9.Equals("{\rtf1") = False Then
                                            If Rtext5 = True Then Continue For
                                            GoTo LO06
                                        End If


                                        If Rrtf5 = True Then Continue For
                                        ' RTF converted to plain text; offsets and snippet below
                                        ' refer to that text.
                                        rtf5.Rtf = S7
                                        S7 = rtf5.Text : L21 = S7.Length

                                        Do
                                            pos = S7.IndexOf(str, pos)

                                            If pos >= 0 Then
                                                If pos > 0 Then
                                                    bukv2 = pos - 1
                                                    abc = S7.Substring(bukv2, 1)
                                                End If

                                                If L21 > (pos + lenstr) Then
                                                    bukv2 = pos + lenstr
                                                    abv = S7.Substring(bukv2, 1)
                                                End If

                                                If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then

                                                    ' Snippet rule as before: 24 characters or the
                                                    ' search length when more than 23 remain, otherwise
                                                    ' the rest of the text.
                                                    If (L21 - pos) > 23 Then
                                                        If lenstr < 24 Then
                                                            poisk = S7.Substring(pos, 24)
                                                        Else
                                                            poisk = S7.Substring(pos, lenstr)
                                                        End If

                                                        bukv2 = poisk.IndexOf(vbLf)
                                                        If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                        Dim cols(6) As String
                                                        ' Key: the selected il1 znach22, il22 znach44, il3
                                                        ' znach55 and the offset.
                                                        cols(0) = S
                                                        cols(1) = ","
                                                        cols(2) = S2
                                                        cols(3) = ","
                                                        cols(4) = S4
                                                        cols(5) = ","
                                                        cols(6) = pos.ToString
                                                        POI = String.Concat(cols)


                                                        ReDim cols(4)
                                                        ' Column 0 is the selected LVE1 row text; columns 1
                                                        ' and 2 are the il22 and il3 names.
                                                        cols(0) = S8
                                                        cols(1) = S11
                                                        cols(2) = S13
                                                        cols(3) = POI
                                                        cols(4) = poisk


                                                        citem = New ListViewItem(cols)
                                                        ListView1.Items.Add(citem)
                                                    Else

                                                        poisk = S7.Substring(pos, L21 - pos)
                                                        bukv2 = poisk.IndexOf(vbLf)
                                                        If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                        Dim cols(6) As String
                                                        cols(0) = S
                                                        cols(1) = ","
                                                        cols(2) = S2
                                                        cols(3) = ","
                                                        cols(4) = S4
                                                        cols(5) = ","
                                                        cols(6) = pos.ToString
                                                        POI = String.Concat(cols)


                                                        ReDim cols(4)
                                                        cols(0) = S8
                                                        cols(1) = S11
                                                        cols(2) = S13
                                                        cols(3) = POI
                                                        cols(4) = poisk


                                                        citem = New ListViewItem(cols)
                                                        ListView1.Items.Add(citem)

                                                    End If

                                                    ' p124 counts hits in this section only.
                                                    p124 = p124 + 1
                                                End If
                                            End If

                                            abc = "" : abv = ""
                                            pos = pos + 1
                                        Loop While pos > 0
                                        pos = 0

                                        ' Skips the plain-text scan for a record already searched
                                        ' as RTF.
                                        Continue For
LO06:
                                        ' Plain-text path for this section: the raw stored text is
                                        ' searched.
                                        If Rtext5 = True Then Continue For

                                        Do
                                            pos = S7.IndexOf(str, pos)

                                            If pos >= 0 Then
                                                If pos > 0 Then
                                                    bukv2 = pos - 1
                                                    abc = S7.Substring(bukv2, 1)
                                                End If

                                                If L21 > (pos + lenstr) Then
                                                    bukv2 = pos + lenstr
                                                    abv = S7.Substring(bukv2, 1)
                                                End If

                                                If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then

                                                    If (L21 - pos) > 23 Then
                                                        If lenstr < 24 Then
                                                            poisk = S7.Substring(pos, 24)
                                                        Else
                                                            poisk = S7.Substring(pos, lenstr)
                                                        End If

                                                        bukv2 = poisk.IndexOf(vbLf)
                                                        If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                        Dim cols(6) As String
                                                        cols(0) = S
                                                        cols(1) = ","
                                                        cols(2) = S2
                                                        cols(3) = ","
                                                        cols(4) = S4
                                                        cols(5) = ","
                                                        cols(6) = pos.ToString
                                                        POI = String.Concat(cols)


                                                        ReDim cols(4)
                                                        cols(0) = S8
                                                        cols(1) = S11
                                                        cols(2) = S13
                                                        cols(3) = POI
                                                        cols(4) = poisk


                                                        citem = New ListViewItem(cols)
                                                        ListView1.Items.Add(citem)

                                                    Else

                                                        poisk = S7.Substring(pos, L21 - pos)
                                                        bukv2 = poisk.IndexOf(vbLf)
                                                        If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                        Dim cols(6) As String
                                                        cols(0) = S
                                                        cols(1) = ","
                                                        cols(2) = S2
                                                        cols(3) = ","
                                                        cols(4) = S4
                                                        cols(5) = ","
                                                        cols(6) = pos.ToString
                                                        POI = String.Concat(cols)


                                                        ReDim cols(4)
                                                        cols(0) = S8
                                                        cols(1) = S11
                                                        cols(2) = S13
                                                        cols(3) = POI
                                                        cols(4) = poisk


                                                        citem = New ListViewItem(cols)
                                                        ListView1.Items.Add(citem)

                                                    End If

                                                    p124 = p124 + 1
                                                End If
                                            End If

                                            abc = "" : abv = ""
                                            pos = pos + 1
                                        Loop While pos > 0
                                        pos = 0


                                    End If

                                End If


                            Next

                        End If

                    Next

                End If

            Next

            rtf5.Dispose()
            ' Adds this section's hits to the running total after releasing its converter.
            nF = nF + p124
        End If

        ' Text search limited to the rows selected in both LVE1 and LVE2: starts from the il22
        ' item at LVE2's selected index and follows il33 and sl.
        If Me.bf13 = True Then
            lenmas = sl.Count
            If lenmas = 0 Then Return
            rtf11 = New System.Windows.Forms.RichTextBox
            Rrtf11 = RadioButton2.Checked : Rtext11 = RadioButton3.Checked


            ' Both lists must have a selection. Their texts fill columns 0 and 1 of every row
            ' added here.
            S20 = DirectCast(frm8.LVE1, System.Windows.Forms.ListView).SelectedItems(0).Text
            S19 = DirectCast(frm8.LVE2, System.Windows.Forms.ListView).SelectedItems(0).Text

            ' LVE2's selected index picks the il22 item, so LVE2 rows must line up with il22.
            p3 = DirectCast(il22.Item(DirectCast(frm8.LVE2, System.Windows.Forms.ListView).SelectedIndices(0)), imin)
            ' The il22 item supplies both the first key field (znach22) and the znach44 used to
            ' pick il33 items.
            p106 = p3.znach22
            S18 = p106.ToString
            p58 = p3.znach44
            S2 = p58.ToString

            ' Only il33 is searched at the third level in this section.
            p13 = il33.Count - 1

            lenmas = lenmas - 1
            For p74 = 0 To p13
                Application.DoEvents()

                If Me.Visible = False Then Me.Hide() : Return

                p5 = DirectCast(il33.Item(p74), imin)
                ' il33 items linked to the selected il22 item by znach44.
                If p5.znach44 = p58 Then

                    S3 = p5.name22.TrimEnd(Chr(&H7F))

                    p55 = p5.znach55
                    S17 = p55.ToString
                    For p75 = 0 To lenmas

                        p7 = DirectCast(sl.Item(p75), Clsl)
                        ' sl records linked to the il33 item by kl55 equal to znach55.
                        If p7.kl55 = p55 Then

                            S7 = p7.tt55
                            L21 = S7.Length
                            If L21 > 0 Then
                                ' RTF-or-plain routing with this section's flags and the label
                                ' LO07.
                                If L21 < 6 Then
                                    If Rtext11 = True Then Continue For
                                    GoTo LO07
                                End If

                                S16 = S7.Substring(0, 6)
                                If S16.Equals("{\rtf1") = False Then
                                    If Rtext11 = True Then Continue For
                                    GoTo LO07
                                End If
                                If Rrtf11 = True Then Continue For
                                rtf11.Rtf = S7
                                ' RTF converted to plain text before searching, so offsets count
                                ' visible characters.
                                S7 = rtf11.Text : L21 = S7.Length

                                Do
                                    pos = S7.IndexOf(str, pos)

                                    If pos >= 0 Then
                                        If pos > 0 Then
                                            bukv2 = pos - 1
                                            abc = S7.Substring(bukv2, 1)
                                        End If

                                        If L21 > (pos + lenstr) Then
                                            bukv2 = pos + lenstr
                                            abv = S7.Substring(bukv2, 1)
                                        End If

                                        If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then

                                            ' Snippet rule as in the other sections.
                                            If (L21 - pos) > 23 Then
                                                If lenstr < 24 Then
                                                    poisk = S7.Substring(pos, 24)
                                                Else
                                                    poisk = S7.Substring(pos, lenstr)
                                                End If

                                                bukv2 = poisk.IndexOf(vbLf)
                                                If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                Dim cols(6) As String
                                                ' Key: il22 znach22, il22 znach44, il33 znach55,
                                                ' offset.
                                                cols(0) = S18
                                                cols(1) = ","
                                                cols(2) = S2
                                                cols(3) = ","
                                                cols(4) = S17
                                                cols(5) = ","
                                                cols(6) = pos.ToString
                                                POI = String.Concat(cols)


                                                ReDim cols(4)
                                                ' Columns 0 to 2: the selected LVE1 text, the
                                                ' selected LVE2 text and the trimmed il33 name.
                                                cols(0) = S20
                                                cols(1) = S19
                                                cols(2) = S3
                                                cols(3) = POI
                                                cols(4) = poisk


                                                citem = New ListViewItem(cols)
                                                ListView1.Items.Add(citem)
                                            Else
                                                poisk = S7.Substring(pos, L21 - pos)
                                                bukv2 = poisk.IndexOf(vbLf)
                                                If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                Dim cols(6) As String
                                                cols(0) = S18
                                                cols(1) = ","
                                                cols(2) = S2
                                                cols(3) = ","
                                                cols(4) = S17
                                                cols(5) = ","
                                                cols(6) = pos.ToString
                                                POI = String.Concat(cols)


                                                ReDim cols(4)
                                                cols(0) = S20
                                                cols(1) = S19
                                                cols(2) = S3
                                                cols(3) = POI
                                                cols(4) = poisk


                                                citem = New ListViewItem(cols)
                                                ListView1.Items.Add(citem)

                                            End If

                                            ' p127 counts hits for this section only.
                                            p127 = p127 + 1
                                        End If
                                    End If


                                    abc = "" : abv = ""
                                    pos = pos + 1
                                Loop While pos > 0
                                pos = 0

                                ' Skips the plain-text path for a record already searched as RTF.
                                Continue For
LO07:
                                ' Plain-text path: the raw stored text is searched.
                                If Rtext11 = True Then Continue For

                                Do
                                    pos = S7.IndexOf(str, pos)

                                    If pos >= 0 Then
                                        If pos > 0 Then
                                            bukv2 = pos - 1
                                            abc = S7.Substring(bukv2, 1)
                                        End If

                                        If L21 > (pos + lenstr) Then
                                            bukv2 = pos + lenstr
                                            abv = S7.Substring(bukv2, 1)
                                        End If

                                        If Char.IsLetterOrDigit(abc) = False AndAlso Char.IsLetterOrDigit(abv) = False Then

                                            If (L21 - pos) > 23 Then
                                                If lenstr < 24 Then
                                                    poisk = S7.Substring(pos, 24)
                                                Else
                                                    poisk = S7.Substring(pos, lenstr)
                                                End If

                                                bukv2 = poisk.IndexOf(vbLf)
                                                If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                Dim cols(6) As String
                                                cols(0) = S18
                                                cols(1) = ","
                                                cols(2) = S2
                                                cols(3) = ","
                                                cols(4) = S17
                                                cols(5) = ","
                                                cols(6) = pos.ToString
                                                POI = String.Concat(cols)


                                                ReDim cols(4)
                                                cols(0) = S20
                                                cols(1) = S19
                                                cols(2) = S3
                                                cols(3) = POI
                                                cols(4) = poisk


                                                citem = New ListViewItem(cols)
                                                ListView1.Items.Add(citem)
                                            Else
                                                poisk = S7.Substring(pos, L21 - pos)
                                                bukv2 = poisk.IndexOf(vbLf)
                                                If bukv2 > 0 Then poisk = poisk.Substring(0, bukv2)

                                                Dim cols(6) As String
                                                cols(0) = S18
                                                cols(1) = ","
                                                cols(2) = S2
                                                cols(3) = ","
                                                cols(4) = S17
                                                cols(5) = ","
                                                cols(6) = pos.ToString
                                                POI = String.Concat(cols)


                                                ReDim cols(4)
                                                cols(0) = S20
                                                cols(1) = S19
                                                cols(2) = S3
                                                cols(3) = POI
                                                cols(4) = poisk


                                                citem = New ListViewItem(cols)
                                                ListView1.Items.Add(citem)

                                            End If

                                            p127 = p127 + 1
                                        End If
                                    End If


                                    abc = "" : abv = ""
                                    pos = pos + 1
                                Loop While pos > 0
                                pos = 0

                            End If
                        End If


                    Next

                End If

            Next

            rtf11.Dispose()
            ' Adds this section's hits to the total shown below.
            nF = nF + p127
        End If

        ' Shows the total and the first 12 characters of the elapsed TimeSpan. Example: 1.2345678
        ' seconds prints as "00:00:01.234". A span of exactly whole seconds prints as "00:00:01",
        ' since Mid returns what is there.
        StatusBarPanel1.Text = " It Found - " + CStr(nF) + "   " + Mid(DateTime.Now.Subtract(t).ToString, 1, 12)


    End Sub

End Class
