' Runs the Find and Replace window over the two rich-text editors of frm8, with several routes for
' find next, replace all, exchange and find all. The check box and radio button handlers keep
' dependent options in step: CheckBox10 follows CheckBox9, and RadioButton4 to RadioButton6 each
' enable RadioButton1 to RadioButton3 and mark CheckBox5, CheckBox8 and CheckBox10. Every action
' first copies ComboBox1 into frm8.Cmb4 with frm8.bnsf raised around the assignment, then calls
' frm8.Fch4add. Replace all sets frm8.bq8 for the duration of the work, and Find All fills
' ListView1, whose rows ListView1_ItemActivate turns back into selections. frm8.brtbx2 and b81
' choose whether editor 2 or editor 1 is worked on.
Imports LVEd1.LVEd1, LVEd3.LVEd3
Imports RTBExVB.RichTextBoxEx
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports System.Drawing.Printing


Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checked and Unchecked are copied to CheckBox10, while Indeterminate leaves it alone. Setting
    ''' CheckBox10 raises its own handler, which does not write back here: a Checked box 9 is not
    ''' Unchecked, and an Unchecked box 9 is skipped by the inequality test.
    ''' </summary>
    Private Sub CheckBox9_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged

        If CheckBox9.CheckState = CheckState.Checked Then
            CheckBox10.CheckState = CheckState.Checked
        ElseIf CheckBox9.CheckState = CheckState.Unchecked Then
            CheckBox10.CheckState = CheckState.Unchecked
        End If

    End Sub

    ''' <summary>
    ''' Checking box 10 marks an unchecked box 9 Indeterminate, and the handler above ignores that
    ''' state, so the pair cannot loop. Unchecking box 10 clears box 9 in any state. The radio
    ''' handlers below test for this Indeterminate mark to tell that box 9 was set as a side effect.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged

        If CheckBox10.CheckState = CheckState.Checked Then
            If CheckBox9.CheckState = CheckState.Unchecked Then
                CheckBox9.CheckState = CheckState.Indeterminate
            End If
        ElseIf CheckBox10.CheckState = CheckState.Unchecked Then
            If CheckBox9.CheckState <> CheckState.Unchecked Then
                CheckBox9.CheckState = CheckState.Unchecked
            End If
        End If

    End Sub

    ''' <summary>
    ''' These radio buttons clear one another by hand instead of relying on a shared container.
    ''' While any of the three is on, RadioButton1 to RadioButton3 are enabled.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged

        If RadioButton4.Checked = True Then
            If CheckBox5.Checked = False Then
                CheckBox5.Checked = True
            End If
            RadioButton5.Checked = False
            RadioButton6.Checked = False
            If RadioButton1.Enabled = False Then
                RadioButton1.Enabled = True
                RadioButton2.Enabled = True
                RadioButton3.Enabled = True
            End If

        Else

            ' Only a fully Checked CheckBox5 is cleared here, so the Indeterminate mark left by
            ' RadioButton5 or RadioButton6 survives.
            If CheckBox5.CheckState = CheckState.Checked Then
                CheckBox5.Checked = False
            End If

            ' Setting RadioButton5 or RadioButton6 clears this button first, and that runs this
            ' branch while the new button is already on. The test therefore keeps RadioButton1 to
            ' RadioButton3 enabled during the switch.
            If RadioButton5.Checked = False AndAlso RadioButton6.Checked = False Then
                RadioButton1.Enabled = False
                RadioButton2.Enabled = False
                RadioButton3.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' The Checked property is also true for Indeterminate, so the test below fires only when
    ''' CheckBox5 is Unchecked. In that case CheckBox5 gets the Indeterminate mark, and CheckBox8
    ''' and CheckBox10 are checked. Checking CheckBox10 in turn marks CheckBox9 Indeterminate
    ''' through its handler.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged

        If RadioButton5.Checked = True Then
            If CheckBox5.Checked = False Then
                CheckBox5.CheckState = CheckState.Indeterminate
                CheckBox8.Checked = True
                CheckBox10.Checked = True
            End If
            RadioButton4.Checked = False
            RadioButton6.Checked = False
            If RadioButton1.Enabled = False Then
                RadioButton1.Enabled = True
                RadioButton2.Enabled = True
                RadioButton3.Enabled = True
            End If

        Else

            ' The side effects are undone only while every mark still has the state this button
            ' gave it and CheckBox6 is off, so boxes the user set by hand are kept. Clearing
            ' CheckBox10 also clears CheckBox9 through its handler.
            If CheckBox5.CheckState = CheckState.Indeterminate Then
                If CheckBox6.Checked = False Then
                    If CheckBox7.CheckState = CheckState.Indeterminate Then
                        If CheckBox9.CheckState = CheckState.Indeterminate Then
                            CheckBox5.Checked = False
                            CheckBox8.Checked = False
                            CheckBox10.Checked = False
                        End If
                    End If
                End If
            End If
            ' The three options go disabled only when no button of the group remains on.
            If RadioButton4.Checked = False Then
                If RadioButton6.Checked = False Then
                    RadioButton1.Enabled = False
                    RadioButton2.Enabled = False
                    RadioButton3.Enabled = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Does the same as RadioButton5, except that CheckBox8 is not touched. When the button goes
    ''' off, its marks are removed only if CheckBox6 and CheckBox7 are both Unchecked and CheckBox9
    ''' still carries the Indeterminate mark.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged

        If RadioButton6.Checked = True Then
            If CheckBox5.Checked = False Then
                CheckBox5.CheckState = CheckState.Indeterminate
                CheckBox10.Checked = True
            End If
            RadioButton4.Checked = False
            RadioButton5.Checked = False
            If RadioButton1.Enabled = False Then
                RadioButton1.Enabled = True
                RadioButton2.Enabled = True
                RadioButton3.Enabled = True
            End If
        Else
            If CheckBox5.CheckState = CheckState.Indeterminate Then
                If CheckBox6.Checked = False AndAlso CheckBox7.Checked = False Then
                    If CheckBox9.CheckState = CheckState.Indeterminate Then
                        CheckBox5.Checked = False
                        CheckBox10.Checked = False
                    End If
                End If
            End If
            If RadioButton4.Checked = False AndAlso RadioButton5.Checked = False Then
                RadioButton1.Enabled = False
                RadioButton2.Enabled = False
                RadioButton3.Enabled = False
            End If
        End If


    End Sub


    ''' <summary>
    ''' While RadioButton7 is on, every control inside GroupBox3 is unavailable.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged

        If RadioButton7.Checked = True Then
            GroupBox3.Enabled = False
        Else
            GroupBox3.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' A single handler serves three boxes, and the sender is compared by reference to find which
    ''' one changed. Each box stores its state in its own flag and sets a label string on frm8,
    ''' which is empty when the box is off.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged

        Dim i As CheckBox = CType(sender, CheckBox)

        If i Is CheckBox2 Then

            bb2 = CheckBox2.Checked
            If CheckBox2.Checked Then
                frm8.sch2 = ", Case"
            Else
                frm8.sch2 = ""
            End If

        ElseIf i Is CheckBox3 Then

            bb3 = CheckBox3.Checked
            If CheckBox3.Checked Then
                frm8.sch3 = ", Whole"
            Else
                frm8.sch3 = ""
            End If

        ElseIf i Is CheckBox4 Then
            bb4 = CheckBox4.Checked
            If CheckBox4.Checked Then
                frm8.sch4 = ", Back"
            Else
                frm8.sch4 = ""
            End If
            ' Any change of CheckBox4 also clears frm8.bnssf. This includes the forced unchecking
            ' that Button1 and Button2 perform before they work.
            frm8.bnssf = False

        End If

    End Sub

    ''' <summary>
    ''' Replaces every hit. Nothing runs when the find text is empty, when it equals the
    ''' replacement, when no editor is chosen, or when the chosen editor is empty. The case and
    ''' whole-word boxes then pick one of eight routines, and the TBB57 toolbar state decides
    ''' between the Frtf group and the Fch group.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        If ComboBox1.Text = "" Then
            Return
        ElseIf ComboBox1.Text = ComboBox2.Text Then
            Return
        End If

        ' brtbx2 is tested before b81 in the routines below, so editor 2 wins when both flags are
        ' set.
        If frm8.brtbx2 = False AndAlso b81 = False Then
            Return
        End If

        If b81 = True AndAlso frm8.RTB1.Text = "" Then
            Return

        ElseIf frm8.brtbx2 = True AndAlso frm8.RTB2.Text = "" Then
            Return

        End If

        If frm8.ChBx1.Checked = True Then
            frm8.ChBx1.Checked = False
        End If

        ' bnsf is true only while Cmb4 takes the new text, and it is back to false before the work
        ' starts.
        If ComboBox1.Text <> frm8.Cmb4.Text Then
            frm8.bnsf = True
            frm8.Cmb4.Text = ComboBox1.Text
            frm8.bnsf = False
        End If

        frm8.Fch4add()
        frm8.Fch4ch()

        ' Replacing always runs forward, so the Back option is switched off. Through the shared
        ' handler this also empties sch4 and clears bnssf.
        CheckBox4.Checked = False

        ' In ListView1_ItemActivate, bsv2 chooses editor 2, so the list is cleared only when its
        ' hits belong to the editor about to change. Those stored positions would no longer match
        ' once text is replaced.
        If ListView1.Items.Count > 0 Then

            If b81 = True And bsv2 = False Then

                ListView1.Items.Clear()
                ListView1.GridLines = False
                bsv2 = False

            ElseIf frm8.brtbx2 = True And bsv2 = True Then

                ListView1.Items.Clear()
                ListView1.GridLines = False
                bsv2 = False

            End If

        End If

        ' bq8 stays true only while the replace routine runs.
        frm8.bq8 = True

        If frm8.TBB57.Pushed = True Then

            If CheckBox2.Checked = True Then
                If CheckBox3.Checked = True Then
                    Frtf1() '*b2, b3
                Else
                    Frtf2() '*b2
                End If
            Else
                If CheckBox3.Checked = True Then
                    Frtf3() '*b3
                Else
                    Frtf4()
                End If
            End If

            '_____________________________________________________________

        ElseIf CheckBox2.Checked = True Then
            If CheckBox3.Checked = True Then
                Fch1()
            Else
                Fch2() '*b2
            End If
        Else

            If CheckBox3.Checked = True Then
                Fch3() '*b3
            Else
                Fch4()
            End If

        End If

        ' When the routine returns, the document is marked as modified and TBB3 is enabled.
        frm8.bq8 = False
        frm8.bModif = True
        frm8.TBB3.Enabled = True

    End Sub

    ''' <summary>
    ''' Applies the same guards and the same clearing of the list as Button1. The work itself is
    ''' done by frm8.Fexch, with bq8 and bzm8 raised only for that call.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click

        If ComboBox1.Text = "" Then
            Return
        ElseIf ComboBox1.Text = ComboBox2.Text Then
            Return
        End If

        If frm8.brtbx2 = False AndAlso b81 = False Then
            Return
        End If

        If b81 = True AndAlso frm8.RTB1.Text = "" Then
            Return
        ElseIf frm8.brtbx2 = True AndAlso frm8.RTB2.Text = "" Then
            Return
        End If

        If frm8.ChBx1.Checked = True Then
            frm8.ChBx1.Checked = False
        End If

        If ComboBox1.Text <> frm8.Cmb4.Text Then
            frm8.bnsf = True
            frm8.Cmb4.Text = ComboBox1.Text
            frm8.bnsf = False
        End If

        frm8.Fch4add()
        frm8.Fch4ch()

        CheckBox4.Checked = False

        If ListView1.Items.Count > 0 Then

            If b81 = True And bsv2 = False Then

                ListView1.Items.Clear()
                ListView1.GridLines = False
                bsv2 = False

            ElseIf frm8.brtbx2 = True And bsv2 = True Then

                ListView1.Items.Clear()
                ListView1.GridLines = False
                bsv2 = False

            End If

        End If

        frm8.bq8 = True
        frm8.bzm8 = True

        frm8.Fexch()

        frm8.bq8 = False
        frm8.bzm8 = False
        frm8.bModif = True
        frm8.TBB3.Enabled = True

    End Sub

    ''' <summary>
    ''' Find All fills ListView1 with hits. Once any of CheckBox5 or RadioButton4 to RadioButton6 is
    ''' on, the FnA routines run without checking the editors. Otherwise the Fn routines search the
    ''' chosen editor, which must not be empty.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click

        '____________________________________________________________________________

        If ComboBox1.Text = "" Then
            Return
        End If
        '_________________________________________________________________________
        bf5 = CheckBox5.Checked
        ' The option states are copied into the bf flags before the search.
        bf11 = RadioButton4.Checked
        bf12 = RadioButton5.Checked
        bf13 = RadioButton6.Checked

        ' Each return after this point first restores the default cursor.
        Me.Cursor = Cursors.WaitCursor

        If bf5 = True OrElse bf11 = True OrElse bf12 = True OrElse bf13 = True Then

            If frm8.ChBx1.Checked = True Then
                frm8.ChBx1.Checked = False
            End If

            If ComboBox1.Text <> frm8.Cmb4.Text Then
                frm8.bnsf = True
                frm8.Cmb4.Text = ComboBox1.Text
                frm8.bnsf = False
            End If

            frm8.Fch4add()

            ' The list is emptied and bsv2 reset before searching, and bol0 to bol4 start false
            ' for the routine that runs next.
            ListView1.Items.Clear()
            bsv2 = False

            bol0 = False
            bol1 = False

            bol2 = False
            bol3 = False
            bol4 = False

            'Function FindAll

            If CheckBox2.Checked = True Then
                If CheckBox3.Checked = True Then
                    FnA1()
                Else
                    FnA2()
                End If
            Else
                If CheckBox3.Checked = True Then
                    FnA3()
                Else
                    FnA4()
                End If
            End If

            ' A width of -2 makes a ListView column size itself to fit. The last column takes the
            ' width that remains, less 22 pixels, so the list avoids a horizontal scroll bar.
            If nF > 0 Then

                ColumnHeader1.Width = -2
                ColumnHeader2.Width = -2
                ColumnHeader3.Width = -2
                ColumnHeader4.Width = -2

                ColumnHeader5.Width = ListView1.Width - ColumnHeader1.Width - ColumnHeader2.Width - ColumnHeader3.Width - ColumnHeader4.Width - 22

                P_nf()

                ' barh true tells ListView1_ItemActivate that the fourth cell holds the
                ' comma-separated archive key. btop flips on every search that finds something.
                barh = True
                btop = Not btop

            End If

        Else

            'Function Find All

            If frm8.brtbx2 = False AndAlso frm8.RTB1.Text = "" Then
                Me.Cursor = Cursors.Default
                Return
            End If

            ' The editor search needs text in the chosen editor. With brtbx2 false, editor 1 is
            ' checked without looking at b81.
            If frm8.brtbx2 = True AndAlso frm8.RTB2.Text = "" Then
                Me.Cursor = Cursors.Default
                Return
            End If

            If frm8.ChBx1.Checked = True Then
                frm8.ChBx1.Checked = False
            End If

            If ComboBox1.Text <> frm8.Cmb4.Text Then
                frm8.bnsf = True
                frm8.Cmb4.Text = ComboBox1.Text
                frm8.bnsf = False
            End If

            frm8.Fch4add()

            ListView1.Items.Clear()
            bsv2 = False

            bol0 = False
            bol1 = False

            bol2 = False
            bol3 = False
            bol4 = False

            If CheckBox2.Checked = True Then
                If CheckBox3.Checked = True Then
                    Fn1()
                Else
                    Fn2()
                End If
            Else
                If CheckBox3.Checked = True Then
                    Fn3()
                Else
                    Fn4()
                End If
            End If

            If nF > 0 Then

                ' Columns 1 to 3 are hidden for an editor search, leaving the hit position and its
                ' excerpt.
                ColumnHeader1.Width = 0
                ColumnHeader2.Width = 0
                ColumnHeader3.Width = 0
                ColumnHeader4.Width = -2

                ColumnHeader5.Width = ListView1.Width - ColumnHeader1.Width - ColumnHeader2.Width - ColumnHeader3.Width - ColumnHeader4.Width - 22

                P_nf()

                ' With barh false, the fourth cell is read as a single character position in the
                ' editor.
                barh = False
                btop = Not btop

            End If

        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Prepares the window to show its hit list. Every button and option loses its tab stop so that
    ''' Tab stays in the list, the list gets a tinted background with grid lines and takes focus,
    ''' and tr1 starts. nF is reset to zero at the end, so callers must read it before this call.
    ''' </summary>
    Private Sub P_nf()

        MinimizeBox = True
        MaximizeBox = True
        '_______________________________
        Button1.TabStop = False
        Button2.TabStop = False
        Button3.TabStop = False
        Button4.TabStop = False
        Button5.TabStop = False
        Button6.TabStop = False

        CheckBox1.TabStop = False
        CheckBox2.TabStop = False
        CheckBox3.TabStop = False
        CheckBox4.TabStop = False
        CheckBox5.TabStop = False
        CheckBox6.TabStop = False
        CheckBox7.TabStop = False
        CheckBox8.TabStop = False
        CheckBox9.TabStop = False
        CheckBox10.TabStop = False

        RadioButton4.TabStop = False
        RadioButton5.TabStop = False
        RadioButton6.TabStop = False

        ComboBox1.TabStop = False
        ComboBox2.TabStop = False

        RadioButton1.TabStop = False
        RadioButton2.TabStop = False
        RadioButton3.TabStop = False
        '________________________
        ListView1.BackColor = Color.GhostWhite
        ListView1.GridLines = True
        ListView1.TabStop = True
        '___________________________

        If ListView1.CanFocus Then
            ListView1.Focus()
        End If
        '_________________
        StatusBar1.SizingGrip = True
        Panel2.BringToFront()
        tr1.Enabled = True


        nF = 0

        '_________________________

    End Sub

    ''' <summary>
    ''' Goes to the Find All hit chosen in ListView1 (double-click, or Enter in the list). The
    ''' fourth cell holds the position in the editor searched, or "z22,z44,z55,pos" after a search
    ''' of the archive, where the records are selected in the three lists as the document history
    ''' does; a hit in a document's text (a row with an excerpt) is then selected in editor 1.
    ''' </summary>
    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate

        ' Activation can come with an empty selection, and then nothing happens.
        If ListView1.SelectedItems.Count = 0 Then Return
        Dim lvi As ListViewItem = ListView1.SelectedItems(0)
        Dim rtb As System.Windows.Forms.RichTextBox

        ' For an editor search, bsv2 chooses which editor the stored position refers to. The hit
        ' is selected with the length nsz and scrolled into view.
        If barh = False Then
            If bsv2 Then rtb = frm8.RTB2 Else rtb = frm8.RTB1
            rtb.Select(CInt(lvi.SubItems(3).Text), nsz)
            rtb.ScrollToCaret()
            Return
        End If

        ' The key parts are z(0), z(1), z(2) and z(3), and they are converted with CInt. A part
        ' that is not a number would throw here.
        Dim z() As String = lvi.SubItems(3).Text.Split(","c)
        ' hstdok returning false stops the navigation before any record is selected.
        If Not frm8.hstdok() Then Return

        ' Only the title column of the hit's level is filled in a title hit, and 0 stands for the
        ' levels below it in the key, so the columns tell the level.
        If lvi.SubItems(2).Text = "" AndAlso lvi.SubItems(4).Text = "" Then
            Dim k44 As Integer = -1
            If lvi.SubItems(1).Text <> "" Then k44 = CInt(z(1))
            frm8.adrsel(-1, CInt(z(0)), k44)
            Return
        End If

        ' Hits other than title hits select the record through z(2) alone.
        frm8.adrsel(CInt(z(2)))
        ' sD1 is empty while editor 1 shows the document selected in list 3.
        If lvi.SubItems(4).Text <> "" AndAlso frm8.sD1 = "" AndAlso frm8.LVE31.SelectedIndices.Count > 0 Then
            ' The text is selected only when the record shown in list 3 matches z(2). Otherwise
            ' z(3) would point into a different document.
            If DirectCast(Vhod.il33.Item(frm8.LVE31.SelectedIndices(0)), imin).znach55 = CInt(z(2)) Then
                frm8.RTB1.Select(CInt(z(3)), nsz)
                frm8.RTB1.ScrollToCaret()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the next or the previous hit in the chosen editor. While any archive option is on, a
    ''' click only clears those options and searches nothing, which returns the window to editor
    ''' searching.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click

        If CheckBox5.Checked = True OrElse RadioButton4.Checked = True OrElse RadioButton5.Checked = True OrElse RadioButton6.Checked = True Then

            CheckBox5.Checked = False
            RadioButton4.Checked = False
            RadioButton5.Checked = False
            RadioButton6.Checked = False
            Return
        End If

        If ComboBox1.Text = "" Then
            Return
        End If

        If frm8.ChBx1.Checked = True Then
            frm8.ChBx1.Checked = False
        End If

        If ComboBox1.Text <> frm8.Cmb4.Text Then
            frm8.bnsf = True
            frm8.Cmb4.Text = ComboBox1.Text
            frm8.bnsf = False
        End If

        ' CheckBox4 picks a backward search, and brtbx2 picks the editor, with editor 1 used
        ' otherwise. An empty editor makes the click do nothing.
        If CheckBox4.Checked = True Then
            If frm8.brtbx2 = True Then
                If Me.frm8.RTB2.TextLength > 0 Then

                    frm8.Fch4add()

                    frm8.Fndbak2()
                End If
            Else
                If Me.frm8.RTB1.TextLength > 0 Then

                    frm8.Fch4add()

                    frm8.Fndbak1()
                End If
            End If
        Else
            '-----------------------------------------------
            If frm8.brtbx2 = True Then
                If Me.frm8.RTB2.TextLength > 0 Then

                    frm8.Fch4add()

                    frm8.Fndfrw2()
                End If
            Else
                If Me.frm8.RTB1.TextLength > 0 Then

                    frm8.Fch4add()

                    frm8.Fndfrw1()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces whole-word, case-sensitive hits. IndexOf with a string uses culture-aware,
    ''' case-sensitive comparison. Callers guarantee that the find text is not empty and differs
    ''' from the replacement.
    ''' </summary>
    Private Sub Frtf1() '*b2, b3    

        ' The start time gives the duration in the status bar, where the first 12 characters of
        ' the TimeSpan text are kept. For example, 00:00:00.1234567 is shown as 00:00:00.123.
        Dim sa As DateTime = DateTime.Now

        nF = 0
        '__________________________________
        Dim ij As Integer
        Dim ied As Integer
        Dim Bl1 As Boolean

        Dim l5 As Integer
        Dim l6 As Integer
        Dim res As Integer
        Dim star As Integer
        '____________________
        Dim er As String = ""
        Dim et As String = ""

        ' l6 is the length of the find text and l5 the length of the replacement.
        Dim el As String = ComboBox1.Text
        l6 = el.Length
        '_______________________
        Dim y As String = ComboBox2.Text
        l5 = y.Length

        If frm8.brtbx2 = True Then

            '______________________
            Dim c6 As Integer
            '_____________________________
            Dim h As String
            Dim p0 As Integer
            Dim DocLen As Integer
            Dim sLen As Integer
            '________________________________________
            If Me.frm8.RTB2.SelectionLength > l6 Then

                ' A selection longer than the find text limits the work to that selection. h holds
                ' a copy of the selected text, and c6 turns positions in the copy into positions
                ' in the editor.
                c6 = Me.frm8.RTB2.SelectionStart
                h = Me.frm8.RTB2.SelectedText
                p0 = h.Length
                sLen = p0
                Bl1 = True

            Else

                ' Otherwise the whole text is searched, and ij keeps the caret so it can be put
                ' back afterwards.
                ij = Me.frm8.RTB2.SelectionStart
                h = Me.frm8.RTB2.Text
                '___________________________________________
                p0 = h.Length
                sLen = p0

            End If

            ' h is a snapshot that never changes, while the editor changes with each replacement.
            ' DocLen collects the length change so far, to map snapshot positions onto the live
            ' text.
            star = 0

            Do
                ' The count sLen - star covers the rest of the snapshot. Once star reaches sLen
                ' after a hit at the very end, the count is zero and IndexOf returns -1, which
                ' ends the loop.
                star = h.IndexOf(el, star, sLen - star)
                If star >= 0 Then

                    ' er and et receive the characters on each side of the hit, when such
                    ' characters exist.
                    If star > 0 Then
                        res = star - 1
                        er = h.Substring(res, 1)
                    End If

                    If p0 > (star + l6) Then
                        res = star + l6
                        et = h.Substring(res, 1)
                    End If

                    ' A letter or digit on either side means the hit is part of a longer word, and
                    ' it is skipped. For example, with find cat in "concat cat", the hit at 3
                    ' follows n and is skipped, while the hit at 7 is replaced.
                    If char.IsLetterOrDigit(CType(er, Char)) OrElse char.IsLetterOrDigit(CType(et, Char)) Then

                    Else

                        If Bl1 = True Then

                            ' Mapping example: when cat is replaced by tiger, each replacement
                            ' adds 2 to DocLen. A second hit at snapshot index 10 is therefore
                            ' selected at 12 in the editor.
                            frm8.RTB2.Select(star + c6 + DocLen, l6)
                            frm8.RTB2.SelectedText = y

                        Else

                            frm8.RTB2.Select(star + DocLen, l6)
                            frm8.RTB2.SelectedText = y

                            ' star + ied is the hit's position in the live text. A hit that spans
                            ' the caret moves the caret to the hit's start, and a hit that ends
                            ' before the caret shifts it by the length change. For example, a
                            ' caret at 20 with cat replaced by tiger at 5 moves to 22.
                            If star + ied < ij And star + ied + l6 > ij Then

                                ij = ij - (ij - (star + ied))

                            ElseIf star + ied < ij Then

                                ' Both branches add l5 - l6, so equal lengths leave ij and ied
                                ' unchanged. A hit that starts exactly at the caret does not move
                                ' it.
                                If l5 > l6 Then
                                    ij = ij + (l5 - l6)
                                    ied = ied + (l5 - l6)
                                ElseIf l5 < l6 Then
                                    ij = ij + (l5 - l6)
                                    ied = ied + (l5 - l6)
                                End If
                            End If

                        End If

                        If l5 > l6 Then
                            DocLen = DocLen + (l5 - l6)
                        ElseIf l5 < l6 Then
                            DocLen = DocLen + (l5 - l6)
                        End If
                        ' nF goes up once per replacement, and skipped hits do not count.
                        nF = nF + 1
                        star += l6 - 1

                    End If
                    ' Both neighbours are emptied so the next hit cannot reuse a character seen at
                    ' this one.
                    er = ""
                    et = ""

                Else
                    ' Only whole-text mode moves the caret back. In selection mode the editor
                    ' keeps the selection left by the last replacement.
                    If Bl1 = False Then

                        frm8.RTB2.Select(ij, 0)

                    End If
                    h = ""

                    If nF = 0 Then

                        ' With no replacement, the text reports zero found and zero replaced. The
                        ' loop only ends through this Return.
                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)
                    Else

                        StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)

                    End If

                    Return
                End If

                ' The next search starts past the end of a replaced match, or one past the start
                ' of a rejected one, so an overlapping hit is not edited a second time.
                star += 1

            Loop

            '════════════════════════════════════════════════════════════
        ElseIf b81 = True Then
            '___________________________________
            Dim c6 As Integer

            ' Repeats the steps used for editor 2, this time on editor 1. This branch is reached
            ' only when brtbx2 is false.
            Dim h As String
            Dim p0 As Integer
            Dim DocLen As Integer
            Dim sLen As Integer
            '_____________________________________
            If Me.frm8.RTB1.SelectionLength > l6 Then

                c6 = Me.frm8.RTB1.SelectionStart
                h = Me.frm8.RTB1.SelectedText
                p0 = h.Length
                sLen = p0
                Bl1 = True

            Else

                ij = Me.frm8.RTB1.SelectionStart
                h = Me.frm8.RTB1.Text
                '______________________________________________
                p0 = h.Length
                sLen = p0

            End If

            star = 0

            Do
                star = h.IndexOf(el, star, sLen - star)
                '_____________________________
                If star >= 0 Then

                    If star > 0 Then
                        res = star - 1
                        er = h.Substring(res, 1)
                    End If

                    If p0 > (star + l6) Then
                        res = star + l6
                        et = h.Substring(res, 1)
                    End If

                    ' The same whole-word rule as for editor 2 applies: a letter or digit beside
                    ' the hit rejects it.
                    If char.IsLetterOrDigit(CType(er, Char)) OrElse char.IsLetterOrDigit(CType(et, Char)) Then

                    Else

                        If Bl1 = True Then

                            frm8.RTB1.Select(star + c6 + DocLen, l6)
                            frm8.RTB1.SelectedText = y

                        Else

                            frm8.RTB1.Select(star + DocLen, l6)
                            frm8.RTB1.SelectedText = y

                            ' The caret follows the same rules as in editor 2, so that the caret
                            ' ij stays on the same text.
                            If star + ied < ij And star + ied + l6 > ij Then

                                ij = ij - (ij - (star + ied))

                            ElseIf star + ied < ij Then

                                If l5 > l6 Then
                                    ij = ij + (l5 - l6)
                                    ied = ied + (l5 - l6)
                                ElseIf l5 < l6 Then
                                    ij = ij + (l5 - l6)
                                    ied = ied + (l5 - l6)
                                End If
                            End If

                        End If

                        If l5 > l6 Then
                            DocLen = DocLen + (l5 - l6)
                        ElseIf l5 < l6 Then
                            DocLen = DocLen + (l5 - l6)
                        End If
                        nF = nF + 1
                        star += l6 - 1

                    End If
                    er = ""
                    et = ""

                Else
                    If Bl1 = False Then

                        frm8.RTB1.Select(ij, 0)

                    End If
                    h = ""

                    If nF = 0 Then

                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)
                    Else

                        StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)

                    End If

                    Return
                End If

                star += 1

            Loop

        End If

    End Sub

    ''' <summary>
    ''' Does the same replace-all as Frtf1, but without the whole-word test, so every case-sensitive
    ''' hit is replaced. Note that the variables differ here: l5 is the find length and res the
    ''' replacement length.
    ''' </summary>
    Private Sub Frtf2() '*b2

        Dim sa As DateTime = DateTime.Now

        nF = 0

        '__________________________________________________
        Dim ij As Integer
        Dim ied As Integer
        Dim Bl1 As Boolean
        '_____________________
        Dim l5 As Integer
        Dim res As Integer
        Dim star As Integer

        Dim el As String = ComboBox1.Text
        l5 = el.Length

        Dim y As String = ComboBox2.Text
        res = y.Length

        If frm8.brtbx2 = True Then
            '______________________
            Dim c6 As Integer
            Dim DocLen As Integer
            '___________________________________
            Dim h As String
            Dim p0 As Integer
            Dim sLen As Integer
            '______________________________________
            If Me.frm8.RTB2.SelectionLength > l5 Then

                c6 = Me.frm8.RTB2.SelectionStart
                h = Me.frm8.RTB2.SelectedText
                p0 = h.Length
                sLen = p0
                Bl1 = True

            Else

                ij = Me.frm8.RTB2.SelectionStart
                h = Me.frm8.RTB2.Text
                p0 = h.Length
                sLen = p0

            End If
            '_______________________
            star = 0

            Do
                ' Each hit is replaced, so there is no rejection path and no neighbour check.
                star = h.IndexOf(el, star, sLen - star)
                '______________________________
                If star >= 0 Then

                    ' The selection mode and the DocLen mapping work as in Frtf1, using res - l5
                    ' as the change per replacement.
                    If Bl1 = True Then

                        frm8.RTB2.Select(star + c6 + DocLen, l5)
                        frm8.RTB2.SelectedText = y

                    Else

                        frm8.RTB2.Select(star + DocLen, l5)
                        frm8.RTB2.SelectedText = y

                        ' The caret is adjusted as in Frtf1. A hit that spans the caret pulls it
                        ' back to the hit's start.
                        If star + ied < ij And star + ied + l5 > ij Then

                            ij = ij - (ij - (star + ied))

                        ElseIf star + ied < ij Then

                            If res > l5 Then
                                ij = ij + (res - l5)
                                ied = ied + (res - l5)
                            ElseIf res < l5 Then
                                ij = ij + (res - l5)
                                ied = ied + (res - l5)
                            End If

                        End If

                    End If

                    If res > l5 Then
                        DocLen = DocLen + (res - l5)
                    ElseIf res < l5 Then
                        DocLen = DocLen + (res - l5)
                    End If

                    nF = nF + 1

                Else

                    ' When no further hit is found, the caret is restored in whole-text mode, the
                    ' status bar is written, and the routine returns.
                    If Bl1 = False Then

                        frm8.RTB2.Select(ij, 0)

                    End If

                    h = ""

                    If nF = 0 Then

                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)
                    Else

                        StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)

                    End If

                    Return
                End If
                '_______________________
                star += l5

            Loop
            '════════════════════════════════════════════════════════════
        ElseIf b81 = True Then
            '________________________________________________
            Dim c6 As Integer
            Dim DocLen As Integer
            '____________________________________________
            Dim h As String
            Dim p0 As Integer
            Dim sLen As Integer
            '______________________________________________
            If Me.frm8.RTB1.SelectionLength > l5 Then

                c6 = Me.frm8.RTB1.SelectionStart
                h = Me.frm8.RTB1.SelectedText
                p0 = h.Length
                sLen = p0
                Bl1 = True

            Else

                ij = Me.frm8.RTB1.SelectionStart
                h = Me.frm8.RTB1.Text
                '_____________________________________________
                p0 = h.Length
                sLen = p0

            End If
            '_____________________________
            star = 0

            Do
                '________________________
                star = h.IndexOf(el, star, sLen - star)
                '_____________________________
                If star >= 0 Then

                    ' Editor 1 receives the same mapping as editor 2: star + c6 + DocLen in
                    ' selection mode, and star + DocLen otherwise.
                    If Bl1 = True Then

                        frm8.RTB1.Select(star + c6 + DocLen, l5)
                        frm8.RTB1.SelectedText = y

                    Else

                        frm8.RTB1.Select(star + DocLen, l5)
                        frm8.RTB1.SelectedText = y

                        If star + ied < ij And star + ied + l5 > ij Then

                            ij = ij - (ij - (star + ied))

                        ElseIf star + ied < ij Then

                            If res > l5 Then
                                ij = ij + (res - l5)
                                ied = ied + (res - l5)
                            ElseIf res < l5 Then
                                ij = ij + (res - l5)
                                ied = ied + (res - l5)
                            End If

                        End If

                    End If

                    If res > l5 Then
                        DocLen = DocLen + (res - l5)
                    ElseIf res < l5 Then
                        DocLen = DocLen + (res - l5)
                    End If

                    nF = nF + 1

                Else

                    If Bl1 = False Then

                        frm8.RTB1.Select(ij, 0)

                    End If

                    h = ""

                    If nF = 0 Then

                        StatusBarPanel1.Text = " It Found - " & nF & "  It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)
                    Else

                        StatusBarPanel1.Text = " It Replaced - " & nF & "   " & Mid((DateTime.Now - sa).ToString, 1, 12)

                    End If

                    Return
                End If

                ' The search resumes after the whole hit, so hits never overlap. For example, aa
                ' in "aaaa" is found at 0 and 2, giving two replacements.
                star += l5

            Loop

        End If

    End Sub

End Class
