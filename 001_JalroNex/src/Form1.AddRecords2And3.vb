' Two menu handlers add records to the lists and to Module1.sl: MIt26 needs an item selected in
' LVE1, and MIt27 needs items selected in both LVE1 and LVE2. Each handler first deals with
' pending state by asking whether to update the archive. It then shows fm3 through frmaddnew and
' reads fm3.DialogResult: OK adds one record, and Retry runs a batch. A batch takes its input from
' Module1 state that the dialog fills, either a numbered range (dpzn1, dpzn2, bdpzn) or the string
' array stm. For each entry it sets zapnew, st7 and ii74 or ii75, runs pr2 and/or pr3, and appends
' a Clsl to Module1.sl; proc22 or proc33 and col then run once at the end. The three list views
' stay frozen and bq8 stays True for the whole batch, and every Retry ends with additm.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports JalroNex.Vhod
Imports JalroNex.Vhod.Module1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles MIt26: on OK it adds one record through add2_Click; on Retry it adds a batch, each
    ''' record built by qo2, pr2 and pr3, and the batch is closed with proc22 and col.
    ''' </summary>
    Private Sub MIt26_Click(sender As Object, e As EventArgs) Handles MIt26.Click

        ' The archive prompt appears only while TBB81 is enabled and bS12 is set. CInt of the
        ' MessageBox result gives 6 for Yes, which runs f_sl, 7 for No, which runs proc55, and 2
        ' for Cancel, which leaves the handler before anything is added.
        If TBB81.Enabled = True Then
            If bS12 = True Then
                Dim dg_m As Integer = CInt(MessageBox.Show("Документ изменялся." & vbCrLf & "Обновить Архив?", "Архив", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1))
                If dg_m = 6 Then
                    ' After f_sl or proc55, TBB78, TBB81, RTB1.Modified and bsel are reset, so the
                    ' prompt is not shown again until TBB81 is re-enabled.
                    f_sl()
                    TBB78.Enabled = False
                    TBB81.Enabled = False
                    RTB1.Modified = False
                    bsel = False
                ElseIf dg_m = 7 Then
                    proc55()
                    TBB78.Enabled = False
                    TBB81.Enabled = False
                    RTB1.Modified = False
                    bsel = False
                Else
                    Exit Sub
                End If
            Else
                ' With bS12 clear, no question is asked; the same four resets run without calling
                ' f_sl or proc55.
                TBB78.Enabled = False
                TBB81.Enabled = False
                RTB1.Modified = False
                bsel = False
            End If
        End If

        ' Lets queued window messages be handled after the message box closes and before the list
        ' state is checked.
        Application.DoEvents()

        ' These checks run after the prompt, so f_sl or proc55 may already have run even when
        ' nothing is then added.
        If LVE1.Items.Count = 0 Then
            Exit Sub
        End If
        If LVE1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' fm3 is read after frmaddnew returns, so frmaddnew must leave fm3 set with its
        ' DialogResult. Any result other than OK or Retry falls into the empty Else and changes
        ' nothing.
        Me.frmaddnew("2")

        If fm3.DialogResult = DialogResult.OK Then
            add2_Click()
        ElseIf fm3.DialogResult = DialogResult.Retry Then

            Application.DoEvents()

            ' The Module1 range fields are copied into locals. bdpzn7 decides whether a space
            ' separates the base name from the number. ss7 keeps the base name because zapnew is
            ' overwritten on every pass.
            Dim bdpzn7 As Boolean = bdpzn
            Dim dpzn1, dpzn2 As Integer
            dpzn1 = Module1.dpzn1
            dpzn2 = Module1.dpzn2
            Dim ss7 As String
            ss7 = Me.zapnew

            ' Range mode runs when either bound differs from -1, the value both bounds are reset
            ' to after a range batch; otherwise the stm array is the input.
            If dpzn1 <> -1 Or dpzn2 <> -1 Then

                ' A batch makes at most 20 numbered records. When dpzn2 is more than 19 past
                ' dpzn1, the Else branch lowers dpzn2 to dpzn1 + 19. For example, dpzn1 = 5 and
                ' dpzn2 = 40 add records 5 to 24, while dpzn2 = 12 adds 5 to 12.
                If (dpzn1 + 19) >= dpzn2 Then
                    ' BeginUpdate on all three views must be matched by EndUpdate on every path
                    ' that ends the batch; otherwise the views stop redrawing.
                    Me.LVE1.BeginUpdate()
                    Me.LVE2.BeginUpdate()
                    Me.LVE31.BeginUpdate()

                    ' bq8 stays True while the loop adds records and is cleared before EndUpdate,
                    ' so any code that reads it during qo2, pr2, pr3 or proc22 sees a batch in
                    ' progress.
                    Me.bq8 = True
                    For i As Integer = dpzn1 To dpzn2

                        ' Numbers below 10 get a leading zero. With ss7 = "Part", i = 7 gives
                        ' "Part 07" when bdpzn7 is set and "Part07" otherwise; i = 12 gives "Part
                        ' 12" or "Part12".
                        If bdpzn7 Then
                            If i < 10 Then
                                Me.zapnew = ss7 & " " & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & " " & i.ToString
                            End If
                        Else
                            If i < 10 Then
                                Me.zapnew = ss7 & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & i.ToString
                            End If
                        End If

                        ' qo2 runs before st7 is taken and may leave zapnew empty, in which case
                        ' st7 falls back to zapNw. ii74 receives o44 before pr2 and pr3 run.
                        Me.qo2()
                        If Me.zapnew <> "" Then
                            Me.st7 = Me.zapnew
                        Else
                            Me.st7 = zapNw
                        End If
                        Me.ii74 = o44

                        Me.pr2()

                        Me.pr3()

                        ' o55 is read after pr3 returns. Each record appends exactly one Clsl with
                        ' empty text to Module1.sl.
                        Module1.sl.Add(New Clsl(o55, ""))
                    Next

                    ' proc22 and col run once after the whole loop rather than once per record.
                    Me.proc22()
                    Me.col()
                    Me.bq8 = False

                    Me.LVE1.EndUpdate()
                    Me.LVE2.EndUpdate()
                    Me.LVE31.EndUpdate()
                Else
                    ' Caps the range at 20 records; the loop that follows matches the one above.
                    dpzn2 = dpzn1 + 19

                    Me.LVE1.BeginUpdate()
                    Me.LVE2.BeginUpdate()
                    Me.LVE31.BeginUpdate()

                    Me.bq8 = True
                    For i As Integer = dpzn1 To dpzn2

                        If bdpzn7 Then
                            If i < 10 Then
                                Me.zapnew = ss7 & " " & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & " " & i.ToString
                            End If
                        Else
                            If i < 10 Then
                                Me.zapnew = ss7 & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & i.ToString
                            End If
                        End If

                        Me.qo2()
                        If Me.zapnew <> "" Then
                            Me.st7 = Me.zapnew
                        Else
                            Me.st7 = zapNw
                        End If
                        Me.ii74 = o44

                        Me.pr2()

                        Me.pr3()

                        Module1.sl.Add(New Clsl(o55, ""))

                    Next
                    Me.proc22()
                    Me.col()
                    Me.bq8 = False

                    Me.LVE1.EndUpdate()
                    Me.LVE2.EndUpdate()
                    Me.LVE31.EndUpdate()
                End If

                ' Resetting both bounds to -1 and bdpzn to False makes the next Retry use stm
                ' unless the dialog supplies a new range.
                Module1.dpzn1 = -1
                Module1.dpzn2 = -1
                Module1.bdpzn = False

            Else

                ' When stm is Nothing, no records are added, yet additm, bModif and MIt12 below
                ' still run.
                If stm Is Nothing Then
                Else
                    ' RadioButton1 with CheckBox4 treats each stm entry as a file path: the record
                    ' name is the file name and the file's text goes into the Clsl. RadioButton1
                    ' without CheckBox4, and RadioButton2, use each entry directly as the name,
                    ' with empty text.
                    If fm3.RadioButton1.Checked Then

                        If fm3.CheckBox4.Checked Then

                            Dim stmr As System.IO.StreamReader = Nothing
                            Dim sb12 As New System.Text.StringBuilder
                            Dim ccd2 As Integer
                            Dim f_file As String
                            ' cc7 has 101 elements because a VB array bound of 100 is inclusive;
                            ' files are read in chunks of that size.
                            Dim cc7(100) As Char

                            ' ncod from fm3 selects how files are decoded: 0 uses
                            ' Encoding.Default, and any other value is passed to
                            ' Encoding.GetEncoding as a code page.
                            ccd2 = fm3.ncod
                            f_file = ""

                            ' Only the file-reading branch shows the wait cursor, and each of its
                            ' exits restores Cursors.Default.
                            Me.Cursor = Cursors.WaitCursor

                            ' GetUpperBound on an empty stm gives -1, so the loop makes no
                            ' records, but proc22 and col still run.
                            dpzn2 = stm.GetUpperBound(0)

                            Me.LVE1.BeginUpdate()
                            Me.LVE2.BeginUpdate()
                            Me.LVE31.BeginUpdate()

                            Me.bq8 = True

                            If ccd2 = 0 Then

                                Try

                                    For i = 0 To dpzn2

                                        ss7 = stm(i)

                                        ' GetFileName keeps only the part after the last directory
                                        ' separator, extension included, so the record is named
                                        ' after the file and not its full path.
                                        Me.zapnew = System.IO.Path.GetFileName(ss7)
                                        Me.qo2()
                                        If Me.zapnew <> "" Then
                                            Me.st7 = Me.zapnew
                                        Else
                                            Me.st7 = zapNw
                                        End If
                                        Me.ii74 = o44

                                        Me.pr2()

                                        Me.pr3()

                                        ' A file that cannot be opened or read does not stop the
                                        ' batch. Its reader is closed and its record is still
                                        ' added, with no text.
                                        Try

                                            stmr = New System.IO.StreamReader(ss7, System.Text.Encoding.Default)

                                            ' Peek returns -1 at end of stream. Read reports how
                                            ' many characters it filled, and only that many are
                                            ' appended, so a 250-character file arrives as 101,
                                            ' 101 and 48.
                                            Do While stmr.Peek >= 0
                                                Dim br As Integer = stmr.Read(cc7, 0, cc7.Length)
                                                sb12.Append(cc7, 0, br)
                                                Array.Clear(cc7, 0, cc7.Length)
                                            Loop
                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If
                                            f_file = sb12.ToString

                                        Catch ex As Exception
                                            f_file = ""

                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If

                                        End Try

                                        Module1.sl.Add(New Clsl(o55, f_file))

                                        ' Emptying sb12 here keeps this file's text from being
                                        ' prefixed to the next file's.
                                        sb12.Remove(0, sb12.Length)

                                    Next

                                    sb12 = Nothing

                                Catch ex As Exception
                                    ' A failure outside the per-file read, for example in qo2, pr2
                                    ' or pr3, ends the batch. bq8 is cleared, the reader is
                                    ' closed, updates are ended, stm is emptied and the cursor is
                                    ' restored before Exit Sub. proc22, col and additm are
                                    ' skipped, and any Clsl entries already added stay in
                                    ' Module1.sl.
                                    Me.bq8 = False

                                    sb12 = Nothing

                                    If stmr Is Nothing Then
                                    Else
                                        stmr.Close()
                                    End If

                                    Me.LVE1.EndUpdate()
                                    Me.LVE2.EndUpdate()
                                    Me.LVE31.EndUpdate()

                                    Module1.stm = New String() {}

                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Error")
                                    Exit Sub
                                End Try


                            Else

                                Dim encoding1, encoding2 As System.Text.Encoding
                                Try
                                    ' GetEncoding throws for an unknown or unsupported code page.
                                    ' BeginUpdate has already run, so this path ends the updates
                                    ' and clears bq8 and stm before leaving with no records added.
                                    encoding2 = Encoding.GetEncoding(ccd2)
                                Catch ex As Exception
                                    sb12 = Nothing
                                    Me.bq8 = False

                                    Me.LVE1.EndUpdate()
                                    Me.LVE2.EndUpdate()
                                    Me.LVE31.EndUpdate()

                                    Module1.stm = New String() {}
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Error")

                                    Exit Sub
                                End Try

                                Try

                                    For i = 0 To dpzn2

                                        ss7 = stm(i)

                                        Me.zapnew = System.IO.Path.GetFileName(ss7)
                                        Me.qo2()
                                        If Me.zapnew <> "" Then
                                            Me.st7 = Me.zapnew
                                        Else
                                            Me.st7 = zapNw
                                        End If
                                        Me.ii74 = o44

                                        Me.pr2()

                                        Me.pr3()

                                        Try

                                            ' Each file is decoded with the code page chosen in
                                            ' fm3 instead of Encoding.Default.
                                            stmr = New System.IO.StreamReader(ss7, encoding2)

                                            Do While stmr.Peek >= 0
                                                Dim br As Integer = stmr.Read(cc7, 0, cc7.Length)
                                                sb12.Append(cc7, 0, br)
                                                Array.Clear(cc7, 0, cc7.Length)
                                            Loop
                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If
                                            f_file = sb12.ToString

                                            ' The decoded text is encoded again with encoding2,
                                            ' converted to Encoding.Default bytes and decoded from
                                            ' them. Characters the default encoding cannot
                                            ' represent are replaced by its fallback character
                                            ' during Encoding.Convert.
                                            encoding1 = Encoding.Default
                                            Dim bytes As Byte() = encoding2.GetBytes(f_file)
                                            Dim getutf As Byte()
                                            getutf = Encoding.Convert(encoding2, encoding1, bytes)
                                            f_file = encoding1.GetString(getutf)

                                        Catch ex As Exception
                                            f_file = ""

                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If

                                        End Try

                                        Module1.sl.Add(New Clsl(o55, f_file))
                                        sb12.Remove(0, sb12.Length)

                                    Next

                                    sb12 = Nothing

                                Catch ex As Exception
                                    Me.bq8 = False

                                    sb12 = Nothing

                                    If stmr Is Nothing Then
                                    Else
                                        stmr.Close()
                                    End If

                                    Me.LVE1.EndUpdate()
                                    Me.LVE2.EndUpdate()
                                    Me.LVE31.EndUpdate()

                                    Module1.stm = New String() {}
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Error")
                                    Exit Sub
                                End Try

                            End If

                            ' Reached only when the whole file batch succeeded; this is the only
                            ' place in the file-reading branch where proc22 and col run.
                            Me.proc22()
                            Me.col()
                            Me.bq8 = False

                            Me.LVE1.EndUpdate()
                            Me.LVE2.EndUpdate()
                            Me.LVE31.EndUpdate()

                            ' stm is set to an empty array, not Nothing, so a later Retry with no
                            ' new input passes the Nothing check and adds zero records.
                            Module1.stm = New String() {}
                            Me.Cursor = Cursors.Default

                        Else

                            ' Here each stm entry becomes the record name as given; GetFileName is
                            ' not applied, so any directory part stays in the name.
                            dpzn2 = stm.GetUpperBound(0)

                            Me.LVE1.BeginUpdate()
                            Me.LVE2.BeginUpdate()
                            Me.LVE31.BeginUpdate()

                            Me.bq8 = True

                            For i = 0 To dpzn2

                                Me.zapnew = stm(i)

                                Me.qo2()
                                If Me.zapnew <> "" Then
                                    Me.st7 = Me.zapnew
                                Else
                                    Me.st7 = zapNw
                                End If
                                Me.ii74 = o44

                                Me.pr2()

                                Me.pr3()

                                Module1.sl.Add(New Clsl(o55, ""))
                            Next

                            Me.proc22()
                            Me.col()
                            Me.bq8 = False

                            Me.LVE1.EndUpdate()
                            Me.LVE2.EndUpdate()
                            Me.LVE31.EndUpdate()

                            Module1.stm = New String() {}

                        End If

                    ElseIf fm3.RadioButton2.Checked Then

                        ' RadioButton2 builds name-only records exactly like the branch above.
                        ' When neither radio button is checked, stm is left untouched and nothing
                        ' is added.
                        dpzn2 = stm.GetUpperBound(0)

                        Me.LVE1.BeginUpdate()
                        Me.LVE2.BeginUpdate()
                        Me.LVE31.BeginUpdate()

                        Me.bq8 = True

                        For i = 0 To dpzn2

                            Me.zapnew = stm(i)

                            Me.qo2()
                            If Me.zapnew <> "" Then
                                Me.st7 = Me.zapnew
                            Else
                                Me.st7 = zapNw
                            End If
                            Me.ii74 = o44

                            Me.pr2()

                            Me.pr3()

                            Module1.sl.Add(New Clsl(o55, ""))
                        Next

                        Me.proc22()
                        Me.col()
                        Me.bq8 = False

                        Me.LVE1.EndUpdate()
                        Me.LVE2.EndUpdate()
                        Me.LVE31.EndUpdate()

                        Module1.stm = New String() {}
                    End If

                End If
            End If

            ' Runs for every Retry, including when stm was Nothing or the loops added nothing.
            ' bModif is set True and MIt12 is enabled.
            additm()
            Me.bModif = True
            Me.MIt12.Enabled = True
        Else
        End If
        
    End Sub


    ''' <summary>
    ''' Handles MIt27 with the same flow as MIt26, with these differences: OK calls add3_Click, and
    ''' in a batch each record calls qo3, sets ii75 from o55 and runs only pr3, with proc33 instead
    ''' of proc22 at the end.
    ''' </summary>
    Private Sub MIt27_Click(sender As Object, e As EventArgs) Handles MIt27.Click

        ' Same archive prompt and resets as MIt26: 6 runs f_sl, 7 runs proc55, and Cancel returns
        ' before any list is checked.
        If TBB81.Enabled = True Then
            If bS12 = True Then
                Dim dg_m As Integer = CInt(MessageBox.Show("Документ изменялся." & vbCrLf & "Обновить Архив?", "Архив", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1))
                If dg_m = 6 Then
                    f_sl()
                    TBB78.Enabled = False
                    TBB81.Enabled = False
                    RTB1.Modified = False
                    bsel = False
                ElseIf dg_m = 7 Then
                    proc55()
                    TBB78.Enabled = False
                    TBB81.Enabled = False
                    RTB1.Modified = False
                    bsel = False
                Else
                    Exit Sub
                End If
            Else
                TBB78.Enabled = False
                TBB81.Enabled = False
                RTB1.Modified = False
                bsel = False
            End If
        End If

        Application.DoEvents()

        ' Unlike MIt26, LVE2 must also have items and a selection; otherwise the handler returns
        ' before fm3 is shown.
        If LVE1.Items.Count = 0 Then
            Exit Sub
        End If
        If LVE2.Items.Count = 0 Then
            Exit Sub
        End If
        If LVE1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If LVE2.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' Mode "3" is passed to frmaddnew; the DialogResult checks below follow the same rules as
        ' in MIt26.
        Me.frmaddnew("3")

        If fm3.DialogResult = DialogResult.OK Then
            add3_Click()
        ElseIf fm3.DialogResult = DialogResult.Retry Then

            Application.DoEvents()

            ' Locals as in MIt26; ss7 holds the base name that every number is appended to.
            Dim bdpzn7 As Boolean = bdpzn
            Dim dpzn1, dpzn2 As Integer
            dpzn1 = Module1.dpzn1
            dpzn2 = Module1.dpzn2
            Dim ss7 As String
            ss7 = Me.zapnew

            If dpzn1 <> -1 Or dpzn2 <> -1 Then

                ' Same 20-record cap: dpzn1 = 0 and dpzn2 = 30 add records numbered 00 to 19.
                If (dpzn1 + 19) >= dpzn2 Then
                    Me.LVE1.BeginUpdate()
                    Me.LVE2.BeginUpdate()
                    Me.LVE31.BeginUpdate()

                    Me.bq8 = True
                    For i As Integer = dpzn1 To dpzn2

                        If bdpzn7 Then
                            If i < 10 Then
                                Me.zapnew = ss7 & " " & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & " " & i.ToString
                            End If
                        Else
                            If i < 10 Then
                                Me.zapnew = ss7 & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & i.ToString
                            End If
                        End If

                        ' qo3 takes the place of qo2 and may empty zapnew, in which case zapNw is
                        ' used. ii75 receives o55 before pr3, and no pr2 call is made.
                        Me.qo3()
                        If Me.zapnew <> "" Then
                            Me.st7 = Me.zapnew
                        Else
                            Me.st7 = zapNw
                        End If
                        Me.ii75 = o55

                        Me.pr3()

                        ' o55 is read again after pr3 for the appended Clsl, whose text stays
                        ' empty in range mode.
                        Module1.sl.Add(New Clsl(o55, ""))
                    Next

                    ' proc33 and col run once per batch, after all records exist.
                    Me.proc33()
                    Me.col()
                    Me.bq8 = False

                    Me.LVE1.EndUpdate()
                    Me.LVE2.EndUpdate()
                    Me.LVE31.EndUpdate()
                Else
                    dpzn2 = dpzn1 + 19

                    Me.LVE1.BeginUpdate()
                    Me.LVE2.BeginUpdate()
                    Me.LVE31.BeginUpdate()

                    Me.bq8 = True
                    For i As Integer = dpzn1 To dpzn2

                        If bdpzn7 Then
                            If i < 10 Then
                                Me.zapnew = ss7 & " " & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & " " & i.ToString
                            End If
                        Else
                            If i < 10 Then
                                Me.zapnew = ss7 & "0" & i.ToString
                            Else
                                Me.zapnew = ss7 & i.ToString
                            End If
                        End If

                        Me.qo3()
                        If Me.zapnew <> "" Then
                            Me.st7 = Me.zapnew
                        Else
                            Me.st7 = zapNw
                        End If
                        Me.ii75 = o55

                        Me.pr3()

                        Module1.sl.Add(New Clsl(o55, ""))

                    Next
                    Me.proc33()
                    Me.col()
                    Me.bq8 = False

                    Me.LVE1.EndUpdate()
                    Me.LVE2.EndUpdate()
                    Me.LVE31.EndUpdate()

                End If

                ' Clearing the range fields makes the next Retry fall back to stm unless the
                ' dialog sets a new range.
                Module1.dpzn1 = -1
                Module1.dpzn2 = -1
                Module1.bdpzn = False

            Else

                ' A Nothing stm adds no records, but additm and the flags at the end still run.
                If stm Is Nothing Then
                Else

                    If fm3.RadioButton1.Checked Then

                        If fm3.CheckBox4.Checked Then

                            Dim stmr As System.IO.StreamReader = Nothing
                            Dim sb12 As New System.Text.StringBuilder
                            Dim ccd2 As Integer
                            Dim f_file As String
                            Dim cc7(100) As Char

                            ' ncod 0 means Encoding.Default; any other value is treated as a code
                            ' page below.
                            ccd2 = fm3.ncod
                            f_file = ""

                            Me.Cursor = Cursors.WaitCursor

                            ' An empty stm gives -1 here and skips the loop.
                            dpzn2 = stm.GetUpperBound(0)

                            Me.LVE1.BeginUpdate()
                            Me.LVE2.BeginUpdate()
                            Me.LVE31.BeginUpdate()

                            Me.bq8 = True

                            If ccd2 = 0 Then

                                Try

                                    For i = 0 To dpzn2

                                        ss7 = stm(i)

                                        ' Records are named after the file only, without its
                                        ' directory.
                                        Me.zapnew = System.IO.Path.GetFileName(ss7)
                                        Me.qo3()
                                        If Me.zapnew <> "" Then
                                            Me.st7 = Me.zapnew
                                        Else
                                            Me.st7 = zapNw
                                        End If
                                        Me.ii75 = o55
                                        Me.pr3()

                                        Try

                                            stmr = New System.IO.StreamReader(ss7, System.Text.Encoding.Default)

                                            ' Chunked read: only the br characters actually read
                                            ' are appended.
                                            Do While stmr.Peek >= 0
                                                Dim br As Integer = stmr.Read(cc7, 0, cc7.Length)
                                                sb12.Append(cc7, 0, br)
                                                Array.Clear(cc7, 0, cc7.Length)
                                            Loop
                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If
                                            f_file = sb12.ToString

                                        Catch ex As Exception
                                            f_file = ""

                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If

                                        End Try

                                        Module1.sl.Add(New Clsl(o55, f_file))

                                        ' sb12 is cleared so each Clsl carries only its own file's
                                        ' text.
                                        sb12.Remove(0, sb12.Length)

                                    Next

                                    sb12 = Nothing

                                Catch ex As Exception
                                    ' A failure outside the per-file read ends the batch with the
                                    ' same cleanup as in MIt26. Records already appended to
                                    ' Module1.sl remain, and proc33, col and additm are skipped.
                                    Me.bq8 = False

                                    sb12 = Nothing

                                    If stmr Is Nothing Then
                                    Else
                                        stmr.Close()
                                    End If

                                    Me.LVE1.EndUpdate()
                                    Me.LVE2.EndUpdate()
                                    Me.LVE31.EndUpdate()

                                    Module1.stm = New String() {}
                                    Me.Cursor = Cursors.Default

                                    MessageBox.Show("Error")
                                    Exit Sub
                                End Try

                            Else

                                Dim encoding1, encoding2 As System.Text.Encoding
                                Try
                                    ' An invalid code page leaves before any record is made, after
                                    ' undoing BeginUpdate, bq8 and stm.
                                    encoding2 = Encoding.GetEncoding(ccd2)
                                Catch ex As Exception

                                    sb12 = Nothing
                                    Me.bq8 = False

                                    Me.LVE1.EndUpdate()
                                    Me.LVE2.EndUpdate()
                                    Me.LVE31.EndUpdate()

                                    Module1.stm = New String() {}
                                    Me.Cursor = Cursors.Default

                                    MessageBox.Show("Error")
                                    Exit Sub
                                End Try

                                Try

                                    For i = 0 To dpzn2


                                        ss7 = stm(i)

                                        Me.zapnew = System.IO.Path.GetFileName(ss7)
                                        Me.qo3()
                                        If Me.zapnew <> "" Then
                                            Me.st7 = Me.zapnew
                                        Else
                                            Me.st7 = zapNw
                                        End If
                                        Me.ii75 = o55
                                        Me.pr3()

                                        Try

                                            stmr = New System.IO.StreamReader(ss7, encoding2)

                                            Do While stmr.Peek >= 0
                                                Dim br As Integer = stmr.Read(cc7, 0, cc7.Length)
                                                sb12.Append(cc7, 0, br)
                                                Array.Clear(cc7, 0, cc7.Length)
                                            Loop
                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If
                                            f_file = sb12.ToString

                                            ' Same round trip as in MIt26: the text is encoded
                                            ' with encoding2, converted to Encoding.Default and
                                            ' decoded, so unmappable characters become the
                                            ' fallback character.
                                            encoding1 = Encoding.Default
                                            Dim bytes As Byte() = encoding2.GetBytes(f_file)
                                            Dim getutf As Byte()
                                            getutf = Encoding.Convert(encoding2, encoding1, bytes)
                                            f_file = encoding1.GetString(getutf)

                                        Catch ex As Exception
                                            ' A file that fails to open, read or convert still
                                            ' gets a Clsl, with empty text.
                                            f_file = ""

                                            If stmr Is Nothing Then
                                            Else
                                                stmr.Close()
                                            End If

                                        End Try

                                        Module1.sl.Add(New Clsl(o55, f_file))
                                        sb12.Remove(0, sb12.Length)

                                    Next

                                    sb12 = Nothing

                                Catch ex As Exception
                                    Me.bq8 = False

                                    sb12 = Nothing
                                    If stmr Is Nothing Then
                                    Else
                                        stmr.Close()
                                    End If

                                    Me.LVE1.EndUpdate()
                                    Me.LVE2.EndUpdate()
                                    Me.LVE31.EndUpdate()

                                    Module1.stm = New String() {}
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Error")
                                    Exit Sub
                                End Try

                            End If

                            ' Reached only after every file was handled; the success path closes
                            ' the batch with proc33 and col.
                            Me.proc33()
                            Me.col()
                            Me.bq8 = False

                            Me.LVE1.EndUpdate()
                            Me.LVE2.EndUpdate()
                            Me.LVE31.EndUpdate()

                            ' stm becomes an empty array so the same input is not added twice.
                            Module1.stm = New String() {}
                            Me.Cursor = Cursors.Default

                        Else

                            dpzn2 = stm.GetUpperBound(0)

                            Me.LVE1.BeginUpdate()
                            Me.LVE2.BeginUpdate()
                            Me.LVE31.BeginUpdate()

                            Me.bq8 = True

                            For i = 0 To dpzn2

                                ' Each entry is used as the name directly, directory part
                                ' included.
                                Me.zapnew = stm(i)

                                Me.qo3()
                                If Me.zapnew <> "" Then
                                    Me.st7 = Me.zapnew
                                Else
                                    Me.st7 = zapNw
                                End If
                                Me.ii75 = o55
                                Me.pr3()

                                Module1.sl.Add(New Clsl(o55, ""))
                            Next

                            Me.proc33()
                            Me.col()
                            Me.bq8 = False

                            Me.LVE1.EndUpdate()
                            Me.LVE2.EndUpdate()
                            Me.LVE31.EndUpdate()

                            Module1.stm = New String() {}

                        End If

                    ElseIf fm3.RadioButton2.Checked Then

                        ' RadioButton2 adds name-only records like the branch above; with neither
                        ' button checked, stm is kept and nothing is added.
                        dpzn2 = stm.GetUpperBound(0)

                        Me.LVE1.BeginUpdate()
                        Me.LVE2.BeginUpdate()
                        Me.LVE31.BeginUpdate()

                        Me.bq8 = True

                        For i = 0 To dpzn2

                            Me.zapnew = stm(i)

                            Me.qo3()
                            If Me.zapnew <> "" Then
                                Me.st7 = Me.zapnew
                            Else
                                Me.st7 = zapNw
                            End If
                            Me.ii75 = o55
                            Me.pr3()

                            Module1.sl.Add(New Clsl(o55, ""))
                        Next

                        Me.proc33()
                        Me.col()
                        Me.bq8 = False

                        Me.LVE1.EndUpdate()
                        Me.LVE2.EndUpdate()
                        Me.LVE31.EndUpdate()

                        Module1.stm = New String() {}

                    End If
                End If
            End If

            ' Runs after every Retry, whether or not records were added; OK is handled entirely by
            ' add3_Click.
            additm()
            Me.bModif = True
            Me.MIt12.Enabled = True
        Else
        End If

    End Sub
End Class
