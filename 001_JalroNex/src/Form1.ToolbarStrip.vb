' Lays out the visible panels inside Pn2 as a toolbar strip on a row grid: each row is 24 pixels
' tall and rows start 26 pixels apart, at Tops 0, 26, up to 156. spispan places the panel that
' contains panS against the panels on or below its row. Those followers flow left to right and
' wrap at the form's client width, and Pn2.Height is set to the bottom of the lowest row used.
' och_pust reads the same grid, closes rows that hold no visible panel by moving lower panels up
' one row step, and shrinks Pn2 to match.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region
    ''' <summary>
    ''' Builds one list per row of the visible panels whose bottom edge lies below the moved panel's
    ''' top, orders each list by Left, and joins them top row first into panel01. It then
    ''' repositions the moved panel and these followers so they pack left to right from its row. The
    ''' ListBoxes are never shown and serve only as ordered lists: each panel0x holds panels and the
    ''' matching panel1x holds their Left values at the same indexes.
    ''' </summary>
    Private Sub spispan()
        Dim i As Integer, der2 As Boolean, panel01 As ListBox, panel02 As ListBox, panel03 As ListBox, panel04 As ListBox, panel05 As ListBox, panel06 As ListBox, panel07 As ListBox, panel08 As ListBox, panel12 As ListBox, panel13 As ListBox, panel14 As ListBox, panel15 As ListBox, panel16 As ListBox, panel17 As ListBox, panel18 As ListBox
        ' Wrapping is measured against the form's client width, not Pn2's width, so a panel fits
        ' on a row only while its right edge stays within the form's client area.
        Dim tmp_w As Integer = Me.ClientSize.Width
        panel01 = New ListBox
        panel02 = New ListBox
        panel03 = New ListBox
        panel04 = New ListBox
        panel05 = New ListBox
        panel06 = New ListBox
        panel07 = New ListBox
        panel08 = New ListBox
        panel12 = New ListBox
        panel13 = New ListBox
        panel14 = New ListBox
        panel15 = New ListBox
        panel16 = New ListBox
        panel17 = New ListBox
        panel18 = New ListBox
        ' Every control in Pn2 is cast to Panel here; a control of any other type would throw an
        ' InvalidCastException.
        For Each p As Panel In Pn2.Controls
            ' The moved panel is excluded by Name, so any other panel with the same Name is
            ' skipped as well.
            If p.Visible = True AndAlso p.Name <> panS.Parent.Name Then
                ' Panels whose bottom edge (Top + 24) is at or above the moved panel's top lie
                ' wholly above it and keep their place. Example: with the moved panel at Top 26, a
                ' panel at Top 0 has its bottom at 24 and is skipped.
                If p.Top + 24 <= panS.Parent.Top Then
                Else
                    ' The distance d = bottom minus the moved panel's top picks a bucket 26 pixels
                    ' wide, matching the row pitch: d of 1 to 26 is the moved panel's own row, 27
                    ' to 52 the next, and so on. Example: with the moved panel at Top 26, a panel
                    ' at Top 52 gives d = 50 and goes to the second bucket.
                    If (p.Top + 24) - panS.Parent.Top > 0 And (p.Top + 24) - panS.Parent.Top <= 26 Then
                        ' Panels that lie wholly left of the moved panel are left alone, but only
                        ' in this first bucket; on lower rows every panel is gathered whatever its
                        ' Left.
                        If p.Left + p.Width <= panS.Parent.Left Then
                        Else
                            ' An empty bucket takes the panel directly, with no comparison needed.
                            If panel12.Items.Count = 0 Then
                                panel02.Items.Add(p)
                                panel12.Items.Add(p.Left)
                            Else
                                If panel12.Items.Count > 0 Then
                                    ' Insertion sort on Left: the panel goes before the first
                                    ' entry whose Left is strictly greater, so panels with equal
                                    ' Left keep their order from Pn2.Controls. panel12 mirrors
                                    ' panel02 index for index and is the list the comparison
                                    ' reads.
                                    For i = 0 To panel12.Items.Count - 1
                                        If CType(panel12.Items(i), Integer) > p.Left Then
                                            panel02.Items.Insert(i, p)
                                            panel12.Items.Insert(i, p.Left)
                                            der2 = True
                                            Exit For
                                        End If
                                    Next i
                                    ' der2 records that an insert happened; if no greater Left was
                                    ' found the panel is appended, and the flag is reset so the
                                    ' next panel starts clear.
                                    If der2 = False Then
                                        panel02.Items.Add(p)
                                        panel12.Items.Add(p.Left)
                                    End If
                                    der2 = False
                                End If
                            End If
                        End If
                    ElseIf (p.Top + 24) - panS.Parent.Top > 26 And (p.Top + 24) - panS.Parent.Top <= 52 Then
                        ' Each of the remaining buckets repeats the same sorted insert with its
                        ' own pair of lists.
                        If panel13.Items.Count = 0 Then
                            panel03.Items.Add(p)
                            panel13.Items.Add(p.Left)
                        Else
                            If panel13.Items.Count > 0 Then
                                For i = 0 To panel13.Items.Count - 1
                                    If CType(panel13.Items(i), Integer) > p.Left Then
                                        panel03.Items.Insert(i, p)
                                        panel13.Items.Insert(i, p.Left)
                                        der2 = True
                                        Exit For
                                    End If
                                Next i
                                If der2 = False Then
                                    panel03.Items.Add(p)
                                    panel13.Items.Add(p.Left)
                                End If
                                der2 = False
                            End If
                        End If
                    ElseIf (p.Top + 24) - panS.Parent.Top > 52 And (p.Top + 24) - panS.Parent.Top <= 78 Then
                        If panel14.Items.Count = 0 Then
                            panel04.Items.Add(p)
                            panel14.Items.Add(p.Left)
                        Else
                            If panel14.Items.Count > 0 Then
                                For i = 0 To panel14.Items.Count - 1
                                    If CType(panel14.Items(i), Integer) > p.Left Then
                                        panel04.Items.Insert(i, p)
                                        panel14.Items.Insert(i, p.Left)
                                        der2 = True
                                        Exit For
                                    End If
                                Next i
                                If der2 = False Then
                                    panel04.Items.Add(p)
                                    panel14.Items.Add(p.Left)
                                End If
                                der2 = False
                            End If
                        End If
                    ElseIf (p.Top + 24) - panS.Parent.Top > 78 And (p.Top + 24) - panS.Parent.Top <= 104 Then
                        If panel15.Items.Count = 0 Then
                            panel05.Items.Add(p)
                            panel15.Items.Add(p.Left)
                        Else
                            If panel15.Items.Count > 0 Then
                                For i = 0 To panel15.Items.Count - 1
                                    If CType(panel15.Items(i), Integer) > p.Left Then
                                        panel05.Items.Insert(i, p)
                                        panel15.Items.Insert(i, p.Left)
                                        der2 = True
                                        Exit For
                                    End If
                                Next i
                                If der2 = False Then
                                    panel05.Items.Add(p)
                                    panel15.Items.Add(p.Left)
                                End If
                                der2 = False
                            End If
                        End If
                    ElseIf (p.Top + 24) - panS.Parent.Top > 104 And (p.Top + 24) - panS.Parent.Top <= 130 Then
                        If panel16.Items.Count = 0 Then
                            panel06.Items.Add(p)
                            panel16.Items.Add(p.Left)
                        Else
                            If panel16.Items.Count > 0 Then
                                For i = 0 To panel16.Items.Count - 1
                                    If CType(panel16.Items(i), Integer) > p.Left Then
                                        panel06.Items.Insert(i, p)
                                        panel16.Items.Insert(i, p.Left)
                                        der2 = True
                                        Exit For
                                    End If
                                Next i
                                If der2 = False Then
                                    panel06.Items.Add(p)
                                    panel16.Items.Add(p.Left)
                                End If
                                der2 = False
                            End If
                        End If
                    ElseIf (p.Top + 24) - panS.Parent.Top > 130 And (p.Top + 24) - panS.Parent.Top <= 156 Then
                        If panel17.Items.Count = 0 Then
                            panel07.Items.Add(p)
                            panel17.Items.Add(p.Left)
                        Else
                            If panel17.Items.Count > 0 Then
                                For i = 0 To panel17.Items.Count - 1
                                    If CType(panel17.Items(i), Integer) > p.Left Then
                                        panel07.Items.Insert(i, p)
                                        panel17.Items.Insert(i, p.Left)
                                        der2 = True
                                        Exit For
                                    End If
                                Next i
                                If der2 = False Then
                                    panel07.Items.Add(p)
                                    panel17.Items.Add(p.Left)
                                End If
                                der2 = False
                            End If
                        End If

                    ElseIf (p.Top + 24) - panS.Parent.Top > 156 Then
                        ' The last bucket has no upper limit, so panels any distance below still
                        ' join the list, after all the nearer rows.
                        If panel18.Items.Count = 0 Then
                            panel08.Items.Add(p)
                            panel18.Items.Add(p.Left)
                        Else
                            If panel18.Items.Count > 0 Then
                                For i = 0 To panel18.Items.Count - 1
                                    If CType(panel18.Items(i), Integer) > p.Left Then
                                        panel08.Items.Insert(i, p)
                                        panel18.Items.Insert(i, p.Left)
                                        der2 = True
                                        Exit For
                                    End If
                                Next i
                                If der2 = False Then
                                    panel08.Items.Add(p)
                                    panel18.Items.Add(p.Left)
                                End If
                                der2 = False
                            End If
                        End If
                    End If
                End If
            End If
        Next p
        ' The buckets are joined in row order, so panel01 holds the followers sorted first by row
        ' and then by Left within each row.
        If panel02.Items.Count > 0 Then
            For i = 0 To panel02.Items.Count - 1
                panel01.Items.Add(panel02.Items(i))
            Next i
        End If
        If panel03.Items.Count > 0 Then
            For i = 0 To panel03.Items.Count - 1
                panel01.Items.Add(panel03.Items(i))
            Next i
        End If
        If panel04.Items.Count > 0 Then
            For i = 0 To panel04.Items.Count - 1
                panel01.Items.Add(panel04.Items(i))
            Next i
        End If
        If panel05.Items.Count > 0 Then
            For i = 0 To panel05.Items.Count - 1
                panel01.Items.Add(panel05.Items(i))
            Next i
        End If
        If panel06.Items.Count > 0 Then
            For i = 0 To panel06.Items.Count - 1
                panel01.Items.Add(panel06.Items(i))
            Next i
        End If
        If panel07.Items.Count > 0 Then
            For i = 0 To panel07.Items.Count - 1
                panel01.Items.Add(panel07.Items(i))
            Next i
        End If
        If panel08.Items.Count > 0 Then
            For i = 0 To panel08.Items.Count - 1
                panel01.Items.Add(panel08.Items(i))
            Next i
        End If
        'сортировка
        If panel01.Items.Count > 0 Then
            ' tmp_ is the first follower: the leftmost collected panel on the nearest row. The
            ' branches below differ in whether it sits at exactly the moved panel's Top.
            Dim tmp_ As Panel = CType(panel01.Items(0), Panel)
            If tmp_.Top = panS.Parent.Top Then
                Dim pop3 As Integer = tmp_.Top
                ' The first follower starts left of the moved panel and overlaps it, so it keeps
                ' its place and the moved panel goes after it.
                If tmp_.Left < panS.Parent.Left Then
                    ' Compares the width left after tmp_'s right edge with the moved panel's
                    ' width. Example: a client width of 400 with tmp_ at Left 100 and 120 wide
                    ' leaves 180, so a moved panel 150 wide fits at Left 220.
                    If tmp_w - (tmp_.Left + tmp_.Width) >= panS.Parent.Width Then
                        panS.Parent.Left = tmp_.Left + tmp_.Width
                        Dim buf_left, buf_width As Integer
                        buf_left = panS.Parent.Left
                        buf_width = panS.Parent.Width
                        If panel01.Items.Count > 1 Then
                            ' Each later follower is placed after the previous one; buf_left and
                            ' buf_width hold the last placed panel's edge. If the gap is too
                            ' small, the panel wraps to Left 0 on the next row and pop3 moves down
                            ' 26. Example: with a client width of 400 and the previous panel
                            ' ending at 380, a panel 40 wide sees 20 < 40 and wraps.
                            For i = 1 To panel01.Items.Count - 1
                                tmp_ = CType(panel01.Items(i), Panel)
                                If tmp_w - (buf_left + buf_width) >= tmp_.Width Then
                                    tmp_.Left = buf_left + buf_width
                                    tmp_.Top = pop3
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                Else
                                    tmp_.Left = 0
                                    tmp_.Top = pop3 + 26
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                    pop3 += 26
                                End If
                            Next i
                        End If
                    Else
                        ' With no room after tmp_, the moved panel opens the next row at Left 0,
                        ' and the later followers continue after it on that row.
                        panS.Parent.Left = 0
                        panS.Parent.Top = pop3 + 26
                        Dim buf_left, buf_width As Integer
                        buf_left = panS.Parent.Left
                        buf_width = panS.Parent.Width
                        If panel01.Items.Count > 1 Then
                            ' pop3 moves down first so the followers flow on the moved panel's new
                            ' row rather than on tmp_'s.
                            pop3 += 26
                            For i = 1 To panel01.Items.Count - 1
                                tmp_ = CType(panel01.Items(i), Panel)
                                If tmp_w - (buf_left + buf_width) >= tmp_.Width Then
                                    tmp_.Left = buf_left + buf_width
                                    tmp_.Top = pop3
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                Else
                                    tmp_.Left = 0
                                    tmp_.Top = pop3 + 26
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                    pop3 += 26
                                End If
                            Next i
                        End If
                    End If
                    ' With more than one follower, tmp_ now holds the last one placed, which is on
                    ' the lowest row. With only one, the moved panel is at or below tmp_'s row, so
                    ' its row sets the height.
                    If panel01.Items.Count > 1 Then
                        Pn2.Height = tmp_.Top + 24
                    Else
                        Pn2.Height = panS.Parent.Top + 24
                    End If
                Else
                    ' The first follower lies at or right of the moved panel's Left on the same
                    ' row, so the moved panel keeps its place and the followers flow after it,
                    ' starting with tmp_.
                    If tmp_w - (panS.Parent.Left + panS.Parent.Width) >= tmp_.Width Then
                        ' tmp_.Top is not changed because it already equals pop3.
                        tmp_.Left = panS.Parent.Left + panS.Parent.Width
                        Dim buf_left, buf_width As Integer
                        buf_left = tmp_.Left
                        buf_width = tmp_.Width
                        If panel01.Items.Count > 1 Then
                            For i = 1 To panel01.Items.Count - 1
                                tmp_ = CType(panel01.Items(i), Panel)
                                If tmp_w - (buf_left + buf_width) >= tmp_.Width Then
                                    tmp_.Left = buf_left + buf_width
                                    tmp_.Top = pop3
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                Else
                                    tmp_.Left = 0
                                    tmp_.Top = pop3 + 26
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                    pop3 += 26
                                End If
                            Next i
                        End If
                    Else
                        ' If tmp_ does not fit after the moved panel, it starts the next row at
                        ' Left 0. pop3 is advanced before the loop so the rest line up beside
                        ' tmp_.
                        tmp_.Left = 0
                        tmp_.Top = pop3 + 26
                        Dim buf_left, buf_width As Integer
                        buf_left = tmp_.Left
                        buf_width = tmp_.Width
                        If panel01.Items.Count > 1 Then
                            pop3 += 26
                            For i = 1 To panel01.Items.Count - 1
                                tmp_ = CType(panel01.Items(i), Panel)
                                If tmp_w - (buf_left + buf_width) >= tmp_.Width Then
                                    tmp_.Left = buf_left + buf_width
                                    tmp_.Top = pop3
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                Else
                                    tmp_.Left = 0
                                    tmp_.Top = pop3 + 26
                                    buf_left = tmp_.Left
                                    buf_width = tmp_.Width
                                    pop3 += 26
                                End If
                            Next i
                        End If
                    End If
                    ' tmp_ is the last follower placed, so its row is the lowest one in use.
                    Pn2.Height = tmp_.Top + 24
                End If
            Else
                ' The first follower sits on a lower row, or off the grid just above the moved
                ' panel's Top. It is pulled up beside the moved panel, and the rest flow after it
                ' from the moved panel's row.
                Dim pop3 As Integer = panS.Parent.Top
                ' Uses the same fit test as above, measured from the moved panel's right edge.
                ' tmp_.Top is set here because tmp_ starts on a different row.
                If tmp_w - (panS.Parent.Left + panS.Parent.Width) >= tmp_.Width Then
                    tmp_.Left = panS.Parent.Left + panS.Parent.Width
                    tmp_.Top = pop3
                    Dim buf_left, buf_width As Integer
                    buf_left = tmp_.Left
                    buf_width = tmp_.Width
                    If panel01.Items.Count > 1 Then
                        For i = 1 To panel01.Items.Count - 1
                            tmp_ = CType(panel01.Items(i), Panel)
                            If tmp_w - (buf_left + buf_width) >= tmp_.Width Then
                                tmp_.Left = buf_left + buf_width
                                tmp_.Top = pop3
                                buf_left = tmp_.Left
                                buf_width = tmp_.Width
                            Else
                                tmp_.Left = 0
                                tmp_.Top = pop3 + 26
                                buf_left = tmp_.Left
                                buf_width = tmp_.Width
                                pop3 += 26
                            End If
                        Next i
                    End If
                Else
                    tmp_.Left = 0
                    tmp_.Top = pop3 + 26
                    Dim buf_left, buf_width As Integer
                    buf_left = tmp_.Left
                    buf_width = tmp_.Width
                    If panel01.Items.Count > 1 Then
                        pop3 += 26
                        For i = 1 To panel01.Items.Count - 1
                            tmp_ = CType(panel01.Items(i), Panel)
                            If tmp_w - (buf_left + buf_width) >= tmp_.Width Then
                                tmp_.Left = buf_left + buf_width
                                tmp_.Top = pop3
                                buf_left = tmp_.Left
                                buf_width = tmp_.Width
                            Else
                                tmp_.Left = 0
                                tmp_.Top = pop3 + 26
                                buf_left = tmp_.Left
                                buf_width = tmp_.Width
                                pop3 += 26
                            End If
                        Next i
                    End If
                End If
                Pn2.Height = tmp_.Top + 24
            End If
        Else
            ' With no followers, the moved panel is only snapped to the grid. A Left within 32
            ' pixels of the edge becomes 0, and Top moves to the row its range covers. Example: a
            ' Top of 40 falls in 24 to 49 and becomes 26; any Top of 154 or more becomes the last
            ' row at 156.
            If panS.Parent.Left <= 32 Then
                panS.Parent.Left = 0
                Dim mp_t As Integer = panS.Parent.Top
                ' A negative Top matches no case and is left unchanged.
                Select Case mp_t
                    Case 0 To 23
                        panS.Parent.Top = 0
                    Case 24 To 49
                        panS.Parent.Top = 26
                    Case 50 To 75
                        panS.Parent.Top = 52
                    Case 76 To 101
                        panS.Parent.Top = 78
                    Case 102 To 127
                        panS.Parent.Top = 104
                    Case 128 To 153
                        panS.Parent.Top = 130
                    Case Is >= 154
                        panS.Parent.Top = 156
                End Select
            Else
                ' Applies the same Top snap as above, but Left is kept as it is.
                Dim mp_t As Integer = panS.Parent.Top
                Select Case mp_t
                    Case 0 To 23
                        panS.Parent.Top = 0
                    Case 24 To 49
                        panS.Parent.Top = 26
                    Case 50 To 75
                        panS.Parent.Top = 52
                    Case 76 To 101
                        panS.Parent.Top = 78
                    Case 102 To 127
                        panS.Parent.Top = 104
                    Case 128 To 153
                        panS.Parent.Top = 130
                    Case Is >= 154
                        panS.Parent.Top = 156
                End Select
            End If
            ' Pn2 ends at the bottom of the moved panel's row, since no follower was collected
            ' below it.
            Pn2.Height = panS.Parent.Top + 24
        End If
        ' The lists are local and none was added to a form, so releasing the references here ends
        ' their use.
        panel02 = Nothing
        panel03 = Nothing
        panel04 = Nothing
        panel05 = Nothing
        panel06 = Nothing
        panel07 = Nothing
        panel08 = Nothing
        panel12 = Nothing
        panel13 = Nothing
        panel14 = Nothing
        panel15 = Nothing
        panel16 = Nothing
        panel17 = Nothing
        panel18 = Nothing
        panel01 = Nothing
    End Sub
    ''' <summary>
    ''' Closes empty grid rows between the top and Pn2's bottom. For each row index with no visible
    ''' panel at its Top, every lower panel moves up 26 pixels and Pn2 shrinks by 26. visota24 holds
    ''' one flag for each grid row, Tops 0 to 156; a panel at any other Top sets no flag.
    ''' </summary>
    Private Sub och_pust()
        Dim visota24(6) As Boolean, sour As Integer, panel1 As Panel
        For Each p As Panel In Pn2.Controls
            If p.Visible = True Then
                If p.Top = 0 Then
                    visota24(0) = True
                ElseIf p.Top = 26 Then
                    visota24(1) = True
                ElseIf p.Top = 52 Then
                    visota24(2) = True
                ElseIf p.Top = 78 Then
                    visota24(3) = True
                ElseIf p.Top = 104 Then
                    visota24(4) = True
                ElseIf p.Top = 130 Then
                    visota24(5) = True
                ElseIf p.Top = 156 Then
                    visota24(6) = True
                End If
            End If
        Next p
        ' sour is the row count taken from the height. A Pn2 of n rows is 26n - 2 pixels tall, and
        ' integer division by 24 gives n for up to seven rows. Example: a last row at Top 52 gives
        ' a height of 76, and 76 \ 24 = 3.
        sour = Pn2.Height \ 24
        ' A Pn2 shorter than 24 pixels has no full row to test.
        If sour <= 0 Then Exit Sub
        Dim i As Integer
        ' The upper bound is evaluated once, so each pass also checks that row i is still within
        ' Pn2 as it shrinks; rows closed up below the last panel are not tested again.
        For i = 0 To sour - 1
            If i < Pn2.Height \ 24 AndAlso visota24(i) = False Then
                For Each p As Panel In Pn2.Controls
                    ' Every visible panel whose Top is greater than i * 26 moves up, including
                    ' panels off the grid. Example: with panels at Tops 0 and 52 and Pn2 76 tall,
                    ' row 1 is empty, so the panel at 52 moves to 26 and Pn2 shrinks to 50.
                    If p.Visible = True AndAlso p.Top > i * 26 Then
                        panel1 = p
                        panel1.Top -= 26
                    End If
                Next p
                ' Pn2 shrinks by one row step, which keeps its height at 26n - 2 for n rows and
                ' keeps the row test above in step.
                panel1 = Pn2
                panel1.Height -= 26
                ' The flags are cleared and re-marked after the shift, so a row emptied by it reads
                ' as empty.
                Array.Clear(visota24, 0, visota24.Length)
                For Each p As Panel In Pn2.Controls
                    If p.Visible = True Then
                        If p.Top = 0 Then
                            visota24(0) = True
                        ElseIf p.Top = 26 Then
                            visota24(1) = True
                        ElseIf p.Top = 52 Then
                            visota24(2) = True
                        ElseIf p.Top = 78 Then
                            visota24(3) = True
                        ElseIf p.Top = 104 Then
                            visota24(4) = True
                        ElseIf p.Top = 130 Then
                            visota24(5) = True
                        ElseIf p.Top = 156 Then
                            visota24(6) = True
                        End If
                    End If
                Next p

                ' If row i is still empty after the shift, stepping i back makes Next test the
                ' same row again, until Pn2 ends above it.
                If visota24(i) = False Then i -= 1
            End If
        Next i
    End Sub
    Private Sub spispn222()

    End Sub

End Class
