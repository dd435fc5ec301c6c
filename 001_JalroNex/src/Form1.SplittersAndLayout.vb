' Keeps a set of nested panels in proportion and keeps menu items and toolbar buttons in step with
' which panels currently have room. Each splitter Move handler reads the live panel sizes and then
' enables, checks or swaps the pushed image of the matching commands. Each DoubleClick handler
' toggles a panel between a default fraction and zero, and stores that fraction in kf1 to kf4.
' Form1_SizeChanged reapplies the stored fractions after any resize, with brsz set so the Spl5,
' Spl6 and Spl7 Move handlers return early meanwhile. It then calls Stpn to size the status bar
' panels. btbb78 carries TBB78's enabled state across a collapse and a restore.
Imports System.IO, System.Text, System.Text.RegularExpressions, Microsoft.Win32, System.Xml
Imports JalroNex.Form1, LVEd1


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Works in two independent halves. The first half depends only on whether Pn17 has any width.
    ''' The second half depends on whether the part of Pn16 beside Pn17 is still wider than 103
    ''' after the 3 is also subtracted.
    ''' </summary>
    Private Sub Spl4_Move(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bminfrm Then Exit Sub
        ' While Pn17 is open, TBB49 is enabled only when LVE1 has items, and TBB53 only when LVE31
        ' is also empty.
        If Pn17.Width > 0 Then
            MIt84.Checked = True : MIt85.Enabled = True : MIt86.Enabled = True
            MIt88.Enabled = True
            TBB39.ImageIndex = 5 : TBB39.Pushed = True : TBB40.Enabled = True : TBB41.Enabled = True
            TBB43.Enabled = True : TBB48.Enabled = True
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus)
            If LVE1.Items.Count > 0 Then
                TBB49.Enabled = True
                If LVE31.Items.Count = 0 Then TBB53.Enabled = True
            End If
        ElseIf Pn17.Width = 0 Then
            ' Pn19 is zeroed along with Pn17, so a later Stpn gives SBPn1 no width.
            Pn19.Width = 0
            MIt84.Checked = False : MIt85.Enabled = False : MIt86.Enabled = False
            MIt88.Enabled = False
            TBB39.ImageIndex = 6 : TBB39.Pushed = False : TBB40.Enabled = False : TBB41.Enabled = False
            TBB43.Enabled = False : TBB48.Enabled = False
            If LVE1.Items.Count > 0 Then
                TBB49.Enabled = False
                If LVE31.Items.Count = 0 Then TBB53.Enabled = False
            End If
            ' In the closed case, TBB50 follows LVE2's item count whether or not LVE1 has items.
            If LVE2.Items.Count > 0 Then TBB50.Enabled = True
            If LVE2.Items.Count = 0 Then TBB50.Enabled = False
        End If
        ' Example: Pn16 at 800 and Pn17 at 200 give 800-200-3-103 = 494 > 0, so this open branch
        ' runs. With Pn17 at 700 the result is -6 and the closing branch runs instead.
        If Pn16.Width - Pn17.Width - 3 - 103 > 0 Then
            MIt84.Enabled = True : MIt88.Checked = True : MIt89.Enabled = True
            MIt90.Enabled = True
            TBB39.Enabled = True
            TBB43.ImageIndex = 10 : TBB43.Pushed = True : TBB44.Enabled = True : TBB45.Enabled = True
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q 
            If LVE1.Items.Count > 0 Then
                TBB50.Enabled = True
                If LVE31.Items.Count > 0 Then TBB53.Enabled = True
            End If
            ' Two layouts are handled here. When Pn24 is visible, Pn25 is resized from kf4.
            ' Otherwise the enabled state comes from the heights of Pn22, Pn18 and Pn23.
            If Pn24.Visible Then
                ' Example: kf4 = 0.25, Pn16 = 800 and Pn17 = 200 give CInt(0.25*597) - 3 = 149 - 3
                ' = 146.
                Pn25.Width = CInt(kf4 * (Pn16.Width - Pn17.Width - 3)) - 3
                ' Continuing the example: 800-200-3-146-3-100 = 348 > 0, so MIt56 and TBB37 are
                ' enabled.
                If Pn25.Width > 0 AndAlso Pn16.Width - Pn17.Width - 3 - Pn25.Width - 3 - 100 > 0 Then MIt56.Enabled = True : TBB37.Enabled = True Else MIt56.Enabled = False : TBB37.Enabled = False
                If Pn16.Width - Pn17.Width - 3 - Pn25.Width - 3 - 100 <= 0 Then
                    ' btbb78 saves TBB78's state before it is disabled. The restore branch then
                    ' puts back that saved value instead of forcing True, and TBB81 is restored
                    ' from the same value.
                    btbb78 = TBB78.Enabled : TBB78.Enabled = False : TBB81.Enabled = False
                ElseIf Pn16.Width - Pn17.Width - 3 - Pn25.Width - 3 - 100 > 0 Then
                    ' The restore happens only while the button is disabled, so repeated moves
                    ' while the area is open leave a live state untouched.
                    If TBB78.Enabled = False Then TBB78.Enabled = btbb78
                    If TBB81.Enabled = False Then TBB81.Enabled = btbb78
                End If
            Else
                If Pn22.Height > 0 AndAlso Pn18.Height - Pn22.Height - 3 > 0 Then MIt56.Enabled = True : TBB37.Enabled = True Else MIt56.Enabled = False : TBB37.Enabled = False
                ' With no height left for Pn23, the four combos and the edit buttons are disabled
                ' together and tbbdes() is called. The opposite branch calls tbben() and
                ' re-enables them.
                If Pn23.Height <= 0 Then
                    Cmb2.Enabled = False : Cmb3.Enabled = False : Cmb4.Enabled = False : Cmb5.Enabled = False
                    tbbdes()
                    TBB57.Enabled = False : TBB59.Enabled = False : btbb78 = TBB78.Enabled : TBB78.Enabled = False : TBB80.Enabled = False : TBB81.Enabled = False
                    TBB63.Enabled = False : TBB64.Enabled = False : TBB66.Enabled = False
                    TBB67.Enabled = False : TBB69.Enabled = False : TBB70.Enabled = False : TBB76.Enabled = False : TBB77.Enabled = False
                ElseIf Pn23.Height > 0 Then
                    Cmb2.Enabled = True : Cmb3.Enabled = True : Cmb4.Enabled = True : Cmb5.Enabled = True
                    tbben()
                    TBB57.Enabled = True
                    ' TBB59 and TBB80 come back only when RTB1 holds text. This branch never
                    ' disables them when RTB1 is empty.
                    If RTB1.TextLength > 0 Then TBB59.Enabled = True : TBB80.Enabled = True
                    If TBB78.Enabled = False Then TBB78.Enabled = btbb78
                    If TBB81.Enabled = False Then TBB81.Enabled = btbb78
                    TBB63.Enabled = True
                    TBB64.Enabled = True
                    ' The last button group needs either Pn31 visible with Pn32 open, or Pn29 with
                    ' height. TBB66 also needs brtb2, and TBB69 needs TBB60 or TBB61 enabled.
                    If Pn31.Visible Then
                        If Pn32.Width > 0 Then
                            If brtb2 Then TBB66.Enabled = True
                            TBB67.Enabled = True
                            If TBB60.Enabled OrElse TBB61.Enabled Then TBB69.Enabled = True
                            TBB70.Enabled = True : TBB76.Enabled = True : TBB77.Enabled = True
                        Else
                            TBB66.Enabled = False
                            TBB67.Enabled = False : TBB69.Enabled = False : TBB70.Enabled = False : TBB76.Enabled = False : TBB77.Enabled = False
                        End If
                    ElseIf Pn29.Height > 0 Then
                        If brtb2 Then TBB66.Enabled = True
                        TBB67.Enabled = True
                        If TBB60.Enabled OrElse TBB61.Enabled Then TBB69.Enabled = True
                        TBB70.Enabled = True : TBB76.Enabled = True : TBB77.Enabled = True
                    Else
                        TBB66.Enabled = False : TBB67.Enabled = False : TBB69.Enabled = False
                        TBB70.Enabled = False : TBB76.Enabled = False : TBB77.Enabled = False
                    End If
                End If
            End If
        ElseIf Pn16.Width - Pn17.Width - 3 - 103 <= 0 Then
            ' Reverses the open branch. btbb78 is saved before TBB78 and TBB81 are switched off.
            MIt84.Enabled = False : MIt88.Checked = False : MIt89.Enabled = False
            MIt90.Enabled = False
            TBB39.Enabled = False
            TBB43.ImageIndex = 11 : TBB43.Pushed = False : TBB44.Enabled = False : TBB45.Enabled = False
            btbb78 = TBB78.Enabled : TBB78.Enabled = False : TBB81.Enabled = False
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q 
            If LVE1.Items.Count > 0 Then
                TBB50.Enabled = False
                If LVE31.Items.Count > 0 Then TBB53.Enabled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Tracks the split of Pn17 into Pn19 and the remainder. It returns during a resize (brsz) so
    ''' the proportional recompute does not flip commands midway.
    ''' </summary>
    Private Sub Spl5_Move(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bminfrm Then Exit Sub
        If brsz = True Then Exit Sub
        If Pn19.Width > 0 Then
            MIt85.Checked = True
            TBB40.ImageIndex = 7 : TBB40.Pushed = True : TBB48.Enabled = True
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus)
            If LVE1.Items.Count > 0 AndAlso LVE2.Items.Count = 0 AndAlso LVE31.Items.Count = 0 Then TBB53.Enabled = True
        ElseIf Pn19.Width <= 0 Then
            MIt85.Checked = False
            TBB40.ImageIndex = 23 : TBB40.Pushed = False : TBB48.Enabled = False
            If LVE1.Items.Count > 0 AndAlso LVE2.Items.Count = 0 AndAlso LVE31.Items.Count = 0 Then TBB53.Enabled = False
            If LVE2.Items.Count > 0 Then TBB50.Enabled = True
            If LVE2.Items.Count = 0 Then TBB50.Enabled = False
            ' If Pn19 closes while TBB41 is unpushed, TBB41 is pushed here, so this handler never
            ' leaves both halves shown as closed. The mirror case below does the same for TBB40.
            If TBB41.Pushed = False Then
                MIt86.Checked = True
                TBB41.ImageIndex = 8 : TBB41.Pushed = True
                'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus)
                If LVE1.Items.Count > 0 Then TBB49.Enabled = True
                If LVE1.Items.Count > 0 AndAlso LVE2.Items.Count > 0 AndAlso LVE31.Items.Count = 0 Then TBB53.Enabled = True
            End If
        End If
        ' Example: Pn17 = 300 and Pn19 = 150 give 300-150-3 = 147 > 0, so the right part of Pn17
        ' counts as open.
        If Pn17.Width - Pn19.Width - 3 > 0 Then
            MIt86.Checked = True
            TBB41.ImageIndex = 8 : TBB41.Pushed = True
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus)
            If LVE1.Items.Count > 0 Then TBB49.Enabled = True
            If LVE1.Items.Count > 0 AndAlso LVE2.Items.Count > 0 AndAlso LVE31.Items.Count = 0 Then TBB53.Enabled = True
        ElseIf Pn17.Width - Pn19.Width - 3 <= 0 Then
            MIt86.Checked = False
            TBB41.ImageIndex = 24 : TBB41.Pushed = False
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus)
            If LVE1.Items.Count > 0 Then TBB49.Enabled = False
            If LVE1.Items.Count > 0 AndAlso LVE2.Items.Count > 0 AndAlso LVE31.Items.Count = 0 Then TBB53.Enabled = False
            If TBB40.Pushed = False Then
                MIt85.Checked = True
                TBB40.ImageIndex = 7 : TBB40.Pushed = True : TBB48.Enabled = True
                'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus)
                If LVE1.Items.Count > 0 AndAlso LVE2.Items.Count = 0 AndAlso LVE31.Items.Count = 0 Then TBB53.Enabled = True
            End If
        End If
        ' col() runs after all the command states are settled.
        col()
    End Sub


    ''' <summary>
    ''' Handles the vertical split of Pn18 between Pn22 and the rest. It applies only while Pn24 is
    ''' hidden; Spl7_Move covers the layout where Pn24 is visible.
    ''' </summary>
    Private Sub Spl6_Move(ByVal sender As Object, ByVal e As System.EventArgs)
        If bminfrm Then Exit Sub
        If brsz = True Then Exit Sub
        If Pn24.Visible Then Exit Sub
        If Pn22.Height > 0 Then
            MIt56.Enabled = True : MIt89.Checked = True
            TBB44.ImageIndex = 12 : TBB44.Pushed = True
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q
            If LVE1.Items.Count > 0 Then
                TBB50.Enabled = True
                If LVE31.Items.Count > 0 Then TBB53.Enabled = True
            End If
        ElseIf Pn22.Height <= 0 Then
            MIt56.Enabled = False : MIt89.Checked = False
            TBB44.ImageIndex = 25 : TBB44.Pushed = False
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q
            If LVE1.Items.Count > 0 Then
                TBB50.Enabled = False
                If LVE31.Items.Count > 0 Then TBB53.Enabled = False
            End If
            ' As in Spl5_Move, closing one side pushes the other side's button if it was not
            ' pushed.
            If TBB45.Pushed = False Then
                MIt56.Enabled = True : MIt90.Checked = True
                TBB45.ImageIndex = 13 : TBB45.Pushed = True
            End If
        End If
        ' Example: Pn18 height 400 and Pn22 height 100 give 400-100-3 = 297 > 0, so the lower area
        ' counts as open and its editing commands are re-enabled.
        If Pn18.Height - Pn22.Height - 3 > 0 Then
            MIt56.Enabled = True : MIt90.Checked = True
            TBB45.ImageIndex = 13 : TBB45.Pushed = True
            Cmb2.Enabled = True : Cmb3.Enabled = True : Cmb4.Enabled = True : Cmb5.Enabled = True
            tbben()
            If TBB78.Enabled = False Then TBB78.Enabled = btbb78
            If TBB81.Enabled = False Then TBB81.Enabled = btbb78
            TBB63.Enabled = True : TBB64.Enabled = True
            If Pn31.Visible Then
                If Pn32.Width > 0 Then
                    If brtb2 Then TBB66.Enabled = True
                    TBB67.Enabled = True
                    If TBB60.Enabled OrElse TBB61.Enabled Then TBB69.Enabled = True
                    TBB70.Enabled = True : TBB76.Enabled = True : TBB77.Enabled = True
                    ' RTB1_SelectionChanged is called directly with EventArgs.Empty. This
                    ' re-evaluates its selection-dependent state now that the buttons are enabled
                    ' again.
                    RTB1_SelectionChanged(RTB1, EventArgs.Empty)
                Else
                    TBB66.Enabled = False
                    TBB67.Enabled = False : TBB69.Enabled = False : TBB70.Enabled = False : TBB76.Enabled = False : TBB77.Enabled = False
                End If
            ElseIf Pn29.Height > 0 Then
                If brtb2 Then TBB66.Enabled = True
                TBB67.Enabled = True
                If TBB60.Enabled OrElse TBB61.Enabled Then TBB69.Enabled = True
                TBB70.Enabled = True : TBB76.Enabled = True : TBB77.Enabled = True
                RTB1_SelectionChanged(RTB1, EventArgs.Empty)
            Else
                TBB66.Enabled = False : TBB67.Enabled = False : TBB69.Enabled = False
                TBB70.Enabled = False : TBB76.Enabled = False : TBB77.Enabled = False
            End If
        ElseIf Pn18.Height - Pn22.Height - 3 <= 0 Then
            MIt56.Enabled = False : MIt90.Checked = False
            TBB45.ImageIndex = 26 : TBB45.Pushed = False
            btbb78 = TBB78.Enabled : TBB78.Enabled = False : TBB81.Enabled = False
            TBB63.Enabled = False : TBB64.Enabled = False : TBB66.Enabled = False
            TBB67.Enabled = False : TBB69.Enabled = False : TBB70.Enabled = False : TBB76.Enabled = False : TBB77.Enabled = False
            If TBB44.Pushed = False Then
                MIt56.Enabled = True : MIt89.Checked = True
                TBB44.ImageIndex = 12 : TBB44.Pushed = True
                'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q
                If LVE1.Items.Count > 0 Then
                    TBB50.Enabled = True
                    If LVE31.Items.Count > 0 Then TBB53.Enabled = True
                End If
            End If
            Cmb2.Enabled = False : Cmb3.Enabled = False : Cmb4.Enabled = False : Cmb5.Enabled = False
            tbbdes()
        End If
        col()
        ' This final line overrides any MIt56 and TBB37 state set above. Both are enabled only
        ' when Pn22 and the remainder of Pn18 each have height.
        If Pn22.Height <= 0 Or Pn18.Height - Pn22.Height - 3 <= 0 Then MIt56.Enabled = False : TBB37.Enabled = False Else MIt56.Enabled = True : TBB37.Enabled = True
    End Sub

    ''' <summary>
    ''' The horizontal counterpart of Spl6_Move, used only while Pn24 is visible, with Pn25 taking
    ''' Pn22's role.
    ''' </summary>
    Private Sub Spl7_Move(ByVal sender As Object, ByVal e As System.EventArgs)
        If bminfrm Then Exit Sub
        If brsz = True Then Exit Sub
        If Pn24.Visible = False Then Exit Sub
        If Pn25.Width > 0 Then
            MIt56.Enabled = True : MIt89.Checked = True
            TBB44.ImageIndex = 12 : TBB44.Pushed = True
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q
            If LVE1.Items.Count > 0 Then
                TBB50.Enabled = True
                If LVE31.Items.Count > 0 Then TBB53.Enabled = True
            End If
        ElseIf Pn25.Width <= 0 Then
            MIt56.Enabled = False : MIt89.Checked = False
            TBB44.ImageIndex = 25 : TBB44.Pushed = False
            'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q
            If LVE1.Items.Count > 0 Then
                TBB50.Enabled = False
                If LVE31.Items.Count > 0 Then TBB53.Enabled = False
            End If
            If TBB45.Pushed = False Then
                MIt56.Enabled = True : MIt90.Checked = True
                TBB45.ImageIndex = 13 : TBB45.Pushed = True
            End If
        End If
        ' Example: Pn18 = 600 and Pn25 = 146 give 600-146-3-100 = 351 > 0. The closing test
        ' measures from Pn16 minus Pn17 instead, so when both tests fail TBB45 keeps its current
        ' state.
        If Pn18.Width - Pn25.Width - 3 - 100 > 0 Then
            MIt56.Enabled = True : MIt90.Checked = True
            TBB45.ImageIndex = 13 : TBB45.Pushed = True
            If TBB78.Enabled = False Then TBB78.Enabled = btbb78
            If TBB81.Enabled = False Then TBB81.Enabled = btbb78
        ElseIf Pn16.Width - Pn17.Width - 3 - Pn25.Width - 3 - 100 <= 0 Then
            MIt90.Checked = False
            TBB45.ImageIndex = 26 : TBB45.Pushed = False
            btbb78 = TBB78.Enabled : TBB78.Enabled = False : TBB81.Enabled = False
            If TBB44.Pushed = False Then
                MIt56.Enabled = True : MIt89.Checked = True
                TBB44.ImageIndex = 12 : TBB44.Pushed = True
                'Caminos : lvecms2Q y luego lvecms1 (porque sólo cambian cuando LVE2 tiene focus) y luego lvecms4Q
                If LVE1.Items.Count > 0 Then
                    TBB50.Enabled = True
                    If LVE31.Items.Count > 0 Then TBB53.Enabled = True
                End If
            End If
        End If
        col()
        ' Final say on MIt56 and TBB37: they are enabled only when Pn25 and the rest of Pn18 both
        ' have width.
        If Pn25.Width <= 0 Or Pn18.Width - Pn25.Width - 3 <= 0 Then MIt56.Enabled = False : TBB37.Enabled = False Else MIt56.Enabled = True : TBB37.Enabled = True
    End Sub

    Private Sub Spl4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Spl4.DoubleClick
        Dim nsp As Integer = Spl4.SplitPosition
        ' Example: Pn16 = 1200 gives 1200\4 = 300 and 1200\12 = 100. A position from 200 to 400
        ' sets bkf1 False, which collapses the panel, and a position below 100 sets it True, which
        ' opens it. Any other position keeps bkf1's previous value.
        If nsp >= Pn16.Width \ 4 - Pn16.Width \ 12 AndAlso nsp <= Pn16.Width \ 4 + Pn16.Width \ 12 Then bkf1 = False Else If nsp < Pn16.Width \ 12 Then bkf1 = True
        If bkf1 = True Then
            ' Opening sets Pn17 to a quarter of Pn16 and Pn19 to half of Pn17, for example 300 and
            ' 150. kf1 and kf2 are stored so Form1_SizeChanged keeps the same proportions.
            Pn17.Width = Pn16.Width \ 4 : kf1 = 1 / 4
            Pn19.Width = Pn17.Width \ 2 : kf2 = 1 / 2
            bkf1 = False
        ElseIf bkf1 = False Then
            Pn17.Width = 0 : kf1 = 0
            ' kf2 stays at 1/2 while Pn17 is collapsed, so a later reopen by SizeChanged splits
            ' Pn17 in half again.
            Pn19.Width = 0 : kf2 = 1 / 2
            ' Flipping bkf1 makes the next double-click at an unmatched position do the opposite.
            bkf1 = True
        End If
        ' Pn25 is reset too: to the full Pn18 width minus 3 with kf4 = 1 if its ratio exceeds 1,
        ' and otherwise to a quarter of Pn18.
        If CSng(Pn25.Width / Pn18.Width) > 1 Then kf4 = 1 : Pn25.Width = CInt(kf4 * Pn18.Width) - 3 Else Pn25.Width = Pn18.Width \ 4 : kf4 = 1 / 4
        col()
        If bcmb5 = True Then comb5()
        ' Stpn resizes the status bar panels to match the new widths.
        Stpn()
    End Sub

    Private Sub Spl5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Spl5.DoubleClick
        Dim nsp As Integer = Spl5.SplitPosition
        ' The same rule on Pn17, using a half and a sixth. Pn17 = 300 collapses for positions 100
        ' to 200 and opens for positions below 50.
        If nsp >= Pn17.Width \ 2 - Pn17.Width \ 6 AndAlso nsp <= Pn17.Width \ 2 + Pn17.Width \ 6 Then bkf2 = False Else If nsp < Pn17.Width \ 6 Then bkf2 = True
        If bkf2 = True Then
            Pn19.Width = Pn17.Width \ 2 : kf2 = 1 / 2
            bkf2 = False
        ElseIf bkf2 = False Then
            Pn19.Width = 0 : kf2 = 0
            bkf2 = True
        End If
        col()
        Stpn()
    End Sub

    Private Sub Spl6_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Spl6.DoubleClick
        Dim nsp As Integer = Spl6.SplitPosition
        ' The same rule on Pn18's height, using a quarter and a twelfth, with kf3 stored for
        ' resizes.
        If nsp >= Pn18.Height \ 4 - Pn18.Height \ 12 AndAlso nsp <= Pn18.Height \ 4 + Pn18.Height \ 12 Then bkf3 = False Else If nsp < Pn18.Height \ 12 Then bkf3 = True
        If bkf3 = True Then
            Pn22.Height = Pn18.Height \ 4 : kf3 = 1 / 4
            bkf3 = False
        ElseIf bkf3 = False Then
            Pn22.Height = 0 : kf3 = 0
            bkf3 = True
        End If
        col()
    End Sub

    Private Sub Spl7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Spl7.DoubleClick
        Dim nsp As Integer = Spl7.SplitPosition
        ' The same rule on Pn18's width for Pn25, with kf4 stored. comb5() and Stpn follow because
        ' widths beside Pn25 change.
        If nsp >= Pn18.Width \ 4 - Pn18.Width \ 12 AndAlso nsp <= Pn18.Width \ 4 + Pn18.Width \ 12 Then bkf4 = False Else If nsp < Pn18.Width \ 12 Then bkf4 = True
        If bkf4 = True Then
            Pn25.Width = Pn18.Width \ 4 : kf4 = 1 / 4
            bkf4 = False
        ElseIf bkf4 = False Then
            Pn25.Width = 0 : kf4 = 0
            bkf4 = True
        End If
        col()
        If bcmb5 = True Then comb5()
        Stpn()
    End Sub


    Private Sub Spl1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl1.SplitterMoved
        ' Reuses the resize path, so the kf fractions are reapplied to the panels' new sizes.
        Form1_SizeChanged(sender, e)
    End Sub

    Private Sub Spl1_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Spl1.Move
        ' Example: a form 1000 wide gives MinExtra = 490.
        Spl1.MinExtra = Me.Width \ 2 - 10
    End Sub


    Private Sub Form1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bfv = True Then Exit Sub
        ' Only the first visible in-place editor, checked in the order LVE1, LVE2, LVE31, is
        ' hidden before resizing. Focus goes back to its list.
        If LVE1.txted.Visible Then
            LVE1.txted.Hide() : LVE1.Focus()
        ElseIf LVE2.txted.Visible Then
            LVE2.txted.Hide() : LVE2.Focus()
        ElseIf LVE31.txted.Visible Then
            LVE31.txted.Hide() : LVE31.Focus()
        End If
        'Las variables cntf se inicializan aquí, son usadas al final de esta misma rutina, y solucionan el bug de detalles cuando se produce un resize
        If LVE1.Focused Then cntf = 1 Else If LVE2.Focused Then cntf = 2 Else If LVE31.Focused Then cntf = 3 Else If RTB1.ContainsFocus Then cntf = 4 Else If RTB2.ContainsFocus Then cntf = 5
        ' cntf is captured just above as 1 to 5 for the focused list or text box. Layout is
        ' suspended on the status bar and the form so the size changes below are laid out once.
        StatusBar1.SuspendLayout()
        SuspendLayout()
        ' While brsz is True, the Spl5, Spl6 and Spl7 Move handlers return at once. It is cleared
        ' again before Stpn.
        brsz = True
        'Mantener el tamaño relativo de los tres montantes principales
        Pn17.Width = CInt(kf1 * Pn16.Width) - 3
        ' Order matters: Pn19 uses Pn17's new width. Example: Pn16 = 1000 with kf1 = 0.25 gives
        ' Pn17 = 247, and kf2 = 0.5 then gives CInt(123.5) - 3 = 124 - 3 = 121.
        Pn19.Width = CInt(kf2 * Pn17.Width) - 3
        Pn22.Height = CInt(kf3 * Pn18.Height) - 3
        Pn25.Width = CInt(kf4 * Pn18.Width) - 3
        col()
        'En previewxml y previewhtml mantener la proporcíon del anterior tamaño de los controles Pn29 y Pn32
        'Mantener el tamaño de Pn32 en ExProperties
        If Pn29.Height > 10 Then Pn29.Height = CInt(kf8 * Pn28.Height)
        If Pn32.Width > 10 Then Pn32.Width = CInt(kf9 * Pn31.Width)
        If bcmb5 = True Then comb5()
        brsz = False
        Stpn()
        StatusBar1.ResumeLayout()
        ResumeLayout()
        'Controles con el Focus y d-scrollbars
        'Esta variable anula el antiguo select de rutinas y el uso de refreshes en cmb2_SelectChangeCommitted 
        'y LVE1_SelectedIndexChanged (el mismo proceso automático de workaround en ImportXML y ExportXML) :
        'repintado automático de los listview al hacer un resize
        If cntf <> 0 Then
            ' Each target is focused only if CanFocus is true. EnsureVisible runs only when the
            ' first selected index is above 0.
            If cntf = 1 Then
                If LVE1.CanFocus Then LVE1.Focus()
                If LVE1.SelectedIndices.Count > 0 Then If LVE1.SelectedIndices(0) > 0 Then LVE1.EnsureVisible(LVE1.SelectedIndices(0))
            ElseIf cntf = 2 Then
                If LVE2.CanFocus Then LVE2.Focus()
                If LVE2.SelectedIndices.Count > 0 Then If LVE2.SelectedIndices(0) > 0 Then LVE2.EnsureVisible(LVE2.SelectedIndices(0))
            ElseIf cntf = 3 Then
                If LVE31.CanFocus Then LVE31.Focus() 'ListView3
                If LVE31.SelectedIndices.Count > 0 Then If LVE31.SelectedIndices(0) > 0 Then LVE31.EnsureVisible(LVE31.SelectedIndices(0))
            ElseIf cntf = 4 Then
                If RTB1.CanFocus Then RTB1.Focus()
            ElseIf cntf = 5 Then
                If RTB2.CanFocus Then RTB2.Focus()
            End If
            ' cntf is reset because the capture chain leaves it unchanged when nothing matching
            ' has focus.
            cntf = 0
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the pane layout in the status bar. A panel that would be no wider than its MinWidth
    ''' gets width 0. Example: Pn19 = 150 and Pn17 = 300 give SBPn1 = 150 and SBPn2 = 150.
    ''' </summary>
    Private Sub Stpn()
        Dim ancho As Integer = Pn19.Width
        If ancho > SBPn1.MinWidth Then SBPn1.Width = ancho Else SBPn1.Width = 0
        ancho = Pn17.Width - Pn19.Width
        If ancho > SBPn2.MinWidth Then SBPn2.Width = ancho Else SBPn2.Width = 0
        If Pn24.Visible Then
            ancho = Pn25.Width + 3
            If ancho > SBPn3.MinWidth Then SBPn3.Width = ancho Else SBPn3.Width = 0
            ' SBPn4 takes what remains, minus 2, or 10 if too narrow. Example: a 1000-wide bar
            ' with 150+150+147 leaves 551.
            ancho = StatusBar1.Width - (SBPn1.Width + SBPn2.Width + SBPn3.Width + 2)
            If ancho > SBPn4.MinWidth Then SBPn4.Width = ancho Else SBPn4.Width = 10
        Else
            ' With Pn24 hidden, SBPn3 and SBPn4 each get half of Pn18's width.
            ancho = Pn18.Width \ 2
            If ancho > SBPn3.MinWidth Then SBPn3.Width = ancho Else SBPn3.Width = 0
            If ancho > SBPn4.MinWidth Then SBPn4.Width = ancho Else SBPn4.Width = 0
        End If
    End Sub
End Class
