' Partial Form1 code for the zoom combo Cmb5, the search combo Cmb4 with its history, keyboard
' shortcuts in the rich text boxes RTB1 and RTB2 and the list views LVE1, LVE2 and LVE31, the
' Paste button state, and a modal info dialog for the selected list entry. The search handlers
' share form state: sfnd holds the current term, nsf and nssf a search position, brtbx2 picks RTB2
' over RTB1, and fm8.CheckBox4 picks backward (Fndbak*, Fndstb*) over forward (Fndfrw*, Fndst*)
' search. Every F3 or Enter search calls Fch4add before the Fnd* routine, so the term is first
' moved to the top of both history lists. bnsf is raised while one history combo is written so the
' other's handlers return early instead of echoing the change.
Imports LVEd1.LVEd1
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Environment
Imports LVEd3.LVEd3
Imports System.Drawing.Text
Imports RTBExVB.RichTextBoxEx
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal
Imports JalroNex.Vhod


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region " Методы "

#Region " Cmb5"

    ''' <summary>
    ''' On leaving the zoom box, the text is put back to the zoom of the box picked by brtbx2, as a
    ''' whole percent; an empty box shows "100". Example: ZoomFactor 1.25 gives "125". Typed text
    ''' that is not a number takes the same path through the Catch.
    ''' </summary>
    Private Sub Cmb5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb5.LostFocus
        ' 4 Проверка: в комбо-бокс вводится недопустимое значение
        If Cmb5.Text = "" Then
            Cmb5.Text = "100"
        Else

            Dim n As Integer
            Try
                n = CInt(Cmb5.Text)
                If n.GetType Is GetType(Integer) Then
                Else
                End If
            Catch ex As Exception
                ' Ошибка: недопустимое значение присвоено переменной
                If brtbx2 Then
                    Cmb5.Text = CStr(CInt(RTB2.ZoomFactor * 100))
                Else
                    Cmb5.Text = CStr(CInt(RTB1.ZoomFactor * 100))
                End If
                Exit Sub
            End Try
            ' A text that parses as a number is also replaced by the current zoom, so this handler
            ' never changes the zoom itself.
            If brtbx2 Then
                Cmb5.Text = CStr(CInt(RTB2.ZoomFactor * 100))
            Else
                Cmb5.Text = CStr(CInt(RTB1.ZoomFactor * 100))
            End If
        End If
    End Sub

    Private Sub Cmb5_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Cmb5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb5.KeyDown
        ' And binds looser than =, so this tests Ctrl+C, Ctrl+X, Ctrl+Insert and Shift+Delete;
        ' after a copy or cut the Paste button TBB11 is enabled.
        If e.Control And e.KeyCode = Keys.C OrElse e.Control And e.KeyCode = Keys.X OrElse e.Control And e.KeyCode = Keys.Insert OrElse e.Shift And e.KeyCode = Keys.Delete Then
            TBB11.Enabled = True
        End If
        ' Up and Down map the value in ncmb5r to a list index by thresholds. Example: ncmb5r = 130
        ' gives index 4 on Up (>= 125) and index 3 on Down (> 125). Below 2 no case matches and
        ' the selection is left as it is.
        If e.KeyCode = Keys.Up Then
            Select Case ncmb5r
                Case Is >= 300
                    Cmb5.SelectedIndex = 1
                Case Is >= 200
                    Cmb5.SelectedIndex = 2
                Case Is >= 150
                    Cmb5.SelectedIndex = 3
                Case Is >= 125
                    Cmb5.SelectedIndex = 4
                Case Is >= 110
                    Cmb5.SelectedIndex = 5
                Case Is >= 100
                    Cmb5.SelectedIndex = 6
                Case Is >= 90
                    Cmb5.SelectedIndex = 7
                Case Is >= 75
                    Cmb5.SelectedIndex = 8
                Case Is >= 50
                    Cmb5.SelectedIndex = 9
                Case Is >= 2
                    Cmb5.SelectedIndex = 10
            End Select
            ' Resetting to 0 means a second arrow press finds no matching case unless ncmb5r is
            ' set again first.
            ncmb5r = 0
        ElseIf e.KeyCode = Keys.Down Then
            Select Case ncmb5r
                Case Is > 400
                    ' Above 400, Down clears the selection (index -1).
                    Cmb5.SelectedIndex = -1
                Case Is > 300
                    Cmb5.SelectedIndex = 0
                Case Is > 200
                    Cmb5.SelectedIndex = 1
                Case Is > 150
                    Cmb5.SelectedIndex = 2
                Case Is > 125
                    Cmb5.SelectedIndex = 3
                Case Is > 110
                    Cmb5.SelectedIndex = 4
                Case Is > 100
                    Cmb5.SelectedIndex = 5
                Case Is > 90
                    Cmb5.SelectedIndex = 6
                Case Is > 75
                    Cmb5.SelectedIndex = 7
                Case Is > 50
                    Cmb5.SelectedIndex = 8
                Case Is > 2
                    Cmb5.SelectedIndex = 9
            End Select
            ncmb5r = 0
        End If
    End Sub

#End Region

#Region " Form_Activated-Deactivate"

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Pending messages are handled first, then TBB11 is enabled only when the clipboard holds
        ' text or a metafile picture; an empty clipboard (Nothing) disables it.
        Application.DoEvents()
        ' 2 Активация-деактивация кнопки Paste. { начало }
        TBB11.Enabled = If(Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(String)) = True _
        OrElse Clipboard.GetDataObject().GetDataPresent(DataFormats.MetafilePict) = True), True, False)
        ' 2 Активация-деактивация кнопки Paste. { конец }
    End Sub

    Private Sub Form1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate, RTB1.Enter, RTB1.Leave
        ' Records whether RTB1 had focus when the form was left. fm8 and fm6 are updated only if
        ' they exist. Mono runs a click in those windows before this Deactivate, and a window shown
        ' from the menu has already taken the focus, so the record is also kept as RTB1 is entered
        ' and left, from the form's active control, which stays while another window is active.
        If Not fm8 Is Nothing Then
            If ActiveControl Is RTB1 Then
                fm8.b81 = True
            Else
                fm8.b81 = False
            End If
        End If
        If Not fm6 Is Nothing Then
            If ActiveControl Is RTB1 Then
                fm6.bfr6 = True
            Else
                fm6.bfr6 = False
            End If
        End If
    End Sub

#End Region

#Region " Form_LocationChanged"

    ''' <summary>
    ''' bminfrm is refreshed on every move of the form, so it is kept in step with the minimized
    ''' state without a separate resize handler.
    ''' </summary>
    Private Sub Form1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Application.DoEvents()
        If Me.WindowState = FormWindowState.Minimized Then
            bminfrm = True
        Else
            bminfrm = False
        End If
    End Sub

#End Region

#Region " LVE1_KeyDown"

    ''' <summary>
    ''' One handler serves the three list views: Delete calls the delete routine of the list that
    ''' sent the key, Shift+F10 opens the info dialog, and copy keys enable Paste.
    ''' </summary>
    Private Sub LVE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVE31.KeyDown, LVE2.KeyDown, LVE1.KeyDown
        Dim lvx As ListView = CType(sender, ListView)
        If e.KeyCode = Keys.Delete Then
            If lvx.Name Is "LVE1" Then
                del1_Click()
            ElseIf lvx.Name Is "LVE2" Then
                del2_Click()
            ElseIf lvx.Name Is "LVE31" Then
                del3_Click()
            End If
        ElseIf e.Shift And e.KeyCode = Keys.F10 Then
            CntMn123_Click()
        ElseIf e.Control And e.KeyCode = Keys.C Then
            TBB11.Enabled = True
        Else
            ' Any other key raises baed, but only while TBB81 is disabled.
            If TBB81.Enabled = False Then
                baed = True
            End If
        End If
    End Sub

#End Region

#Region " LVE1_KeyUp"

    ''' <summary>
    ''' While bsel is True the item is re-selected in the list that sent the key. With TBB81 enabled
    ''' and bS12 set, the stored index (nLs1, nLt2 or nL31) is selected and LV_G runs.
    ''' </summary>
    Private Sub LVE1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVE31.KeyUp, LVE2.KeyUp, LVE1.KeyUp
        ' Select item by item.
        bsel = True
        Try
            If sender Is LVE1 Then
                If TBB81.Enabled = False Then
                    Exit Try
                Else
                    If bS12 = True Then
                        LVE1.Items(nLs1).Selected = True
                        LV_G()
                        ' If LV_G leaves TBB81 disabled, the earlier item (sr1, sr2 or sr3) is
                        ' selected and focused again. Exit Sub skips the flag resets below, so
                        ' bsel stays True here.
                        If TBB81.Enabled = False Then
                            ' Страница изменяется, но изменение не сохраняется.
                            LVE1.Items(sr1).Selected = True
                            LVE1.SelectedItems(0).Focused = True
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf sender Is LVE2 Then
                If TBB81.Enabled = False Then
                    Exit Try
                Else
                    If bS12 = True Then
                        ' A negative stored index would fail as an item index, so it ends the Try
                        ' block at once.
                        If nLt2 < 0 Then Exit Try
                        LVE2.Items(nLt2).Selected = True
                        LV_G()
                        If TBB81.Enabled = False Then
                            ' Страница изменяется, но изменение не сохраняется.
                            LVE2.Items(sr2).Selected = True
                            LVE2.SelectedItems(0).Focused = True
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf sender Is LVE31 Then
                If TBB81.Enabled = False Then
                    Exit Try
                Else
                    If bS12 = True Then
                        If nL31 < 0 Then Exit Try
                        LVE31.Items(nL31).Selected = True
                        LV_G()
                        If TBB81.Enabled = False Then
                            ' Страница изменяется, но изменение не сохраняется.
                            LVE31.Items(sr3).Selected = True
                            LVE31.SelectedItems(0).Focused = True
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' On an exception both flags are cleared, and the code after End Try still runs.
            bsel = False
            baed = False
        End Try
        bsel = False
        baed = False

        ' With no item or no selection in LVE31 there is nothing to pass to
        ' LVE31_SelectedIndexChanged, so the method returns.
        If LVE31.Items.Count = 0 Then
            Exit Sub
        End If
        If LVE31.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' Проверка(повторная, второй раз!!): в LVE3 меняется выделенный элемент.
        Try
            ' The selected LVE31 item is passed as sender with Nothing as the event args; any
            ' exception from that handler is ignored.
            LVE31_SelectedIndexChanged(LVE31.SelectedItems(0), Nothing)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " CntMn123_Click"

    ''' <summary>
    ''' Builds a Form14 dialog for the selected item of whichever list view has focus and shows it
    ''' modally. TextBox2 gets the list level ("1", "2" or "3") and TextBox3 the 1-based position;
    ''' TextBox1 and TextBox6 are appended to, not replaced.
    ''' </summary>
    Private Sub CntMn123_Click()
        If LVE1.ContainsFocus Then
            ' 1 LVE1.ContextMenu:
            If LVE1.Items.Count = 0 Then Exit Sub
            If LVE1.SelectedItems.Count = 0 Then Exit Sub
            ' 2 Создания формы:
            fm14 = New Form14
            ' 3 Присвоение переменным значения местоположения формы на экране:
            fm14.n1 = Left
            fm14.n2 = Top
            ' 4 Определение параметров КаталогаСЛБ в ListФ6(нужно взять из него увеличение(преломление)).
            ' Параметр Каталога меняется в зависимости от его позиции:
            Dim nli2 As Integer = il2.Count
            Dim nli3 As Integer = il3.Count
            Dim sr As Integer = LVE1.SelectedIndices(0)
            Dim eq As imin
            eq = CType(il1(sr), imin)
            Dim xps As Integer = eq.znach22
            Dim i2 As imin
            Dim i22 As Integer
            Dim i3 As imin
            Dim i33 As Integer
            ' 5 Подсчет количества блоков одной позиции в Каталоге и конкретном преломлении Главы:
            Dim c1 As Integer
            Dim c2 As Integer
            ' c1 counts il2 entries whose znach22 equals the selected entry's znach22; for each of
            ' them, c2 adds the il3 entries whose znach44 equals that il2 entry's znach44.
            ' Example: two matching il2 entries with 3 and 1 il3 matches give "2/4".
            If nli2 > 0 Then
                For i As Integer = 0 To nli2 - 1
                    i2 = CType(il2(i), imin)
                    i22 = i2.znach22
                    If i22 = xps Then  ' parameter "xps" defined above
                        c1 += 1
                        ' Find a string with "i44">>Parameter "i22":
                        Dim xpas1 As Integer = i2.znach44
                        If nli3 > 0 Then
                            For j As Integer = 0 To nli3 - 1
                                i3 = CType(il3(j), imin)
                                i33 = i3.znach44
                                If i33 = xpas1 Then  ' parameter "xpas1" defined above
                                    c2 += 1
                                End If
                            Next
                        End If
                    End If
                Next
            End If
            ' 6 В TextBox заносится вся необходимая информация:
            fm14.TextBox1.Text += LVE1.SelectedItems(0).Text
            fm14.TextBox2.Text = "1"
            fm14.TextBox3.Text = CStr(sr + 1)
            fm14.TextBox7.Text = CStr(c1) & "/" & CStr(c2)
            fm14.TextBox4.Text = eq.dat1
            fm14.TextBox5.Text = eq.dat2
            fm14.TextBox6.Text += nli3.ToString
        ElseIf LVE2.ContainsFocus Then
            If LVE2.Items.Count = 0 Then Exit Sub
            If LVE2.SelectedItems.Count = 0 Then Exit Sub
            fm14 = New Form14
            fm14.n1 = Left
            fm14.n2 = Top
            ' For LVE2 only one count is made: il3 entries whose znach44 equals the selected il22
            ' entry's znach44.
            Dim nli3 As Integer = il3.Count
            Dim sr As Integer = LVE2.SelectedIndices(0)
            Dim eq As imin
            eq = CType(il22(sr), imin)
            Dim xps As Integer = eq.znach44
            Dim j As Integer
            Dim i3 As imin
            Dim i33 As Integer
            Dim c1 As Integer
            If nli3 > 0 Then
                For j = 0 To nli3 - 1
                    i3 = CType(il3(j), imin)
                    i33 = i3.znach44
                    If i33 = xps Then
                        c1 += 1
                    End If
                Next
            End If
            ' textbox:
            fm14.TextBox1.Text += LVE2.SelectedItems(0).Text
            fm14.TextBox2.Text = "2"
            fm14.TextBox3.Text = CStr(sr + 1)
            fm14.TextBox7.Text = CStr(c1)
            fm14.TextBox4.Text = eq.dat1
            fm14.TextBox5.Text = eq.dat2
            fm14.TextBox6.Text += nli3.ToString
        ElseIf LVE31.ContainsFocus Then
            If LVE31.Items.Count = 0 Then Exit Sub
            If LVE31.SelectedItems.Count = 0 Then Exit Sub
            fm14 = New Form14
            fm14.n1 = Left
            fm14.n2 = Top
            Dim nli3 As Integer = il3.Count
            Dim sr As Integer = LVE31.SelectedIndices(0)
            Dim eq As imin
            ' For LVE31 the entry comes from il33; its name22 uses character 127 as a separator,
            ' which is shown as ';' with trailing ones trimmed. Example: "a", char 127, "b", char
            ' 127 becomes "a;b".
            eq = CType(il33(sr), imin)
            Dim n1 As String = eq.name22
            n1 = n1.Replace(ChrW(127), ";"c)
            n1 = n1.TrimEnd(";"c)
            fm14.TextBox1.Text += n1
            fm14.TextBox2.Text = "3"
            fm14.TextBox3.Text = CStr(sr + 1)
            fm14.TextBox7.Text = "-"
            fm14.TextBox4.Text = eq.dat1
            fm14.TextBox5.Text = eq.dat2
            fm14.TextBox6.Text += nli3.ToString
        End If
        ' If none of the three lists has focus, no new Form14 is built here and ShowDialog runs on
        ' the instance fm14 already holds.
        fm14.ShowDialog()
    End Sub

#End Region

#Region " RichTextBox_KeyDown"

    ''' <summary>
    ''' b is 1 only when Cmb4 has text and Shift is not held, so plain F3 searches forward and
    ''' Shift+F3 goes to the next branch.
    ''' </summary>
    Private Sub RichTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RTB1.KeyDown, RTB2.KeyDown
        ' Найти при вводе нового слова в ComboBox4:
        Dim b As Integer
        If Cmb4.Text = "" Then
            b = 0
        ElseIf e.Shift Then
            b = 0
        Else
            b = 1
        End If
        If e.KeyCode = Keys.F3 And b > 0 Then
            ' Clearing fm8.CheckBox4 sets the direction to forward, the same flag Cmb4_KeyDown
            ' reads for Enter.
            If fm8.CheckBox4.Checked Then
                fm8.CheckBox4.Checked = False
            End If
            ' The focused box is searched, RTB2 if it has focus and otherwise RTB1, and only if it
            ' holds text.
            If RTB2.ContainsFocus Then
                If RTB2.TextLength > 0 Then
                    Fch4add()
                    Fndfrw2()
                End If
            Else
                If RTB1.TextLength > 0 Then
                    Fch4add()
                    Fndfrw1()
                End If
            End If
        ElseIf e.KeyCode = Keys.F3 And If(Cmb4.Text = "", 0, 1) > 0 And e.Shift Then
            ' Shift+F3 sets the backward flag and searches back in the focused box.
            If fm8.CheckBox4.Checked = False Then
                fm8.CheckBox4.Checked = True
            End If
            If RTB2.ContainsFocus Then
                If RTB2.TextLength > 0 Then
                    Fch4add()
                    Fndbak2()
                End If
            Else
                If RTB1.TextLength > 0 Then
                    Fch4add()
                    Fndbak1()
                End If
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape clears the status panel and collapses the selection to its end; nsf and nssf
            ' take that position, so the next incremental search starts after the last match.
            SBPn4.Icon = Nothing
            SBPn4.Text = ""
            If RTB2.ContainsFocus = True Then
                If RTB2.TextLength > 0 Then
                    RTB2.Select(RTB2.SelectionStart + RTB2.SelectionLength, 0)
                    nsf = RTB2.SelectionStart + RTB2.SelectionLength
                    nssf = nsf
                End If
            ElseIf RTB1.ContainsFocus = True Then
                If RTB1.TextLength > 0 Then
                    RTB1.Select(RTB1.SelectionStart + RTB1.SelectionLength, 0)
                    nsf = RTB1.SelectionStart + RTB1.SelectionLength
                    nssf = nsf
                End If
            End If
            bnssf = False
        ElseIf e.Control And e.KeyCode = Keys.C OrElse e.Control And e.KeyCode = Keys.X OrElse e.Control And e.KeyCode = Keys.Insert _
            OrElse e.Shift And e.KeyCode = Keys.Delete Then
            ' Copy or cut keys enable Paste.
            TBB11.Enabled = True
        ElseIf e.Control And e.KeyCode = Keys.H Then
            ' Ctrl+H checks fm8.CheckBox1 and opens the find window through its menu item.
            fm8.CheckBox1.Checked = True
            MItr41Find.PerformClick()
        ElseIf Not e.Shift And e.KeyCode = Keys.F6 Then
            If RTB1.ContainsFocus Then
                ActiveControl = RTB2
            ElseIf RTB2.ContainsFocus Then
                ActiveControl = Cmb5
            End If
        ElseIf e.Shift And e.KeyCode = Keys.F6 Then
            If RTB1.ContainsFocus Then
                ActiveControl = LVE31
            ElseIf RTB2.ContainsFocus Then
                ActiveControl = RTB1
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1:
            If sender Is RTB1 Then
                ' F1 with no selection reports the character at the caret's screen point, its
                ' code, the caret index, its line and point. The code stays 0 when the box is
                ' empty.
                If RTB1.SelectionLength = 0 Then
                    Dim p1 As Integer = RTB1.SelectionStart
                    Dim p2 As Integer = RTB1.GetLineFromCharIndex(p1)
                    Dim p3 As Point
                    Dim p4 As Integer
                    Dim px As Char
                    p3 = RTB1.GetPositionFromCharIndex(p1)
                    px = CType(RTB1.GetCharFromPosition(p3), Char)
                    If RTB1.Text <> "" Then
                        p4 = AscW(RTB1.GetCharFromPosition(p3))
                    End If
                    MsgBox("Symbol - " & px.ToString & vbCrLf & vbCrLf & "Code - " & p4.ToString & vbCrLf & vbCrLf _
                    & "Position - " & p1.ToString & vbCrLf & vbCrLf & "Line - " & p2.ToString & vbCrLf & vbCrLf _
                    & "Coordinates - " & p3.ToString)
                Else
                    If RTB1.SelectionLength > 0 Then
                        ' With a selection, F1 shows its length, grouped in threes with spaces by
                        ' the format string.
                        MsgBox("Symbols - " & Format(RTB1.SelectionLength, "### ### ### ###"))
                    End If
                End If
            ElseIf sender Is RTB2 Then
                If RTB2.SelectionLength = 0 Then
                    Dim p1 As Integer = RTB2.SelectionStart
                    Dim p2 As Integer = RTB2.GetLineFromCharIndex(p1)
                    Dim p3 As Point
                    Dim p4 As Integer
                    Dim px As Char
                    p3 = RTB2.GetPositionFromCharIndex(p1)
                    px = CType(RTB2.GetCharFromPosition(p3), Char)
                    If RTB2.Text <> "" Then
                        p4 = AscW(RTB2.GetCharFromPosition(p3))
                    End If
                    MsgBox("Symbol - " & px.ToString & vbCrLf & vbCrLf & "Code - " & p4.ToString & vbCrLf & vbCrLf _
                    & "Position - " & p1.ToString & vbCrLf & vbCrLf & "Line - " & p2.ToString & vbCrLf & vbCrLf _
                    & "Coordinates - " & p3.ToString)
                Else
                    If RTB2.SelectionLength > 0 Then
                        MsgBox("Symbols - " & Format(RTB2.SelectionLength, "### ### ### ###"))
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " Cmb4_KeyDown"

    ''' <summary>
    ''' Enter with text in Cmb4 records the term and searches RTB2 when brtbx2 is set, otherwise
    ''' RTB1, backward when fm8.CheckBox4 is checked.
    ''' </summary>
    Private Sub Cmb4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb4.KeyDown
        ' Найти после ввода нового слова в ComboBox4:
        If e.KeyCode = Keys.Return Then
            If Cmb4.Text <> "" Then
                If fm8.CheckBox4.Checked Then
                    If brtbx2 = True Then
                        Fch4add()
                        Fndbak2()
                    Else
                        Fch4add()
                        Fndbak1()
                    End If
                Else
                    If brtbx2 = True Then
                        Fch4add()
                        Fndfrw2()
                    Else
                        Fch4add()
                        Fndfrw1()
                    End If
                End If
            End If
        ElseIf e.Control And e.KeyCode = Keys.C OrElse e.Control And e.KeyCode = Keys.X OrElse e.Control And e.KeyCode = Keys.Insert _
            OrElse e.Shift And e.KeyCode = Keys.Delete Then
            TBB11.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' With ChBx1 checked the search runs as the term is typed. Enter is left to Cmb4_KeyDown and
    ''' Shift keys are skipped, so they start no search.
    ''' </summary>
    Private Sub Cmb4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb4.KeyUp
        ' Найти после ввода нового слова в ComboBox4:
        If ChBx1.Checked Then
            If e.KeyCode = Keys.Enter Then
                Exit Sub
            ElseIf e.Shift Then
                Exit Sub
            Else

                If Cmb4.Text <> "" Then
                    If fm8.CheckBox4.Checked Then
                        If brtbx2 = True Then
                            ' For a backward search an nsf of 0 is replaced by the text length,
                            ' and 0 and nsf are passed as the other two arguments.
                            If nsf = 0 Then
                                nsf = RTB2.TextLength
                            End If
                            Fndstb2(sfnd, 0, nsf)
                        Else
                            If nsf = 0 Then
                                nsf = RTB1.TextLength
                            End If
                            Fndstb1(sfnd, 0, nsf)
                        End If
                    Else
                        If brtbx2 = True Then
                            ' A forward search passes nsf and -1 with the term.
                            Fndst2(sfnd, nsf, -1)
                        Else
                            Fndst1(sfnd, nsf, -1)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Cmb4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sfnd takes the chosen item and fm8.ComboBox1 is moved to the same index; bnsf stops the
        ' re-entry this could cause.
        If bnsf Then Exit Sub
        sfnd = Cmb4.Text
        bnsf = True
        fm8.ComboBox1.SelectedIndex = Cmb4.SelectedIndex
        bnsf = False
    End Sub

    Private Sub Cmb4_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb4.SelectionChangeCommitted
        If bnsf Then Exit Sub
        sfnd = Cmb4.Text
        bnsf = True
        fm8.ComboBox1.SelectedIndex = Cmb4.SelectedIndex
        bnsf = False
    End Sub

    ''' <summary>
    ''' sfnd follows every text change, so it always holds the term the next search will use.
    ''' </summary>
    Private Sub Cmb4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb4.TextChanged
        sfnd = Cmb4.Text
    End Sub

    ''' <summary>
    ''' On entry, the drop-down is widened to fit the widest item plus a scrollbar, capped at 300.
    ''' Example: widest item 180 on a 120-wide box gives 180 plus the scrollbar width. If no item is
    ''' wider than the box, the width is left as it is.
    ''' </summary>
    Private Sub Cmb4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb4.Enter
        ' Width of DropDownItem of a combobox if it is bigger than DropDownWidth:
        Dim g As Graphics = Me.CreateGraphics
        Dim f As Font = Cmb4.Font
        Dim maxWidth As Integer
        For i As Integer = 0 To Cmb4.Items.Count - 1
            Dim s As String = Cmb4.Items(i).ToString
            Dim size2 As Size = g.MeasureString(s, f).ToSize
            If size2.Width > maxWidth Then
                Dim siz As Size = g.MeasureString(s, f).ToSize
                maxWidth = siz.Width
            End If
        Next i
        If maxWidth > Cmb4.Width Then
            If maxWidth < 300 Then
                Cmb4.DropDownWidth = maxWidth + SystemInformation.VerticalScrollBarWidth
            Else
                Cmb4.DropDownWidth = 300
            End If
        End If
        g.Dispose()
    End Sub

#End Region

#Region " ChBx_GotFocus-LostFocus"

    ''' <summary>
    ''' A flat style marks the check box while it has focus.
    ''' </summary>
    Private Sub ChBx1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChBx1.GotFocus
        ChBx1.FlatStyle = FlatStyle.Flat
    End Sub

    Private Sub ChBx1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChBx1.LostFocus
        ChBx1.FlatStyle = FlatStyle.Standard
    End Sub

#End Region

#Region " ChBx1_CheckedChanged"

    ''' <summary>
    ''' Turning ChBx1 on clears fm8.CheckBox3; turning it off changes nothing there.
    ''' </summary>
    Private Sub ChBx1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChBx1.CheckedChanged
        If ChBx1.Checked Then
            fm8.CheckBox3.Checked = False
        End If
    End Sub

#End Region

#Region " Fch4Add"
    ''' <summary>
    ''' sfnd is set even when the text is blank, but then nothing else changes.
    ''' </summary>
    Friend Sub Fch4add()
        ' Find a word and put this найти_слово into Cmb4 if it is already there and put it
        ' on first position or if it is not in there and put it in empty position of Cmb4:
        sfnd = Cmb4.Text
        If Cmb4.Text.Trim = "" Then Exit Sub
        ' A new term goes to the top of Cmb4 and fm8.ComboBox1 alike, so both lists keep the same
        ' order and indexes. Above 20 items index 20 is dropped first, so the history stops
        ' growing at 21 entries.
        If Cmb4.Items.Contains(Cmb4.Text) = False Then
            If Cmb4.Items.Count > 20 Then
                Cmb4.Items.RemoveAt(20)
                fm8.ComboBox1.Items.RemoveAt(20)
                Cmb4.Items.Insert(0, sfnd)
                fm8.ComboBox1.Items.Insert(0, sfnd)
            Else
                Cmb4.Items.Insert(0, sfnd)
                fm8.ComboBox1.Items.Insert(0, sfnd)
            End If
        ElseIf Cmb4.Items.IndexOf(sfnd) <> 0 Then
            ' Если слово уже набрано, то ставим его на первую позицию:
            ' Removing the selected item can clear Cmb4.Text and, through Cmb4_TextChanged, sfnd,
            ' so the term is kept in sf and put back.
            Dim sf As String = sfnd
            Cmb4.Items.Remove(sfnd)
            sfnd = sf
            Cmb4.Items.Insert(0, sfnd)
            ' bnsf is raised while the texts are set so the mirrored combo handlers return early.
            ' A term already at the top changes nothing.
            bnsf = True
            Cmb4.Text = sfnd
            fm8.ComboBox1.Items.Remove(sfnd)
            fm8.ComboBox1.Items.Insert(0, sfnd)
            fm8.ComboBox1.Text = sfnd
            bnsf = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the same history for fm8.ComboBox2 as Fch4add does for Cmb4, with the same 21-entry
    ''' limit and move-to-top rule, but without a second list to mirror.
    ''' </summary>
    Friend Sub Fch4ch()
        If fm8.ComboBox2.Text.Trim = "" Then Exit Sub
        Dim sfncp As String
        sfncp = fm8.ComboBox2.Text
        If fm8.ComboBox2.Items.Contains(sfncp) = False Then
            If fm8.ComboBox2.Items.Count > 20 Then
                fm8.ComboBox2.Items.RemoveAt(20)
                fm8.ComboBox2.Items.Insert(0, sfncp)
            Else
                fm8.ComboBox2.Items.Insert(0, sfncp)
            End If
        ElseIf fm8.ComboBox2.Items.IndexOf(sfncp) <> 0 Then
            fm8.ComboBox2.Items.Remove(sfncp)
            fm8.ComboBox2.Items.Insert(0, sfncp)
            bnsf = True
            fm8.ComboBox2.Text = sfncp
            bnsf = False
        End If
    End Sub
#End Region

#End Region

End Class
