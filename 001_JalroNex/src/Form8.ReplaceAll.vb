' Replaces the text in ComboBox1 with the text in ComboBox2 inside one of two rich text boxes on
' the Form1 held in frm8. RTB2 is used when its brtbx2 flag is set; otherwise RTB1 is used when
' b81 is set. Each method scans the current selection when it is longer than the search text, and
' otherwise scans the whole box. Frtf3 and Frtf4 edit the box hit by hit through Select and
' SelectedText, while the Fch methods build the new text as a string and write it back in one
' assignment with the box hidden. Frtf3, Fch1 and Fch3 replace only hits bounded by non-letter,
' non-digit characters, whole-box runs track the caret so it can be put back, and each method
' reports the count in nF and the elapsed time in StatusBarPanel1.
Imports System.Text
Imports System.Text.RegularExpressions


Partial Public Class Form8 : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Form whose RTB1 and RTB2 boxes and brtbx2 flag decide where replacements are made; every
    ''' method reads it, so it must be set before any of them runs.
    ''' </summary>
    Friend frm8 As Form1
    ''' <summary>
    ''' Only checked when brtbx2 on frm8 is false; it must then be True for RTB1 to be read, and
    ''' with both false no box is read at all.
    ''' </summary>
    Friend b81 As Boolean
    ''' <summary>
    ''' A form field, so each method clears it first; it grows by one per hit and its value picks
    ''' which status text is shown.
    ''' </summary>
    Private nF As Int32  ' number of Finds in RTB

    ''' <summary>
    ''' Source of the replacement text sR; its length minus the search length is the signed shift
    ''' each replacement adds, used to map positions and move the caret.
    ''' </summary>
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Source of the search text; its length sets lF, and a selection must be longer than lF to be
    ''' used as the search scope.
    ''' </summary>
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Receives the result line; e.g. 4 replacements taking 0.123 s show " It Replaced - 4
    ''' 00:00:00.123", the elapsed TimeSpan cut to its first 12 characters.
    ''' </summary>
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel

#Region "RTB Find-Replace Methods Frtf3,Frtf4,Fch1,Fch2,Fch3"

    ''' <summary>
    ''' Case-insensitive whole-word replace applied directly to the box, hit by hit. InStr scans s,
    ''' a snapshot taken before any change, so each hit position x is in snapshot terms. ct1
    ''' collects the signed length change of the replacements so far, and x + ct1 - 1 turns the
    ''' 1-based snapshot position into the current 0-based position in the box.
    ''' </summary>
    Private Sub Frtf3()
        ' Frtf3,Frtf4 and Fch1,Fch2,Fch3 are Finding algorithms 
        ' It updates also RTB1 or RTB2
        ' If word to Find has fewer characters than word to replace
        ' it checks selected text's start index to prevent
        ' finding words in the group of already found words
        ' Do not compile in Debug
        ' https://stackoverflow.com/questions/359394/can-i-use-a-vb-net-textbox-in-a-richtextboxs-findeventhandler

        Dim t1 As DateTime = DateTime.Now ' to count Find to Replace time 
        nF = 0

        ' ct is the caret as a 1-based position in the live box, j the total shift already applied
        ' by hits before the caret, ctK the scanned length; x starts at 1 because InStr positions
        ' are 1-based.
        Dim nDif, ct, ctK, j, x As Int32
        x = 1
        Dim lF, lR, ct1 As Int32
        Dim bSelect As Boolean

        Dim sBefore, sAfter As String
        sBefore = ""
        sAfter = ""

        Dim sF, sR As String
        sF = ComboBox1.Text
        lF = sF.Length
        sR = ComboBox2.Text
        lR = sR.Length

        Dim s As String

        If frm8.brtbx2 Then

            ' A selection is the scope only when it is longer than the search text; a shorter or
            ' empty selection just marks the caret and the whole text is scanned.
            If frm8.RTB2.SelectionLength > lF Then
                nDif = frm8.RTB2.SelectionStart
                s = frm8.RTB2.SelectedText
                ctK = s.Length
                bSelect = True
            Else
                ' The caret is stored 1-based to match InStr positions and is restored after the
                ' loop as ct - 1.
                ct = frm8.RTB2.SelectionStart + 1
                s = frm8.RTB2.Text
                ctK = s.Length
            End If

            Do
                ' CompareMethod.Text makes the match case-insensitive, so "cat" also finds "Cat"
                ' and "CAT"; each hit becomes sR exactly as typed.
                x = InStr(x, s, sF, CompareMethod.Text) ' Finding scope!
                If x > 0 Then
                    ' If also first and last char of found word are not letter or digit 
                    ' then if letter or digit add the char before and after before replacement
                    If x > 1 Then
                        sBefore = Mid(s, x - 1, 1)
                    End If
                    ' A character follows the hit only when x + lF <= ctK; e.g. with ctK = 10 and
                    ' lF = 3, a hit at x = 7 reads position 10, while a hit at x = 8 ends the text
                    ' and leaves sAfter empty.
                    If ctK + 1 - lF > x Then
                        sAfter = Mid(s, x + lF, 1)
                    End If
                    ' A hit inside a longer word, such as "cat" in "concat", fails this test and
                    ' is left alone.
                    If Not Char.IsLetterOrDigit(CChar(sBefore)) AndAlso Not Char.IsLetterOrDigit(CChar(sAfter)) Then

                        If bSelect Then
                            ' In selection mode nDif is the selection's start in the box, so
                            ' snapshot position x maps to x + nDif + ct1 - 1; ct is not tracked in
                            ' this mode.
                            frm8.RTB2.Select(x + nDif + ct1 - 1, lF)
                            frm8.RTB2.SelectedText = sR
                        Else
                            frm8.RTB2.Select(x + ct1 - 1, lF)
                            frm8.RTB2.SelectedText = sR
                            ' Keeps the caret on the same text: a hit covering the caret pulls it
                            ' back to the hit's start, a hit wholly before it pushes it by lR -
                            ' lF. E.g. ct = 20, "ab" to "abcd": a hit at x = 5 gives ct = 22, j =
                            ' 2; a hit at x = 19 has 21 < 22 < 23, so ct becomes 21, the start of
                            ' that replacement.
                            If x + j < ct AndAlso x + j + lF > ct Then
                                ct = ct - (ct - (x + j))
                            ElseIf x + j < ct Then
                                If lR > lF Then
                                    ct = ct + (lR - lF)
                                    j = j + (lR - lF)
                                ElseIf lR < lF Then
                                    ct = ct + (lR - lF)
                                    j = j + (lR - lF)
                                End If
                            End If
                        End If

                        ' Both branches add the same signed difference and equal lengths leave ct1
                        ' unchanged; e.g. three hits of "cat" replaced by "tiger" give ct1 = 6
                        ' before the fourth.
                        If lR > lF Then
                            ct1 = ct1 + (lR - lF)
                        ElseIf lR < lF Then
                            ct1 = ct1 + (lR - lF)
                        End If
                        nF += 1
                        x += lF - 1

                    End If

                    ' Neighbours are cleared after every hit, accepted or not, so a later hit at
                    ' position 1 or at the very end never reuses an earlier hit's neighbour.
                    sBefore = ""
                    sAfter = ""
                Else
                    If Not bSelect Then
                        ' No more hits: in whole-text mode the caret goes back to the tracked spot
                        ' as a 0-based index; in selection mode the box is left as the last
                        ' SelectedText assignment left it.
                        frm8.RTB2.Select(ct - 1, 0)
                    End If
                    s = ""
                    If nF = 0 Then
                        ' Only a run with no hits reports both counts; any other run reports the
                        ' replaced count alone.
                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                        Exit Sub
                    End If
                    StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                    Exit Sub
                End If
                ' The next search starts after a replaced hit, or one character after the start
                ' of a rejected one.
                x += 1
            Loop

        ElseIf b81 Then

            ' Same steps as the RTB2 branch above, applied to RTB1; the two branches are alike
            ' line for line, so a change to one belongs in both.
            If frm8.RTB1.SelectionLength > lF Then
                nDif = frm8.RTB1.SelectionStart
                s = frm8.RTB1.SelectedText
                ctK = s.Length
                bSelect = True
            Else
                ct = frm8.RTB1.SelectionStart + 1
                s = frm8.RTB1.Text
                ctK = s.Length
            End If

            Do
                x = InStr(x, s, sF, CompareMethod.Text)  ' Finding scope!
                If x > 0 Then
                    ' If also first and last char of found word are not letter or digit 
                    ' then if letter or digit add the char before and after before replacement
                    If x > 1 Then
                        sBefore = Mid(s, x - 1, 1)
                    End If
                    If ctK + 1 - lF > x Then
                        sAfter = Mid(s, x + lF, 1)
                    End If
                    If Not Char.IsLetterOrDigit(CChar(sBefore)) AndAlso Not Char.IsLetterOrDigit(CChar(sAfter)) Then

                        If bSelect Then
                            frm8.RTB1.Select(x + nDif + ct1 - 1, lF)
                            frm8.RTB1.SelectedText = sR
                        Else
                            frm8.RTB1.Select(x + ct1 - 1, lF)
                            frm8.RTB1.SelectedText = sR
                            If x + j < ct AndAlso x + j + lF > ct Then
                                ct = ct - (ct - (x + j))
                            ElseIf x + j < ct Then
                                If lR > lF Then
                                    ct = ct + (lR - lF)
                                    j = j + (lR - lF)
                                ElseIf lR < lF Then
                                    ct = ct + (lR - lF)
                                    j = j + (lR - lF)
                                End If
                            End If
                        End If

                        If lR > lF Then
                            ct1 = ct1 + (lR - lF)
                        ElseIf lR < lF Then
                            ct1 = ct1 + (lR - lF)
                        End If
                        nF += 1
                        x += lF - 1

                    End If

                    sBefore = ""
                    sAfter = ""
                Else
                    If Not bSelect Then
                        frm8.RTB1.Select(ct - 1, 0)
                    End If
                    s = ""
                    If nF = 0 Then
                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                        Exit Sub
                    End If
                    StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                    Exit Sub
                End If
                x += 1
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Case-insensitive replace of every hit, with no word-boundary test, made directly in the box
    ''' hit by hit. Positions map as in Frtf3: x is in the unchanged snapshot s, ct1 is the summed
    ''' length change, and x + ct1 - 1 (plus nDif for a selection) is the 0-based spot in the box.
    ''' The search resumes lF characters after a hit, so hits never overlap: "aa" in "aaaa" is found
    ''' at 1 and 3.
    ''' </summary>
    Private Sub Frtf4()
        ' Frtf3,Frtf4 and Fch1,Fch2,Fch3 are Finding algorithms 
        ' It updates also RTB1 or RTB2
        ' https://stackoverflow.com/questions/359394/can-i-use-a-vb-net-textbox-in-a-richtextboxs-findeventhandler
        ' https://www.daniweb.com/programming/software-development/threads/463725/string-not-all-string-text-replaced
        ' https://docs.microsoft.com/en-us/dotnet/visual-basic/developing-apps/programming/computer-resources/how-to-suspend-the-layout-of-a-windows-forms-ctl

        Dim t1 As DateTime = DateTime.Now ' to count Find to Replace time 
        nF = 0

        Dim j, lF, lR, ct, nDif, x As Int32
        x = 1
        Dim ct1 As Int32
        Dim bSelect As Boolean

        Dim sF, sR As String
        sF = ComboBox1.Text
        lF = sF.Length
        sR = ComboBox2.Text
        lR = sR.Length

        Dim s As String
        If frm8.brtbx2 Then

            ' The selection is the scope only when longer than the search text; otherwise ct keeps
            ' the 1-based caret and the whole text is searched.
            If frm8.RTB2.SelectionLength > lF Then
                nDif = frm8.RTB2.SelectionStart
                s = frm8.RTB2.SelectedText
                bSelect = True
            Else
                ct = frm8.RTB2.SelectionStart + 1
                s = frm8.RTB2.Text
            End If

            Do
                x = InStr(x, s, sF, CompareMethod.Text)  ' Finding scope!
                If x > 0 Then

                    If bSelect Then
                        frm8.RTB2.Select(x + nDif + ct1 - 1, lF)
                        frm8.RTB2.SelectedText = sR
                    Else
                        frm8.RTB2.Select(x + ct1 - 1, lF)
                        frm8.RTB2.SelectedText = sR
                        ' Same caret rule as Frtf3: a hit covering the caret moves it to the hit's
                        ' start, a hit before it shifts it by lR - lF and adds that to j.
                        If x + j < ct AndAlso x + j + lF > ct Then
                            ct = ct - (ct - (x + j))
                        ElseIf x + j < ct Then
                            If lR > lF Then
                                ct = ct + (lR - lF)
                                j = j + (lR - lF)
                            ElseIf lR < lF Then
                                ct = ct + (lR - lF)
                                j = j + (lR - lF)
                            End If
                        End If
                    End If

                    If lR > lF Then
                        ct1 += (lR - lF)
                    ElseIf lR < lF Then
                        ct1 += (lR - lF)
                    End If
                    nF += 1

                Else
                    ' The caret is restored only when the whole text was searched.
                    If Not bSelect Then
                        frm8.RTB2.Select(ct - 1, 0)
                    End If
                    s = ""
                    If nF = 0 Then
                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                        Exit Sub
                    End If
                    StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                    Exit Sub
                End If
                x += lF
            Loop

        ElseIf b81 Then

            ' RTB1 twin of the branch above, with identical position and caret handling.
            If frm8.RTB1.SelectionLength > lF Then
                nDif = frm8.RTB1.SelectionStart
                s = frm8.RTB1.SelectedText
                bSelect = True
            Else
                ct = frm8.RTB1.SelectionStart + 1
                s = frm8.RTB1.Text
            End If

            Do
                x = InStr(x, s, sF, CompareMethod.Text)  ' Finding scope!
                If x > 0 Then

                    If bSelect Then
                        frm8.RTB1.Select(x + nDif + ct1 - 1, lF)
                        frm8.RTB1.SelectedText = sR
                    Else
                        frm8.RTB1.Select(x + ct1 - 1, lF)
                        frm8.RTB1.SelectedText = sR
                        If x + j < ct AndAlso x + j + lF > ct Then
                            ct = ct - (ct - (x + j))
                        ElseIf x + j < ct Then
                            If lR > lF Then
                                ct = ct + (lR - lF)
                                j = j + (lR - lF)
                            ElseIf lR < lF Then
                                ct = ct + (lR - lF)
                                j = j + (lR - lF)
                            End If
                        End If
                    End If

                    If lR > lF Then
                        ct1 += (lR - lF)
                    ElseIf lR < lF Then
                        ct1 += (lR - lF)
                    End If
                    nF += 1

                Else
                    If Not bSelect Then
                        frm8.RTB1.Select(ct - 1, 0)
                    End If
                    s = ""
                    If nF = 0 Then
                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                        Exit Sub
                    End If
                    StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                    Exit Sub
                End If
                x += lF
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Whole-word, case-sensitive replace done on a StringBuilder copy and written back to the box
    ''' once. s stays unchanged and u indexes it from 0; ct1 is the summed length change, so ct1 + u
    ''' is the hit's spot in sB. nDif starts at 0 and holds the shift of hits before the caret, as j
    ''' does in Frtf3, while ct is the 0-based caret.
    ''' </summary>
    Private Sub Fch1()
        ' Frtf3,Frtf4 and Fch1,Fch2,Fch3 are Finding algorithms 
        ' It updates also RTB1 or RTB2
        'Do not compile in Debug
        Dim t1 As DateTime = DateTime.Now  ' to count Find to Replace time 
        Dim j, lF, lR, u, nDif, ct, ctK As Int32
        Dim ct1 As Int32
        Dim bSelect As Boolean
        Dim sBefore, sAfter, sF, sR As String
        Dim sB As StringBuilder = Nothing
        nF = 0
        sBefore = ""
        sAfter = ""
        Dim s As String = ""
        sF = ComboBox1.Text
        lF = sF.Length
        sR = ComboBox2.Text
        lR = sR.Length
        If frm8.brtbx2 Then

            If frm8.RTB2.SelectionLength > lF Then
                s = frm8.RTB2.SelectedText
                sB = New StringBuilder(s)
                ctK = s.Length
                bSelect = True
            Else
                ct = frm8.RTB2.SelectionStart
                s = frm8.RTB2.Text
                sB = New StringBuilder(s)
                ctK = s.Length
            End If

        ElseIf b81 Then

            If frm8.RTB1.SelectionLength > lF Then
                s = frm8.RTB1.SelectedText
                sB = New StringBuilder(s)
                ctK = s.Length
                bSelect = True
            Else
                ct = frm8.RTB1.SelectionStart
                s = frm8.RTB1.Text
                sB = New StringBuilder(s)
                ctK = s.Length
            End If

        End If


        Do
            ' String.IndexOf with a start index compares case-sensitively under the current
            ' culture, unlike the InStr-based methods.
            u = s.IndexOf(sF, u)
            If u >= 0 Then
                ' If also first and last char of found word are not letter or digit 
                ' then if letter or digit add the char before and after before replacement
                If u > 0 Then
                    j = u - 1
                    sBefore = s.Substring(j, 1)
                End If
                ' A following character exists when u + lF < ctK; e.g. ctK = 10, lF = 3: u = 6
                ' reads index 9, while u = 7 ends the text.
                If ctK > u + lF Then
                    j = u + lF
                    sAfter = s.Substring(j, 1)
                End If
                If Not Char.IsLetterOrDigit(CChar(sBefore)) AndAlso Not Char.IsLetterOrDigit(CChar(sAfter)) Then
                    ' Caret rule in 0-based form: a hit covering ct pulls it to the hit's start, a
                    ' hit before it shifts it and nDif by the length change.
                    If u + nDif < ct AndAlso u + nDif + lF > ct Then
                        ct = ct - (ct - (u + nDif))
                    ElseIf u + nDif < ct Then
                        If lR > lF Then
                            ct = ct + (lR - lF)
                            nDif = nDif + (lR - lF)
                        ElseIf lR < lF Then
                            ct = ct + (lR - lF)
                            nDif = nDif + (lR - lF)
                        End If
                    End If
                    ' Limiting Replace to the range at ct1 + u of length lF changes only this hit
                    ' in sB; e.g. after two "cat" to "tiger" replacements ct1 = 4, so a hit at u =
                    ' 20 is replaced at index 24.
                    sB.Replace(sF, sR, ct1 + u, lF)
                    If lR > lF Then
                        ct1 = ct1 + (lR - lF)
                    ElseIf lR < lF Then
                        ct1 = ct1 + (lR - lF)
                    End If
                    nF += 1
                    ' With the u += 1 below, the next search starts right after an accepted hit; a
                    ' rejected hit resumes one character after its start.
                    u += lF - 1
                End If

                sBefore = ""
                sAfter = ""
            Else
                ' With no hits the box is not touched at all.
                If nF > 0 Then
                    If frm8.brtbx2 Then
                        ' The box is hidden while its text is swapped; in whole-text mode
                        ' SelectAll makes the assignment replace everything and the caret then
                        ' goes to ct, while in selection mode only the selection is replaced.
                        frm8.RTB2.Visible = False
                        If Not bSelect Then
                            frm8.RTB2.SelectAll()
                        End If
                        frm8.RTB2.SelectedText = sB.ToString()
                        If Not bSelect Then
                            frm8.RTB2.Select(ct, 0)
                        End If
                        frm8.RTB2.Visible = True
                    Else
                        frm8.RTB1.Visible = False
                        If Not bSelect Then
                            frm8.RTB1.SelectAll()
                        End If
                        frm8.RTB1.SelectedText = sB.ToString()
                        If Not bSelect Then
                            frm8.RTB1.Select(ct, 0)
                        End If
                        frm8.RTB1.Visible = True
                    End If
                End If
                s = ""
                ' This method always uses the replaced-count wording, even when nF is zero.
                StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                Exit Sub
            End If
            u += 1
        Loop

    End Sub

    ''' <summary>
    ''' Case-sensitive replace of every occurrence with no word-boundary test. The loop only counts
    ''' hits and moves the caret estimate; the text is changed afterwards by one Replace on the
    ''' whole scanned string. ctK holds the search length, nDif the replacement length and k the
    ''' shift from hits before the caret, and x steps by the search length so counted hits do not
    ''' overlap.
    ''' </summary>
    Private Sub Fch2()
        ' Frtf3,Frtf4 and Fch1,Fch2,Fch3 are Finding algorithms 
        ' It updates also RTB1 or RTB2
        Dim t1 As DateTime = DateTime.Now ' to count Find to Replace time 
        nF = 0
        Dim k, ct, ctK, nDif, x As Int32
        Dim bSelect As Boolean
        Dim s, sF, sR As String
        s = ""
        sF = ComboBox1.Text
        ctK = sF.Length
        sR = ComboBox2.Text
        nDif = sR.Length

        If frm8.brtbx2 Then

            If frm8.RTB2.SelectionLength > ctK Then
                s = frm8.RTB2.SelectedText
                bSelect = True
            Else
                ct = frm8.RTB2.SelectionStart
                s = frm8.RTB2.Text
            End If

        ElseIf b81 Then

            If frm8.RTB1.SelectionLength > ctK Then
                s = frm8.RTB1.SelectedText
                bSelect = True
            Else
                ct = frm8.RTB1.SelectionStart
                s = frm8.RTB1.Text
            End If

        End If

        Do
            x = s.IndexOf(sF, x)
            If x >= 0 Then
                ' A hit covering the caret moves it to the hit's start; a hit before it shifts ct
                ' and k by the length change.
                If x + k < ct AndAlso x + k + ctK > ct Then
                    ct = ct - (ct - (x + k))
                ElseIf x + k < ct Then
                    If nDif > ctK Then
                        ct = ct + (nDif - ctK)
                        k = k + (nDif - ctK)
                    ElseIf nDif < ctK Then
                        ct = ct + (nDif - ctK)
                        k = k + (nDif - ctK)
                    End If
                End If
                nF += 1
            Else
                If nF > 0 Then
                    If frm8.brtbx2 Then
                        frm8.RTB2.Visible = False
                        If Not bSelect Then
                            frm8.RTB2.SelectAll()
                        End If
                        ' Replace with its default binary compare also matches case-sensitively,
                        ' left to right, so it changes the hits counted above.
                        frm8.RTB2.SelectedText = Replace(s, sF, sR)
                        If Not bSelect Then
                            frm8.RTB2.Select(ct, 0)
                        End If
                        frm8.RTB2.Visible = True
                    ElseIf b81 Then
                        frm8.RTB1.Visible = False
                        If Not bSelect Then
                            frm8.RTB1.SelectAll()
                        End If
                        frm8.RTB1.SelectedText = Replace(s, sF, sR)
                        If Not bSelect Then
                            frm8.RTB1.Select(ct, 0)
                        End If
                        frm8.RTB1.Visible = True
                    End If
                End If
                s = ""
                StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                Exit Sub
            End If
            x += ctK
        Loop
    End Sub

    ''' <summary>
    ''' Whole-word, case-insensitive replace done by editing the string s itself. Each hit is
    ''' removed and the replacement inserted into s, so x and ct are both positions in the edited
    ''' text. No running offset is needed: ct is compared with x directly and moved by the length
    ''' change for hits before it.
    ''' </summary>
    Private Sub Fch3()
        ' Frtf3,Frtf4 and Fch1,Fch2,Fch3 are Finding algorithms 
        ' It updates also RTB1 or RTB2
        ' If string to Find has fewer characters than string to replace
        ' it checks selected text's start index to prevent
        ' finding strings in the group of already found strings
        ' Do not compile in Debug
        Dim t1 As DateTime = DateTime.Now  ' to count Find to Replace time 
        nF = 0
        Dim lF, ct, ctK, nDif, x As Int32
        x = 1
        Dim bSelect As Boolean
        Dim sBefore, sAfter, s, sF, sR As String
        sBefore = ""
        sAfter = ""
        s = ""
        sF = ComboBox1.Text
        lF = sF.Length
        sR = ComboBox2.Text
        nDif = sR.Length

        If frm8.brtbx2 Then
            If frm8.RTB2.SelectionLength > lF Then
                s = frm8.RTB2.SelectedText
                ctK = s.Length
                bSelect = True
            Else
                ct = frm8.RTB2.SelectionStart + 1
                s = frm8.RTB2.Text
                ctK = s.Length
            End If

        ElseIf b81 Then

            If frm8.RTB1.SelectionLength > lF Then
                s = frm8.RTB1.SelectedText
                ctK = s.Length
                bSelect = True
            Else
                ct = frm8.RTB1.SelectionStart + 1
                s = frm8.RTB1.Text
                ctK = s.Length
            End If
        End If

        Do
            x = InStr(x, s, sF, CompareMethod.Text)
            If x > 0 Then
                ' If also first and last char of found word are not letter or digit 
                ' then if letter or digit add the char before and after before replacement
                If x > 1 Then
                    sBefore = Mid(s, x - 1, 1)
                End If
                ' ctK is refreshed after every edit, so this end test uses the current length of
                ' s.
                If ctK + 1 - lF > x Then
                    sAfter = Mid(s, x + lF, 1)
                End If
                If Not Char.IsLetterOrDigit(CChar(sBefore)) AndAlso Not Char.IsLetterOrDigit(CChar(sAfter)) Then
                    ' E.g. caret ct = 10, "cat" to "tiger": a hit at x = 3 lies before it and
                    ' moves ct to 12; a later hit at x = 11 spans 11 to 13, covering 12, so ct
                    ' becomes 11.
                    If x < ct AndAlso x + lF > ct Then
                        ct = ct - (ct - (x))
                    ElseIf x < ct Then
                        If nDif > lF Then
                            ct = ct + (nDif - lF)
                        ElseIf nDif < lF Then
                            ' Same as adding nDif - lF, written as a subtraction of the shrink.
                            ct = ct - (lF - nDif)
                        End If
                    End If
                    ' Remove and Insert work on the 0-based index x - 1; e.g. "a cat sat" with a
                    ' hit at x = 3 becomes "a tiger sat".
                    s = s.Remove(x - 1, lF)
                    s = s.Insert(x - 1, sR)
                    nF += 1
                    ctK = s.Length
                    ' The search goes on after the inserted text, so a replacement that holds the
                    ' search word is not replaced again.
                    x += nDif - 1
                End If

                sBefore = ""
                sAfter = ""
            Else
                If nF > 0 Then
                    If frm8.brtbx2 Then
                        frm8.RTB2.Visible = False
                        If Not bSelect Then
                            frm8.RTB2.SelectAll()
                        End If
                        frm8.RTB2.SelectedText = s
                        If Not bSelect Then
                            ' ct is 1-based, so ct - 1 is the caret index in the box.
                            frm8.RTB2.Select(ct - 1, 0)
                        End If
                        frm8.RTB2.Visible = True
                    ElseIf b81 Then
                        frm8.RTB1.Visible = False
                        If Not bSelect Then
                            frm8.RTB1.SelectAll()
                        End If
                        frm8.RTB1.SelectedText = s
                        If Not bSelect Then
                            frm8.RTB1.Select(ct - 1, 0)
                        End If
                        frm8.RTB1.Visible = True
                    End If
                End If
                s = ""
                StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                Exit Sub
            End If
            x += 1
        Loop

    End Sub

    ''' <summary>
    ''' Case-insensitive replace of every occurrence with no word-boundary test, counted by InStr
    ''' and carried out by one Replace call. InStr and the final Replace both use
    ''' CompareMethod.Text, scan left to right and step past each hit without overlap. ct is the
    ''' 1-based caret and k the shift from hits before it.
    ''' </summary>
    Private Sub Fch4()
        ' Frtf3,Frtf4 and Fch1,Fch2,Fch3 are Finding algorithms 
        ' It updates also RTB1 or RTB2
        Dim t1 As DateTime = DateTime.Now  ' to count Find to Replace time 
        nF = 0
        Dim k, lF, nDif, x As Int32
        x = 1
        Dim ct As Int32
        Dim bSelect As Boolean
        Dim s, sf1, sR As String
        s = ""
        sf1 = ComboBox1.Text
        lF = sf1.Length
        sR = ComboBox2.Text
        nDif = sR.Length

        If frm8.brtbx2 Then
            If frm8.RTB2.SelectionLength > lF Then
                s = frm8.RTB2.SelectedText
                bSelect = True
            Else
                ct = frm8.RTB2.SelectionStart + 1
                s = frm8.RTB2.Text
            End If

        ElseIf b81 Then

            If frm8.RTB1.SelectionLength > lF Then
                s = frm8.RTB1.SelectedText
                bSelect = True
            Else
                ct = frm8.RTB1.SelectionStart + 1
                s = frm8.RTB1.Text
            End If
        End If

        Do
            x = InStr(x, s, sf1, CompareMethod.Text)
            If x > 0 Then
                ' A hit covering the caret pulls it to the hit's start; a hit before it shifts ct
                ' and k by the length change.
                If x + k < ct AndAlso x + k + lF > ct Then
                    ct = ct - (ct - (x + k))
                ElseIf x + k < ct Then
                    If nDif > lF Then
                        ct = ct + (nDif - lF)
                        k = k + (nDif - lF)
                    ElseIf nDif < lF Then
                        ct = ct + (nDif - lF)
                        k = k + (nDif - lF)
                    End If
                End If
                nF += 1
            Else
                If nF > 0 Then
                    If frm8.brtbx2 Then
                        frm8.RTB2.Visible = False
                        If Not bSelect Then
                            frm8.RTB2.SelectAll()
                        End If
                        ' Start 1 and count -1 make Replace cover the whole string and replace
                        ' every hit.
                        frm8.RTB2.SelectedText = Replace(s, sf1, sR, 1, -1, CompareMethod.Text)
                        If Not bSelect Then
                            frm8.RTB2.Select(ct - 1, 0)
                        End If
                        frm8.RTB2.Visible = True
                    ElseIf b81 Then
                        frm8.RTB1.Visible = False
                        If Not bSelect Then
                            frm8.RTB1.SelectAll()
                        End If
                        frm8.RTB1.SelectedText = Replace(s, sf1, sR, 1, -1, CompareMethod.Text)
                        If Not bSelect Then
                            frm8.RTB1.Select(ct - 1, 0)
                        End If
                        frm8.RTB1.Visible = True
                    End If
                End If
                s = ""
                StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid(Date.Now.Subtract(t1).ToString(), 1, 12)
                Exit Sub
            End If
            ' Stepping by lF keeps counted hits from overlapping, matching how Replace walks the
            ' string.
            x += lF
        Loop

    End Sub

#End Region

End Class
