' Drives the main window's menus for three list views (LVE1, LVE2, LVE31) and two rich-text
' editors (RTB1, RTB2). Popup handlers enable or disable items based on list counts, selections,
' editor focus and panel sizes, where a zero width or height means a panel is collapsed and
' Pn24.Visible picks which of two layouts is checked. Click handlers pass the work to routines
' elsewhere in the form, such as del1_Click, naz1 or kol_add_Click. Edits made through Form3 and
' column changes set bModif and enable MIt12, and the Form13 flow builds "_Lose N" entries while
' list redrawing is suspended. Several handlers copy sorted file or folder names to the clipboard,
' and two popups close the form when MIt7 is missing from MMnu1 or when a value named "Nmr2"
' exists under a LocalMachine registry key.
Imports Microsoft.Win32
Imports JalroNex.Vhod

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub MIt101_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MIt101.Popup
        ' If LVE1 is empty or has no selection, nothing here runs, so MIt30, MIt39 and MIt41 keep
        ' whatever Enabled state they had before.
        If LVE1.Items.Count > 0 AndAlso LVE1.SelectedItems.Count > 0 Then
            ' MIt30 needs both Pn17 and Pn19 open, meaning a non-zero width.
            If Pn17.Width > 0 AndAlso Pn19.Width > 0 Then
                MIt30.Enabled = True
            ElseIf Pn17.Width = 0 OrElse Pn19.Width = 0 Then
                MIt30.Enabled = False
            End If
            If LVE2.Items.Count = 0 OrElse LVE2.SelectedItems.Count = 0 Then
                MIt39.Enabled = False
                MIt41.Enabled = False
            ElseIf LVE2.Items.Count > 0 OrElse LVE2.SelectedItems.Count > 0 Then
                If Pn20.Width > 0 Then
                    MIt39.Enabled = True
                ElseIf Pn20.Width = 0 Then
                    MIt39.Enabled = False
                End If
                If LVE31.Items.Count = 0 Then
                    MIt41.Enabled = False
                ElseIf LVE31.Items.Count > 0 Then
                    ' With Pn24 shown, the third list's panel is judged by Pn25's width; otherwise
                    ' Pn22's height decides.
                    If Pn24.Visible Then
                        If Pn25.Width > 0 Then
                            MIt41.Enabled = True
                        ElseIf Pn25.Width = 0 Then
                            MIt41.Enabled = False
                        End If
                    Else
                        If Pn22.Height > 0 Then
                            MIt41.Enabled = True
                        ElseIf Pn22.Height = 0 Then
                            MIt41.Enabled = False
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub MIt30_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt30.Click
        ' Lets queued window messages, such as repainting after the menu closes, run before the
        ' longer work that follows.
        Application.DoEvents()
        del1_Click()
    End Sub

    Private Sub MIt39_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt39.Click
        Application.DoEvents()
        del2_Click()
    End Sub

    Private Sub MIt41_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt41.Click
        Application.DoEvents()
        del3_Click()
    End Sub

    Private Sub MIt100_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MIt100.Popup
        ' A collapsed Pn17 disables both MIt127 and MIt128, whatever the sizes of Pn19 and Pn20.
        If Pn17.Width > 0 Then
            If Pn19.Width > 0 Then
                MIt127.Enabled = True
            ElseIf Pn19.Width = 0 Then
                MIt127.Enabled = False
            End If
            If Pn20.Width > 0 Then
                MIt128.Enabled = True
            ElseIf Pn20.Width = 0 Then
                MIt128.Enabled = False
            End If
        Else
            MIt127.Enabled = False
            MIt128.Enabled = False
        End If
        ' MIt129 uses the same Pn24 layout switch as MIt41, but it is gated by Pn18's width
        ' instead of a list selection.
        If Pn18.Width > 0 Then
            If Pn24.Visible Then
                If Pn25.Width > 0 Then
                    MIt129.Enabled = True
                ElseIf Pn25.Width = 0 Then
                    MIt129.Enabled = False
                End If
            Else
                If Pn22.Height > 0 Then
                    MIt129.Enabled = True
                ElseIf Pn22.Height = 0 Then
                    MIt129.Enabled = False
                End If
            End If
        Else
            MIt129.Enabled = False
        End If
    End Sub

    Private Sub MIt127_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt127.Click
        Application.DoEvents()
        ' Form3 is reused as a compact dialog: the extra controls are hidden, the two buttons are
        ' moved up and the client area shrinks to 226x80. b31 tells it which list to edit, and
        ' stx3 passes in the current caption from Btn1.
        fm3 = New Form3
        fm3.Button1.Location = New Point(48, 48) : fm3.Button2.Location = New Point(136, 48) : fm3.CheckBox2.Location = New Point(16, 48)
        fm3.Button3.Visible = False : fm3.CheckBox1.Visible = False : fm3.CheckBox2.Visible = False : fm3.CheckBox3.Visible = False : fm3.Label1.Visible = False : fm3.Label2.Visible = False : fm3.NumericUpDown1.Visible = False : fm3.NumericUpDown2.Visible = False : fm3.RadioButton1.Visible = False : fm3.RadioButton2.Visible = False
        fm3.ClientSize = New System.Drawing.Size(226, 80) : fm3.Text = "List 1" : fm3.frm3 = Me : fm3.b31 = True : fm3.stx3 = Btn1.Text.Trim()
        ' Only an OK result refreshes the list buttons through butt_lv and marks the archive as
        ' modified; Cancel changes nothing.
        If fm3.ShowDialog() = Windows.Forms.DialogResult.OK Then
            butt_lv() : bModif = True : MIt12.Enabled = True
        End If
    End Sub

    Private Sub MIt128_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt128.Click
        Application.DoEvents()
        fm3 = New Form3
        fm3.Button1.Location = New Point(48, 48) : fm3.Button2.Location = New Point(136, 48) : fm3.CheckBox2.Location = New Point(16, 48)
        fm3.Button3.Visible = False : fm3.CheckBox1.Visible = False : fm3.CheckBox2.Visible = False : fm3.CheckBox3.Visible = False : fm3.Label1.Visible = False : fm3.Label2.Visible = False : fm3.NumericUpDown1.Visible = False : fm3.NumericUpDown2.Visible = False : fm3.RadioButton1.Visible = False : fm3.RadioButton2.Visible = False
        ' Same setup as MIt127, but b32 and Btn2's caption target the second list.
        fm3.ClientSize = New System.Drawing.Size(226, 80) : fm3.Text = "List 2" : fm3.frm3 = Me : fm3.b32 = True : fm3.stx3 = Btn2.Text.Trim()
        If fm3.ShowDialog() = Windows.Forms.DialogResult.OK Then
            butt_lv() : bModif = True : MIt12.Enabled = True
        End If
    End Sub

    Private Sub MIt129_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt129.Click
        Application.DoEvents()
        fm3 = New Form3
        fm3.Button1.Location = New Point(48, 48) : fm3.Button2.Location = New Point(136, 48) : fm3.CheckBox2.Location = New Point(16, 48)
        fm3.Button3.Visible = False : fm3.CheckBox1.Visible = False : fm3.CheckBox2.Visible = False : fm3.CheckBox3.Visible = False : fm3.Label1.Visible = False : fm3.Label2.Visible = False : fm3.NumericUpDown1.Visible = False : fm3.NumericUpDown2.Visible = False : fm3.RadioButton1.Visible = False : fm3.RadioButton2.Visible = False
        fm3.ClientSize = New System.Drawing.Size(226, 80)
        ' When LVE31 has several columns, the title names column 1 and indx = 0 selects it. With
        ' exactly one column, indx is left at whatever Form3 defaults it to.
        If LVE31.Columns.Count > 1 Then : fm3.Text = "List 3, column - 1" : fm3.indx = 0
        ElseIf LVE31.Columns.Count = 1 Then : fm3.Text = "List 3"
        End If
        fm3.frm3 = Me : fm3.b33 = True : fm3.stx3 = ClHd3.Text.Trim()
        If fm3.ShowDialog() = Windows.Forms.DialogResult.OK Then
            butt_lv() : bModif = True : MIt12.Enabled = True
        End If
    End Sub

    Private Sub MIt106_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt106.Click
        Application.DoEvents()
        naz1()
    End Sub

    Private Sub MIt107_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt107.Click
        Application.DoEvents()
        vper1()
    End Sub

    Private Sub MIt108_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt108.Click
        Application.DoEvents()
        naz2()
    End Sub

    Private Sub MIt109_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt109.Click
        Application.DoEvents()
        vper2()
    End Sub

    Private Sub MIt97_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt97.Click
        Application.DoEvents()
        ' kol_add_Click runs only when the user presses OK.
        If MessageBox.Show("Continue ?" , " Add column", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            kol_add_Click() : bModif = True : MIt12.Enabled = True
        End If
    End Sub

    Private Sub MIt98_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt98.Click
        Application.DoEvents()
        ' The warning states that the column is removed from the whole archive; kol_del_Click and
        ' the modified flag run only after OK.
        If MessageBox.Show("You certain ?" & vbNewLine & "Column will is removed for the whole archive" & vbNewLine & "without possibility of the reconstruction" , " Removing column", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then
            kol_del_Click() : bModif = True : MIt12.Enabled = True
        End If
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem10.Click
        f_sl()
        ' After f_sl runs, TBB78 and TBB81 are disabled and RTB1 is marked unmodified, so the
        ' current editor content no longer counts as changed.
        TBB78.Enabled = False : TBB81.Enabled = False
        RTB1.Modified = False
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem12.Click
        Application.DoEvents()
        Dim dlg As New Form13
        dlg.fr13 = Me
        ' Form13 reports the need for this step by returning Retry. It is then shown a second time
        ' with Button1 hidden as a plain notice before any entries are created.
        If dlg.ShowDialog() = Windows.Forms.DialogResult.Retry Then
            Application.DoEvents()
            dlg.Button1.Visible = False : dlg.Label1.Top = 16
            dlg.Label1.Text = "Lost documents - move at ""_Lose"""
            dlg.ShowDialog()
            Application.DoEvents() : Me.Cursor = Cursors.WaitCursor
            ' Redraw of all three lists is suspended for the batch and resumed once all entries
            ' are added. bq8 stays True for exactly the same span.
            LVE1.BeginUpdate() : LVE2.BeginUpdate() : LVE31.BeginUpdate()
            ' The first item of dlg.ars1 goes into "_Lose 1" through the qo1/pr1/pr2/pr3 sequence
            ' followed by proc11. Items from index 1 onward each get their own entry through
            ' qo3/pr3, and proc33 runs once after the loop. For example, three items produce
            ' "_Lose 1", "_Lose 2" and "_Lose 3".
            qo1() : zapnew = "_Lose 1" : st7 = "_Lose 1" : ii72 = o22 : bq8 = True : pr1() : pr2() : pr3()
            ' This reads ars1 at index 0 without a count check, so Form13 must leave at least one
            ' item whenever it returns Retry.
            sl.Add(New Clsl(o55, dlg.ars1.Item(0).ToString())) : proc11() : col()
            If dlg.ars1.Count > 1 Then
                Dim i As Integer
                For i = 1 To dlg.ars1.Count - 1
                    ' The entry number is i + 1, so loop index 1 becomes "_Lose 2". st7 mirrors
                    ' zapnew, and ii75 takes o55 before pr3 runs.
                    qo3() : zapnew = "_Lose " & (i + 1).ToString() : st7 = zapnew : ii75 = o55 : pr3()
                    sl.Add(New Clsl(o55, dlg.ars1.Item(i).ToString()))
                Next i
                proc33() : col()
            End If
            bq8 = False
            LVE1.EndUpdate() : LVE2.EndUpdate() : LVE31.EndUpdate()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MIt31_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MIt31.Popup
        ' Two checks can close the form before the menu opens: MIt7 missing from the main menu, or
        ' a value named "Nmr2" present under the LocalMachine key. A missing key skips the second
        ' check.
        If Not MMnu1.MenuItems.Contains(MIt7) Then Me.Close()
        rgk = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If Not rgk Is Nothing Then
            Dim adstr As String() = rgk.GetValueNames()
            Dim indx10 As Integer = Array.IndexOf(adstr, "Nmr2")
            rgk.Close()
            If indx10 >= 0 Then Me.Close()
        End If
        If Pn24.Visible Then
            If Pn26.Width > 0 Then
                ' Inserting the time needs an open editor panel and keyboard focus in one of the
                ' two editors.
                If RTB1.ContainsFocus OrElse RTB2.ContainsFocus Then MIt32.Enabled = True Else MIt32.Enabled = False
                Exit Sub
            ElseIf Pn26.Width = 0 Then : MIt32.Enabled = False : Exit Sub
            End If
        Else
            If Pn23.Height > 0 Then
                If RTB1.ContainsFocus OrElse RTB2.ContainsFocus Then MIt32.Enabled = True Else MIt32.Enabled = False
                Exit Sub
            ElseIf Pn23.Height = 0 Then : MIt32.Enabled = False : Exit Sub
            End If
        End If
    End Sub

    Private Sub MIt32_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt32.Click
        Application.DoEvents()
        Dim sd, ed As Integer
        If RTB2.ContainsFocus Then
            sd = RTB2.SelectionStart
            ' Replacing the selection leaves the caret after the inserted text, so ed - sd is its
            ' length. For example, a caret at 10 and 19 inserted characters give ed = 29, and the
            ' range 10 to 29 is then made bold.
            RTB2.SelectedText = Now.ToString()
            ed = RTB2.SelectionStart : RTB2.Select(sd, ed - sd)
            RTB2.SelectionFont = New Font(RTB2.SelectionFont, RTB2.SelectionFont.Style Or FontStyle.Bold)
            ' Collapsing the selection at ed leaves the caret after the bold text.
            RTB2.Select(ed, 0)
        Else
            sd = RTB1.SelectionStart
            RTB1.SelectedText = Format(Now.ToString(), "")
            ed = RTB1.SelectionStart : RTB1.Select(sd, ed - sd)
            RTB1.SelectionFont = New Font(RTB1.SelectionFont, RTB1.SelectionFont.Style Or FontStyle.Bold)
            RTB1.Select(ed, 0)
        End If
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem5.Click
        Application.DoEvents()
        Dim dlg As New OpenFileDialog
        dlg.Title = "List from names of the files"
        dlg.RestoreDirectory = True
        dlg.Multiselect = True
        ' On success, FileNames holds at least one path, so adstr(0) below is always valid.
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK And dlg.FileNames.Length > 0 Then
            Application.DoEvents()
            Dim adstr As String() = dlg.FileNames
            Dim i As Integer
            Dim stx As String = IO.Path.GetDirectoryName(adstr(0)) : stx = ""
            ' Array.Sort orders the paths with the default string comparer. Every line ends in a
            ' newline, and one more newline is added before the text is copied.
            Array.Sort(adstr)
            For i = 0 To adstr.GetUpperBound(0)
                stx &= adstr(i) & vbNewLine
            Next i
            If stx <> "" Then
                ' TBB11 is enabled only once text has actually been placed on the clipboard.
                Clipboard.SetDataObject(stx & vbNewLine) : TBB11.Enabled = True
            End If
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem6.Click
        Application.DoEvents()
        Dim dlg As New OpenFileDialog
        dlg.Title = "List from names of the files and folders"
        dlg.RestoreDirectory = True
        dlg.Multiselect = True
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK And dlg.FileNames.Length > 0 Then
            Application.DoEvents()
            Dim adstr As String() = dlg.FileNames
            Dim i As Integer
            ' The folder of the first selected file is the one whose subfolders are listed. stx
            ' holds that path only long enough for the GetDirectories call and is then cleared to
            ' collect the output.
            Dim stx As String = IO.Path.GetDirectoryName(adstr(0))
            Dim adstrf As String() = IO.Directory.GetDirectories(stx) : stx = ""
            If adstrf.Length > 0 Then
                ' Subfolders come first, in the order GetDirectories returns them; only the
                ' selected files are sorted.
                For i = 0 To adstrf.GetUpperBound(0) : stx &= adstrf(i) & vbNewLine : Next i
            End If
            Array.Sort(adstr)
            For i = 0 To adstr.GetUpperBound(0)
                stx &= adstr(i) & vbNewLine
            Next i
            If stx <> "" Then
                Clipboard.SetDataObject(stx & vbNewLine) : TBB11.Enabled = True
            End If
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem8.Click
        Application.DoEvents()
        Dim dlg As New OpenFileDialog
        dlg.Title = "List from names of the files"
        dlg.RestoreDirectory = True
        dlg.Multiselect = True
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK And dlg.FileNames.Length > 0 Then
            Application.DoEvents()
            Dim adstr As String() = dlg.FileNames
            Dim i As Integer
            Dim stx As String = IO.Path.GetDirectoryName(adstr(0)) : stx = ""
            Array.Sort(adstr)
            For i = 0 To adstr.GetUpperBound(0)
                ' Unlike MenuItem5, only file names without their folders are copied. For example,
                ' "C:\x\b.txt" and "C:\x\a.txt" become "a.txt" and "b.txt".
                stx &= IO.Path.GetFileName(adstr(i)) & vbNewLine
            Next i
            If stx <> "" Then
                Clipboard.SetDataObject(stx & vbNewLine) : TBB11.Enabled = True
            End If
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem9.Click
        Application.DoEvents()
        Dim dlg As New OpenFileDialog
        dlg.Title = "List from names of the files and folders"
        dlg.RestoreDirectory = True
        dlg.Multiselect = True
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK And dlg.FileNames.Length > 0 Then
            Application.DoEvents()
            Dim adstr As String() = dlg.FileNames
            Dim i As Integer
            Dim stx As String = IO.Path.GetDirectoryName(adstr(0))
            Dim adstrf As String() = IO.Directory.GetDirectories(stx) : stx = ""
            If adstrf.Length > 0 Then
                ' Both subfolders and files are reduced to their last path segment, so subfolder
                ' names and file names can look alike in the copied list.
                For i = 0 To adstrf.GetUpperBound(0) : stx &= IO.Path.GetFileName(adstrf(i)) & vbNewLine : Next i
            End If
            Array.Sort(adstr)
            For i = 0 To adstr.GetUpperBound(0)
                stx &= IO.Path.GetFileName(adstr(i)) & vbNewLine
            Next i
            If stx <> "" Then
                Clipboard.SetDataObject(stx & vbNewLine) : TBB11.Enabled = True
            End If
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub MIt4_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MIt4.Popup
        If Not MMnu1.MenuItems.Contains(MIt7) Then Me.Close()
        rgk = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If Not rgk Is Nothing Then
            Dim adstr As String() = rgk.GetValueNames()
            Dim indx10 As Integer = Array.IndexOf(adstr, "Nmr2")
            rgk.Close()
            If indx10 >= 0 Then Me.Close()
        End If
        If Pn24.Visible Then
            If Pn26.Width > 0 Then
                ' MIt51 needs items in both LVE1 and LVE31.
                If LVE1.Items.Count > 0 AndAlso LVE31.Items.Count > 0 Then MIt51.Enabled = True Else MIt51.Enabled = False
                If RTB1.ContainsFocus OrElse RTB2.ContainsFocus Then
                    MIt35.Enabled = True
                    Dim i, i2 As Integer
                    If RTB1.ContainsFocus AndAlso RTB1.Text.Trim() <> "" Then i = 1 Else i = 0
                    If RTB2.ContainsFocus AndAlso RTB2.Text.Trim() <> "" Then i2 = 1 Else i2 = 0
                    ' Each of i and i2 is 0 or 1 and only one editor can hold focus, so the sum is
                    ' 1 or 0. Any non-zero sum converts to True. MIt36 is enabled when the focused
                    ' editor has non-blank text.
                    If i + i2 Then MIt36.Enabled = True Else MIt36.Enabled = False
                    MIt37.Enabled = True
                    If RTB1.ContainsFocus AndAlso RTB1.SelectedText.Trim() <> "" Then i = 1 Else i = 0
                    If RTB2.ContainsFocus AndAlso RTB2.SelectedText.Trim() <> "" Then i2 = 1 Else i2 = 0
                    ' MIt38 and MIt70 are enabled together, and only when the focused editor has a
                    ' non-blank selection.
                    If i + i2 Then MIt38.Enabled = True : MIt70.Enabled = True Else MIt38.Enabled = False : MIt70.Enabled = False
                    If RTB1.ContainsFocus Then
                        ' In the Pn24 layout, MIt37's check mark follows the bullet state at the
                        ' focused editor's selection. The Pn23 branch below leaves the check mark
                        ' as it was.
                        If RTB1.SelectionBullet Then MIt37.Checked = True Else MIt37.Checked = False
                    ElseIf RTB2.ContainsFocus Then
                        If RTB2.SelectionBullet Then MIt37.Checked = True Else MIt37.Checked = False
                    End If
                Else
                    MIt35.Enabled = False : MIt36.Enabled = False : MIt37.Enabled = False : MIt38.Enabled = False : MIt70.Enabled = False
                End If
                Exit Sub
            ElseIf Pn26.Width = 0 Then
                MIt51.Enabled = False : MIt35.Enabled = False : MIt36.Enabled = False : MIt37.Enabled = False : MIt38.Enabled = False : MIt70.Enabled = False
                Exit Sub
            End If
        Else
            If Pn23.Height > 0 Then
                If LVE1.Items.Count > 0 AndAlso LVE31.Items.Count > 0 Then MIt51.Enabled = True Else MIt51.Enabled = False
                If RTB1.ContainsFocus OrElse RTB2.ContainsFocus Then
                    MIt35.Enabled = True
                    Dim i, i2 As Integer
                    If RTB1.ContainsFocus AndAlso RTB1.Text.Trim() <> "" Then i = 1 Else i = 0
                    If RTB2.ContainsFocus AndAlso RTB2.Text.Trim() <> "" Then i2 = 1 Else i2 = 0
                    If i + i2 Then MIt36.Enabled = True Else MIt36.Enabled = False
                    MIt37.Enabled = True
                    If RTB1.ContainsFocus AndAlso RTB1.SelectedText.Trim() <> "" Then i = 1 Else i = 0
                    If RTB2.ContainsFocus AndAlso RTB2.SelectedText.Trim() <> "" Then i2 = 1 Else i2 = 0
                    If i + i2 Then MIt38.Enabled = True : MIt70.Enabled = True Else MIt38.Enabled = False : MIt70.Enabled = False
                Else
                    MIt35.Enabled = False : MIt36.Enabled = False : MIt37.Enabled = False : MIt38.Enabled = False : MIt70.Enabled = False
                End If
                Exit Sub
            ElseIf Pn23.Height = 0 Then
                MIt51.Enabled = False : MIt35.Enabled = False : MIt36.Enabled = False : MIt37.Enabled = False : MIt38.Enabled = False : MIt70.Enabled = False
                Exit Sub
            End If
        End If
    End Sub

    Private Sub MIt70_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt70.Click
        Application.DoEvents()
        ' While fm6 holds an instance, this click does nothing, so only one Form6 is opened from
        ' here.
        If Not fm6 Is Nothing Then Exit Sub
        fm6 = New Form6
        fm6.frm6 = Me
        ' Records the focused editor now, as Mono may run the first click in Form6 before the
        ' Deactivate that Show brings.
        Form1_Deactivate(Me, EventArgs.Empty)
        ' Setting Owner keeps Form6 tied to this window. Show opens it modeless, so the user can
        ' keep working in the editors.
        fm6.Owner = Me
        fm6.Show() : Application.DoEvents()
    End Sub

    Private Sub MIt51_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MIt51.Click
        Application.DoEvents()
        MIt51.Checked = Not MIt51.Checked
        ' The toolbar button TBB57 mirrors the menu check, so both show the same state before
        ' tipdoc runs.
        TBB57.Pushed = MIt51.Checked
        tipdoc()
    End Sub

End Class
