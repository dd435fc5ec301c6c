' Implements find, replace-and-find-next and replace-all for the two rich text boxes RTB1 and
' RTB2, using the settings on the fm8 form. The four Fnd methods share sfnd, nsf and nssf and the
' flags bnssf, bnssf3, brsf and bsf. The first call of a search session records a start point in
' nssf. Later calls continue from the selection, wrap once past the end (or the start) of the
' text, and stop on coming back to the start point or on reaching the end of a selected range.
' Fexch replaces the current match, shifts nssf so it still marks the same text, then calls the
' matching search, while the Frf methods replace every match in one pass with RichTextBox.Find and
' report the count and elapsed time.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Folder that znf.ico is loaded from when a search wraps past the end or start of the
    ''' document.
    ''' </summary>
    Private pat$           'начальный каталог
    Private sfnd$          'строка поиска
    ''' <summary>
    ''' Current search position: the index returned by the last Fndst/Fndstb call, or -1 when that
    ''' call found nothing.
    ''' </summary>
    Private nsf%           'начальная найденная позиция
    ''' <summary>
    ''' Start point of the current search session, or the end of the selected range when searching
    ''' inside a selection; Fexch keeps it on the same text after replacements.
    ''' </summary>
    Private nssf%          'с какого места начинать поиск сначала
    ''' <summary>
    ''' Appended to the status-bar text of every search.
    ''' </summary>
    Friend sch2$, sch3$, sch4$
    ''' <summary>
    ''' Replacements made by the last Frf call, shown in its summary message.
    ''' </summary>
    Private nF%            '=кол-во замен

#Region " Поиск и замена "
    ''' <summary>
    ''' Finds the next occurrence of sfnd after the current selection in RTB1, one match per call. A
    ''' session starts when bnssf is False and ends, with bnssf reset, on a complete miss, on
    ''' returning to the start point, or at the end of a selected range.
    ''' </summary>
    Friend Sub Fndfrw1()  'поиск ВПЕРЕД ст в rtb1
        bq8 = True
        SBPn4.Icon = Nothing
        SBPn4.Text = "Find " & Chr(34) & sfnd & Chr(34) & " " & sch2 & sch3 & sch4
        ' Start just after the current selection so the match found last time is skipped.
        nsf = RTB1.SelectionStart + RTB1.SelectionLength
        If Not bnssf Then   'запомнить начальную точку один раз
            bnssf = True
            'если есть выделение текста, то запомнить начальную точку
            If RTB1.SelectionLength > 0 Then
                ' A selection becomes a search range only if it is at least as long as sfnd and is
                ' not the search text itself. String.Compare ignores case when CheckBox2 is
                ' unchecked. Example: selecting 40 characters and searching "ab" limits the search
                ' to those 40, with nssf at the selection end.
                If RTB1.SelectionLength >= Len(sfnd) Then
                    If String.Compare(sfnd, RTB1.SelectedText, Not fm8.CheckBox2.Checked) <> 0 Then
                        nsf = RTB1.SelectionStart
                        nssf = nsf + RTB1.SelectionLength
                        bsf = True
                    End If
                End If
            End If
            ' No range: the position after the selection becomes the start point, and the wrap
            ' flags are cleared for the new session.
            If bsf = False Then 'по умолч ст точка поиска
                nssf = nsf
                bnssf2 = False
                bnssf3 = False
                brsf = False
            End If
        End If
        '
        If bsf Then 'если есть выделение
restart_pof1:
            ' Inside a range the search runs from nsf to the range end nssf and never wraps.
            nsf = Fndst1(sfnd, nsf, nssf)
            If nsf = -1 Then 'конец выделеного
                SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
                MessageBox.Show("End of the selected text")
                RTB1.Select(nssf, 0)
                bsf = False
                bnssf = False
                bq8 = False
                Exit Sub    'выход если конец выделенного
            End If

        Else    'если нет выделения
restart_pof2:
            ' After wrapping, search only up to the start point. The bound nssf + Len(sfnd) - 1
            ' still lets in a match that begins before nssf and runs across it: with nssf = 10 and
            ' a 3-character string the bound is 12. The bound is clipped to TextLength when the
            ' sum would pass the end.
            If brsf Then    'сработает если конец индексации.
                If nssf = RTB1.TextLength Then 'и если старт точка в самом конце,то выход
                    nsf = Fndst1(sfnd, nsf, nssf)
                Else
                    If nssf + Len(sfnd) - 1 > RTB1.TextLength Then
                        nsf = Fndst1(sfnd, nsf, RTB1.TextLength)
                    Else 'до старт точки поиск
                        nsf = Fndst1(sfnd, nsf, nssf + Len(sfnd) - 1)
                    End If
                End If
            Else 'сгенерирет первый поиск
                ' First pass: from the position after the selection to the end of the text.
                nsf = Fndst1(sfnd, nsf, RTB1.TextLength)
            End If


            ' bnssf3 records that this session has found at least one match, which separates "not
            ' found at all" from "back at the start point" below.
            If nsf >= 0 Then 'поиск нашел
                bnssf3 = True
            ElseIf brsf AndAlso nsf = -1 AndAlso Not bnssf3 Then
                bnssf = False
                SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
                MessageBox.Show("Line " & Chr(34) & sfnd & Chr(34) & " is not found")
            ElseIf brsf AndAlso nsf = -1 Then
                bnssf = False
                SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
                MessageBox.Show("Searching for reached starting point")
                If Not bzm8 Then RTB1.Select(nssf, 0)
            ElseIf nsf = -1 Then 'конец индексации
                nsf = 0
                brsf = True
                SBPn4.Icon = Nothing : SBPn4.Text = ""
                SBPn4.Icon = New Icon(Path.Combine(pat, "znf.ico")) : SBPn4.Text = "Is Passed end of the document"
                GoTo restart_pof2
            End If
        End If
        '
        bq8 = False
    End Sub
    '
    Friend Sub Fndfrw2()  'поиск ВПЕРЕД ст в rtb2
        ' Same search as Fndfrw1 for RTB2, except that start-point setup runs only when no range
        ' is active, and a qualifying selection jumps back to the range branch.
        bq8 = True
        SBPn4.Icon = Nothing
        SBPn4.Text = "Find " & Chr(34) & sfnd & Chr(34) & " " & sch2 & sch3 & sch4
        nsf = RTB2.SelectionStart + RTB2.SelectionLength
        '
restart_pofw21:
        If bsf Then 'если есть выделение
            nsf = Fndst2(sfnd, nsf, nssf)
            If nsf = -1 Then    'конец выделеного
                SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
                MessageBox.Show("End of the selected text")
                RTB2.Select(nssf, 0)
                bsf = False
                bnssf = False
                bq8 = False
                Exit Sub    'выход если конец выделенного
            End If
            '
        Else
            If Not bnssf Then   'если нет выделение и по умолч ст точка поиска
                bnssf = True
                If RTB2.SelectionLength > 0 Then
                    If RTB2.SelectionLength >= Len(sfnd) Then
                        If String.Compare(sfnd, RTB2.SelectedText, Not fm8.CheckBox2.Checked) <> 0 Then
                            nsf = RTB2.SelectionStart
                            nssf = nsf + RTB2.SelectionLength
                            bsf = True
                            ' Jump back so the range search runs at once from the selection start
                            ' instead of its end.
                            GoTo restart_pofw21
                        End If
                    End If
                End If
                ' Plain search: the position after the selection becomes the start point of the
                ' session.
                nssf = nsf
                bnssf2 = False
                bnssf3 = False
                brsf = False
            End If
            '
restart_pofw22:
            If brsf Then    'сработает если конец индексации.
                If nssf = RTB2.TextLength Then 'и если старт точка в самом конце,то выход
                    nsf = Fndst2(sfnd, nsf, nssf)
                Else
                    ' Same wrapped-pass bound as in Fndfrw1: nssf + Len(sfnd) - 1, clipped to
                    ' TextLength.
                    If nssf + Len(sfnd) - 1 > RTB2.TextLength Then
                        nsf = Fndst2(sfnd, nsf, RTB2.TextLength)
                    Else 'до старт точки поиск
                        nsf = Fndst2(sfnd, nsf, nssf + Len(sfnd) - 1)
                    End If
                End If
            Else 'сгенерирет первый поиск
                nsf = Fndst2(sfnd, nsf, RTB2.TextLength)
            End If
            '
            If nsf >= 0 Then 'поиск нашел
                bnssf3 = True
            ElseIf brsf AndAlso nsf = -1 AndAlso Not bnssf3 Then
                bnssf = False
                SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
                MessageBox.Show("Line " & Chr(34) & sfnd & Chr(34) & " is not found")
            ElseIf brsf AndAlso nsf = -1 Then
                bnssf = False
                SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
                MessageBox.Show("Searching for reached starting point")
                If Not bzm8 Then RTB2.Select(nssf, 0)
            ElseIf nsf = -1 Then 'нет нечего,начнем пока сначала
                nsf = 0
                brsf = True
                SBPn4.Icon = Nothing : SBPn4.Text = ""
                SBPn4.Icon = New Icon(Path.Combine(pat, "znf.ico")) : SBPn4.Text = "Is Passed end of the document"
                ' Search again from 0 with brsf set; the next miss ends the session through one of
                ' the branches above.
                GoTo restart_pofw22
            End If
        End If
        '
        bq8 = False
    End Sub
    '
    Friend Sub Fndbak1()  'поиск НАЗАД
        ' Backward search in RTB1 ending at the caret. It mirrors Fndfrw1 without selection
        ' ranges: the first pass covers 0 to the selection start, a miss wraps to TextLength, and
        ' the second pass stops near the start point.
        bq8 = True
        SBPn4.Icon = Nothing
        SBPn4.Text = "Find " & Chr(34) & sfnd & Chr(34) & " " & sch2 & sch3 & sch4
        ' The search ends at the selection start, so the current match is not found again.
        nsf = RTB1.SelectionStart
        If Not bnssf Then
            nssf = nsf
            bnssf = True
            bnssf2 = False
            bnssf3 = False
            brsf = False
        End If
        '
restart_pob1:
        ' After wrapping, search from just below the start point up to nsf. The lower bound nssf -
        ' Len(sfnd) + 1 admits a match that overlaps nssf: nssf = 10 with a 3-character string
        ' gives 8. When that is negative, or nssf is 0, the range starts at 0.
        If brsf Then  'сработает если конец индексации.
            If nssf = 0 Then
                nsf = Fndstb1(sfnd, 0, nsf)
            Else
                If nssf - Len(sfnd) + 1 < 0 Then 'до старт точки поиск
                    nsf = Fndstb1(sfnd, 0, nsf)
                Else
                    nsf = Fndstb1(sfnd, nssf - Len(sfnd) + 1, nsf)
                End If
            End If

        Else 'сгенерирет первый поиск
            nsf = Fndstb1(sfnd, 0, nsf)
        End If

        ' Same outcome handling as the forward search, with bnssf3 telling a complete miss from a
        ' return to the start point.
        If nsf >= 0 Then 'поиск нашел
            bnssf3 = True
        ElseIf brsf AndAlso nsf = -1 AndAlso Not bnssf3 Then
            bnssf = False
            SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
            MessageBox.Show("Line " & Chr(34) & sfnd & Chr(34) & " is not found")
        ElseIf brsf AndAlso nsf = -1 Then
            bnssf = False
            SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
            MessageBox.Show("Searching for reached starting point")
            If Not bzm8 Then RTB1.Select(nssf, 0)
        ElseIf nsf = -1 Then
            ' Wrap to the end of the text and search once more with brsf set.
            nsf = RTB1.TextLength
            brsf = True
            SBPn4.Icon = Nothing : SBPn4.Text = ""
            SBPn4.Icon = New Icon(Path.Combine(pat, "znf.ico")) : SBPn4.Text = "Is Passed end of the document"
            GoTo restart_pob1
        End If
        bq8 = False
    End Sub
    '
    Friend Sub Fndbak2()  'поиск НАЗАД
        ' RTB2 counterpart of Fndbak1, with the same bounds and session flags.
        bq8 = True
        SBPn4.Icon = Nothing
        SBPn4.Text = "Find " & Chr(34) & sfnd & Chr(34) & " " & sch2 & sch3 & sch4
        nsf = RTB2.SelectionStart
        If Not bnssf Then
            nssf = nsf
            bnssf = True
            bnssf2 = False
            bnssf3 = False
            brsf = False
        End If
        '
restart_pob2:
        ' Same wrapped-pass lower bound as Fndbak1, written as one ElseIf chain.
        If brsf Then  'сработает если конец индексации.
            If nssf = 0 Then
                nsf = Fndstb2(sfnd, 0, nsf)
            ElseIf nssf - Len(sfnd) + 1 < 0 Then '    до старт точки поиск
                nsf = Fndstb2(sfnd, 0, nsf)
            Else
                nsf = Fndstb2(sfnd, nssf - Len(sfnd) + 1, nsf)
            End If
        Else 'сгенерирет первый поиск
            nsf = Fndstb2(sfnd, 0, nsf)
        End If

        If nsf >= 0 Then 'поиск нашел
            bnssf3 = True
        ElseIf brsf AndAlso nsf = -1 AndAlso Not bnssf3 Then
            bnssf = False
            SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
            MessageBox.Show("Line " & Chr(34) & sfnd & Chr(34) & " is not found")
        ElseIf brsf AndAlso nsf = -1 Then
            bnssf = False
            SBPn4.Icon = Nothing : SBPn4.Text = "" : SBPn4.Text = "Ready"
            MessageBox.Show("Searching for reached starting point")
            If Not bzm8 Then RTB2.Select(nssf, 0)
        ElseIf nsf = -1 Then
            ' Wrap to the end of RTB2 and search again.
            nsf = RTB2.TextLength
            brsf = True
            SBPn4.Icon = Nothing : SBPn4.Text = ""
            SBPn4.Icon = New Icon(Path.Combine(pat, "znf.ico")) : SBPn4.Text = "Is Passed end of the document"
            GoTo restart_pob2
        End If
        bq8 = False
    End Sub
    '
    Friend Sub Fexch()    'exch forward
        ' Replaces the current match and moves to the next one. It works on RTB2 when brtbx2 is
        ' set, otherwise on RTB1 when fm8.b81 is set, and CheckBox4 selects the backward search.
        Dim lensls%, lensre%
        If brtbx2 = True Then
            ' Replace only when the selection is exactly sfnd. Otherwise both lengths stay 0, nssf
            ' is left alone, and the call acts as a plain find-next.
            If String.Compare(sfnd, RTB2.SelectedText, Not fm8.CheckBox2.Checked) = 0 Then
                lensre = RTB2.SelectionLength
                lensls = Len(fm8.ComboBox2.Text)
                RTB2.SelectedText = fm8.ComboBox2.Text
            End If
            ' Backward, before the wrap, replacements lie below the start point and shift it by
            ' the length change; after the wrap they lie above it and do not. Example: replacing
            ' "ab" with "xyz" moves nssf up by 1.
            If fm8.CheckBox4.Checked = True Then
                If Not brsf Then
                    If lensls < lensre Then
                        nssf = nssf - (lensre - lensls)
                    ElseIf lensls > lensre Then
                        nssf = nssf + (lensls - lensre)
                    End If
                End If
                Fndbak2()
            Else
                ' Forward, replacements lie before nssf only after the wrap or inside a range
                ' (where nssf is the range end), so only then does nssf shift; on the first
                ' forward pass they lie after it.
                If brsf OrElse bsf Then
                    If lensls < lensre Then
                        nssf = nssf - (lensre - lensls)
                    ElseIf lensls > lensre Then
                        nssf = nssf + (lensls - lensre)
                    End If
                End If
                Fndfrw2()
            End If
            '
        ElseIf fm8.b81 = True Then
            ' RTB1 branch with the same match check, replacement and nssf adjustment as the RTB2
            ' branch above.
            If String.Compare(sfnd, RTB1.SelectedText, Not fm8.CheckBox2.Checked) = 0 Then
                lensre = RTB1.SelectionLength
                lensls = Len(fm8.ComboBox2.Text)
                RTB1.SelectedText = fm8.ComboBox2.Text
            End If
            If fm8.CheckBox4.Checked = True Then
                If Not brsf Then
                    If lensls < lensre Then
                        nssf = nssf - (lensre - lensls)
                    ElseIf lensls > lensre Then
                        nssf = nssf + (lensls - lensre)
                    End If
                End If
                Fndbak1()
            Else
                If brsf OrElse bsf Then
                    If lensls < lensre Then
                        nssf = nssf - (lensre - lensls)
                    ElseIf lensls > lensre Then
                        nssf = nssf + (lensls - lensre)
                    End If
                End If
                Fndfrw1()
            End If
        End If
    End Sub
    '
    Friend Sub Frf1() 'Replace All
        ' Replaces every whole-word, case-sensitive match of the ComboBox1 text with the ComboBox2
        ' text. A selection longer than the search string limits the work to that range; otherwise
        ' the whole text is scanned from 0 and the caret position is kept.
        Dim bst As Boolean
        Dim Go As Integer
        Dim gT As DateTime = DateTime.Now
        nF = 0
        Dim s As String = fm8.ComboBox1.Text
        Dim lensfl As Integer = s.Length      'substring
        Dim st As String = fm8.ComboBox2.Text
        Dim lensrp As Integer = st.Length        'replace string
        '
        Dim ss As Integer, se As Integer
        If brtbx2 Then
            ' Range mode: se is the range end and moves with each replacement so it keeps marking
            ' the same text.
            If RTB2.SelectionLength > lensfl Then
                ss = RTB2.SelectionStart
                se = ss + RTB2.SelectionLength
                bst = True
            Else
                ' Whole-text mode: ss stays 0, se = -1 makes RichTextBox.Find search to the end of
                ' the text, and Go keeps the caret.
                Go = RTB2.SelectionStart
                se = -1
            End If
replfir2:
            ' Find selects the match it returns, so setting SelectedText replaces exactly that
            ' span.
            ss = RTB2.Find(s, ss, se, (System.Windows.Forms.RichTextBoxFinds.MatchCase Or System.Windows.Forms.RichTextBoxFinds.WholeWord))
            If ss >= 0 Then
                RTB2.SelectedText = st
                If bst Then
                    ' Both branches add lensrp - lensfl; for example, replacing "cat" with "lion"
                    ' widens the range by 1.
                    If lensrp > lensfl Then
                        se = se + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        se = se + (lensrp - lensfl)
                    End If
                ElseIf ss < Go AndAlso ss + lensfl > Go Then
                    Go = Go - (Go - ss)
                ElseIf ss < Go Then
                    If lensrp > lensfl Then
                        Go = Go + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        Go = Go + (lensrp - lensfl)
                    End If
                End If
                nF = nF + 1
                ' Resume after the inserted text so a replacement that contains the search string
                ' is not matched again.
                ss = ss + lensrp
                GoTo replfir2
            End If
            ' Only whole-text mode restores the caret; in range mode the selection is left on the
            ' last replacement.
            If Not bst Then RTB2.Select(Go, 0)
            ' The summary shows the replacement count and the time since gT.
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            End If
        ElseIf fm8.b81 Then
            ' RTB1 branch, used when brtbx2 is not set and fm8.b81 is; it repeats the steps above.
            If RTB1.SelectionLength > lensfl Then
                ss = RTB1.SelectionStart
                se = ss + RTB1.SelectionLength
                bst = True
            Else
                Go = RTB1.SelectionStart
                se = -1
            End If
replfir1:
            ss = RTB1.Find(s, ss, se, (System.Windows.Forms.RichTextBoxFinds.MatchCase Or System.Windows.Forms.RichTextBoxFinds.WholeWord))
            If ss >= 0 Then
                RTB1.SelectedText = st
                If bst Then
                    If lensrp > lensfl Then
                        se = se + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        se = se + (lensrp - lensfl)
                    End If
                ElseIf ss < Go AndAlso ss + lensfl > Go Then
                    Go = Go - (Go - ss)
                ElseIf ss < Go Then
                    If lensrp > lensfl Then
                        Go = Go + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        Go = Go + (lensrp - lensfl)
                    End If
                End If
                nF = nF + 1
                ' Skip past the inserted text before searching again.
                ss = ss + lensrp
                GoTo replfir1
            End If
            If Not bst Then RTB1.Select(Go, 0)
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            End If
        End If
    End Sub
    '
    Friend Sub Frf2() 'Replace All MatchCase
        ' Same as Frf1, but matches case-sensitively anywhere, including inside longer words.
        Dim bst As Boolean
        Dim Go As Integer
        Dim gT As DateTime = DateTime.Now
        nF = 0
        Dim s As String = fm8.ComboBox1.Text
        Dim lensfl As Integer = s.Length      'substring
        Dim st As String = fm8.ComboBox2.Text
        Dim lensrp As Integer = st.Length        'replace string
        '
        Dim ss As Integer, se As Integer
        If brtbx2 Then
            If RTB2.SelectionLength > lensfl Then
                ss = RTB2.SelectionStart
                se = ss + RTB2.SelectionLength
                bst = True
            Else
                Go = RTB2.SelectionStart
                se = -1
            End If
replmt2:
            ' MatchCase alone, so partial-word matches are replaced too.
            ss = RTB2.Find(s, ss, se, (System.Windows.Forms.RichTextBoxFinds.MatchCase))
            If ss >= 0 Then
                RTB2.SelectedText = st
                If bst Then
                    If lensrp > lensfl Then
                        se = se + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        se = se + (lensrp - lensfl)
                    End If
                ElseIf ss < Go AndAlso ss + lensfl > Go Then
                    Go = Go - (Go - ss)
                ElseIf ss < Go Then
                    If lensrp > lensfl Then
                        Go = Go + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        Go = Go + (lensrp - lensfl)
                    End If
                End If
                nF = nF + 1
                ss = ss + lensrp
                GoTo replmt2
            End If
            If Not bst Then RTB2.Select(Go, 0)
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            End If
        ElseIf fm8.b81 Then
            If RTB1.SelectionLength > lensfl Then
                ss = RTB1.SelectionStart
                se = ss + RTB1.SelectionLength
                bst = True
            Else
                Go = RTB1.SelectionStart
                se = -1
            End If
replmt1:
            ' RTB1 pass with the same flags and the same range and caret bookkeeping.
            ss = RTB1.Find(s, ss, se, (System.Windows.Forms.RichTextBoxFinds.MatchCase))
            If ss >= 0 Then
                RTB1.SelectedText = st
                If bst Then
                    If lensrp > lensfl Then
                        se = se + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        se = se + (lensrp - lensfl)
                    End If
                ElseIf ss < Go AndAlso ss + lensfl > Go Then
                    Go = Go - (Go - ss)
                ElseIf ss < Go Then
                    If lensrp > lensfl Then
                        Go = Go + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        Go = Go + (lensrp - lensfl)
                    End If
                End If
                nF = nF + 1
                ss = ss + lensrp
                GoTo replmt1
            End If
            If Not bst Then RTB1.Select(Go, 0)
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            End If
        End If
    End Sub
    '
    Friend Sub Frf3() 'Replace All WordOnly
        ' Same as Frf1, but with WholeWord alone, so matches are found regardless of case.
        Dim bst As Boolean
        Dim Go As Integer
        Dim gT As DateTime = DateTime.Now
        nF = 0
        Dim s As String = fm8.ComboBox1.Text
        Dim lensfl As Integer = s.Length      'substring
        Dim st As String = fm8.ComboBox2.Text
        Dim lensrp As Integer = st.Length        'replace string
        '
        Dim ss As Integer, se As Integer
        If brtbx2 Then
            If RTB2.SelectionLength > lensfl Then
                ss = RTB2.SelectionStart
                se = ss + RTB2.SelectionLength
                bst = True
            Else
                Go = RTB2.SelectionStart
                se = -1
            End If
replmt2:
            ' WholeWord without MatchCase: "Cat" and "cat" both match when the search string is
            ' "cat".
            ss = RTB2.Find(s, ss, se, (System.Windows.Forms.RichTextBoxFinds.WholeWord))
            If ss >= 0 Then
                RTB2.SelectedText = st
                If bst Then
                    If lensrp > lensfl Then
                        se = se + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        se = se + (lensrp - lensfl)
                    End If
                ElseIf ss < Go AndAlso ss + lensfl > Go Then
                    Go = Go - (Go - ss)
                ElseIf ss < Go Then
                    If lensrp > lensfl Then
                        Go = Go + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        Go = Go + (lensrp - lensfl)
                    End If
                End If
                nF = nF + 1
                ss = ss + lensrp
                GoTo replmt2
            End If
            If Not bst Then RTB2.Select(Go, 0)
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            End If
        ElseIf fm8.b81 Then
            If RTB1.SelectionLength > lensfl Then
                ss = RTB1.SelectionStart
                se = ss + RTB1.SelectionLength
                bst = True
            Else
                Go = RTB1.SelectionStart
                se = -1
            End If
replmt1:
            ' RTB1 pass with the same flags; se and Go are adjusted exactly as in Frf1.
            ss = RTB1.Find(s, ss, se, (System.Windows.Forms.RichTextBoxFinds.WholeWord))
            If ss >= 0 Then
                RTB1.SelectedText = st
                If bst Then
                    If lensrp > lensfl Then
                        se = se + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        se = se + (lensrp - lensfl)
                    End If
                ElseIf ss < Go AndAlso ss + lensfl > Go Then
                    Go = Go - (Go - ss)
                ElseIf ss < Go Then
                    If lensrp > lensfl Then
                        Go = Go + (lensrp - lensfl)
                    ElseIf lensrp < lensfl Then
                        Go = Go + (lensrp - lensfl)
                    End If
                End If
                nF = nF + 1
                ss = ss + lensrp
                GoTo replmt1
            End If
            ' In whole-text mode the caret goes back to Go, corrected for replacements before it.
            If Not bst Then RTB1.Select(Go, 0)
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (DateTime.Now - gT).ToString)
            End If
        End If
    End Sub
#End Region
End Class
