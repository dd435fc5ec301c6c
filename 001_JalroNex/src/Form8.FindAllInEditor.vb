' Lists each occurrence of the ComboBox1 text in one of frm8's two rich text boxes into ListView1,
' one row per hit, then shows the hit count and elapsed time in StatusBarPanel1. Four variants
' differ only in how they match: Fn1 and Fn2 use case-sensitive String.IndexOf, Fn3 and Fn4 use
' case-insensitive InStr with CompareMethod.Text, and Fn1 and Fn3 keep only hits with no letter or
' digit on either side. Each one picks RTB2 or RTB1 by frm8.brtbx2, and searches only the selected
' text when the selection is longer than the search string. Each resets nF, stores the search
' length in nsz, and sets bsv2 when it searched RTB2.
Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True at the end of any search run over RTB2; nothing in this file sets it back to
    ''' False.
    ''' </summary>
    Friend bsv2 As Boolean

    ''' <summary>
    ''' Length of the search string of the latest run, stored by each of the four searches before
    ''' scanning.
    ''' </summary>
    Private nsz As Integer

    ''' <summary>
    ''' Each row added here has five subitems: three blank ones, the hit's 0-based character offset
    ''' in the whole box text, and a snippet starting at the hit.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    ''' <summary>
    ''' Case-sensitive whole-word search: a hit counts only when the characters before and after it
    ''' are not letters or digits.
    ''' </summary>
    Private Sub Fn1()         'Keyboard ( case-sens , match any text-word ) 

        Dim t0 As DateTime = DateTime.Now
        Dim SelStart, posac, x, y As Integer, z, zz, f As String
        Dim sel, NonWrdBefore, NonWrdAfter As Boolean
        Dim s, sss As String, lvi As ListViewItem

        ' Counts listed hits only, so hits rejected by the boundary test don't raise the total
        ' shown in the status bar.
        Me.nF = 0

        ' z and zz hold the characters next to a hit; at the start or end of the text they stay
        ' empty, which the letter-or-digit test treats as a boundary.
        z = ""
        zz = ""

        f = ComboBox1.Text             'Set string-to-find:
        y = f.Length
        Me.nsz = y

        ' Only a selection strictly longer than the search string narrows the search; SelStart is
        ' kept so offsets map back to the whole text, e.g. a hit at 5 inside a selection starting
        ' at 100 is listed as 105.
        If frm8.brtbx2 Then            '  & check SelText
            If frm8.RTB2.SelectionLength > y Then
                SelStart = frm8.RTB2.SelectionStart
                s = frm8.RTB2.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB2.Text
                x = s.Length
            End If
        Else
            If frm8.RTB1.SelectionLength > y Then
                SelStart = frm8.RTB1.SelectionStart
                s = frm8.RTB1.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB1.Text
                x = s.Length
            End If
        End If

        Do                        'main loop
            ' Compares with the current culture and is case-sensitive; returns -1 once no hit
            ' remains at or after posac.
            posac = s.IndexOf(f, posac)

            If posac >= 0 Then
                If posac > 0 Then         'Check non-wrds:
                    z = s.Substring(posac - 1, 1)
                End If
                ' True only when a character follows the match, e.g. x=10, y=3: posac=6 gives 10>9
                ' so s(9) is read, posac=7 gives 10>10, false.
                If x > (posac + y) Then
                    zz = s.Substring(posac + y, 1)
                End If

                If Not Char.IsLetterOrDigit(z) Then NonWrdBefore = True Else NonWrdBefore = False
                If Not Char.IsLetterOrDigit(zz) Then NonWrdAfter = True Else NonWrdAfter = False

                If NonWrdBefore Then
                    If NonWrdAfter Then            'match

                        ' With at least 24 characters left, the snippet is 24 characters, or just
                        ' the match if the search string is 24 or longer; e.g. x=100, posac=90
                        ' leaves 10, so the Else branch takes those 10.
                        If x - posac > 23 Then

                            If y < 24 Then
                                sss = s.Substring(posac, 24)
                            Else
                                sss = s.Substring(posac, y)
                            End If

                            Dim ct0 As Integer
                            ' Cuts the snippet at its first line feed so it shows only the rest of
                            ' the hit's line; a line feed at index 0 leaves it uncut.
                            ct0 = sss.IndexOf(vbLf)
                            If ct0 > 0 Then
                                sss = sss.Substring(0, ct0)
                            End If

                            ' In a selection search posac is relative to the selected text, so
                            ' SelStart is added to give the offset in the whole box.
                            If sel Then
                                lvi = New ListViewItem(New String() {"", "", "", (posac + SelStart).ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            Else
                                lvi = New ListViewItem(New String() {"", "", "", posac.ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            End If
                        Else
                            sss = s.Substring(posac, x - posac)

                            Dim ct0 As Integer
                            ct0 = sss.IndexOf(vbLf)
                            If ct0 > 0 Then
                                sss = sss.Substring(0, ct0)
                            End If

                            If sel Then
                                lvi = New ListViewItem(New String() {"", "", "", (posac + SelStart).ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            Else
                                lvi = New ListViewItem(New String() {"", "", "", posac.ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            End If
                        End If

                        Me.nF += 1
                    End If
                End If

                ' Cleared so an edge hit later on doesn't reuse the neighbours of this one.
                z = ""
                zz = ""

            Else        'note: IndexOf=-1, if there is no match
                ' No further hit: the run ends here and the result goes to the status bar.
                s = ""
                If frm8.brtbx2 Then bsv2 = True

                Dim t1 As TimeSpan = DateTime.Now - t0
                ' Mid keeps the first 12 characters of the TimeSpan text, e.g. "00:00:00.0156250"
                ' shows as "00:00:00.015".
                Me.StatusBarPanel1.Text = " It Found - " & _
                   Me.nF & "   " & Mid(t1.ToString, 1, 12)
                Return
            End If
            ' Steps one character past the hit's start, not past its end, so overlapping hits are
            ' tested too.
            posac += 1
        Loop
    End Sub

    ''' <summary>
    ''' Case-sensitive search that lists every occurrence, inside words too, with no boundary test.
    ''' </summary>
    Private Sub Fn2()         'Keyboard(match any-text-word)
        'Uses IndexOf :

        Dim t0 As DateTime = DateTime.Now
        Dim SelStart, pos, x, i As Integer, sel As Boolean, f As String
        Dim s, sss As String, lvi As ListViewItem
        Me.nF = 0
        f = ComboBox1.Text             'Set string-to-find:
        i = f.Length
        Me.nsz = i

        If frm8.brtbx2 Then            '  & check SelText
            If frm8.RTB2.SelectionLength > i Then
                SelStart = frm8.RTB2.SelectionStart
                s = frm8.RTB2.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB2.Text
                x = s.Length
            End If
        Else
            If frm8.RTB1.SelectionLength > i Then
                SelStart = frm8.RTB1.SelectionStart
                s = frm8.RTB1.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB1.Text
                x = s.Length
            End If
        End If

        Do                        'main loop
            pos = s.IndexOf(f, pos)

            If pos >= 0 Then
                ' Same snippet rule as Fn1: 24 characters, or the match itself for long search
                ' strings, when at least 24 remain, else the rest of the text.
                If x - pos > 23 Then
                    
                    If i < 24 Then
                        sss = s.Substring(pos, 24)
                    Else
                        sss = s.Substring(pos, i)
                    End If

                    Dim ct0 As Integer
                    ct0 = sss.IndexOf(vbLf)
                    If ct0 > 0 Then
                        sss = sss.Substring(0, ct0)
                    End If

                    If sel Then
                        lvi = New ListViewItem(New String() {"", "", "", (pos + SelStart).ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    Else
                        lvi = New ListViewItem(New String() {"", "", "", pos.ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    End If
                Else
                    sss = s.Substring(pos, x - pos)

                    Dim ct0 As Integer
                    ct0 = sss.IndexOf(vbLf)
                    If ct0 > 0 Then
                        sss = sss.Substring(0, ct0)
                    End If
                    
                    If sel Then
                        lvi = New ListViewItem(New String() {"", "", "", (pos + SelStart).ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    Else
                        lvi = New ListViewItem(New String() {"", "", "", pos.ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    End If
                End If
                ' Every hit is listed and counted.
                Me.nF += 1
            Else        'note: IndexOf=-1, if there is no match
                s = ""
                If frm8.brtbx2 Then bsv2 = True

                Dim t1 As TimeSpan = DateTime.Now - t0
                Me.StatusBarPanel1.Text = " It Found - " & Me.nF & "   " & Mid(t1.ToString, 1, 12)
                Return
            End If
            ' Advancing by one means "aa" in "aaa" is listed twice, at 0 and at 1.
            pos += 1
        Loop
    End Sub

    ''' <summary>
    ''' Case-insensitive whole-word search using 1-based InStr and Mid instead of IndexOf and
    ''' Substring.
    ''' </summary>
    Private Sub Fn3()         'Kb( case-insensitive , match any text-word )
        'Uses InStr :

        Dim t0 As DateTime = DateTime.Now
        Dim SelStart, posac, ign, i, x As Integer, f As String, sel, NonWrdBefore, NonWrdAfter As Boolean
        Dim s, sss As String, lvi As ListViewItem
        ' 1-based start position for InStr, moved just past each hit's start.
        ign = 1        'ign=ignore <SelStart> variable
        Me.nF = 0

        Dim z, zz As String
        z = ""
        zz = ""

        f = ComboBox1.Text             'Set string-to-find:
        i = f.Length
        Me.nsz = i

        If frm8.brtbx2 Then            '  & check SelText
            If frm8.RTB2.SelectionLength > i Then
                SelStart = frm8.RTB2.SelectionStart
                s = frm8.RTB2.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB2.Text
                x = s.Length
            End If
        Else
            If frm8.RTB1.SelectionLength > i Then
                SelStart = frm8.RTB1.SelectionStart
                s = frm8.RTB1.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB1.Text
                x = s.Length
            End If
        End If

        Do                        'main loop
            ' CompareMethod.Text ignores case; InStr returns a 1-based position, or 0 when nothing
            ' is left.
            posac = InStr(ign, s, f, CompareMethod.Text)

            If posac > 0 Then
                If posac > 1 Then         'Check non-wrds:
                    z = Mid(s, posac - 1, 1)
                End If
                ' Checks that a character exists at posac+i; e.g. x=10, i=3: posac=7 gives 8>7, so
                ' character 10 is read, posac=8 gives 8>8, false.
                If x + 1 - i > posac Then
                    zz = Mid(s, posac + i, 1)
                End If

                If Not Char.IsLetterOrDigit(z) Then NonWrdBefore = True Else NonWrdBefore = False
                If Not Char.IsLetterOrDigit(zz) Then NonWrdAfter = True Else NonWrdAfter = False

                If NonWrdBefore Then
                    If NonWrdAfter Then              'match

                        ' Needs at least 26 characters from the hit to the end; the snippet is
                        ' then always 24 characters, whatever the search length.
                        If x - posac > 24 Then
                            sss = Mid(s, posac, 24)

                            Dim ct0 As Integer
                            ' InStr is 1-based, so ct0-1 keeps the characters before the line
                            ' feed.
                            ct0 = InStr(sss, vbLf)
                            If ct0 > 0 Then
                                sss = Mid(sss, 1, ct0 - 1)
                            End If
                            If sel Then
                                ' posac-1 turns the 1-based InStr position into the same 0-based
                                ' offset Fn1 lists.
                                lvi = New ListViewItem(New String() {"", "", "", (posac + SelStart - 1).ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            Else
                                lvi = New ListViewItem(New String() {"", "", "", (posac - 1).ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            End If

                        Else        'LstBx shows shorter words 
                            ' Takes every character from the hit to the end, e.g. x=30, posac=10
                            ' gives 21 characters.
                            sss = Mid(s, posac, x - posac + 1)

                            Dim ct0 As Integer
                            ct0 = InStr(sss, vbLf)
                            If ct0 > 0 Then
                                sss = Mid(sss, 1, ct0 - 1)
                            End If

                            If sel Then
                                lvi = New ListViewItem(New String() {"", "", "", (posac + SelStart - 1).ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            Else
                                lvi = New ListViewItem(New String() {"", "", "", (posac - 1).ToString, sss})
                                Me.ListView1.Items.Add(lvi)
                            End If
                        End If
                        Me.nF += 1
                    End If
                End If

                z = ""
                zz = ""
            Else        'note: InStr=0, if there is no match
                s = ""
                If frm8.brtbx2 Then bsv2 = True

                Dim t1 As TimeSpan = DateTime.Now - t0
                Me.StatusBarPanel1.Text = " It Found - " & Me.nF & "   " & Mid(t1.ToString, 1, 12)
                Return
            End If
            ' Restarting one past the hit's start lets overlapping occurrences be tested.
            ign = posac + 1
        Loop
    End Sub

    ''' <summary>
    ''' Case-insensitive search that lists every occurrence, inside words too, with the same 1-based
    ''' snippet and offset rules as Fn3.
    ''' </summary>
    Private Sub Fn4()         'Kb( case-isensitive , match any text )
        'Uses InStr :

        Dim t0 As DateTime = DateTime.Now
        Dim SelStart, posac, ign, i, x As Integer, f As String, sel As Boolean
        Dim s, sss As String, lvi As ListViewItem
        ign = 1
        Me.nF = 0

        f = ComboBox1.Text             'Set string-to-find:
        i = f.Length
        Me.nsz = i

        If frm8.brtbx2 Then            '  & check SelText
            If frm8.RTB2.SelectionLength > i Then
                SelStart = frm8.RTB2.SelectionStart
                s = frm8.RTB2.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB2.Text
                x = s.Length
            End If
        Else
            If frm8.RTB1.SelectionLength > i Then
                SelStart = frm8.RTB1.SelectionStart
                s = frm8.RTB1.SelectedText
                x = s.Length
                sel = True
            Else
                s = frm8.RTB1.Text
                x = s.Length
            End If
        End If

        Do                        'main loop
            ' Returns 0 when nothing remains, which ends the loop through the Else branch.
            posac = InStr(ign, s, f, CompareMethod.Text)

            If posac > 0 Then
                If x - posac > 24 Then
                    sss = Mid(s, posac, 24)

                    Dim ct0 As Integer
                    ct0 = InStr(sss, vbLf)
                    If ct0 > 0 Then
                        sss = Mid(sss, 1, ct0 - 1)
                    End If
                    If sel Then
                        lvi = New ListViewItem(New String() {"", "", "", (posac + SelStart - 1).ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    Else
                        lvi = New ListViewItem(New String() {"", "", "", (posac - 1).ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    End If
                Else
                    sss = Mid(s, posac, x - posac + 1)

                    Dim ct0 As Integer
                    ct0 = InStr(sss, vbLf)
                    If ct0 > 0 Then
                        sss = Mid(sss, 1, ct0 - 1)
                    End If

                    If sel Then
                        lvi = New ListViewItem(New String() {"", "", "", (posac + SelStart - 1).ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    Else
                        lvi = New ListViewItem(New String() {"", "", "", (posac - 1).ToString, sss})
                        Me.ListView1.Items.Add(lvi)
                    End If
                End If
                ' Every hit is listed and counted, since there is no boundary test.
                Me.nF += 1
            Else        'note: InStr=0, if there is no match
                s = ""
                If frm8.brtbx2 Then bsv2 = True

                Dim t1 As TimeSpan = DateTime.Now - t0
                Me.StatusBarPanel1.Text = " It Found - " & Me.nF & "   " & Mid(t1.ToString, 1, 12)
                Return
            End If
            ' Next search starts one character past this hit's start, so overlapping matches are
            ' listed.
            ign = posac + 1
        Loop
    End Sub

End Class
