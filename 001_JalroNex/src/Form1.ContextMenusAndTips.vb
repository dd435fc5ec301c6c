''' <summary>
''' The context menus (CntMn3 of the lists, their header buttons and the toolbar strip; CntMn1 and
''' ContMenu2 of the two editors; CntMn2, the drop-down of TBB53), the focus of the lists, the
''' header buttons Btn1 to Btn3, the hint panel pntt and the TBr4 and TBr5 toolbars.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " CntMn3"

    ''' <summary>
    ''' The list CntMn3 was opened on, over the list itself or over its header button. Nothing
    ''' over the toolbar strip Pn2.
    ''' </summary>
    Private Function lvmn3() As ListView
        Dim c As Control = CntMn3.SourceControl
        If c Is LVE1 OrElse c Is Btn1 Then Return LVE1
        If c Is LVE2 OrElse c Is Btn2 Then Return LVE2
        If c Is LVE31 OrElse c Is Btn3 Then Return LVE31
        Return Nothing
    End Function

    ''' <summary>
    ''' Filled each time it opens: over Pn2 with the panel toggles MItc1 to MItc7, over a list or
    ''' its button with MItr1 to MItr3. A clone keeps no state in common with its original, so
    ''' each toggle takes Checked and Enabled from its View > Panels of instruments item.
    ''' </summary>
    Private Sub CntMn3_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles CntMn3.Popup
        CntMn3.MenuItems.Clear()
        If CntMn3.SourceControl Is Pn2 Then
            Dim src() As MenuItem = {MIt115, MIt112, MIt123, MIt130, MIt131, MIt132, MIt133}
            Dim cln() As MenuItem = {MItc1, MItc2, MItc3, MItc4, MItc5, MItc6, MItc7}
            For i As Integer = 0 To cln.Length - 1
                cln(i).Checked = src(i).Checked
                cln(i).Enabled = src(i).Enabled
            Next
            CntMn3.MenuItems.AddRange(cln)
        Else
            Dim lv As ListView = lvmn3()
            If lv Is Nothing Then Exit Sub
            CntMn3.MenuItems.AddRange(New MenuItem() {MItr1, MItr2, MItr3})
            MItr1.Enabled = lv.Items.Count > 0
            ' CntMn123_Click shows nothing without a selected row.
            MItr2.Enabled = lv.SelectedItems.Count > 0
            ' The rename follows the open panes as Archive > Rename Lists does.
            MIt100_Popup(sender, e)
            If lv Is LVE1 Then
                MItr3.Enabled = MIt127.Enabled
            ElseIf lv Is LVE2 Then
                MItr3.Enabled = MIt128.Enabled
            Else
                MItr3.Enabled = MIt129.Enabled
            End If
        End If
    End Sub

    ''' <summary>
    ''' MItc1 to MItc7 are CloneMenu copies, and a clone runs the Click handlers of its original:
    ''' MIt115_Click to MIt133_Click have already shown or hidden the panel and checked both items,
    ''' so nothing is left to do here.
    ''' </summary>
    Private Sub MItc1_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' List in buffer: every row of the list goes to the clipboard, one line a row, its cells
    ''' joined as that list's own Ctrl+C joins them (LVEd1 runs them together, LVEd3 puts a tab
    ''' after each non-empty cell).
    ''' </summary>
    Private Sub MItr1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lv As ListView = lvmn3()
        If lv Is Nothing OrElse lv.Items.Count = 0 Then Exit Sub
        Dim tex As New System.Text.StringBuilder
        For Each it As ListViewItem In lv.Items
            For Each si As ListViewItem.ListViewSubItem In it.SubItems
                If lv Is LVE31 Then
                    If si.Text <> "" Then tex.Append(si.Text).Append(vbTab)
                Else
                    tex.Append(si.Text)
                End If
            Next
            tex.Append(ControlChars.CrLf)
        Next
        Clipboard.SetDataObject(tex.ToString())
        TBB11.Enabled = True
    End Sub

    ''' <summary>
    ''' Properties: CntMn123_Click shows Form14 for the list that contains focus, so the list is
    ''' focused first (the menu may have been opened over its button).
    ''' </summary>
    Private Sub MItr2_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lv As ListView = lvmn3()
        If lv Is Nothing Then Exit Sub
        lv.Focus()
        If lv.ContainsFocus Then CntMn123_Click()
    End Sub

    ''' <summary>
    ''' Name of headline: renames the header of the list as Archive > Rename Lists does. Over list
    ''' 3 with several columns it is the column right-clicked, which LVE31_MouseDown keeps in ndx3;
    ''' Form3 names column k > 0 through ch(k - 1).
    ''' </summary>
    Private Sub MItr3_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lv As ListView = lvmn3()
        If lv Is LVE1 Then
            MIt127_Click(MIt127, e)
        ElseIf lv Is LVE2 Then
            MIt128_Click(MIt128, e)
        ElseIf lv Is LVE31 Then
            If CntMn3.SourceControl Is LVE31 AndAlso ndx3 > 0 AndAlso ndx3 < LVE31.Columns.Count Then
                Application.DoEvents()
                fm3 = New Form3
                fm3.Button1.Location = New Point(48, 48) : fm3.Button2.Location = New Point(136, 48) : fm3.CheckBox2.Location = New Point(16, 48)
                fm3.Button3.Visible = False : fm3.CheckBox1.Visible = False : fm3.CheckBox2.Visible = False : fm3.CheckBox3.Visible = False : fm3.Label1.Visible = False : fm3.Label2.Visible = False : fm3.NumericUpDown1.Visible = False : fm3.NumericUpDown2.Visible = False : fm3.RadioButton1.Visible = False : fm3.RadioButton2.Visible = False
                fm3.ClientSize = New System.Drawing.Size(226, 80)
                fm3.Text = "List 3, column - " & CStr(ndx3 + 1) : fm3.indx = ndx3
                fm3.frm3 = Me : fm3.b33 = True : fm3.stx3 = LVE31.Columns(ndx3).Text.Trim()
                If fm3.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    butt_lv() : bModif = True : MIt12.Enabled = True
                End If
            Else
                MIt129_Click(MIt129, e)
            End If
        End If
    End Sub

#End Region

#Region " Editor menus, CntMn2"

    ''' <summary>
    ''' RTB2's "Save the document as..." (ContMnu2).
    ''' </summary>
    Private Sub pop2(ByVal sender As Object, ByVal e As EventArgs)
        Application.DoEvents()
        SaveFile2()
    End Sub

    ''' <summary>
    ''' RTB1's menu. SaveFile1 saves nothing from a blank document.
    ''' </summary>
    Private Sub CntMn1_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles CntMn1.Popup
        RTB1.Focus()
        MIt76.Enabled = RTB1.Text.Trim <> ""
        rtbmnu(CntMn1, RTB1)
    End Sub

    ''' <summary>
    ''' RTB2's menu (ContMnu2). SaveFile2 saves nothing from a blank document.
    ''' </summary>
    Private Sub ContMenu2_Popup(ByVal sender As Object, ByVal e As EventArgs)
        RTB2.Focus()
        savekak.Enabled = RTB2.Text.Trim <> ""
        rtbmnu(ContMenu2, RTB2)
    End Sub

    ''' <summary>
    ''' Puts the edit clones MItc11 to MItc16 of kntmnu (separator, Cut, Copy, Paste, separator,
    ''' Select All) under the editor's save item; one MenuItem belongs to one menu at a time, so
    ''' they move between the two editors' menus. They are enabled as MIt2_Popup enables the Edit
    ''' menu for the focused editor; their handlers act on the editor that has focus.
    ''' </summary>
    Private Sub rtbmnu(ByVal cm As ContextMenu, ByVal rtb As RichTextBox)
        If Not cm.MenuItems.Contains(MItc11) Then
            cm.MenuItems.AddRange(New MenuItem() {MItc11, MItc12, MItc13, MItc14, MItc15, MItc16})
        End If
        MItc12.Enabled = rtb.SelectionLength > 0
        MItc13.Enabled = rtb.SelectionLength > 0
        MItc14.Enabled = Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(System.String)) OrElse Clipboard.GetDataObject.GetDataPresent(DataFormats.MetafilePict))
        MItc16.Enabled = rtb.TextLength > 0
    End Sub

    ''' <summary>
    ''' TBB53's drop-down holds clones of Delete 1, 2 and 3, which share no state with the items of
    ''' Archive > Delete: MIt101_Popup sets those, and the clones copy them.
    ''' </summary>
    Private Sub CntMn2_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles CntMn2.Popup
        MIt101_Popup(sender, e)
        MItc8.Enabled = MIt30.Enabled
        MItc9.Enabled = MIt39.Enabled
        MItc10.Enabled = MIt41.Enabled
    End Sub

#End Region

#Region " Lists: focus, header buttons, hint panel"

    ''' <summary>
    ''' Cut, Copy, Undo and Redo act only on an editor (Form1.EditMenu.vb), so their buttons are off
    ''' while a list has focus. Enter also covers focus going straight to LVE31's edit box.
    ''' </summary>
    Private Sub LVE1_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVE1.GotFocus, LVE2.GotFocus, LVE31.GotFocus, LVE31.Enter
        TBB9.Enabled = False : TBB10.Enabled = False
        TBB13.Enabled = False : TBB14.Enabled = False
    End Sub

    ''' <summary>
    ''' An in-place edit still open when focus leaves list 3 is dropped, as its box does when it
    ''' loses focus.
    ''' </summary>
    Private Sub LVE31_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles LVE31.Leave
        If LVE31.txted.Visible Then LVE31.txted.Hide()
    End Sub

    ''' <summary>
    ''' The buttons stand in for the lists' headers (butt_lv); a click gives the focus back to the
    ''' list, which the button took.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn1.Click, Btn2.Click, Btn3.Click
        If sender Is Btn1 Then
            LVE1.Focus()
        ElseIf sender Is Btn2 Then
            LVE2.Focus()
        Else
            LVE31.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The first leave of a list keeps its hint (LVE1_MouseLeave), so the pointer can reach the
    ''' button with the hint still shown: it is hidden here.
    ''' </summary>
    Private Sub Btn1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Btn1.MouseMove, Btn2.MouseMove, Btn3.MouseMove
        If pntt IsNot Nothing AndAlso pntt.Visible Then
            bbtt = False
            LVE1_MouseLeave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The list whose hint pntt shows (bbtt1 to bbtt3). A flag may be left over from another list,
    ''' so the flagged list that the panel lies over comes first.
    ''' </summary>
    Private Function lvtt() As ListView
        Dim p As Point = pntt.PointToScreen(New Point(1, 1))
        Dim fl() As Boolean = {bbtt1, bbtt2, bbtt3}
        Dim lvs() As ListView = {LVE1, LVE2, LVE31}
        Dim lvf As ListView = Nothing
        For i As Integer = 0 To 2
            If fl(i) Then
                If lvs(i).RectangleToScreen(lvs(i).ClientRectangle).Contains(p) Then Return lvs(i)
                If lvf Is Nothing Then lvf = lvs(i)
            End If
        Next
        Return lvf
    End Function

    ''' <summary>
    ''' The hint is hidden, as the lists' MouseLeave hides it, once the pointer is no longer over
    ''' the item i2tt it shows. In list 3 with several columns that is the cell of column nstb: from
    ''' the row's left edge sPs1 it ends at sPs3 and is k2tt wide (LVE31_MouseMove).
    ''' </summary>
    Private Sub pntt_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pntt.MouseMove
        Dim lv As ListView = lvtt()
        Dim bin As Boolean = False
        If lv IsNot Nothing Then
            Dim p As Point = lv.PointToClient(pntt.PointToScreen(e.Location))
            Dim lvi As ListViewItem = Nothing
            If lv.ClientRectangle.Contains(p) Then lvi = lv.GetItemAt(p.X, p.Y)
            bin = lvi IsNot Nothing AndAlso lvi.Index = i2tt
            If bin AndAlso lv Is LVE31 AndAlso LVE31.Columns.Count > 1 Then
                bin = p.X - sPs1 >= sPs3 - k2tt AndAlso p.X - sPs1 < sPs3
            End If
        End If
        If Not bin Then
            bbtt = False
            LVE1_MouseLeave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' A click on the hint selects the item it shows, through the same steps as a click on the item
    ''' in the list: MouseDown keeps the rows selected until now, MouseUp asks about a changed
    ''' document not yet put back into the archive.
    ''' </summary>
    Private Sub pntt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pntt.Click
        Dim lv As ListView = lvtt()
        Dim n As Integer = i2tt
        bbtt = False
        LVE1_MouseLeave(sender, e)
        If lv Is Nothing OrElse n < 0 OrElse n >= lv.Items.Count Then Exit Sub
        lv.Focus()
        Dim r As Rectangle = lv.Items(n).Bounds
        Dim ma As New MouseEventArgs(MouseButtons.Left, 1, Math.Max(r.Left, 0) + 1, r.Top + 1, 0)
        If lv Is LVE1 Then
            LVE1_MouseDown(lv, ma)
        ElseIf lv Is LVE2 Then
            LVE2_MouseDown(lv, ma)
        Else
            LVE31_MouseDown(lv, ma)
        End If
        lv.Items(n).Selected = True
        lv.Items(n).Focused = True
        LVE1_MouseUp(lv, ma)
    End Sub

#End Region

#Region " TBr4, TBr5"

    ''' <summary>
    ''' New record 1, 2, 3: Archive > Add 1, Add 2, Add 3.
    ''' </summary>
    Private Sub TBr4_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr4.ButtonClick
        If e.Button Is TBB48 Then
            MIt9.PerformClick()
        ElseIf e.Button Is TBB49 Then
            MIt26.PerformClick()
        ElseIf e.Button Is TBB50 Then
            MIt27.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Delete record: additm gives TBB53 the image of the level it deletes, ImL3 19, 20 or 21,
    ''' those of Delete 1, 2 and 3 (MIt30, MIt39, MIt41). Its arrow opens CntMn2.
    ''' </summary>
    Private Sub TBr5_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr5.ButtonClick
        If e.Button IsNot TBB53 Then Exit Sub
        Select Case TBB53.ImageIndex
            Case 19
                MIt30.PerformClick()
            Case 20
                MIt39.PerformClick()
            Case 21
                MIt41.PerformClick()
        End Select
    End Sub

#End Region

End Class
