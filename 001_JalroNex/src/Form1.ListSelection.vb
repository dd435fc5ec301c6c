' Drives a three-level list browser on the form: LVE1 shows il1, LVE2 shows the il2 entries whose
' znach22 matches the LVE1 pick (copied into il22), and LVE31 shows the il3 entries whose znach44
' matches the LVE2 pick (copied into il33), so each filtered list's positions line up with its
' view's indices. Selecting a row clears and refills the level below and selects its first row,
' which raises SelectedIndexChanged on that view; at the bottom, the LVE31 handler records the
' three selected indices, loads RTB1 and re-lays out the columns. col and butt_lv size the columns
' and the header buttons to the space left by any vertical scrollbar. qo1–qo3 set o22/o44/o55
' either from the current selection or as the lowest value not yet used, f_sl writes the editor's
' content back into sl, and proc11 refills the top list and restores a remembered row. Flags such
' as bsel, bq55, and bS12 together with TBB81.Enabled stop the handlers from reacting while they
' are set.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports JalroNex.Vhod
Imports JalroNex.Vhod.Module1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Fits the column widths of all three lists to their panels, leaving room for a vertical
    ''' scrollbar whenever the rows would not fit, then refreshes the header buttons through
    ''' butt_lv.
    ''' </summary>
    Private Sub col()
        Dim nHt1, nHt2, nHt3, nCtItms, nCst As Integer
        Dim i As Integer

        SuspendLayout()
        If LVE1.Items.Count > 0 Then
            nHt1 = LVE1.Items(0).Bounds.Height
            nCtItms = LVE1.Items.Count
            nHt1 = nHt1 * nCtItms + 6
            ' The rows need one row height times the item count plus 6 px; if that exceeds the
            ' control, a scrollbar appears and 18 px are taken off. Example: 20 rows of 17 px need
            ' 346 px, so a 300 px list gets Pn19.Width - 22.
            If ((LVE1.Height) < nHt1) Then
                ClHd1.Width = Pn19.Width - 4 - 18
            Else
                ClHd1.Width = Pn19.Width - 4
            End If
        Else
            ClHd1.Width = Pn19.Width - 4
        End If
        If LVE2.Items.Count > 0 Then
            nHt2 = LVE2.Items(0).Bounds.Height
            nCst = LVE2.Items.Count
            nHt2 = nHt2 * nCst + 6
            If ((LVE2.Height) < nHt2) Then
                ' LVE2's column fills whatever Pn17 has left after Pn19, less 7 px, with the same
                ' 18 px scrollbar allowance.
                ClHd2.Width = (Pn17.Width - Pn19.Width - 3 - 4) - 18
            Else
                ClHd2.Width = (Pn17.Width - Pn19.Width - 3 - 4)

            End If
        Else
            ClHd2.Width = (Pn17.Width - Pn19.Width - 3 - 4)
        End If

        lc = LVE31.Columns.Count
        If lc > 1 Then
            ' nHt3 is reused here as the usable width of LVE31, not a height.
            nHt3 = LVE31.Width - 4 - 2
            If LVE31.Items.Count > 0 Then

                nHt1 = LVE31.Items(0).Bounds.Height
                nCtItms = LVE31.Items.Count

                ' One row height is taken off LVE31's height first to make room for its visible
                ' column header, and the row total gets 9 px of slack instead of 6.
                If (LVE31.Height - nHt1) < (nHt1 * nCtItms + 9) Then
                    ' bshir_kol records whether the scrollbar allowance was applied to the
                    ' multi-column layout.
                    bshir_kol = True
                    ' ch2 holds each column's share as a percentage of the usable width. Example:
                    ' width 500, ch2(0)=40, scrollbar shown gives CInt(484*40/100) = 194.
                    ClHd3.Width = CInt((nHt3 - 16) * ch2(0) / 100)
                    ' ch is offset by one from ch2: ch(i-1) is the column whose share is ch2(i),
                    ' because ClHd3 takes ch2(0).
                    For i = 1 To lc - 1
                        ch(i - 1).Width = CInt((nHt3 - 16) * ch2(i) / 100)
                    Next
                Else
                    bshir_kol = False
                    ClHd3.Width = CInt((nHt3) * ch2(0) / 100)
                    For i = 1 To lc - 1
                        ch(i - 1).Width = CInt((nHt3) * ch2(i) / 100)
                    Next
                End If
            Else
                bshir_kol = False
                ClHd3.Width = CInt((nHt3) * ch2(0) / 100)
                For i = 1 To lc - 1
                    ch(i - 1).Width = CInt((nHt3) * ch2(i) / 100)
                Next
            End If
        End If
        ' A single-column LVE31 is sized by the same rule as LVE1, against its own width.
        If lc = 1 Then
            If LVE31.Items.Count > 0 Then
                nHt1 = LVE31.Items(0).Bounds.Height

                nCtItms = LVE31.Items.Count
                nHt1 = nHt1 * nCtItms + 6

                If ((LVE31.Height) < nHt1) Then
                    ClHd3.Width = LVE31.Width - 4 - 18
                Else
                    ClHd3.Width = LVE31.Width - 4
                End If
            Else
                ClHd3.Width = LVE31.Width - 4
            End If

        End If

        butt_lv()

        LVE31.Refresh()
        ResumeLayout()


    End Sub


    ''' <summary>
    ''' Makes Btn1–Btn3 act as header captions. Each copies its column's text and gets the font of
    ''' LVE1 and a height of one row plus 4 px. For LVE31, either its real clickable header or Btn3
    ''' is shown, depending on its column count.
    ''' </summary>
    Private Sub butt_lv()
        Dim nHt1 As Integer
        Dim sPad As String = ""

        ' The number chosen in Cmb1 picks how many leading spaces go before each caption, with
        ' fewer spaces for larger numbers. A value not listed here, or no selection (CInt of
        ' Nothing is 0), leaves the captions unpadded.
        Select Case CInt(Cmb1.SelectedItem)
            Case 6
                sPad = "          "
            Case 8
                sPad = "        "
            Case 9
                sPad = "       "
            Case 10
                sPad = "      "
            Case 11
                sPad = "     "
            Case 12
                sPad = "     "
            Case 14
                sPad = "    "
            Case 16
                sPad = "    "
            Case 18
                sPad = "   "
            Case 20
                sPad = "  "
            Case 22
                sPad = "  "
            Case 24
                sPad = "  "
        End Select
        Btn1.Text = sPad + ClHd1.Text
        Btn2.Text = sPad + ClHd2.Text
        Btn3.Text = sPad + ClHd3.Text

        ' The row height can only be read from an existing item, so an empty LVE1 gets a blank
        ' item just for the measurement, and that item is removed at once.
        If LVE1.Items.Count > 0 Then
            nHt1 = LVE1.Items(0).Bounds.Height + 3
        Else
            LVE1.Items.Add("")
            nHt1 = LVE1.Items(0).Bounds.Height + 3
            LVE1.Items.RemoveAt(LVE1.Items.Count - 1)
        End If

        ' Padding the panels by one row height leaves room at their tops for the buttons.
        Pn19.DockPadding.Top = nHt1
        Pn20.DockPadding.Top = nHt1

        Btn1.Font = LVE1.Font
        Btn1.Height = nHt1 + 1
        Btn1.Width = LVE1.Width + 1

        Btn2.Font = LVE1.Font
        Btn2.Height = nHt1 + 1
        Btn2.Width = Pn17.Width - Pn19.Width - 2
        lc = LVE31.Columns.Count
        ' With more than one column, LVE31 shows its own header, so the padding above it is
        ' dropped and Btn3 is hidden. With a single column, the header is turned off and Btn3
        ' takes its place.
        If lc > 1 Then
            If Pn24.Visible Then
                Pn25.DockPadding.Top = 0
                LVE31.HeaderStyle = ColumnHeaderStyle.Clickable
            Else
                Pn22.DockPadding.Top = 0
                LVE31.HeaderStyle = ColumnHeaderStyle.Clickable
            End If
            Btn3.Visible = False
        Else
            If Pn24.Visible Then
                Pn25.DockPadding.Top = nHt1
                LVE31.HeaderStyle = ColumnHeaderStyle.None
            Else
                Pn22.DockPadding.Top = nHt1
                LVE31.HeaderStyle = ColumnHeaderStyle.None
            End If
            Btn3.Font = LVE1.Font
            Btn3.Height = nHt1 + 1
            Btn3.Width = LVE31.Width + 1
            Btn3.Visible = True
        End If

    End Sub

#Region " Sub qo1() "

    ' выборка по квартал
    Private Sub qo1()
        ' Sets o22, o44 and o55 each to the lowest non-negative number not yet used as znach22 in
        ' il1, znach44 in il2 and znach55 in il3.
        Dim i1 As imin, i2 As imin, i3 As imin
        Dim i, c As Integer
        Dim lb As New System.Windows.Forms.ListBox
        Dim ii As Integer
        If il1.Count >= 0 Then
            ii = 0
            lb.Items.Clear()
            If il1.Count > 0 Then
                c = il1.Count - 1
                For i = 0 To c

                    i1 = il1.Item(i)
                    lb.Items.Add(i1.znach22)

                Next

                ii = 0
                ' Counts up from 0 until a value is missing from the collected values. Example:
                ' values 0, 1 and 3 give 2; values 0, 1 and 2 give 3. The loop runs at most count
                ' times, so the result never exceeds the list's count.
                For i = 0 To c
                    If lb.Items.Contains(ii) = False Then
                        Exit For
                    Else
                        ii = ii + 1
                    End If
                Next
            End If
            ' An empty il1 leaves ii at 0, so o22 becomes 0.
            o22 = ii
        End If
        If il2.Count >= 0 Then
            ii = 0
            lb.Items.Clear()
            If il2.Count > 0 Then
                c = il2.Count - 1
                For i = 0 To c

                    i2 = il2.Item(i)
                    lb.Items.Add(i2.znach44)

                Next
                ii = 0
                For i = 0 To c
                    If lb.Items.Contains(ii) = False Then
                        Exit For
                    Else
                        ii = ii + 1
                    End If
                Next
            End If
            o44 = ii
        End If

        If il3.Count >= 0 Then
            ii = 0
            lb.Items.Clear()
            If il3.Count > 0 Then
                c = il3.Count - 1
                For i = 0 To c

                    i3 = il3.Item(i)
                    lb.Items.Add(i3.znach55)

                Next
                ii = 0
                For i = 0 To c
                    If lb.Items.Contains(ii) = False Then
                        Exit For
                    Else
                        ii = ii + 1
                    End If
                Next
            End If
            o55 = ii
        End If


    End Sub

#End Region


#Region " Sub qo2 "

    ' выборка по подразделу
    Private Sub qo2()
        ' Like qo1, except that o22 is taken from the row selected in LVE1; o22 is left unchanged
        ' when nothing is selected or il1 is empty.
        Dim i1 As imin, i2 As imin, i3 As imin
        Dim i, c As Integer
        Dim lb As New System.Windows.Forms.ListBox
        Dim ii As Integer
        Dim st As String
        If il1.Count > 0 Then
            If LVE1.SelectedIndices.Count > 0 Then
                ii = LVE1.SelectedIndices(0)
                i1 = il1.Item(ii)
                o22 = i1.znach22
            End If
        End If
        If il2.Count >= 0 Then
            ii = 0
            lb.Items.Clear()
            If il2.Count > 0 Then
                c = il2.Count - 1
                For i = 0 To c

                    i2 = il2.Item(i)
                    lb.Items.Add(i2.znach44)

                Next
                ii = 0
                For i = 0 To c
                    If lb.Items.Contains(ii) = False Then
                        Exit For
                    Else
                        ii = ii + 1
                    End If
                Next
            End If
            o44 = ii
        End If

        If il3.Count >= 0 Then
            ii = 0
            lb.Items.Clear()
            If il3.Count > 0 Then
                c = il3.Count - 1
                For i = 0 To c

                    i3 = il3.Item(i)
                    lb.Items.Add(i3.znach55)

                Next
                ii = lb.Items.Count
                ii = lb.Items.IndexOf(1)
                st = lb.Items(0).ToString
                ii = 0
                For i = 0 To c
                    If lb.Items.Contains(ii) = False Then
                        Exit For
                    Else
                        ii = ii + 1
                    End If
                Next
            End If
            o55 = ii
        End If

    End Sub

#End Region

#Region " Sub qo3 "


    'выбор из списка
    Private Sub qo3()
        ' Takes o22 from the LVE1 selection and o44 from the LVE2 selection, and sets only o55 to
        ' the lowest unused znach55. Either of the first two is left as it was when its list has
        ' no selection.
        Dim i, c As Integer
        Dim lb As New System.Windows.Forms.ListBox
        Dim ii As Integer
        Dim i1 As imin, i2 As imin, i3 As imin
        '///////// o22 ///////////////////
        If il1.Count > 0 Then
            If LVE1.SelectedIndices.Count > 0 Then
                ii = LVE1.SelectedIndices(0)
                i1 = il1.Item(ii)
                o22 = i1.znach22
            End If
        End If
        '///////// o44 ///////////////////
        If il22.Count > 0 Then
            If LVE2.SelectedIndices.Count > 0 Then
                ii = LVE2.SelectedIndices(0)
                ' il22 is indexed by LVE2 positions, because both are filled together in
                ' LVE1_SelectedIndexChanged.
                i2 = il22.Item(ii)
                o44 = i2.znach44
            End If
        End If
        If il3.Count >= 0 Then
            ii = 0
            lb.Items.Clear()
            If il3.Count > 0 Then
                c = il3.Count - 1
                For i = 0 To c

                    i3 = il3.Item(i)
                    lb.Items.Add(i3.znach55)

                Next
                ii = 0
                For i = 0 To c
                    If lb.Items.Contains(ii) = False Then
                        Exit For
                    Else
                        ii = ii + 1
                    End If
                Next
            End If
            o55 = ii
        End If


    End Sub
#End Region

#Region " Sub qo22"

    Private Sub qo22()

    End Sub

#End Region

#Region " Sub sel"

    Private Sub sel()

    End Sub

#End Region

#Region " LVE1_SelectedIndexChanged(...)"

    ''' <summary>
    ''' Refills LVE2 and il22 with the il2 entries that belong to the LVE1 row just chosen, then
    ''' starts the next level by selecting LVE2's first row.
    ''' </summary>
    Private Sub LVE1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' Only a single selected row is handled. The handler also does nothing while bsel or bq55
        ' is set, or while bS12 is set and TBB81 is enabled.
        If LVE1.SelectedItems.Count <> 1 Then Exit Sub

        If LVE1.Items.Count = 0 Then Exit Sub
        If LVE1.SelectedItems.Count = 0 Then Exit Sub
        If il2.Count = 0 Then Exit Sub

        If bsel = True Then Exit Sub
        If bq55 Then Exit Sub
        ' sr1 keeps the chosen index even when the bS12/TBB81 check below stops the refill.
        sr1 = LVE1.SelectedIndices(0)
        If bS12 Then
            If TBB81.Enabled Then
                Exit Sub
            End If
        End If
        ' LVE31 is emptied too, so that no third-level rows from the previous branch remain
        ' visible before LVE2 picks its first row.
        LVE2.BeginUpdate()
        LVE2.Items.Clear()
        il22.Clear()
        LVE31.Items.Clear()

        Dim i1 As imin, i2 As imin
        Dim i, cl2, cl3, ip1, kl3 As Integer
        cl2 = il2.Count - 1
        cl3 = il3.Count - 1
        ip1 = LVE1.SelectedIndices(0)
        i1 = il1.Item(ip1)
        kl3 = i1.znach22
        For i = 0 To cl2
            i2 = il2.Item(i)
            If i2.znach22 = kl3 Then
                ' The copy in il22 has its fourth value set to 0; only name22, the two keys and
                ' the dates are carried over.
                il22.Add(New imin(i2.name22, i2.znach22, i2.znach44, 0, i2.dat1, i2.dat2))
                LVE2.Items.Add(i2.name22)
            End If
        Next
        SBPn1.Text = ""
        ' The status bar shows the position counted from 1.
        SBPn1.Text = ip1 + 1
        If LVE1.SelectedIndices(0) > 0 Then
            LVE1.EnsureVisible(LVE1.SelectedIndices(0))
        End If

        If LVE2.Items.Count > 0 Then
            If bqadr = False Then
                ' Selecting LVE2's first row raises LVE2's SelectedIndexChanged, which carries the
                ' cascade down; bqadr suppresses this automatic pick.
                LVE2.Items(0).Selected = True
            End If
        ElseIf LVE2.Items.Count = 0 Then
            ' With no rows below, the remembered LVE2 and LVE31 indices are reset to -1, and RTB1
            ' is cleared while bq8 is True. bq8 is read in the LVE31 handler to decide whether
            ' bMod1 is reset.
            nLt2 = -1
            nL31 = -1
            bq8 = True
            RTB1.Text = ""
            bq8 = False
            additm()
        End If
        LVE2.EndUpdate()


    End Sub

#End Region

#Region " LVE2_SelectedIndexChanged(...)"

    ''' <summary>
    ''' Fills LVE31 and il33 with the il3 entries whose znach44 matches the selected LVE2 row,
    ''' selects LVE31's first row and calls additm. The guards match those of the LVE1 handler, and
    ''' il3 must also be non-empty.
    ''' </summary>
    Private Sub LVE2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If LVE2.SelectedItems.Count <> 1 Then Exit Sub
        If LVE1.Items.Count = 0 Then Exit Sub
        If LVE1.SelectedItems.Count = 0 Then Exit Sub
        If LVE2.Items.Count = 0 Then Exit Sub
        If LVE2.SelectedItems.Count = 0 Then Exit Sub
        If il3.Count = 0 Then Exit Sub
        If bsel = True Then Exit Sub
        If bq55 Then Exit Sub
        sr2 = LVE2.SelectedIndices(0)

        If bS12 Then
            If TBB81.Enabled Then
                Exit Sub
            End If
        End If
        Dim ip2 As Integer
        ip2 = LVE2.SelectedIndices(0)
        Dim i2 As imin, i3 As imin
        Dim i, cl3, cpod As Integer
        i2 = il22.Item(LVE2.SelectedIndices(0))

        ' lc is the column count stored by col or butt_lv. When it is above 1, each name22 is
        ' split into columns; otherwise name22 is shown whole.
        If lc > 1 Then

            lc = LVE31.Columns.Count
            Dim str22 As String
            Dim sm3(lc - 1) As String
            Dim iix2 As Integer
            Dim m1 As System.Windows.Forms.ListViewItem

            LVE31.BeginUpdate()
            LVE31.Items.Clear()
            il33.Clear()
            cl3 = il3.Count - 1

            i2 = il22.Item(ip2)

            cpod = i2.znach44
            For i = 0 To cl3

                i3 = il3.Item(i)

                If i3.znach44 = cpod Then
                    il33.Add(New imin(i3.name22, i3.znach22, i3.znach44, i3.znach55, i3.dat1, i3.dat2))

                    str22 = i3.name22
                    Try
                        Dim iii As String = str22
                        ' Cells are separated by ChrW(127). Example: "A" & ChrW(127) & "B" with
                        ' three columns gives the item "A" and the sub-item "B". The missing third
                        ' cell throws inside the Try and is skipped, so that row has fewer cells
                        ' than the columns.
                        sm3 = iii.Split(ChrW(127))
                    Catch ex As Exception

                    End Try

                    m1 = New System.Windows.Forms.ListViewItem(sm3(0))
                    For iix2 = 1 To lc - 1
                        Try

                            m1.SubItems.Add(sm3(iix2))
                        Catch ex As Exception

                        End Try
                    Next

                    LVE31.Items.Add(m1)

                End If


            Next
            SBPn2.Text = ""
            SBPn2.Text = ip2 + 1
            If LVE2.SelectedIndices(0) > 0 Then
                LVE2.EnsureVisible(ip2)
            End If
            ' As in the LVE1 handler, the first row is selected unless bqadr is set; an empty
            ' result resets nL31 and clears RTB1 under bq8.
            If LVE31.Items.Count > 0 Then
                If bqadr = False Then
                    LVE31.Items(0).Selected = True
                End If
            ElseIf LVE31.Items.Count = 0 Then
                nL31 = -1
                bq8 = True
                RTB1.Text = ""
                bq8 = False
            End If
            ' additm is called whether or not any rows were found.
            additm()
            LVE31.EndUpdate()
        Else
            LVE31.BeginUpdate()
            LVE31.Items.Clear()
            il33.Clear()
            cl3 = il3.Count - 1

            i2 = il22.Item(ip2)

            cpod = i2.znach44

            For i = 0 To cl3

                i3 = il3.Item(i)
                If i3.znach44 = cpod Then
                    il33.Add(New imin(i3.name22, i3.znach22, i3.znach44, i3.znach55, i3.dat1, i3.dat2))
                    LVE31.Items.Add(i3.name22)
                End If


            Next
            SBPn2.Text = ""
            SBPn2.Text = ip2 + 1
            If LVE2.SelectedIndices(0) > 0 Then
                LVE2.EnsureVisible(ip2)
            End If
            If LVE31.Items.Count > 0 Then
                If bqadr = False Then
                    LVE31.Items(0).Selected = True
                End If
            ElseIf LVE31.Items.Count = 0 Then
                nL31 = -1
                bq8 = True
                RTB1.Text = ""
                bq8 = False
            End If
            additm()
            LVE31.EndUpdate()
        End If

    End Sub

#End Region

#Region "  LVE31_SelectedIndexChanged"

    ''' <summary>
    ''' Runs when a single third-level row is chosen. It records nLs1, nLt2 and nL31 as the current
    ''' position on all three levels, calls hstor1 unless bhst1 is set, calls proc55, and then
    ''' resets the editor's and toolbar's state.
    ''' </summary>
    Private Sub LVE31_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If LVE31.SelectedItems.Count <> 1 Then Exit Sub
        If LVE1.Items.Count = 0 Then Exit Sub
        If LVE1.SelectedItems.Count = 0 Then Exit Sub
        If LVE2.Items.Count = 0 Then Exit Sub
        If LVE2.SelectedItems.Count = 0 Then Exit Sub
        If LVE31.Items.Count = 0 Then Exit Sub
        If LVE31.SelectedItems.Count = 0 Then Exit Sub
        ' Nothing happens while sl is empty, or while any of baed, bsel, bq55, bEd2 or bEd3 is
        ' set, or while bS12 is set and TBB81 is enabled.
        If sl.Count = 0 Then Exit Sub
        If baed = True Then Exit Sub

        If bsel = True Then Exit Sub
        If bq55 Then Exit Sub
        If bEd2 Then Exit Sub
        If bEd3 Then Exit Sub
        sr3 = LVE31.SelectedIndices(0)
        If bS12 Then
            If TBB81.Enabled Then
                Exit Sub
            End If
        End If
        If LVE31.SelectedIndices(0) > 0 Then
            LVE31.EnsureVisible(LVE31.SelectedIndices(0))
        End If
        Me.Cursor = Cursors.WaitCursor
        nLs1 = LVE1.SelectedIndices(0)
        nLt2 = LVE2.SelectedIndices(0)
        nL31 = LVE31.SelectedIndices(0)
        sD1 = ""
        If bhst1 = False Then
            hstor1()
        End If
        SBPn3.Text = ""
        SBPn3.Text = nL31 + 1
        ' bMod1 is reset only when the selection did not come from the empty-list clearing path,
        ' which sets bq8.
        If bq8 = False Then
            bMod1 = False
        End If
        proc55()
        ' Modified is cleared after proc55, so the text placed in RTB1 during this selection does
        ' not count as a change.
        RTB1.Modified = False
        TBB78.Enabled = False
        TBB81.Enabled = False
        btbb78 = False
        algmnt1(RTB1)
        ' The columns are re-laid out after loading, since the row count decides the scrollbar
        ' allowance.
        col()
        TBB13.Enabled = False
        TBB14.Enabled = False
        ' A visible fm8 has its list emptied, unless fm8's bsv2 or barh is set.
        If fm8 IsNot Nothing Then
            If fm8.Visible AndAlso fm8.ListView1.Items.Count > 0 AndAlso fm8.bsv2 = False AndAlso fm8.barh = False Then
                fm8.ListView1.Items.Clear()
                fm8.ListView1.GridLines = False
            End If
        End If
        If pntt IsNot Nothing Then pntt.Hide()

        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region " Sub f_sl()"

    ''' <summary>
    ''' Stores RTB1's content in sl under the znach55 key of the selected LVE31 row (looked up
    ''' through il33). The content is stored as RTF when TBB57 is pushed, and as plain text
    ''' otherwise.
    ''' </summary>
    Private Sub f_sl()

        Dim cs As Clsl
        Dim i, c, maxkl55 As Integer
        Dim is2 As imin

        If LVE1.Items.Count = 0 Then Exit Sub
        If LVE1.SelectedItems.Count = 0 Then Exit Sub
        If LVE2.Items.Count = 0 Then Exit Sub
        If LVE2.SelectedItems.Count = 0 Then Exit Sub
        If LVE31.Items.Count = 0 Then Exit Sub
        If LVE31.SelectedItems.Count = 0 Then Exit Sub

        If sl.Count > 0 Then            '  основной список
            is2 = il33.Item(LVE31.SelectedIndices(0))

            maxkl55 = is2.znach55
            c = sl.Count
            Try
                Me.Cursor = Cursors.WaitCursor
                For i = 0 To c - 1
                    cs = sl.Item(i)
                    ' Only the first entry with a matching key is replaced; if none matches, sl is
                    ' left unchanged.
                    If cs.kl55 = maxkl55 Then
                        If TBB57.Pushed Then
                            ' The new entry is appended before the old one is removed at index i.
                            ' The replaced entry therefore moves to the end of sl, and the loop
                            ' must stop at once because the list has changed under it.
                            sl.Add(New Clsl(maxkl55, RTB1.Rtf))
                        Else
                            sl.Add(New Clsl(maxkl55, RTB1.Text))
                        End If
                        sl.RemoveAt(i)
                        Exit For
                    End If

                Next
                Me.Cursor = Cursors.Default
            Catch
            End Try

        End If

    End Sub

#End Region

#Region " Sub proc11"

    ''' <summary>
    ''' Rebuilds LVE1 from il1 and selects the row whose name22 equals st7 and whose znach22 equals
    ''' ii72, then clears both so the remembered row is used only once.
    ''' </summary>
    Private Sub proc11()
        Dim il As imin = Nothing
        Dim i, ii As Integer
        If il1.Count > 0 Then
            LVE1.BeginUpdate()
            LVE1.Items.Clear()
            For i = 0 To il1.Count - 1

                il = il1.Item(i)
                LVE1.Items.Add(il.name22)
                ' If several rows match, the last one is selected; ii starts at 0, so the first
                ' row is selected when none matches.
                If il.name22 = st7 AndAlso il.znach22 = ii72 Then
                    ii = i
                End If
            Next
            st7 = ""
            ii72 = 0
            If LVE1.Items.Count > 0 Then

                If ii >= 0 Then
                    ' Selecting the row raises LVE1's SelectedIndexChanged, so the levels below
                    ' can be refilled from it.
                    LVE1.Items.Item(ii).Selected = True
                Else
                    LVE1.Items.Item(0).Selected = True
                End If

            End If
            LVE1.EndUpdate()
        End If

    End Sub

#End Region


End Class
