Imports JalroNex.Vhod

Public Class Form3 : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Must be assigned before the form loads, because Load builds the history path from its pyt
    ''' value; Button1 writes the chosen name back into its headers or zapnew.
    ''' </summary>
    Friend frm3 As Form1
    ''' <summary>
    ''' Used only when b33 is set and LVE31 has more than one column: 0 targets ClHd3, and a
    ''' positive value k targets frm3.ch(k - 1).
    ''' </summary>
    Friend indx As Integer
    ''' <summary>
    ''' Filled by the CheckBox4 dialog: either the number typed in Form7 or one of two fixed values
    ''' picked by combo index; it becomes 0 when that dialog is cancelled.
    ''' </summary>
    Friend ncod As Integer
    ''' <summary>
    ''' Placed in the combo's edit area on load; when it is empty, the first combo item (the newest
    ''' history entry) is selected instead.
    ''' </summary>
    Friend stx3 As String
    ''' <summary>
    ''' Checked in this order in Button1's collapsed branch: b31 targets ClHd1, b32 targets ClHd2,
    ''' b33 targets a LVE31 header, and when none is set the name goes to frm3.zapnew.
    ''' </summary>
    Friend b31, b32, b33 As Boolean
    Dim tt As ToolTip
    ''' <summary>
    ''' b1 marks that NumericUpDown2.Increment was zeroed; b2 marks that NumericUpDown2 was set more
    ''' than 1 above NumericUpDown1; b3 and b4 are true while the first or second spinner handler is
    ''' running; b5 marks a list loaded into stm; b6 marks that NumericUpDown1 was moved down.
    ''' </summary>
    Dim b1, b2, b3, b4, b5, b6 As Boolean
    ''' <summary>
    ''' n1 and n2 each hold the gap NumericUpDown2 minus NumericUpDown1 as computed by their own
    ''' handler; ngl1 is NumericUpDown1's previous value, used to detect a downward move.
    ''' </summary>
    Dim n1, n2, ngl1 As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills the combo from the history file, or creates that file empty when it is missing, and
    ''' only then attaches the option handlers.
    ''' </summary>
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tt = New System.Windows.Forms.ToolTip
        tt.InitialDelay = 200 : tt.ReshowDelay = 200
        tt.SetToolTip(Me.CheckBox1, "Add numbers after string" & _
                                    vbCrLf & " 0 - 100" & _
                                    vbCrLf & " 20 - max (at a time)")
        tt.SetToolTip(Me.CheckBox3, """ """ & " - add space ahead")
        tt.SetToolTip(Me.CheckBox4, "Include contents of the files" & _
                                    vbCrLf & _
                                    "Choose coding")
        tt.SetToolTip(Me.RadioButton1, "Choose names in dialogue")
        tt.SetToolTip(Me.RadioButton2, "Empty line - end (from list)")

        If IO.File.Exists(frm3.pyt & "new.txt") Then
            Dim sr As IO.StreamReader
            sr = New IO.StreamReader(frm3.pyt & "new.txt", System.Text.Encoding.Default)
            Try
                While sr.Peek >= 0
                    ' Inserting every line at index 0 reverses the file, so its last line, the
                    ' most recently committed name, becomes the first item.
                    Me.ComboBox1.Items.Insert(0, sr.ReadLine)
                End While
                ' A file that exists but is empty leaves no Items(0); the exception this raises is
                ' swallowed by the empty Catch, and Finally still closes the reader.
                If Me.stx3 = "" Then
                    Me.ComboBox1.SelectedItem = Me.ComboBox1.Items(0).ToString
                Else
                    Me.ComboBox1.SelectedText = Me.stx3
                End If
            Catch
            Finally
                If sr IsNot vbNullString Then
                    sr.Close()
                End If
            End Try
        Else
            Try
                Dim sw As IO.StreamWriter
                ' Creating the empty file here lets Button1 find it with File.Exists and take the
                ' append path on the first commit.
                sw = New IO.StreamWriter(frm3.pyt & "new.txt")
                If sw IsNot vbNullString Then
                    sw.Close()
                End If
            Catch
            End Try
        End If

        ' These handlers have no Handles clause, so nothing changes the spinners or check boxes
        ' before this point can trigger them.
        AddHandler Me.CheckBox1.CheckedChanged, AddressOf Me.CheckBox1_CheckedChanged
        AddHandler Me.CheckBox2.CheckedChanged, AddressOf Me.CheckBox2_CheckedChanged
        AddHandler Me.CheckBox4.CheckedChanged, AddressOf Me.CheckBox4_CheckedChanged
        AddHandler Me.NumericUpDown1.ValueChanged, AddressOf Me.NumericUpDown1_ValueChanged
        AddHandler Me.NumericUpDown2.ValueChanged, AddressOf Me.NumericUpDown2_ValueChanged

    End Sub

    ''' <summary>
    ''' Commits the dialog: it updates the history with the trimmed combo text and then hands the
    ''' result to frm3 or to the shared batch values, depending on which layout and mode are active.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Application.DoEvents()
        ' Batch options count only in the larger layout; when CheckBox2 is unchecked, the Else
        ' branch treats the text as a single name.
        If Me.CheckBox2.Checked Then

            ' Numbering mode: the typed text is recorded as the prefix, and the spinner range is
            ' taken even when no text was typed.
            If Me.CheckBox1.Checked Then
                Dim b1 As Boolean
                Dim tRD As String()
                Dim i, m, n As Integer
                Dim st, st1, st2 As String
                Dim fnfp As IO.FileInfo
                Dim str As IO.StreamReader
                Dim sw, sw1, sw2 As IO.StreamWriter
                m = -1 : tRD = New String() {} : st = ""
                st1 = Me.ComboBox1.Text.Trim
                If st1 <> "" Then
                    If IO.File.Exists(Me.frm3.pyt & "new.txt") Then
                        fnfp = New IO.FileInfo(Me.frm3.pyt & "new.txt")
                        If fnfp.Length > 0 Then
                            str = New IO.StreamReader(Me.frm3.pyt & "new.txt", System.Text.Encoding.Default)
                            Try
                                ' The first pass only counts lines so that tRD can be sized; the
                                ' stream is then rewound for the second pass.
                                While str.ReadLine IsNot Nothing
                                    n += 1
                                End While
                                ReDim tRD(n - 1)
                                str.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                                ' The first line is kept apart in st because two of the rewrite
                                ' cases below drop it and one puts it back.
                                st2 = str.ReadLine : st = st2
                                If st2 = st1 Then b1 = True
                                i = 0
                                ' tRD(i) receives line i + 2. A blank line leaves its slot Nothing
                                ' but still advances i, so indexes stay aligned with file
                                ' positions. The final Nothing read is not stored, because Nothing
                                ' <> "" is False in VB.
                                While st2 IsNot vbNullString
                                    st2 = str.ReadLine
                                    If st2 <> "" Then
                                        tRD(i) = st2
                                        If st2 = st1 Then b1 = True : m = i
                                    End If
                                    i += 1
                                End While
                            Catch
                            Finally
                                If str IsNot vbNullString Then
                                    str.Close()
                                End If
                            End Try

                        End If
                        ' Name absent and ten or more lines: the first (oldest) line is dropped
                        ' and the name appended, so the count stays n; for example L1..L10 plus X
                        ' becomes L2..L10, X. Name absent and fewer lines, including an empty file
                        ' where n stays 0: the name is appended. Name present: the file is
                        ' rewritten with the name moved to the end.
                        If Not b1 And n >= 10 Then
                            sw = New IO.StreamWriter(Me.frm3.pyt & "new.txt", False, System.Text.Encoding.Default)
                            Try
                                For i = 0 To n - 2
                                    sw.WriteLine(tRD(i))
                                Next
                                sw.WriteLine(st1)
                            Catch
                            Finally
                                If sw IsNot vbNullString Then
                                    sw.Close()
                                End If
                            End Try

                        ElseIf Not b1 And n < 10 Then
                            sw1 = New IO.StreamWriter(Me.frm3.pyt & "new.txt", True, System.Text.Encoding.Default)
                            Try
                                sw1.WriteLine(st1)
                            Catch
                            Finally
                                If sw1 IsNot vbNullString Then
                                    sw1.Close()
                                End If
                            End Try

                        Else
                            sw2 = New IO.StreamWriter(Me.frm3.pyt & "new.txt", False, System.Text.Encoding.Default)
                            Try
                                ' m >= 0 means the match lay past the first line: the first line
                                ' is kept, tRD(m) is skipped and the name is appended, so A, B, C
                                ' with B entered becomes A, C, B. Otherwise the match was the
                                ' first line, which is dropped and re-appended, so A, B, C with A
                                ' entered becomes B, C, A.
                                If m >= 0 Then
                                    sw2.WriteLine(st)
                                    For i = 0 To n - 2
                                        If m <> i Then
                                            sw2.WriteLine(tRD(i))
                                        End If
                                    Next
                                    sw2.WriteLine(st1)
                                Else
                                    For i = 0 To n - 2
                                        sw2.WriteLine(tRD(i))
                                    Next
                                    sw2.WriteLine(st1)
                                End If
                            Catch
                            Finally
                                If sw2 IsNot vbNullString Then
                                    sw2.Close()
                                End If
                            End Try

                        End If

                    End If

                    ' zapnew and bdpzn change only when a name was typed.
                    Me.frm3.zapnew = st1
                    bdpzn = Me.CheckBox3.Checked

                End If
                dpzn1 = Convert.ToInt32(Me.NumericUpDown1.Value)
                dpzn2 = Convert.ToInt32(Me.NumericUpDown2.Value)
                ' Numbering empties stm, while a loaded list keeps it filled; both outcomes end in
                ' Retry, so stm is what tells them apart.
                stm = New String() {}
                Me.DialogResult = System.Windows.Forms.DialogResult.Retry
            Else
                ' Without numbering, Retry is set only after Button3 has loaded a list; otherwise
                ' any earlier list is discarded.
                If b5 Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.Retry
                Else
                    stm = New String() {}

                End If
            End If

        Else

            ' Collapsed layout: the history update below matches the numbering branch step for
            ' step, and only the destination of the name differs.
            Dim b1 As Boolean
            Dim tRD As String()
            Dim i, m, n As Integer
            Dim st, st1, st2 As String
            Dim fnfp As IO.FileInfo
            Dim str As IO.StreamReader
            Dim sw, sw1, sw2 As IO.StreamWriter
            m = -1 : tRD = New String() {} : st = ""
            st1 = Me.ComboBox1.Text.Trim
            If st1 <> "" Then
                If IO.File.Exists(Me.frm3.pyt & "new.txt") Then
                    fnfp = New IO.FileInfo(Me.frm3.pyt & "new.txt")
                    If fnfp.Length > 0 Then
                        str = New IO.StreamReader(Me.frm3.pyt & "new.txt", System.Text.Encoding.Default)
                        Try
                            While str.ReadLine IsNot Nothing
                                n += 1
                            End While
                            ReDim tRD(n - 1)
                            str.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                            st2 = str.ReadLine : st = st2
                            If st2 = st1 Then b1 = True
                            i = 0
                            While st2 IsNot vbNullString
                                st2 = str.ReadLine
                                If st2 <> "" Then
                                    tRD(i) = st2
                                    If st2 = st1 Then b1 = True : m = i
                                End If
                                i += 1
                            End While
                        Catch
                        Finally
                            If str IsNot vbNullString Then
                                str.Close()
                            End If
                        End Try

                    End If
                    If Not b1 And n >= 10 Then
                        sw = New IO.StreamWriter(Me.frm3.pyt & "new.txt", False, System.Text.Encoding.Default)
                        Try
                            For i = 0 To n - 2
                                sw.WriteLine(tRD(i))
                            Next
                            sw.WriteLine(st1)
                        Catch
                        Finally
                            If sw IsNot vbNullString Then
                                sw.Close()
                            End If
                        End Try

                    ElseIf Not b1 And n < 10 Then
                        sw1 = New IO.StreamWriter(Me.frm3.pyt & "new.txt", True, System.Text.Encoding.Default)
                        Try
                            sw1.WriteLine(st1)
                        Catch
                        Finally
                            If sw1 IsNot vbNullString Then
                                sw1.Close()
                            End If
                        End Try

                    Else
                        sw2 = New IO.StreamWriter(Me.frm3.pyt & "new.txt", False, System.Text.Encoding.Default)
                        Try
                            If m >= 0 Then
                                sw2.WriteLine(st)
                                For i = 0 To n - 2
                                    If m <> i Then
                                        sw2.WriteLine(tRD(i))
                                    End If
                                Next
                                sw2.WriteLine(st1)
                            Else
                                For i = 0 To n - 2
                                    sw2.WriteLine(tRD(i))
                                Next
                                sw2.WriteLine(st1)
                            End If
                        Catch
                        Finally
                            If sw2 IsNot vbNullString Then
                                sw2.Close()
                            End If
                        End Try

                    End If
                End If
                If Me.b31 Then
                    Me.frm3.ClHd1.Text = st1
                ElseIf Me.b32 Then
                    Me.frm3.ClHd2.Text = st1
                ElseIf Me.b33 Then
                    ' With more than one column, indx chooses the header (0 gives ClHd3, k > 0
                    ' gives frm3.ch(k - 1)); with exactly one column ClHd3 is always used; with no
                    ' columns nothing is changed.
                    If Me.frm3.LVE31.Columns.Count > 1 Then
                        If Me.indx > 0 Then
                            Me.frm3.ch(Me.indx - 1).Text = st1
                        ElseIf Me.indx = 0 Then
                            Me.frm3.ClHd3.Text = st1
                        End If
                    ElseIf Me.frm3.LVE31.Columns.Count = 1 Then
                        Me.frm3.ClHd3.Text = st1
                    End If
                Else
                    Me.frm3.zapnew = st1
                End If
            End If
            ' stm is emptied even when no name was typed, so a list from an earlier use never
            ' leaks into a single-name result.
            stm = New String() {}
        End If

    End Sub

    ''' <summary>
    ''' Keeps NumericUpDown2 in step when NumericUpDown1 moves. It acts only for values 0..81 (81
    ''' plus the 19-step span gives 100, NumericUpDown2's own ceiling) and not while
    ''' NumericUpDown2's handler is setting this spinner (b4).
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim st As Integer
        If CInt(Me.NumericUpDown1.Value) >= 0 Then
            If CInt(Me.NumericUpDown1.Value) <= 81 Then
                If Me.b4 = False Then
                    Me.b3 = True
                    ' A negative difference means a downward move; b6 then changes how an
                    ' oversized gap is corrected below.
                    st = CInt(Me.NumericUpDown1.Value) - ngl1
                    If st < 0 Then Me.b6 = True
                    ngl1 = Me.NumericUpDown1.Value
                    ' Restores the arrows of NumericUpDown2 after its handler froze them at a
                    ' 20-value span.
                    If Me.b1 AndAlso Me.NumericUpDown2.Increment = 0 Then Me.b1 = False : Me.NumericUpDown2.Increment = 1
                    Me.n1 = Me.NumericUpDown2.Value - Me.NumericUpDown1.Value
                    ' Example: lowering NumericUpDown1 from 10 to 3 with NumericUpDown2 at 25
                    ' gives n1 = 22 with b6 set, so NumericUpDown2 drops to 3. With both b6 and b2
                    ' false, NumericUpDown2 becomes NumericUpDown1 + 19 instead.
                    If Me.n1 > 19 Then
                        If Me.b6 Then
                            If Me.b2 Then
                                Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                                Me.b2 = False : Me.b3 = False
                            Else
                                Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                                Me.b3 = False
                            End If
                        Else
                            If Me.b2 Then
                                Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                                Me.b2 = False : Me.b3 = False
                            Else
                                Me.NumericUpDown2.Value = Me.NumericUpDown1.Value + 19
                                Me.b3 = False
                            End If
                        End If
                    ElseIf Me.n1 < -1 Then
                        ' Reached when NumericUpDown1 passes NumericUpDown2 by two or more; for
                        ' example 5 against 3 gives -2, and NumericUpDown2 is raised to 5.
                        Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                        Me.b2 = False : Me.b3 = False
                    Else
                        ' For a gap of -1..19: after NumericUpDown2 was set wide (b2), a gap of ±1
                        ' only clears b2; otherwise a gap of ±1 snaps NumericUpDown2 onto
                        ' NumericUpDown1, so 5 and 6 become 5 and 5.
                        If Me.b2 Then
                            If Me.n1 = 1 OrElse Me.n1 = -1 Then
                                Me.b2 = False
                            ElseIf Me.n1 > 19 Then
                                Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                                Me.b2 = False
                            End If
                        ElseIf Me.n1 = 1 OrElse Me.n1 = -1 Then
                            Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                        ElseIf Me.n1 > 19 Then
                            Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
                        End If
                        Me.b3 = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps NumericUpDown1 in step when NumericUpDown2 moves. It acts only for values 0..100 and
    ''' not while NumericUpDown1's handler is setting this spinner (b3); b4 blocks the reverse
    ''' reaction while this handler moves NumericUpDown1.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If CInt(Me.NumericUpDown2.Value) >= 0 Then
            If CInt(Me.NumericUpDown2.Value) <= 100 Then
                If Me.b3 = False Then
                    Me.b4 = True : Me.n2 = Me.NumericUpDown2.Value - Me.NumericUpDown1.Value
                    ' A gap above 1 sets b2, which makes the first handler keep a deliberately
                    ' wide range instead of collapsing it.
                    If Me.n2 > 1 Then Me.b2 = True
                    ' A gap outside -1..19 moves NumericUpDown1 to NumericUpDown2's value, capped
                    ' at NumericUpDown1.Maximum; for example 2 with NumericUpDown2 typed to 30
                    ' gives n2 = 28, and NumericUpDown1 goes to 30 unless its maximum is lower.
                    If Me.n2 > 19 OrElse Me.n2 < -1 Then
                        If Me.NumericUpDown1.Maximum < Me.NumericUpDown2.Value Then
                            Me.NumericUpDown1.Value = Me.NumericUpDown1.Maximum
                            Me.b4 = False

                        Else

                            Me.NumericUpDown1.Value = Me.NumericUpDown2.Value
                            Me.b4 = False

                        End If
                    ElseIf Me.n2 < 19 Then
                        ' A gap of -1 or 0 pulls NumericUpDown1 onto NumericUpDown2, so 5 and 4
                        ' become 4 and 4; gaps of 1..18 leave both spinners as they are.
                        If Me.n2 <= 0 Then
                            If Me.NumericUpDown1.Maximum < Me.NumericUpDown2.Value Then
                                Me.NumericUpDown1.Value = Me.NumericUpDown1.Maximum
                            Else
                                Me.NumericUpDown1.Value = Me.NumericUpDown2.Value
                            End If
                        End If
                    Else
                        ' Only a gap of exactly 19 reaches here: Increment 0 stops the arrows at a
                        ' 20-value span such as 0..19, until NumericUpDown1's handler restores it.
                        Me.b1 = True : Me.NumericUpDown2.Increment = 0
                    End If
                    ' b4 is cleared on every path, and only after any assignment to
                    ' NumericUpDown1, so that spinner's handler never saw the change.
                    Me.b4 = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Numbering and list loading exclude each other: checking enables the spinners and the space
    ''' option and disables Button3 and both radio buttons. CheckBox4 is switched here only while
    ''' RadioButton1 is selected, matching the rule in RadioButton1's handler.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim st As Boolean
        st = Me.CheckBox1.Checked
        Me.CheckBox3.Enabled = st
        Me.NumericUpDown1.Enabled = st : Me.NumericUpDown2.Enabled = st : Me.Button3.Enabled = Not st
        If Me.RadioButton1.Checked Then Me.CheckBox4.Enabled = Not st
        Me.RadioButton1.Enabled = Not st : Me.RadioButton2.Enabled = Not st

    End Sub

    ''' <summary>
    ''' Switches between the larger and the compact layout, with fixed pixel positions and client
    ''' sizes.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.CheckBox2.Checked Then

            Me.Button1.Location = New Point(48, 136)
            Me.Button2.Location = New Point(136, 136)
            Me.CheckBox2.Location = New Point(16, 136)
            Me.Button3.Visible = True
            Me.CheckBox1.Visible = True
            Me.CheckBox3.Visible = True
            Me.CheckBox4.Visible = True
            Me.Label1.Visible = True
            Me.Label2.Visible = True
            Me.NumericUpDown1.Visible = True
            Me.NumericUpDown2.Visible = True
            Me.RadioButton1.Visible = True
            Me.RadioButton2.Visible = True
            Me.ClientSize = New Size(226, 168)

        Else

            Me.Button1.Location = New Point(48, 48)
            Me.Button2.Location = New Point(136, 48)
            Me.CheckBox2.Location = New Point(16, 48)
            Me.Button3.Visible = False
            Me.CheckBox1.Visible = False
            Me.CheckBox3.Visible = False
            Me.CheckBox4.Visible = False
            Me.Label1.Visible = False
            Me.Label2.Visible = False
            Me.NumericUpDown1.Visible = False
            Me.NumericUpDown2.Visible = False
            Me.RadioButton1.Visible = False
            Me.RadioButton2.Visible = False

            Me.ClientSize = New Size(226, 80)
            ' Collapsing after a list was loaded clears b5, unchecks CheckBox1 and empties the
            ' combo text, so the list is not reused if the panel is opened again.
            If b5 Then
                b5 = False
                Me.CheckBox1.Checked = False : Me.ComboBox1.Text = ""
            End If
        End If

    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Only checking the box opens Form7; unchecking it leaves ncod as it was.
        If Me.CheckBox4.Checked Then
            Dim dlg As Form7
            dlg = New Form7
            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Application.DoEvents()
                If dlg.RadioButton1.Checked Then
                    ' An empty text box, or combo index 0 in the other branch, leaves ncod
                    ' unchanged.
                    If dlg.TextBox1.Text <> "" Then Me.ncod = CInt(dlg.TextBox1.Text)
                ElseIf dlg.ComboBox1.SelectedIndex <> 0 Then
                    Select Case dlg.ComboBox1.SelectedIndex
                        Case 1
                            Me.ncod = 866
                        Case 2
                            Me.ncod = 20866
                    End Select
                End If
            Else
                Application.DoEvents()
                Me.ncod = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' A flat style serves as the focus cue for CheckBox4, and LostFocus restores it.
    ''' </summary>
    Private Sub CheckBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.GotFocus

        Me.CheckBox4.FlatStyle = FlatStyle.Flat

    End Sub

    Private Sub CheckBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.LostFocus

        Me.CheckBox4.FlatStyle = FlatStyle.Standard

    End Sub

    ''' <summary>
    ''' CheckBox4 is usable only with RadioButton1, the mode that reads names from selected files.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        If Me.RadioButton1.Checked Then
            Me.CheckBox4.Enabled = True
        Else
            Me.CheckBox4.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Loads the list for list mode into stm: names come either from the lines of a text file
    ''' (RadioButton2) or from selected file names (RadioButton1). b5 is set only when the list was
    ''' filled.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        If Me.RadioButton2.Checked Then

            Dim Dops As Windows.Forms.OpenFileDialog
            Dops = New Windows.Forms.OpenFileDialog
            With Dops
                .Title = "Открытие списка имен из файла"
                .RestoreDirectory = True
            End With
            If Dops.ShowDialog = Windows.Forms.DialogResult.OK And Dops.FileName.Length > 0 Then
                Application.DoEvents()
                Dim st As IO.Stream
                ' This stream is only tested and closed; the contents are read through new readers
                ' opened on the path.
                st = Dops.OpenFile
                If st IsNot vbNullString Then
                    Dim pth, stx As String
                    Dim m, i As Integer
                    Dim sr1, sr As IO.StreamReader
                    pth = Dops.FileName
                    Try
                        ' The first pass counts lines up to the first blank or whitespace-only
                        ' line, and the second pass reads that many trimmed lines into stm.
                        ' Example: lines "a", " b ", "", "c" give i = 2 and stm = {"a", "b"}.
                        sr1 = New IO.StreamReader(pth, System.Text.Encoding.Default)
                        Do
                            stx = sr1.ReadLine
                            If stx IsNot vbNullString Then
                                If stx.Trim = "" Then Exit Do
                                i += 1
                            End If
                        Loop While stx IsNot vbNullString
                        If sr1 IsNot vbNullString Then sr1.Close()
                        If i > 0 Then
                            sr = New System.IO.StreamReader(pth, System.Text.Encoding.Default)
                            ReDim stm(i - 1)
                            For m = 0 To i - 1
                                stx = sr.ReadLine
                                If stx IsNot vbNullString Then
                                    If stx.Trim = "" Then Exit For
                                    stm(m) = stx.Trim
                                End If
                            Next
                            b5 = True
                            Me.ComboBox1.Text = System.IO.Path.GetFileName(pth) & "  -  OK"
                            If sr IsNot vbNullString Then
                                sr.Close()
                            End If
                        Else
                            Application.DoEvents()
                            b5 = False
                        End If
                    Catch
                        ' Any read failure clears b5, so Button1 will not report a list.
                        b5 = False
                        If st IsNot vbNullString Then st.Close()
                    End Try
                    If st IsNot vbNullString Then
                        st.Close()
                    End If
                End If
            Else
                Application.DoEvents()
            End If

        ElseIf Me.RadioButton1.Checked Then

            ' With CheckBox4 checked, stm keeps full paths; otherwise it gets only file names with
            ' extensions.
            If Me.CheckBox4.Checked Then
                Dim Dops As Windows.Forms.OpenFileDialog
                Dops = New Windows.Forms.OpenFileDialog
                With Dops
                    .Title = "Список из имен файлов"
                    .RestoreDirectory = True
                End With
                Dops.Multiselect = True
                If Dops.ShowDialog = Windows.Forms.DialogResult.OK And Dops.FileNames.Length > 0 Then
                    Application.DoEvents()
                    Dim i, m As Integer
                    m = Dops.FileNames.Length
                    ReDim stm(m - 1)
                    For i = 0 To m - 1
                        stm(i) = Dops.FileNames(i)
                    Next
                    Me.ComboBox1.Text = " - OK - " : b5 = True
                Else
                    Application.DoEvents() : b5 = False
                End If
            Else
                Dim Dops As Windows.Forms.OpenFileDialog
                Dops = New Windows.Forms.OpenFileDialog
                With Dops
                    .Title = "Список из имен файлов"
                    .RestoreDirectory = True
                End With
                Dops.Multiselect = True
                If Dops.ShowDialog = Windows.Forms.DialogResult.OK And Dops.FileNames.Length > 0 Then
                    Application.DoEvents()
                    Dim i, m As Integer, st As String
                    m = Dops.FileNames.Length
                    ReDim stm(m - 1)
                    For i = 0 To m - 1
                        st = Dops.FileNames(i)
                        st = IO.Path.GetFileName(st)
                        stm(i) = st
                    Next
                    Me.ComboBox1.Text = " - OK - " : b5 = True
                Else
                    Application.DoEvents() : b5 = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Holds the key names typed so far while Button2 has focus.
    ''' </summary>
    Dim w As String
    ''' <summary>
    ''' Pressing Z twice while Button2 has focus shows a Bank1 window modelessly.
    ''' </summary>
    Private Sub Button2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Button2.KeyDown

        Dim st As String = "ZZ"
        Me.w &= e.KeyCode.ToString
        ' Any key that breaks the prefix clears the buffer, so Z then A resets, while Z then Z
        ' matches and opens the window.
        If Microsoft.VisualBasic.Left(st, Len(Me.w)) <> Me.w Then
            Me.w = ""
        ElseIf Me.w = st Then
            Me.w = ""
            Dim dlg1 As JalroNex.Bank1
            dlg1 = New JalroNex.Bank1
            dlg1.Show()
        End If
    End Sub

End Class
