' Handles the Edit menu of the main form and the command that adds new records. When the menu
' opens, each item is enabled or disabled from whether the lists LVE1, LVE2 and LVE31 have a
' selection and whether panels Pn17 to Pn25 are collapsed to zero size. The add command first
' settles pending edits in RTB1. It then shows a compact Form3 dialog built by frmaddnew and kept
' in the shared field fm3, and acts on that dialog's DialogResult. A Retry result creates a batch
' of records, either numbered from a base name over a range or taken from the stm list of names or
' files. Every record goes through the same qo1, pr1, pr2, pr3 sequence and gets an entry in sl,
' and proc11, col and additm run once after the batch.
Imports System.IO
Imports System.Text
Imports JalroNex.Vhod.Module1
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'меню "Изменить"
    Private Sub MIt113_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt113.Popup
        ' The form closes itself when the main menu MMnu1 no longer holds MIt7. Close does not end
        ' this handler, so the checks below still run afterwards.
        If MMnu1.MenuItems.Contains(MIt7) = False Then
            Me.Close()
        End If

        ' Opens a key under HKEY_LOCAL_MACHINE read-only, and the form is closed when that key
        ' carries a value named Nmr2. A missing key leaves rgk Nothing and skips the check.
        rgk = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If rgk IsNot Nothing Then
            Dim st() As String, i As Integer
            st = rgk.GetValueNames
            ' IndexOf returns -1 when no value has that name, so i >= 0 means the value is
            ' present. The key is closed before acting on the result.
            i = Array.IndexOf(st, "Nmr2")
            rgk.Close()
            If i >= 0 Then
                Me.Close()
            End If
        End If

        ' MIt9 is available only while both Pn17 and Pn19 have a nonzero width.
        If Pn17.Width > 0 AndAlso Pn19.Width > 0 Then
            MIt9.Enabled = True
        ElseIf Pn17.Width = 0 OrElse Pn19.Width = 0 Then
            MIt9.Enabled = False
        End If

        ' With LVE1 empty or nothing selected in it, the three items start disabled. MIt101 can
        ' still be re-enabled by the LVE31 block below, which is evaluated on its own.
        If LVE1.Items.Count = 0 OrElse LVE1.SelectedItems.Count = 0 Then
            MIt26.Enabled = False
            MIt27.Enabled = False
            MIt101.Enabled = False
        ElseIf LVE1.Items.Count > 0 OrElse LVE1.SelectedItems.Count > 0 Then
            ' MIt26 follows whether Pn20 is shown with a nonzero width.
            If Pn20.Width > 0 Then
                MIt26.Enabled = True
            ElseIf Pn20.Width = 0 Then
                MIt26.Enabled = False
            End If

            If LVE2.Items.Count = 0 OrElse LVE2.SelectedItems.Count = 0 Then
                MIt27.Enabled = False
            ElseIf LVE2.Items.Count > 0 OrElse LVE2.SelectedItems.Count > 0 Then
                ' When Pn24 is visible the width of Pn25 decides, otherwise the height of Pn22
                ' does. The same choice recurs for MIt101, MIt100, MIt97 and MIt98.
                If Pn24.Visible = True Then
                    If Pn25.Width > 0 Then
                        MIt27.Enabled = True
                    ElseIf Pn25.Width = 0 Then
                        MIt27.Enabled = False
                    End If
                Else
                    If Pn22.Height > 0 Then
                        MIt27.Enabled = True
                    ElseIf Pn22.Height = 0 Then
                        MIt27.Enabled = False
                    End If
                End If
            End If
        End If

        ' MIt101 looks at the most specific list that has content: LVE31 first, then LVE2, then
        ' LVE1. For example, LVE31 empty, LVE2 with a selected item and Pn20 at width 0 gives
        ' disabled. If a list has items but no selection, no branch matches and MIt101 keeps its
        ' earlier state.
        If LVE31.Items.Count > 0 AndAlso LVE31.SelectedItems.Count > 0 Then
            If Pn24.Visible = True Then
                If Pn25.Width > 0 Then
                    MIt101.Enabled = True
                ElseIf Pn25.Width = 0 Then
                    MIt101.Enabled = False
                End If
            Else
                If Pn22.Height > 0 Then
                    MIt101.Enabled = True
                ElseIf Pn22.Height = 0 Then
                    MIt101.Enabled = False
                End If
            End If
        ElseIf LVE31.Items.Count = 0 Then
            If LVE2.Items.Count > 0 AndAlso LVE2.SelectedItems.Count > 0 Then
                If Pn20.Width > 0 Then
                    MIt101.Enabled = True
                ElseIf Pn20.Width = 0 Then
                    MIt101.Enabled = False
                End If
            ElseIf LVE2.Items.Count = 0 Then
                If LVE1.Items.Count > 0 AndAlso LVE1.SelectedItems.Count > 0 Then
                    If Pn17.Width > 0 AndAlso Pn19.Width > 0 Then
                        MIt101.Enabled = True
                    ElseIf Pn17.Width = 0 OrElse Pn19.Width = 0 Then
                        MIt101.Enabled = False
                    End If
                End If
            End If
        End If

        ' AndAlso binds tighter than OrElse, so this reads Pn17.Width = 0 OrElse (Pn19.Width = 0
        ' AndAlso Pn20.Width = 0). With widths 100, 0, 0 the first branch is taken, and with 100,
        ' 0, 50 the second one is.
        If Pn17.Width = 0 OrElse Pn19.Width = 0 AndAlso Pn20.Width = 0 Then
            If Pn24.Visible = True Then
                If Pn25.Width = 0 Then
                    MIt100.Enabled = False
                Else
                    MIt100.Enabled = True
                End If
            Else
                If Pn22.Height = 0 Then
                    MIt100.Enabled = False
                Else
                    MIt100.Enabled = True
                End If
            End If
        ElseIf Pn17.Width > 0 Then
            ' Reaching here means Pn17 is nonzero and at least one of Pn19 and Pn20 is nonzero, so
            ' MIt100 is enabled.
            If Pn19.Width > 0 OrElse Pn20.Width > 0 Then
                MIt100.Enabled = True
            End If
        End If

        ' MIt97 and MIt98 depend on Pn18 being shown, and with Pn18 at zero width both are
        ' disabled.
        If Pn18.Width > 0 Then
            If Pn24.Visible = True Then
                If Pn25.Width = 0 Then
                    MIt97.Enabled = False
                    MIt98.Enabled = False
                Else
                    ' MIt97 is enabled while LVE31 has fewer than five columns and disabled at
                    ' exactly five. MIt98 is enabled above one column and disabled at exactly one.
                    ' With three columns both are on, while a count above five leaves MIt97 as it
                    ' was and zero columns leaves MIt98 as it was.
                    Select Case LVE31.Columns.Count
                        Case Is < 5
                            MIt97.Enabled = True
                        Case 5
                            MIt97.Enabled = False
                    End Select

                    Select Case LVE31.Columns.Count
                        Case Is > 1
                            MIt98.Enabled = True
                        Case 1
                            MIt98.Enabled = False
                    End Select
                End If
            Else
                ' Without Pn24 the column count is not consulted, and the height of Pn22 alone
                ' decides both items.
                If Pn22.Height = 0 Then
                    MIt97.Enabled = False
                    MIt98.Enabled = False
                Else
                    MIt97.Enabled = True
                    MIt98.Enabled = True
                End If
            End If
        ElseIf Pn18.Width = 0 Then
            MIt97.Enabled = False
            MIt98.Enabled = False
        End If


    End Sub

    Private Sub MIt9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt9.Click
        ' Pending edits are dealt with only when TBB81 is enabled. With bS12 set the user chooses:
        ' Yes runs f_sl, No runs proc55, and Cancel leaves without opening the dialog. Without
        ' bS12 the state is reset silently.
        If _
        TBB81.Enabled = True Then
            If bS12 Then
                Dim dg As Integer
                ' The DialogResult is stored in an Integer and compared against the DialogResult
                ' members through their numeric values.
                dg = MessageBox.Show("Документ изменялся." & vbNewLine & "Обновить Архив?", "Архив", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                Select Case dg
                    Case DialogResult.Yes
                        f_sl()
                        ' Yes and No are followed by the same reset: both toolbar buttons
                        ' disabled, RTB1 marked unmodified and bsel cleared.
                        TBB78.Enabled = False
                        TBB81.Enabled = False
                        RTB1.Modified = False
                        bsel = False
                    Case DialogResult.No
                        proc55()
                        TBB78.Enabled = False
                        TBB81.Enabled = False
                        RTB1.Modified = False
                        bsel = False
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
            Else
                TBB78.Enabled = False
                TBB81.Enabled = False
                RTB1.Modified = False
                bsel = False
            End If
        End If

        ' Lets pending UI messages be handled before the modal dialog opens.
        Application.DoEvents()

        ' frmaddnew replaces fm3 and blocks until the dialog closes, so fm3.DialogResult below
        ' reflects this showing. OK adds a single record through add1_Click, Retry adds a batch,
        ' and any other result does nothing.
        frmaddnew("1")

        If fm3.DialogResult = DialogResult.OK Then

            add1_Click()

        ElseIf fm3.DialogResult = DialogResult.Retry Then

            Application.DoEvents()

            ' bdpzn decides whether a space separates the base name from the number. dpzn1 and
            ' dpzn2 hold the requested range, and -1 in both means no range was given.
            Dim bpozn As Boolean
            bpozn = bdpzn
            Dim c As Integer
            Dim dpz1 As Integer
            Dim dpz2 As Integer
            Dim stCopy As String
            dpz1 = dpzn1 : dpz2 = dpzn2
            If dpz1 <> -1 OrElse dpz2 <> -1 Then
                ' zapnew holds the base name on entry. It is copied because each pass overwrites
                ' zapnew with the numbered name.
                stCopy = zapnew


                ' The batch is capped at 20 records. With dpz1 = 3 and dpz2 = 10, records 3 to 10
                ' are made. With dpz1 = 1 and dpz2 = 50, dpz2 is cut to 20 and records 1 to 20 are
                ' made.
                If dpz1 + 19 >= dpz2 Then
                    ' Redrawing of the three lists is suspended for the whole batch, and bq8 is
                    ' held True until just before redrawing resumes.
                    LVE1.BeginUpdate()
                    LVE2.BeginUpdate()
                    LVE31.BeginUpdate()
                    bq8 = True
                    For c = dpz1 To dpz2
                        If bpozn = True Then
                            ' Numbers below 10 get a leading zero. With base Note and bpozn set, c
                            ' = 7 gives Note 07 and c = 12 gives Note 12; without bpozn they are
                            ' Note07 and Note12.
                            If c < 10 Then
                                zapnew = stCopy & " 0" & c.ToString
                            Else
                                zapnew = stCopy & " " & c.ToString
                            End If
                        Else
                            If c < 10 Then
                                zapnew = stCopy & "0" & c.ToString
                            Else
                                zapnew = stCopy & c.ToString
                            End If
                        End If

                        ' Each batch loop builds a record with the same sequence. qo1 runs first,
                        ' then st7 is taken from zapnew as it stands afterwards, or from zapNw
                        ' when that is empty. Next ii72 is set from o22 and pr1, pr2 and pr3 run.
                        ' Finally one Clsl with o55 and the text is appended to sl, here with
                        ' empty text.
                        qo1()
                        If zapnew <> "" Then
                            st7 = zapnew
                        Else
                            st7 = zapNw
                        End If
                        ii72 = o22
                        pr1()
                        pr2()
                        pr3()
                        sl.Add(New Clsl(o55, ""))
                    Next
                    ' proc11 and col run once after the loop rather than once per record.
                    proc11()
                    col()
                    bq8 = False
                    LVE1.EndUpdate()
                    LVE2.EndUpdate()
                    LVE31.EndUpdate()
                Else
                    dpz2 = dpz1 + 19
                    LVE1.BeginUpdate()
                    LVE2.BeginUpdate()
                    LVE31.BeginUpdate()
                    bq8 = True
                    For c = dpz1 To dpz2
                        If bpozn = True Then
                            If c < 10 Then
                                zapnew = stCopy & " 0" & c.ToString
                            Else
                                zapnew = stCopy & " " & c.ToString
                            End If
                        Else
                            If c < 10 Then
                                zapnew = stCopy & "0" & c.ToString
                            Else
                                zapnew = stCopy & c.ToString
                            End If
                        End If

                        qo1()
                        If zapnew <> "" Then
                            st7 = zapnew
                        Else
                            st7 = zapNw
                        End If
                        ii72 = o22
                        pr1()
                        pr2()
                        pr3()
                        sl.Add(New Clsl(o55, ""))
                    Next
                    proc11()
                    col()
                    bq8 = False
                    LVE1.EndUpdate()
                    LVE2.EndUpdate()
                    LVE31.EndUpdate()
                End If
                ' The range fields are reset so a later Retry does not repeat this range unless
                ' the fields are set again.
                dpzn1 = -1
                dpzn2 = -1
                bdpzn = False

            ElseIf stm IsNot Nothing Then

                ' stm holds names or file paths. With RadioButton1 and CheckBox4 checked, each
                ' entry is a path whose file is read into the record. Otherwise each entry becomes
                ' a record name with empty text.
                If fm3.RadioButton1.Checked Then
                    'в кодировке
                    If fm3.CheckBox4.Checked Then
                        'с размером буфера
                        Dim sr As StreamReader = Nothing
                        Dim bu As StringBuilder = New StringBuilder
                        ' fm3.ncod selects the code page. A value of 0 reads with
                        ' Encoding.Default, and any other value is passed to Encoding.GetEncoding.
                        Dim coi As Integer = fm3.ncod
                        Dim strr As String = ""
                        ' w holds 101 characters because the bound 100 is inclusive, and files are
                        ' read in chunks of that size.
                        Dim w(100) As Char
                        Me.Cursor = Cursors.WaitCursor
                        ' GetUpperBound returns -1 for the empty array that stm is reset to, so
                        ' the loop then runs zero times.
                        dpz2 = stm.GetUpperBound(0)
                        LVE1.BeginUpdate()
                        LVE2.BeginUpdate()
                        LVE31.BeginUpdate()
                        bq8 = True
                        If coi = 0 Then
                            Try
                                For c = 0 To dpz2

                                    stCopy = stm(c)

                                    ' The record name is the file name without its folder.
                                    zapnew = System.IO.Path.GetFileName(stCopy)

                                    qo1()
                                    If zapnew <> "" Then
                                        st7 = zapnew
                                    Else
                                        st7 = zapNw
                                    End If
                                    ii72 = o22
                                    pr1()
                                    pr2()
                                    pr3()
                                    ' A file that fails to open or read is not reported. Its
                                    ' record has already been built, gets no text, and the loop
                                    ' goes on.
                                    Try
                                        sr = New StreamReader(stCopy, System.Text.Encoding.Default)
                                        Do While sr.Peek >= 0
                                            Dim br As Integer = sr.Read(w, 0, w.Length)
                                            bu.Append(w, 0, br)
                                            Array.Clear(w, 0, w.Length)
                                        Loop
                                        If sr IsNot Nothing Then sr.Close()
                                        strr = bu.ToString
                                    Catch ex As Exception
                                        strr = ""
                                        If sr IsNot Nothing Then sr.Close()
                                    End Try

                                    sl.Add(New Clsl(o55, strr))

                                    ' Emptying the builder after each file, including one that
                                    ' failed part-way, keeps one file's text out of the next.
                                    bu.Remove(0, bu.Length)
                                Next
                                bu = Nothing
                            Catch exx As Exception
                                bq8 = False
                                bu = Nothing
                                If sr IsNot Nothing Then sr.Close()
                                LVE1.EndUpdate()
                                LVE2.EndUpdate()
                                LVE31.EndUpdate()
                                stm = New String(-1) {}
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("Error")
                                Exit Sub
                            End Try

                            proc11()
                            col()
                            bq8 = False
                            LVE1.EndUpdate()
                            LVE2.EndUpdate()
                            LVE31.EndUpdate()
                            stm = New String(-1) {}
                            Me.Cursor = Cursors.Default
                        Else
                            Dim fxd As System.Text.Encoding
                            ' An unknown code page is reported before any record is created.
                            Try
                                fxd = System.Text.Encoding.GetEncoding(coi)
                            Catch exp As Exception
                                bu = Nothing
                                bq8 = False
                                LVE1.EndUpdate()
                                LVE2.EndUpdate()
                                LVE31.EndUpdate()
                                stm = New String(-1) {}
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("Error")
                                Exit Sub
                            End Try
                            Try
                                For c = 0 To dpz2

                                    stCopy = stm(c)

                                    zapnew = System.IO.Path.GetFileName(stCopy)

                                    qo1()
                                    If zapnew <> "" Then
                                        st7 = zapnew
                                    Else
                                        st7 = zapNw
                                    End If
                                    ii72 = o22
                                    pr1()
                                    pr2()
                                    pr3()
                                    Try
                                        sr = New StreamReader(stCopy, fxd)
                                        Do While sr.Peek >= 0
                                            Dim br As Integer = sr.Read(w, 0, w.Length)
                                            bu.Append(w, 0, br)
                                            Array.Clear(w, 0, w.Length)
                                        Loop
                                        If sr IsNot Nothing Then sr.Close()
                                        strr = bu.ToString

                                        Dim fxdef As System.Text.Encoding
                                        fxdef = System.Text.Encoding.Default
                                        Dim bt1() As Byte, bt2() As Byte
                                        ' The text decoded with the chosen code page is encoded
                                        ' back with it, converted to Encoding.Default and decoded
                                        ' again. The stored text is therefore what
                                        ' Encoding.Default can represent.
                                        bt1 = fxd.GetBytes(strr)
                                        bt2 = System.Text.Encoding.Convert(fxd, fxdef, bt1)
                                        strr = fxdef.GetString(bt2)

                                    Catch ex As Exception
                                        strr = ""
                                        If sr IsNot Nothing Then sr.Close()
                                    End Try

                                    sl.Add(New Clsl(o55, strr))

                                    bu.Remove(0, bu.Length)
                                Next
                                bu = Nothing
                            Catch exx As Exception
                                bq8 = False
                                bu = Nothing
                                If sr IsNot Nothing Then sr.Close()
                                LVE1.EndUpdate()
                                LVE2.EndUpdate()
                                LVE31.EndUpdate()
                                stm = New String(-1) {}
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("Error")
                                Exit Sub
                            End Try

                            proc11()
                            col()
                            bq8 = False
                            LVE1.EndUpdate()
                            LVE2.EndUpdate()
                            LVE31.EndUpdate()
                            stm = New String(-1) {}
                            Me.Cursor = Cursors.Default
                        End If
                    Else
                        ' Without CheckBox4 the entries are used unchanged as record names, not
                        ' reduced to file names, and no file is opened.
                        dpz2 = stm.GetUpperBound(0)
                        LVE1.BeginUpdate()
                        LVE2.BeginUpdate()
                        LVE31.BeginUpdate()
                        bq8 = True
                        For c = 0 To dpz2
                            zapnew = stm(c)

                            qo1()
                            If zapnew <> "" Then
                                st7 = zapnew
                            Else
                                st7 = zapNw
                            End If
                            ii72 = o22
                            pr1()
                            pr2()
                            pr3()
                            sl.Add(New Clsl(o55, ""))
                        Next
                        proc11()
                        col()
                        bq8 = False
                        LVE1.EndUpdate()
                        LVE2.EndUpdate()
                        LVE31.EndUpdate()
                        stm = New String(-1) {}
                    End If

                ElseIf fm3.RadioButton2.Checked Then

                    ' RadioButton2 treats stm the same way, as names with empty text.
                    dpz2 = stm.GetUpperBound(0)
                    LVE1.BeginUpdate()
                    LVE2.BeginUpdate()
                    LVE31.BeginUpdate()
                    bq8 = True
                    For c = 0 To dpz2
                        zapnew = stm(c)

                        qo1()
                        If zapnew <> "" Then
                            st7 = zapnew
                        Else
                            st7 = zapNw
                        End If
                        ii72 = o22
                        pr1()
                        pr2()
                        pr3()
                        sl.Add(New Clsl(o55, ""))
                    Next
                    proc11()
                    col()
                    bq8 = False
                    LVE1.EndUpdate()
                    LVE2.EndUpdate()
                    LVE31.EndUpdate()
                    stm = New String(-1) {}
                End If
            End If

            ' After any Retry path that did not exit on an error, additm runs and the document is
            ' marked modified, which enables MIt12.
            additm()
            bModif = True
            MIt12.Enabled = True
        End If
    End Sub

    Private Sub frmaddnew(ByVal st As String)

        ' A new Form3 is created on every call and kept in fm3, where MIt9_Click reads its result
        ' and fields after ShowDialog returns.
        fm3 = New Form3
        fm3.Button1.Location = New Point(48, 48)
        fm3.Button2.Location = New Point(136, 48)
        fm3.CheckBox2.Location = New Point(16, 48)

        ' The range and option controls are hidden and the buttons moved up, leaving a small
        ' dialog with a client area of 226 by 80.
        fm3.Button3.Visible = False
        fm3.CheckBox1.Visible = False
        fm3.CheckBox3.Visible = False
        fm3.Label1.Visible = False
        fm3.Label2.Visible = False
        fm3.NumericUpDown1.Visible = False
        fm3.NumericUpDown2.Visible = False
        fm3.RadioButton1.Visible = False
        fm3.RadioButton2.Visible = False

        fm3.ClientSize = New Size(226, 80)

        ' The argument is appended to the dialog's title. frm3 gives the dialog a reference back
        ' to this form, and stx3 starts empty.
        fm3.Text = fm3.Text & st
        fm3.frm3 = Me
        fm3.stx3 = ""
        Application.DoEvents()
        fm3.ShowDialog()
    End Sub

End Class
