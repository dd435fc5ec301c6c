' Implements the editor's Replace All, forward and backward find in the two rich text boxes,
' printing of RTB1, a clock toggle in the status bar, and hint panels for list items whose text is
' cut off. The find helpers read the option flags on fm8: bb2 adds MatchCase, bb3 whole-word
' matching, and bb4 Reverse. Whole-word searches go through FndWrd, and each helper selects its
' hit so callers can go on from the selection. Printing runs BeginPrint, then PrintPage once per
' page, then EndPrint, all sharing m_nFirstCharOnPage and iPgNmb. The three list MouseMove
' handlers share one hint panel pntt and its fields, and the shared MouseLeave handler hides it.
Imports LVEd3
Imports System.Drawing.Printing
Imports System.IO.Path
Imports System.Security.AccessControl
Imports LVEd1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Subs - Fuctions"
#Region "Subs"
    ''' <summary>
    ''' Replaces every occurrence of fm8.ComboBox1's text with fm8.ComboBox2's text in RTB2 when
    ''' brtbx2 is set, otherwise in RTB1 when fm8.b81 is set, and reports the count in nF and the
    ''' elapsed time.
    ''' </summary>
    Friend Sub Frf4()
        Dim tms As Date = Date.Now
        ' nF is a field, so the count from an earlier run is cleared here before the loop adds to
        ' it.
        nF = 0
        Dim F2str As String = fm8.ComboBox1.Text
        Dim le, ri As Int32
        le = F2str.Length
        Dim R2str As String = fm8.ComboBox2.Text
        ri = R2str.Length
        Dim bb As Boolean
        Dim i, j, k As Int32
        If brtbx2 Then
            ' A selection longer than the search text limits the work to that selection (i to j,
            ' bb True). Otherwise the caret position is kept in k and the search runs from index
            ' 0, since i is still 0, to the end of the text.
            If RTB2.SelectionLength > le Then
                i = RTB2.SelectionStart
                j = i + RTB2.SelectionLength
                bb = True
            Else
                k = RTB2.SelectionStart
                ' An end of -1 makes Find search to the end of the text.
                j = -1
            End If
            ' RichTextBoxFinds.None searches without MatchCase or whole-word, so the fm8 option
            ' flags play no part in Replace All.
            i = RTB2.Find(F2str, i, j, RichTextBoxFinds.None)
            While i >= 0
                ' SelectedText overwrites the range that Find left selected, so each replacement
                ' depends on Find having selected its hit.
                RTB2.SelectedText = R2str
                If bb Then
                    If ri > le Then
                        ' The selection's end moves by the change in length so later searches
                        ' still stop at the original end. For example, replacing "ab" (le 2) with
                        ' "xyz" (ri 3) inside 10..20 moves j to 21 after the first hit; when ri
                        ' equals le, j stays put.
                        j = j + (ri - le)
                    ElseIf ri < le Then
                        j = j + (ri - le)
                    End If
                Else
                    ' A hit that spans the caret puts the caret at the hit's start: caret 5 and a
                    ' hit "ab" at 4 give k = 4.
                    If (i < k And i + le > k) Then
                        k = k - (k - i)
                    ElseIf i < k Then
                        ' A hit wholly before the caret shifts the caret by ri - le, so it stays
                        ' on the same character of the surrounding text.
                        If ri > le Then
                            k = k + (ri - le)
                        ElseIf ri < le Then
                            k = k + (ri - le)
                        End If
                    End If
                End If
                nF = nF + 1
                ' The next search starts after the inserted text, so a replacement that contains
                ' the search text is not matched again.
                i = RTB2.Find(F2str, i + ri, j, RichTextBoxFinds.None)
            End While
            ' Only in caret mode is the caret put back at k with nothing selected; in selection
            ' mode the last replacement stays as the selection.
            If bb = False Then RTB2.Select(k, 0)
            ' With no replacements, the first message reports 0 found and 0 replaced; either
            ' message ends with the elapsed time.
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (Date.Now - tms).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (Date.Now - tms).ToString)
            End If
        ElseIf fm8.b81 Then
            ' Same steps as the RTB2 branch, applied to RTB1.
            If RTB1.SelectionLength > le Then
                i = RTB1.SelectionStart
                j = i + RTB1.SelectionLength
                bb = True
            Else
                k = RTB1.SelectionStart
                j = -1
            End If
            i = RTB1.Find(F2str, i, j, RichTextBoxFinds.None)
            While i >= 0
                RTB1.SelectedText = R2str
                If bb Then
                    If ri > le Then
                        j = j + (ri - le)
                    ElseIf ri < le Then
                        j = j + (ri - le)
                    End If
                Else
                    If (i < k And i + le > k) Then
                        k = k - (k - i)
                    ElseIf i < k Then
                        If ri > le Then
                            k = k + (ri - le)
                        ElseIf ri < le Then
                            k = k + (ri - le)
                        End If
                    End If
                End If
                nF = nF + 1
                i = RTB1.Find(F2str, i + ri, j, RichTextBoxFinds.None)
            End While
            If bb = False Then RTB1.Select(k, 0)
            If nF = 0 Then
                MessageBox.Show(" It Found - " & nF & "  It Replaced - " & nF & vbLf & vbLf & (Date.Now - tms).ToString)
            Else
                MessageBox.Show(" It Replaced - " & nF & vbLf & vbLf & (Date.Now - tms).ToString)
            End If
        End If
    End Sub
    ''' <summary>
    ''' RichTextBox.Find, where WholeWord takes a hit only between characters that are not letters
    ''' or digits, as Find all does: Mono's Find counts only white space as a word's edge.
    ''' </summary>
    Private Function FndWrd(ByVal rtb As RichTextBox, ByVal sText As String, ByVal sStart As Int32, _
                            ByVal sEnd As Int32, ByVal opt As RichTextBoxFinds) As Int32
        Dim t As String = rtb.Text
        ' WholeWord is removed so the underlying Find returns any hit, and the loop below judges
        ' the word edges itself with Char.IsLetterOrDigit.
        opt = opt And Not RichTextBoxFinds.WholeWord
        Dim ft As Int32 = rtb.Find(sText, sStart, sEnd, opt)
        ' A hit inside a word is passed over: forward from the next character, backward to the
        ' last character of the hit.
        While ft >= 0 AndAlso ((ft > 0 AndAlso Char.IsLetterOrDigit(t(ft - 1))) OrElse _
                               (ft + sText.Length < t.Length AndAlso Char.IsLetterOrDigit(t(ft + sText.Length))))
            ' Example forward: in "scat cat", searching "cat" first hits 1, where t(0) = "s" is a
            ' letter. The search restarts at 2 and hits 5, which has a space before it and the end
            ' of the text after it, so 5 is returned.
            If (opt And RichTextBoxFinds.Reverse) = 0 Then
                ft = rtb.Find(sText, ft + 1, sEnd, opt)
            ElseIf ft + sText.Length - 1 > sStart Then
                ft = rtb.Find(sText, sStart, ft + sText.Length - 1, opt)
            Else
                ft = -1
            End If
        End While
        Return ft
    End Function
    ''' <summary>
    ''' Forward search in RTB1 using the fm8 flags. It handles only the combinations with bb4 clear;
    ''' with bb4 set no branch matches and -1 is returned, because Fndstb1 covers reverse searches.
    ''' </summary>
    Private Function Fndst1(ByVal sText As String, ByVal sStart As Int32, _
                                                         ByVal sEnd As Int32) As Int32
        Dim msk As Int32 = -1
        If fm8.bb2 And fm8.bb3 = False And fm8.bb4 = False Then
            ' Each branch returns -1 for empty search text, a negative start, or an end not after
            ' the start; an end of -1 means to the end of the text.
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        ' None is zero, so this is a plain MatchCase search.
                        Dim ft As Int32 = RTB1.Find(sText, sStart, sEnd, RichTextBoxFinds.MatchCase + RichTextBoxFinds.None)
                        If ft >= 0 Then msk = ft
                    End If
                End If
            End If
        ElseIf fm8.bb3 And fm8.bb2 = False And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        ' Whole-word searches go through FndWrd so that punctuation, not only
                        ' white space, counts as a word edge.
                        Dim rsm As Int32 = FndWrd(RTB1, sText, sStart, sEnd, RichTextBoxFinds.WholeWord + _
                        RichTextBoxFinds.None)
                        If rsm >= 0 Then msk = rsm
                    End If
                End If
            End If
        ElseIf fm8.bb2 And fm8.bb3 And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim msm As Int32 = FndWrd(RTB1, sText, sStart, sEnd, RichTextBoxFinds.WholeWord + _
                        RichTextBoxFinds.MatchCase)
                        If msm >= 0 Then msk = msm
                    End If
                End If
            End If
        ElseIf fm8.bb2 = False And fm8.bb3 = False And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim nstft As Int32 = RTB1.Find(sText, sStart, sEnd, RichTextBoxFinds.None)
                        If nstft >= 0 Then msk = nstft
                    End If
                End If
            End If
        End If
        ' Find selects the match on Windows but only returns it on Mono. The callers go on from
        ' the selection, so the match is selected here.
        If msk >= 0 Then RTB1.Select(msk, sText.Length)
        Return msk
    End Function
    ''' <summary>
    ''' Reverse counterpart of Fndst1 for RTB1, handling only the combinations with bb4 set and
    ''' returning -1 otherwise. Each branch applies the same argument checks as Fndst1.
    ''' </summary>
    Private Function Fndstb1(ByVal sText As String, ByVal sStart As Int32, _
                                                         ByVal sEnd As Int32) As Int32
        Dim msk As Int32 = -1
        If fm8.bb4 = True And fm8.bb2 = False And fm8.bb3 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdb As Int32 = RTB1.Find(sText, sStart, sEnd, RichTextBoxFinds.Reverse + _
                                                          RichTextBoxFinds.None)
                        If fsdb >= 0 Then msk = fsdb
                    End If
                End If
            End If
        ElseIf fm8.bb4 = True And fm8.bb2 = True And fm8.bb3 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdbw As Int32 = RTB1.Find(sText, sStart, sEnd, _
                                                      RichTextBoxFinds.Reverse + RichTextBoxFinds.MatchCase)
                        If fsdbw >= 0 Then msk = fsdbw
                    End If
                End If
            End If
        ElseIf fm8.bb4 = True And fm8.bb3 = True And fm8.bb2 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdbc As Int32 = FndWrd(RTB1, sText, sStart, sEnd, _
                                                      RichTextBoxFinds.Reverse + RichTextBoxFinds.WholeWord)
                        If fsdbc >= 0 Then msk = fsdbc
                    End If
                End If
            End If
        ElseIf fm8.bb4 = True And fm8.bb2 = True And fm8.bb3 = True Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdbcw As Int32 = FndWrd(RTB1, sText, sStart, sEnd, _
                                                        RichTextBoxFinds.Reverse + RichTextBoxFinds.WholeWord + _
                                                        RichTextBoxFinds.MatchCase)
                        If fsdbcw >= 0 Then msk = fsdbcw
                    End If
                End If
            End If
        End If
        ' As in Fndst1, the hit is selected here for the callers, which continue from the
        ' selection.
        If msk >= 0 Then RTB1.Select(msk, sText.Length)
        Return msk
    End Function
    ''' <summary>
    ''' Forward search in RTB2; it follows Fndst1 branch for branch, and any combination with bb4
    ''' set returns -1.
    ''' </summary>
    Private Function Fndst2(ByVal sText As String, ByVal sStart As Int32, _
                                                         ByVal sEnd As Int32) As Int32
        Dim msk As Int32 = -1
        If fm8.bb2 And fm8.bb3 = False And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim ft As Int32 = RTB2.Find(sText, sStart, sEnd, RichTextBoxFinds.MatchCase + RichTextBoxFinds.None)
                        If ft >= 0 Then msk = ft
                    End If
                End If
            End If
        ElseIf fm8.bb3 And fm8.bb2 = False And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim rsm As Int32 = FndWrd(RTB2, sText, sStart, sEnd, RichTextBoxFinds.WholeWord + _
                                                                  RichTextBoxFinds.None)
                        If rsm >= 0 Then msk = rsm
                    End If
                End If
            End If
        ElseIf fm8.bb2 And fm8.bb3 And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim msm As Int32 = FndWrd(RTB2, sText, sStart, sEnd, RichTextBoxFinds.WholeWord + _
                                                     RichTextBoxFinds.MatchCase)
                        If msm >= 0 Then msk = msm
                    End If
                End If
            End If
        ElseIf fm8.bb2 = False And fm8.bb3 = False And fm8.bb4 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim nstft As Int32 = RTB2.Find(sText, sStart, sEnd, RichTextBoxFinds.None)
                        If nstft >= 0 Then msk = nstft
                    End If
                End If
            End If
        End If
        ' Find selects the match on Windows but only returns it on Mono. The callers go on from
        ' the selection, so the match is selected here.
        If msk >= 0 Then RTB2.Select(msk, sText.Length)
        Return msk
    End Function
    ''' <summary>
    ''' Reverse search in RTB2; it follows Fndstb1, and any combination without bb4 returns -1.
    ''' </summary>
    Private Function Fndstb2(ByVal sText As String, ByVal sStart As Int32, ByVal sEnd As Int32) As Int32
        Dim msk As Int32 = -1
        If fm8.bb4 = True And fm8.bb2 = False And fm8.bb3 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdb As Int32 = RTB2.Find(sText, sStart, sEnd, RichTextBoxFinds.Reverse + _
                                                          RichTextBoxFinds.None)
                        If fsdb >= 0 Then msk = fsdb
                    End If
                End If
            End If
        ElseIf fm8.bb4 = True And fm8.bb2 = True And fm8.bb3 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdbw As Int32 = RTB2.Find(sText, sStart, sEnd, _
                                                      RichTextBoxFinds.Reverse + RichTextBoxFinds.MatchCase)
                        If fsdbw >= 0 Then msk = fsdbw
                    End If
                End If
            End If
        ElseIf fm8.bb4 = True And fm8.bb3 = True And fm8.bb2 = False Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdbc As Int32 = FndWrd(RTB2, sText, sStart, sEnd, _
                                                      RichTextBoxFinds.Reverse + RichTextBoxFinds.WholeWord)
                        If fsdbc >= 0 Then msk = fsdbc
                    End If
                End If
            End If
        ElseIf fm8.bb4 = True And fm8.bb2 = True And fm8.bb3 = True Then
            If sText.Length > 0 Then
                If sStart >= 0 Then
                    If sEnd > sStart Or sEnd = -1 Then
                        Dim fsdbcw As Int32 = FndWrd(RTB2, sText, sStart, sEnd, _
                                                        RichTextBoxFinds.Reverse + RichTextBoxFinds.WholeWord + _
                                                        RichTextBoxFinds.MatchCase)
                        If fsdbcw >= 0 Then msk = fsdbcw
                    End If
                End If
            End If
        End If
        ' The hit is selected so callers can continue from RTB2's selection.
        If msk >= 0 Then RTB2.Select(msk, sText.Length)
        Return msk
    End Function
#End Region 'Subs Fuctions
#End Region 'Subs - Fuctions

#Region "Printing"
    ''' <summary>
    ''' Chooses where printing starts: at the first character when nothing is selected, otherwise at
    ''' the selection's start. PrintPage then moves this index forward page by page.
    ''' </summary>
    Private Sub PrDoc1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrDoc1.BeginPrint
        If RTB1.SelectionLength = 0 Then
            m_nFirstCharOnPage = 0
        ElseIf RTB1.SelectionLength > 0 Then
            m_nFirstCharOnPage = RTB1.SelectionStart
        End If
    End Sub
    ''' <summary>
    ''' Prints one page per call from m_nFirstCharOnPage. The index that FormatRange returns becomes
    ''' the first character of the next page, and printing goes on while that index is still before
    ''' the end of the range.
    ''' </summary>
    Private Sub PrDoc1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrDoc1.PrintPage
        Dim g As Graphics = e.Graphics
        Dim Fntp1 As Font = RTB1.Font
        Dim lHeight As Single = Fntp1.GetHeight(g)
        Dim sr As RectangleF
        Dim sf As New StringFormat
        sr.X = e.MarginBounds.X
        sr.Y = e.MarginBounds.Y
        sr.Width = e.MarginBounds.Width
        sr.Height = e.MarginBounds.Height
        ' Without a selection the whole text is printed and pages are numbered. With a selection,
        ' only the selected range is printed and no page numbers are drawn.
        If RTB1.SelectionLength = 0 Then
            m_nFirstCharOnPage = RTB1.FormatRange(False, e, m_nFirstCharOnPage, RTB1.TextLength)
            iPgNmb += 1
            ' Page 1 gets no number. From page 2 on, "- n -" is centred at the bottom of the
            ' margin rectangle in RTB1's font.
            If iPgNmb > 1 Then
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Far
                g.DrawString("- " & iPgNmb & " -", Fntp1, Brushes.Black, sr, sf)
            End If
            If m_nFirstCharOnPage < RTB1.TextLength Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        ElseIf RTB1.SelectionLength > 0 Then
            ' The range ends at the selection's end, so the check below stops after the page that
            ' holds the selection's last character.
            m_nFirstCharOnPage = RTB1.FormatRange(False, e, m_nFirstCharOnPage, _
                                                  RTB1.SelectionStart + RTB1.SelectionLength)
            If m_nFirstCharOnPage < RTB1.SelectionStart + RTB1.SelectionLength Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        End If
    End Sub
    Private Sub PrDoc1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrDoc1.EndPrint
        ' EndPrint runs after the last page; iPgNmb is reset only here, so the next print job
        ' starts counting again from page 1.
        RTB1.FormatRangeDone()
        iPgNmb = 0
    End Sub
#End Region 'PrDoc1
    Private Sub StatusBar1_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles StatusBar1.PanelClick
        ' Only a double-click with the pointer x beyond 302 toggles bdts. When it turns on, SBPn4
        ' ends up showing TimeString and DateString; when it turns off, the panel's icon and text
        ' are cleared.
        If e.Clicks = 2 Then
            If e.X > 302 Then
                bdts = Not bdts
                If bdts = True Then
                    SBPn4.Icon = Nothing
                    SBPn4.Text = ""
                    SBPn4.Text = Date.Now.ToString
                    SBPn4.Text = TimeString & "    " & DateString
                Else
                    SBPn4.Icon = Nothing
                    SBPn4.Text = ""
                End If
            End If
        End If
    End Sub

#Region "ToolTips"
    ''' <summary>
    ''' When bLV1 is set, shows the hint panel pntt over a list item whose label text is wider than
    ''' its label area. When it is clear, only bLVIt1 is updated to record whether the pointer is
    ''' over an item.
    ''' </summary>
    Private Sub LVE1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVE1.MouseMove
        If bLV1 Then
            Dim lvi As ListViewItem
            Dim lv1 As ListView = CType(sender, ListView)
            ' An empty list, or one without columns, gets no hint.
            If lv1.Columns.Count = 0 Then Exit Sub
            If lv1.Items.Count = 0 Then Exit Sub
            lvi = lv1.GetItemAt(e.X, e.Y)
            ' Over empty space the hint is hidden and i2tt is reset to -1, so re-entering any item
            ' measures it again.
            If lvi Is Nothing Then
                If pntt IsNot Nothing Then
                    bbtt1 = False : bbtt2 = False : bbtt3 = False
                    pntt.Hide()
                End If
                i2tt = -1
                bLVIt1 = True
                Exit Sub
            Else
                ' While the inline editor txted is open on the first selected item, no hint is
                ' drawn over that item.
                If LVE1.txted.Visible = True AndAlso lvi Is LVE1.SelectedItems(0) Then Exit Sub
                bLVIt1 = False
                Dim i2t As Int32 = lvi.Index
                ' i2tt holds the index of the last item measured, so moving within one item does
                ' no measuring or drawing again.
                If i2tt <> i2t Then
                    i2tt = i2t
                    ' gtt is a field that lives until the next measure or the MouseLeave handler,
                    ' so any older Graphics is disposed before a new one is created.
                    If gtt IsNot Nothing Then gtt.Dispose()
                    gtt = lv1.CreateGraphics()
                    Dim r1 As Rectangle = lvi.GetBounds(ItemBoundsPortion.Label)
                    Dim sLVi As String = lvi.Text
                    Dim szLVi As Size = gtt.MeasureString(sLVi, lv1.Font).ToSize
                    ' The text plus 4 pixels is compared with the label width: a 120-pixel text in
                    ' a 110-pixel label gives 124 > 110, so the hint is shown.
                    Dim isz = szLVi.Width + 4
                    If isz > r1.Width Then
                        bbtt = True : bbtt1 = True
                        ' The item's corner, offset by 2 right and 1 up, is converted from list
                        ' coordinates through the screen into Form1's client coordinates, where
                        ' pntt is placed.
                        pntt.Location = Me.PointToClient(lv1.PointToScreen(New Point(lvi.Bounds.Location.X + 2, lvi.Bounds.Location.Y - 1)))
                        ' The panel is 6 pixels wider and 3 taller than the measured text.
                        pntt.Size = New Size(szLVi.Width + 6, szLVi.Height + 3)
                        If gftt IsNot Nothing Then gftt.Dispose()
                        gftt = pntt.CreateGraphics()
                        If pntt IsNot Nothing Then pntt.Hide()
                        ' The text is drawn after Show through a Graphics from CreateGraphics,
                        ' which is not repainted. Anything that repaints the panel erases the text
                        ' until the pointer reaches another item: Mono paints it after Show, so
                        ' that paint is let through first.
                        pntt.Show()
                        Application.DoEvents()
                        gftt.DrawString(lvi.Text, lv1.Font, Brushes.Black, 0.0F, 0.0F)
                    Else
                        If pntt IsNot Nothing Then
                            pntt.Hide() : bbtt = False
                        End If
                    End If
                End If
            End If
        Else
            ' bLVIt1 records whether the pointer is over an item even when hints are off.
            Dim lvi As ListViewItem
            lvi = LVE1.GetItemAt(e.X, e.Y)
            If lvi Is Nothing Then
                bLVIt1 = True
            Else
                bLVIt1 = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same hint handling as LVE1_MouseMove for LVE2, using bbtt2 and bLVIt2.
    ''' </summary>
    Private Sub LVE2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVE2.MouseMove
        If bLV2 Then
            Dim lvi As ListViewItem
            Dim lv1 As ListView = CType(sender, ListView)
            If lv1.Columns.Count = 0 Then Exit Sub
            If lv1.Items.Count = 0 Then Exit Sub
            lvi = lv1.GetItemAt(e.X, e.Y)
            If lvi Is Nothing Then
                If pntt IsNot Nothing Then
                    bbtt1 = False : bbtt2 = False : bbtt3 = False
                    pntt.Hide()
                End If
                i2tt = -1
                bLVIt2 = True
                Exit Sub
            Else
                If LVE2.txted.Visible = True AndAlso lvi Is LVE2.SelectedItems(0) Then Exit Sub
                bLVIt2 = False
                Dim i2t As Int32 = lvi.Index
                If i2tt <> i2t Then
                    i2tt = i2t
                    If gtt IsNot Nothing Then gtt.Dispose()
                    gtt = lv1.CreateGraphics()
                    Dim r1 As Rectangle = lvi.GetBounds(ItemBoundsPortion.Label)
                    Dim sLVi As String = lvi.Text
                    Dim szLVi As Size = gtt.MeasureString(sLVi, lv1.Font).ToSize
                    Dim isz = szLVi.Width + 4
                    If isz > r1.Width Then
                        bbtt = True : bbtt2 = True
                        pntt.Location = Me.PointToClient(lv1.PointToScreen(New Point(lvi.Bounds.Location.X + 2, lvi.Bounds.Location.Y - 1)))
                        pntt.Size = New Size(szLVi.Width + 6, szLVi.Height + 3)
                        If gftt IsNot Nothing Then gftt.Dispose()
                        gftt = pntt.CreateGraphics()
                        If pntt IsNot Nothing Then pntt.Hide()
                        pntt.Show()
                        Application.DoEvents()
                        gftt.DrawString(lvi.Text, lv1.Font, Brushes.Black, 0.0F, 0.0F)
                    Else
                        If pntt IsNot Nothing Then
                            pntt.Hide() : bbtt = False
                        End If
                    End If
                End If
            End If
        Else
            Dim lvi As ListViewItem
            lvi = LVE2.GetItemAt(e.X, e.Y)
            If lvi Is Nothing Then
                bLVIt2 = True
            Else
                bLVIt2 = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hint handling for LVE31. A single-column list works like LVE1. With more columns, the
    ''' handler finds the column under the pointer and compares that cell's text with the column
    ''' width.
    ''' </summary>
    Private Sub LVE31_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVE31.MouseMove
        If bLV3 Then
            Dim lvi As ListViewItem
            Dim lv1 As ListView = CType(sender, ListView)
            If lv1.Columns.Count = 0 Then Exit Sub
            If lv1.Items.Count = 0 Then Exit Sub
            lvi = lv1.GetItemAt(e.X, e.Y)
            If lvi Is Nothing Then
                If pntt IsNot Nothing Then
                    bbtt1 = False : bbtt2 = False : bbtt3 = False
                    pntt.Hide()
                End If
                i2tt = -1
                ' Leaving all items also clears the stored column width k2tt and the hovered
                ' column nstb.
                k2tt = -1
                nstb = -1
                bLVIt3 = True
                Exit Sub
            Else
                If LVE31.txted.Visible = True AndAlso lvi Is LVE31.SelectedItems(0) Then Exit Sub
                bLVIt3 = False
                Dim i2t As Int32 = lvi.Index
                If i2tt <> i2t Then
                    i2tt = i2t
                    If gtt IsNot Nothing Then gtt.Dispose()
                    gtt = lv1.CreateGraphics()
                    Dim ns As Int32 = lv1.Columns.Count
                    ' With one column, only the item's own text can be cut off, so the label
                    ' bounds are used as in the other lists.
                    If ns = 1 Then
                        Dim r1 As Rectangle = lvi.GetBounds(ItemBoundsPortion.Label)
                        Dim sLVi As String = lvi.Text
                        Dim szLVi As Size = gtt.MeasureString(sLVi, lv1.Font).ToSize
                        Dim isz = szLVi.Width + 4
                        If isz > r1.Width Then
                            bbtt = True : bbtt3 = True
                            pntt.Location = Me.PointToClient(lv1.PointToScreen(New Point(lvi.Bounds.Location.X + 2, lvi.Bounds.Location.Y - 1)))
                            pntt.Size = New Size(szLVi.Width + 6, szLVi.Height + 3)
                            If gftt IsNot Nothing Then gftt.Dispose()
                            gftt = pntt.CreateGraphics()
                            If pntt IsNot Nothing Then pntt.Hide()
                            pntt.Show()
                            Application.DoEvents()
                            gftt.DrawString(lvi.Text, lv1.Font, Brushes.Black, 0.0F, 0.0F)
                        Else
                            If pntt IsNot Nothing Then
                                pntt.Hide() : bbtt = False
                            End If
                        End If
                    ElseIf ns > 1 Then
                        ' nstb is the index of the column under the pointer, and stays -1 when
                        ' none is found.
                        nstb = -1
                        Dim lx, lhe, lie, ln, lspace As Int32
                        Try
                            ' lx is the item's left edge, which the code allows to be negative,
                            ' and ln is the pointer's distance from it. Column positions below are
                            ' sums of column widths counted from that edge.
                            lx = lvi.GetBounds(ItemBoundsPortion.Entire).Left
                            lhe = lx : sPs1 = lx
                            ln = e.X - lx
                            ' lie is the right edge of the column being tested; each step that
                            ' misses adds the next column's width.
                            lie = lv1.Columns.Item(0).Width
                            For lspace = 0 To ns - 1
                                ' Example: widths 100, 80 and 60, lx = 0, pointer at 150. Column 0
                                ' fails (150 >= 100), so lhe becomes 100 and lie 180. Column 1
                                ' matches with its left edge at 100 (sPs2) and right edge at 180
                                ' (sPs3).
                                If ln < lie Then
                                    nstb = lspace : sPs2 = lhe : Exit For
                                Else
                                    ' lhe stays at lx when it plus the current right edge is below
                                    ' 0; otherwise it becomes the left edge of the next column.
                                    If lhe + lie < 0 Then
                                        lhe = lx
                                    Else
                                        lhe = lie
                                    End If
                                    ' No column width is read past the last column.
                                    If lspace < ns - 1 Then lie += lv1.Columns.Item(lspace + 1).Width
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        ' Right of the last column no column is hovered: no hint, and the item is
                        ' measured again when a column is reached.
                        If nstb = -1 Then i2tt = -1 : Exit Sub
                        ' The hovered column's right edge and width are kept in the fields sPs3
                        ' and k2tt.
                        sPs3 = lie : k2tt = lv1.Columns.Item(nstb).Width
                        Dim sLVie As String = lvi.SubItems.Item(nstb).Text
                        Dim szLVie As Size = gtt.MeasureString(sLVie, lv1.Font).ToSize
                        Dim iszm As Int32
                        ' The cell text is padded by 5 pixels in the first column and 11 in the
                        ' others before it is compared with the column width.
                        If nstb = 0 Then
                            iszm = szLVie.Width + 5
                        Else
                            iszm = szLVie.Width + 11
                        End If
                        If iszm > k2tt Then
                            bbtt = True : bbtt3 = True
                            ' Placement depends on whether the item's left edge is negative and on
                            ' whether lhe is below zero. Each case is converted through the screen
                            ' into Form1's client coordinates, as with the other lists.
                            If lx < 0 Then
                                If lhe < 0 Then
                                    pntt.Location = Me.PointToClient(lv1.PointToScreen(New Point(lv1.Bounds.Location.X + 1, lvi.Bounds.Location.Y - 1)))
                                Else
                                    ' Here lhe is a width sum counted from the item's left, so lx
                                    ' is added to get a position in the list.
                                    pntt.Location = Me.PointToClient(lv1.PointToScreen(New Point(lhe + lx + 1, lvi.Bounds.Location.Y - 1)))
                                End If
                            Else
                                pntt.Location = Me.PointToClient(lv1.PointToScreen(New Point(lhe + 1, lvi.Bounds.Location.Y - 1)))
                            End If
                            pntt.Size = New Size(szLVie.Width + 6, szLVie.Height + 3)
                            If gftt IsNot Nothing Then gftt.Dispose()
                            gftt = pntt.CreateGraphics()
                            If pntt IsNot Nothing Then pntt.Hide()
                            pntt.Show()
                            Application.DoEvents()
                            gftt.DrawString(sLVie, lv1.Font, Brushes.Black, 0.0F, 0.0F)
                        Else
                            If pntt IsNot Nothing Then
                                pntt.Hide() : bbtt = False
                            End If
                        End If
                    End If
                End If
            End If
        Else
            Dim lvi As ListViewItem
            lvi = LVE31.GetItemAt(e.X, e.Y)
            If lvi Is Nothing Then
                bLVIt3 = True
            Else
                bLVIt3 = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared by all three lists. The first leave after a hint is shown only clears bbtt and keeps
    ''' the hint. A later leave hides it, disposes both Graphics objects and resets i2tt so the item
    ''' is measured again. The hint panel pntt's own leave comes here too.
    ''' </summary>
    Private Sub LVE1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVE31.MouseLeave, LVE2.MouseLeave, LVE1.MouseLeave, pntt.MouseLeave
        If bbtt = False Then
            If pntt IsNot Nothing Then
                If gtt IsNot Nothing Then gtt.Dispose()
                If gftt IsNot Nothing Then gftt.Dispose()
                i2tt = -1
                bbtt1 = False : bbtt2 = False : bbtt3 = False
                pntt.Hide()
            End If
        Else
            bbtt = False
        End If
    End Sub
#End Region 'ToolTips

#Region "Properties"

#Region "Main Form Call"
#End Region 'Main Form Call

#Region "Form1_Call Form8"
#End Region 'Form1_Call Form8

#End Region 'Properties

End Class
