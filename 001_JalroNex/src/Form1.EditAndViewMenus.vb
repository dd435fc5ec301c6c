' Implements the main form's Edit and View menu actions: finding the word at the caret in RTB2,
' jumping to a line, enabling items when menus pop up, switching the list layouts, showing or
' hiding side panels, protecting the document, full screen and word wrap. Go-to-line and word wrap
' act on whichever of RTB1 or RTB2 holds focus, so the dialog code hands focus back to the editor
' before GotoLine runs. The layout items each close any open in-place editor (txted) on the lists,
' call a layout routine and then call Stpn. The panel items share one pattern that syncs each View
' item with its context-menu twin and starts tmr2. Document protection keeps its state in two
' Static flags, and full screen keeps its state in the fields c and d.
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Drawing.Printing


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the run of letters and digits around the caret in RTB2, or an empty string, and puts
    ''' the caret back where it was. It compares the line numbers of n, n+1 and n+2 to tell whether
    ''' the caret is inside a line, one character before a line break or at a line end. In each case
    ''' it scans backward, and in the first case also forward, with Char.IsLetterOrDigit.
    ''' </summary>
    Private Function pst2() As String
        Dim ch As Char
        Dim n As Integer = RTB2.SelectionStart
        ' Reads the character by mapping the index to a screen point and back, so ch comes from
        ' the same RichTextBox mapping that the scans below use.
        ch = RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n))
        Dim lStart, lEnd, Len1, Len2, I As Integer
        Dim s As String
        Dim ln1 As Integer = RTB2.GetLineFromCharIndex(n)
        Dim ln2 As Integer = RTB2.GetLineFromCharIndex(n + 1)
        ' If n and n+1, and then n+2, are all on line ln1, the caret is inside a line and the word
        ' can extend both ways. If only n+2 is on a new line, the else branch at 70 runs. If n+1
        ' is already on a new line, the caret is at a line end and the code drops to 116.
        If ln1 = ln2 Then
            ln2 = RTB2.GetLineFromCharIndex(n + 2)
            If ln1 = ln2 Then
                Len1 = RTB2.Text.Length
                If Len1 > n Then
                    If Char.IsLetterOrDigit(ch) Then
                        ' Forward scan: Len2 counts the characters from n up to the first
                        ' character that is not a letter or digit. Reaching the text end sets ch
                        ' to a space, which stops the loop.
                        While Char.IsLetterOrDigit(ch)
                            If n + Len2 < Len1 Then
                                Len2 = Len2 + 1
                                ch = RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n + Len2))
                            Else
                                ch = " "c
                            End If
                        End While
                        ' If the first non-word character is on another line, one is taken off so
                        ' the selection does not run into the next line. Otherwise lEnd is the
                        ' full forward length.
                        If (n + Len2) >= Len1 Then
                            lEnd = Len2
                        Else
                            I = RTB2.GetLineFromCharIndex(n + Len2)
                            If ln2 = I Then
                                lEnd = Len2
                            Else
                                lEnd = Len2 - 1
                            End If
                        End If
                    End If
                End If
                ' Backward scan: Len2 is reset, and the loop counts down from n-1. lStart ends one
                ' below the final Len2 because the last increment is the step that found the
                ' non-word character or ran past index 0.
                If n > 0 Then
                    Len2 = 0
                    ch = RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - 1))
                    If Char.IsLetterOrDigit(ch) Then
                        While Char.IsLetterOrDigit(ch)
                            If n >= Len2 Then
                                Len2 = Len2 + 1
                                ch = If(n < Len2, " "c, RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - Len2)))
                            Else
                                ch = " "c
                            End If
                        End While
                        lStart = Len2 - 1
                    End If
                End If
                ' Worked example with "hello world" and n=2: the forward scan gives lEnd=3 (chars
                ' 2 to 4) and the backward scan gives lStart=2, so Select(0, 5) yields "hello".
                ' The selection is read and then collapsed back to (n, 0).
                If n >= lStart Then
                    RTB2.Select(n - lStart, lEnd + lStart)
                    s = RTB2.SelectedText
                    RTB2.Select(n, 0)
                    Return s
                Else
                    Return ""
                End If
            Else
                If Char.IsLetterOrDigit(ch) Then
                    I = 1
                    If n > 0 Then
                        ch = RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - 1))
                    Else
                        ch = " "c
                    End If
                    If Char.IsLetterOrDigit(ch) Then
                        While Char.IsLetterOrDigit(ch)
                            If n >= Len2 Then
                                Len2 = Len2 + 1
                                ch = If(n < Len2, " "c, RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - Len2)))
                            Else
                                ch = " "c
                            End If
                        End While
                        lStart = Len2 - 1
                    End If
                Else
                    If n > 0 Then
                        ch = RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - 1))
                    Else
                        ' There is no character before index 0 to scan, so there is no word.
                        Return ""
                    End If
                    If Char.IsLetterOrDigit(ch) Then
                        While Char.IsLetterOrDigit(ch)
                            If n >= Len2 Then
                                Len2 = Len2 + 1
                                ch = If(n < Len2, " "c, RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - Len2)))
                            Else
                                ch = " "c
                            End If
                        End While
                        lStart = Len2 - 1
                    End If
                End If
                If n >= lStart Then
                    ' Here the length is lStart+I: the letters before the caret plus, when I=1,
                    ' the letter at n. The forward scan is not needed this close to the line end.
                    RTB2.Select(n - lStart, lStart + I)
                    s = RTB2.SelectedText
                    RTB2.Select(n, 0)
                    Return s
                Else
                    Return ""
                End If
            End If
        End If
        ' The caret is at a line end, so the word can only lie before it.
        If n > 0 Then
            ch = RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - 1))
        Else
            Return ""
        End If
        If Char.IsLetterOrDigit(ch) Then
            ' Len2 starts at 1 because ch already holds the character at n-1. Example: "ab"
            ' followed by a line break with n=2 gives Len2=3, so lStart=2 and Select(0, 2) returns
            ' "ab".
            Len2 = 1
            While Char.IsLetterOrDigit(ch)
                If n >= Len2 Then
                    Len2 = Len2 + 1
                    ch = If(n < Len2, " "c, RTB2.GetCharFromPosition(RTB2.GetPositionFromCharIndex(n - Len2)))
                Else
                    ch = " "c
                End If
            End While
            lStart = Len2 - 1
        End If
        If n >= lStart Then
            RTB2.Select(n - lStart, lStart)
            s = RTB2.SelectedText
            RTB2.Select(n, 0)
            Return s
        Else
            Return ""
        End If

    End Function

    Private Sub MItr42FindCh_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens Form5 with the current line filled in and the line count appended to its label, then
    ''' moves the caret if the user confirms.
    ''' </summary>
    Private Sub MItr48ToLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MItr48ToLine.Click
        ' Переход на строку
        Application.DoEvents()
        Dim dr As DialogResult
        Dim fom5 As New Form5
        Try
            ' GetCurrentLine is wrapped so that a failure leaves Form5 with its own default Line.
            fom5.Line = Me.GetCurrentLine
        Catch ex As Exception

        End Try
        ' The dialog is shown only when one of the two editors holds focus. Otherwise dr stays at
        ' its default value and GotoLine is skipped.
        If RTB1.ContainsFocus Then
            fom5.Label1.Text &= RTB1.Lines.Length.ToString & ")"
            dr = fom5.ShowDialog(Me)
            ' Windows gives the focus back to the editor as the dialog closes, Mono only later.
            RTB1.Focus()
        ElseIf RTB2.ContainsFocus Then
            fom5.Label1.Text &= RTB2.Lines.Length.ToString & ")"
            dr = fom5.ShowDialog(Me)
            RTB2.Focus()
        End If
        Try
            ' A Line of -1 from Form5 is treated as no line chosen.
            If dr = DialogResult.OK And Not fom5.Line = -1 Then
                ' Вызов функции  GotoLine
                Me.GotoLine(fom5.Line)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the caret to the start of line ln, counted from 1, in the focused editor. It finds the
    ''' (ln-1)-th Lf and selects the position just after it. Values of ln above the line count are
    ''' clamped, and values of 1 or less put the caret at index 0.
    ''' </summary>
    Private Sub GotoLine(ByVal ln As Integer)

        'функция  GotoLine
        ' принимает Line

        ' переводит курсор на строку, номер которой хранится в Line
        Dim s As String
        Dim pos As Integer
        Dim i, j As Integer
        If RTB1.ContainsFocus Then
            s = RTB1.Text
            pos = 0
            If ln > RTB1.Lines.Length Then ' присваивание  ln = номеру последней строки
                ln = RTB1.Lines.Length
            End If
            ' Example with text "a", Lf, "b", Lf, "c" and ln=3: the first pass finds the Lf at 1,
            ' the second finds the Lf at 3, and Select(4, 0) lands on "c". If an Lf is missing,
            ' the loop stops and the caret goes after the last one found.
            For i = 1 To ln - 1
                ' On the first pass the search starts at 0. Later passes start one past the
                ' previous Lf so that the same break is not found again.
                j = s.IndexOf(ControlChars.Lf, If(i = 1, pos, pos + 1))
                If (j = -1) Then
                    Exit For
                End If
                pos = j
            Next

            ' Устанавливаем курсор на строку, номер которой хранится в переменной  Line
            If ln > 1 Then
                RTB1.Select(pos + 1, 0)
            Else
                RTB1.Select(pos, 0)
            End If

        ElseIf RTB2.ContainsFocus Then
            s = RTB2.Text
            pos = 0
            ' Same walk as for RTB1, applied to RTB2.
            If ln > RTB2.Lines.Length Then
                ln = RTB2.Lines.Length
            End If
            For i = 1 To ln - 1
                j = s.IndexOf(ControlChars.Lf, If(i = 1, pos, pos + 1))
                If (j = -1) Then
                    Exit For
                End If
                pos = j
            Next
            ' Устанавливаем курсор на строку, номер которой хранится в переменной  Line
            If ln > 1 Then
                RTB2.Select(pos + 1, 0)
            Else
                RTB2.Select(pos, 0)
            End If

        End If
    End Sub

    ' функция  GetCurrentLine
    Private Function GetCurrentLine() As Integer
        ' Returns the 1-based line of the caret in the focused editor by counting Lf characters
        ' before SelectionStart, the same way GotoLine counts them. If neither editor has focus,
        ' the function ends without Return and yields 0.
        Dim c() As Char
        Dim sp As Integer
        Dim currentLine As Integer = 1
        If RTB1.ContainsFocus Then
            c = RTB1.Text.ToCharArray()
            sp = RTB1.SelectionStart
            For I As Integer = 0 To (sp - 1)
                If c(I) = ControlChars.Lf Then currentLine += 1
            Next
            Return currentLine
        ElseIf RTB2.ContainsFocus Then
            c = RTB2.Text.ToCharArray()
            sp = RTB2.SelectionStart
            For I As Integer = 0 To (sp - 1)
                If c(I) = ControlChars.Lf Then currentLine += 1
            Next
            Return currentLine
        End If
    End Function

    ''' <summary>
    ''' Runs as the Arrange menu opens and enables each item only when its action has something to
    ''' act on.
    ''' </summary>
    Private Sub MIt79_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MIt79.Popup
        ' меню  Arrange   Включение / отключение
        Application.DoEvents()
        If LVE31.Items.Count > 0 Then
            ' MIt80 runs LMove32_Click and needs LVE31 to have items and Pn18 to be non-zero. When
            ' Pn24 is visible it also needs Pn20 and Pn25 to have width. When Pn24 is hidden it
            ' needs Pn20 to have width and Pn22 to have height.
            If Pn24.Visible Then
                If Pn18.Width = 0 Then
                    MIt80.Enabled = False
                ElseIf Pn20.Width > 0 AndAlso Pn25.Width > 0 Then
                    MIt80.Enabled = True
                Else
                    MIt80.Enabled = False
                End If
            Else
                If Pn18.Width = 0 Then
                    MIt80.Enabled = False
                ElseIf Pn20.Width > 0 AndAlso Pn22.Height > 0 Then
                    MIt80.Enabled = True
                Else
                    MIt80.Enabled = False
                End If
            End If
        Else
            MIt80.Enabled = False

        End If
        ' MIt96 runs LMove21_Click and needs LVE2 to have items and both Pn19 and Pn20 to have
        ' width.
        If LVE2.Items.Count > 0 Then
            If Pn19.Width > 0 AndAlso Pn20.Width > 0 Then
                MIt96.Enabled = True
            Else
                MIt96.Enabled = False
            End If
        Else
            MIt96.Enabled = False
        End If
        ' пункты   установления и очищения    закладки
        If RTB2.Focused Then
            ' The bookmark items MIt120 (set) and MIt121 (clear) are turned off whenever RTB2
            ' lacks focus. While RTB2 has focus, MIt120 is turned on if TBB60 or TBB61 is enabled,
            ' and MIt121 is turned on if RTB2 holds non-blank text.
            If TBB60.Enabled Or TBB61.Enabled Then MIt120.Enabled = True
            If RTB2.Text.Trim <> "" Then MIt121.Enabled = True
        Else
            MIt120.Enabled = False
            MIt121.Enabled = False
        End If

    End Sub


    Private Sub MIt96_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt96.Click
        Application.DoEvents()
        LMove21_Click()
    End Sub

    Private Sub MIt80_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt80.Click
        Application.DoEvents()
        LMove32_Click()
    End Sub

    Private Sub MIt82_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub MIt120_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt120.Click
        'строчное меню   Редактировать  установить закладку
        Application.DoEvents()
        f_adr()

    End Sub

    Private Sub MIt121_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt121.Click
        'строчное меню   Редактировать Удалить закладки
        Application.DoEvents()
        perep1()
    End Sub

    Private Sub MIt3_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MIt3.Popup
        ' The form closes when MIt7 is not among MMnu1's items, or when the HKLM key below exists
        ' and has a value named Nmr2.
        If Not MMnu1.MenuItems.Contains(MIt7) Then
            Me.Close()
        End If
        ' OpenSubKey returns Nothing when the key is absent, and in that case only the menu check
        ' above applies.
        rgk = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If (CObj(rgk) Is Nothing) = False Then
            Dim valueNames As String()
            Dim ix As Integer
            ' Get the list of values in the current key.
            valueNames = rgk.GetValueNames()
            ' Выясняется, существует ли значение Nmr2
            ix = Array.IndexOf(valueNames, "Nmr2")
            rgk.Close()
            If ix >= 0 Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub MIt56_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt56.Click
        ' пункт  Browse Mode
        Application.DoEvents()
        Pn24_Visible()
        Stpn()
    End Sub

    Private Sub MIt84_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt84.Click
        '   пункт  Colums 1 / 2 
        If TBB39.Pushed AndAlso TBB44.Pushed Then
            MIt89.PerformClick()
            TBB39.Pushed = False
        Else
            Application.DoEvents()
            ' Any open in-place editor on LVE1, LVE2 or LVE31 is closed, and focus returns to its
            ' list before the layout call.
            If LVE1.txted.Visible Then
                LVE1.txted.Hide()
                LVE1.Focus()
            ElseIf LVE2.txted.Visible Then
                LVE2.txted.Hide()
                LVE2.Focus()
            ElseIf LVE31.txted.Visible Then
                LVE31.txted.Hide()
                LVE31.Focus()
            End If
            spis12()    '  отображение 1 / 2   одной группы путем двух   строк
            Stpn()
        End If

    End Sub


    ''' <summary>
    ''' Applies the one-row layout. Only the editors of LVE1 and LVE2 are closed here.
    ''' </summary>
    Private Sub MIt85_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt85.Click
        ' пункт  Colums 1 / 2 отображения всех элементов группы файлов  в 1 строку
        Application.DoEvents()
        If LVE1.txted.Visible Then
            LVE1.txted.Hide()
            LVE1.Focus()
        ElseIf LVE2.txted.Visible Then
            LVE2.txted.Hide()
            LVE2.Focus()
        End If
        spis1_12()
        Stpn()
    End Sub

    ''' <summary>
    ''' Applies the grouped two-column layout. Only the editors of LVE1 and LVE2 are closed here.
    ''' </summary>
    Private Sub MIt86_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt86.Click
        ' пункт  Group 1 + Colums 1/ 2, Group 2 + Colums 1/ 2 , Group 3 + Colums 1/ 2 отображения
        ' 2 строк, одна из которых выделена, следующие строки в  2 столбца
        Application.DoEvents()
        If LVE1.txted.Visible Then
            LVE1.txted.Hide()
            LVE1.Focus()
        ElseIf LVE2.txted.Visible Then
            LVE2.txted.Hide()
            LVE2.Focus()
        End If
        spis2_12()
        Stpn()

    End Sub

    ''' <summary>
    ''' Applies the Group 3 + Group 4 layout after closing the editor of any of the three lists.
    ''' </summary>
    Private Sub MIt88_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt88.Click
        ' пункт   Group 3 + Group 4 отображения   одной выделенной строки путем всех 
        Application.DoEvents()
        If LVE1.txted.Visible Then
            LVE1.txted.Hide()
            LVE1.Focus()
        ElseIf LVE2.txted.Visible Then
            LVE2.txted.Hide()
            LVE2.Focus()
        ElseIf LVE31.txted.Visible Then
            LVE31.txted.Hide()
            LVE31.Focus()
        End If
        spis34()
        Stpn()

    End Sub

    ''' <summary>
    ''' Applies the Group 3 layout. Only the editor of LVE31 is closed, and MIt84 also reaches this
    ''' item through PerformClick.
    ''' </summary>
    Private Sub MIt89_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt89.Click
        ' пункт  Group 3 + Colums 1 / 2 отображения 2 строк, выделяется одна строка, следующие с пропусками
        Application.DoEvents()
        If LVE31.txted.Visible Then
            LVE31.txted.Hide()
            LVE31.Focus()
        End If

        spis3_34()
        Stpn()
    End Sub

    ''' <summary>
    ''' Applies the Group 4 layout after closing the editor of LVE31.
    ''' </summary>
    Private Sub MIt90_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt90.Click
        'пункт  Group 4 + Colums 1 / 2 отображения 2 строк, выделяется одна строка, следующие с пропусками
        Application.DoEvents()
        If LVE31.txted.Visible Then
            LVE31.txted.Hide()
            LVE31.Focus()
        End If
        spis4_34()
        Stpn()
    End Sub


    ''' <summary>
    ''' Toggles Pn35. pannovis or panvis runs before Visible is flipped, so it sees the panel's old
    ''' state. The View item and MItc1 are then set from the new state. Each panel item below
    ''' follows this same pattern with its own panel and context item.
    ''' </summary>
    Private Sub MIt115_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt115.Click
        ' пункт  File List
        Application.DoEvents()
        If Pn35.Visible Then
            pannovis(Pn35)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn35.Left, Pn35.Width, Pn35.Top, Pn35)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn35.Visible = Not Pn35.Visible
        ' tmr2 is started after every panel toggle.
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt115.Checked = Pn35.Visible
        MItc1.Checked = MIt115.Checked
    End Sub

    Private Sub MIt112_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt112.Click
        ' пункт   Picture
        Application.DoEvents()
        If Pn37.Visible Then
            pannovis(Pn37)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn37.Left, Pn37.Width, Pn37.Top, Pn37)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn37.Visible = Not Pn37.Visible
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt112.Checked = Pn37.Visible
        MItc2.Checked = MIt112.Checked

    End Sub

    Private Sub MIt123_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt123.Click
        Application.DoEvents()
        If Pn39.Visible Then
            pannovis(Pn39)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn39.Left, Pn39.Width, Pn39.Top, Pn39)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn39.Visible = Not Pn39.Visible
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt123.Checked = Pn39.Visible
        MItc3.Checked = MIt123.Checked

    End Sub

    Private Sub MIt130_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt130.Click
        ' пункт  CView
        Application.DoEvents()
        If Pn41.Visible Then
            pannovis(Pn41)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn41.Left, Pn41.Width, Pn41.Top, Pn41)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn41.Visible = Not Pn41.Visible
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt130.Checked = Pn41.Visible
        MItc4.Checked = MIt130.Checked

    End Sub

    '  пункт hcode file1
    Private Sub MIt131_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt131.Click
        Application.DoEvents()
        If Pn43.Visible Then
            pannovis(Pn43)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn43.Left, Pn43.Width, Pn43.Top, Pn43)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn43.Visible = Not Pn43.Visible
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt131.Checked = Pn43.Visible
        MItc5.Checked = MIt131.Checked
    End Sub

    ' пункт hcode file1
    Private Sub MIt132_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt132.Click
        Application.DoEvents()
        If Pn45.Visible Then
            pannovis(Pn45)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn45.Left, Pn45.Width, Pn45.Top, Pn45)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn45.Visible = Not Pn45.Visible
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt132.Checked = Pn45.Visible
        MItc6.Checked = MIt132.Checked

    End Sub

    ' пункт hcode file1
    Private Sub MIt133_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt133.Click
        Application.DoEvents()
        If Pn47.Visible Then
            pannovis(Pn47)           ' нерамеры подуокногопрямоугольника
        Else
            panvis(Pn47.Left, Pn47.Width, Pn47.Top, Pn47)    ' уст-ся параметры подуокногопрямоугольника
        End If
        Pn47.Visible = Not Pn47.Visible
        tmr2.Enabled = True ' для вкл-таймера устанавливается свойство Enable = true
        MIt133.Checked = Pn47.Visible
        MItc7.Checked = MIt133.Checked
    End Sub

    ' пункт  Protected this Documents
    Private Sub MIt119_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt119.Click
        Application.DoEvents()
        ' Static flags keep the protection state between clicks. With q and u both True the
        ' document is open. With u False it is password-protected, and with q False it is
        ' protected without a password.
        Static q As Boolean = True
        Static u As Boolean = True
        If q Then
            If u Then
                ' MessageBox.Show returns a DialogResult, which is stored as an Integer and
                ' compared below. Yes asks for a password, No protects without one, and Cancel
                ' leaves everything as it was.
                Dim j As Integer = MessageBox.Show("Protection with password or no ?", " Protection of the document", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If j = DialogResult.Yes Then
                    Dim frm2 As New Form2(Me)
                    frm2.ShowDialog()
                    ' Protection is applied only if Form2 returns OK. u=False then routes the next
                    ' click to the unlock branch.
                    If frm2.DialogResult = DialogResult.OK Then
                        MIt119.Checked = True
                        b_dost = True
                        Pn2.Enabled = False
                        Pn17.Enabled = False
                        Pn22.Enabled = False
                        Pn25.Enabled = False
                        ' pr_dst copies Pn17.Enabled to the menu items and the editors' ReadOnly,
                        ' so it must run after Pn17 changes.
                        Call pr_dst()
                        u = False
                    End If
                ElseIf j = DialogResult.Cancel Then
                    Exit Sub
                Else
                    ' Protection without a password. q=False makes the next click unprotect
                    ' directly.
                    MIt119.Checked = True
                    b_dost = True
                    Pn2.Enabled = False
                    Pn17.Enabled = False
                    Pn22.Enabled = False
                    Pn25.Enabled = False
                    Call pr_dst()
                    q = False
                End If
            Else
                Dim frm2 As New Form2(Me)
                frm2.ShowDialog()
                ' Form2 must return No for protection to be lifted. Any other result keeps the
                ' document locked and u False.
                If frm2.DialogResult = DialogResult.No Then
                    MIt119.Checked = False
                    b_dost = False
                    Pn2.Enabled = True
                    Pn17.Enabled = True
                    Pn22.Enabled = True
                    Pn25.Enabled = True
                    Call pr_dst()
                    u = True
                End If
            End If
        Else
            ' Lifts password-free protection with no dialog.
            MIt119.Checked = False
            b_dost = False
            Pn2.Enabled = True
            Pn17.Enabled = True
            Pn22.Enabled = True
            Pn25.Enabled = True
            Call pr_dst()
            q = True
        End If

    End Sub

    ''' <summary>
    ''' Mirrors Pn17.Enabled: while Pn17 is disabled, these menu items are disabled and both editors
    ''' are read-only.
    ''' </summary>
    Private Sub pr_dst()
        MIt1.Enabled = Pn17.Enabled
        MIt2.Enabled = Pn17.Enabled
        MIt4.Enabled = Pn17.Enabled
        MIt5.Enabled = Pn17.Enabled
        MIt6.Enabled = Pn17.Enabled
        MIt7.Enabled = Pn17.Enabled
        MIt31.Enabled = Pn17.Enabled
        MIt44.Enabled = Pn17.Enabled
        MIt45.Enabled = Pn17.Enabled
        MIt113.Enabled = Pn17.Enabled
        MIt114.Enabled = Pn17.Enabled
        MIt118.Enabled = Pn17.Enabled
        RTB1.ReadOnly = Not Pn17.Enabled
        RTB2.ReadOnly = Not Pn17.Enabled
    End Sub

    Private Sub MIt117_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ' пункт full screen
    Private Sub MIt118_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt118.Click
        ' Toggles a borderless maximized window. c is True while in full screen, and d records
        ' whether the window was maximized before entering it, so leaving restores that state.
        Application.DoEvents()
        ' bfv is held True while the border and window state change and is cleared before the
        ' explicit Form1_SizeChanged call.
        bfv = True
        If c Then
            ' Leaving full screen: the Sizable border is restored, and the window is maximized
            ' again only if d says it was maximized before. d is then reset.
            If d Then
                Me.SuspendLayout()
                WindowState = FormWindowState.Normal
                Me.Visible = False
                MyBase.FormBorderStyle = FormBorderStyle.Sizable
                WindowState = FormWindowState.Maximized
                Me.Visible = True
                Me.ResumeLayout()
                d = False
            Else
                Me.SuspendLayout()
                WindowState = FormWindowState.Normal
                Me.Visible = False
                MyBase.FormBorderStyle = FormBorderStyle.Sizable
                Me.Visible = True
                Me.ResumeLayout()
            End If
        Else
            ' Entering full screen from a maximized window: the window passes through Normal and
            ' the Sizable border before becoming borderless and maximized, and d=True is recorded.
            If WindowState = FormWindowState.Maximized Then
                d = True
                Me.SuspendLayout()
                WindowState = FormWindowState.Normal
                Me.Visible = False
                MyBase.FormBorderStyle = FormBorderStyle.Sizable
                MyBase.FormBorderStyle = FormBorderStyle.None
                WindowState = FormWindowState.Maximized
                Me.Visible = True
                Me.ResumeLayout()
            Else
                Me.SuspendLayout()
                Me.Visible = False
                MyBase.FormBorderStyle = FormBorderStyle.None
                WindowState = FormWindowState.Maximized
                Me.Visible = True
                Me.ResumeLayout()
            End If
        End If
        bfv = False
        ' The layout handler is called directly after the border and state change.
        Form1_SizeChanged(Me, EventArgs.Empty)
        'Форсировать выполнение  Form1_SizeChanged    при уст-ке   FormBorderStyle
        c = Not c
    End Sub

    ' пункт WordWrap
    Private Sub MIt44_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt44.Click
        ' Toggles word wrap on both editors together. The Rtf text and ZoomFactor of the focused
        ' editor, or RTB1 when RTB2 lacks focus, are saved first.
        Application.DoEvents()
        Dim sg, vr As Boolean, rFactor As Single
        If RTB2.ContainsFocus Then
            If RTB2.Rtf IsNot Nothing Then
                Dim strRTF As String = RTB2.Rtf
                rFactor = RTB2.ZoomFactor
                ' The new state is the opposite of MIt44.Checked, and it is applied to both
                ' editors so they stay in step.
                sg = Not MIt44.Checked
                MIt44.Checked = sg
                RTB1.WordWrap = sg
                RTB2.WordWrap = sg
                TBB13.Enabled = False
                TBB14.Enabled = False
                ' The saved Rtf is loaded back after the wrap change. The zoom read before the
                ' change is then compared, and it is set again only if it no longer matches.
                RTB2.Rtf = strRTF
                If RTB2.ZoomFactor <> rFactor Then RTB2.ZoomFactor = rFactor
            End If
        Else
            ' Same sequence as above, applied to RTB1.
            If RTB1.Rtf IsNot Nothing Then
                Dim strRTF As String = RTB1.Rtf
                rFactor = RTB1.ZoomFactor
                vr = Not MIt44.Checked
                MIt44.Checked = vr
                RTB1.WordWrap = vr
                RTB2.WordWrap = vr
                TBB13.Enabled = False
                TBB14.Enabled = False
                RTB1.Rtf = strRTF
                If RTB1.ZoomFactor <> rFactor Then RTB1.ZoomFactor = rFactor
            End If
        End If

    End Sub
End Class
