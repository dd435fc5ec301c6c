''' <summary>
''' The two editors' state (focus, selection, edits), the document type Rtf/Txt, the colour
''' drop-down of TBB24, the TBr2, TBr6 and TBr8 toolbars and the font boxes Cmb1 to Cmb3.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Editors"

    ''' <summary>
    ''' The editor the toolbars and font boxes act on: the one that had focus last (brtbx2).
    ''' </summary>
    Private Function rtbakt() As RichTextBox
        If brtbx2 Then Return RTB2 Else Return RTB1
    End Function

    ''' <summary>
    ''' brtbx2 stays set after the editor loses focus, since Cmb4, Cmb5 and the toolbars act on the
    ''' editor used last. bMod1 is cleared before a document is shown (LVE31_SelectedIndexChanged),
    ''' so the text the program puts into editor 1 then counts as no edit.
    ''' </summary>
    Private Sub RTB1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB1.GotFocus, RTB2.GotFocus
        brtbx2 = sender Is RTB2
        bMod1 = Not brtbx2
        bMod2 = brtbx2
        Dim rtb As RichTextBox = CType(sender, RichTextBox)
        TBB13.Enabled = rtb.CanUndo
        TBB14.Enabled = rtb.CanRedo
        RTB1_SelectionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Cut, Copy, Undo and Redo act only on the editor that has focus (Form1.EditMenu.vb).
    ''' </summary>
    Private Sub RTB1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB1.LostFocus, RTB2.LostFocus
        TBB9.Enabled = False : TBB10.Enabled = False
        TBB13.Enabled = False : TBB14.Enabled = False
    End Sub

    ''' <summary>
    ''' brtb2 (editor 1 has a selection) is what TBB66, add the selection to editor 2, needs besides
    ''' an open editor 2. The other buttons and the font boxes follow the active editor only. While
    ''' bq8 is set the program itself is working the text, and nothing is updated.
    ''' </summary>
    Private Sub RTB1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB1.SelectionChanged, RTB2.SelectionChanged
        If bq8 Then Exit Sub
        Dim rtb As RichTextBox = CType(sender, RichTextBox)
        If rtb Is RTB1 Then
            brtb2 = RTB1.SelectionLength > 0
            ' Editor 2 is beside editor 1 in Pn32 while Pn31 is shown, otherwise below it in Pn29.
            If Pn31.Visible Then
                TBB66.Enabled = brtb2 AndAlso Pn32.Width > 0
            Else
                TBB66.Enabled = brtb2 AndAlso Pn29.Height > 0
            End If
        End If
        If rtb IsNot rtbakt() Then Exit Sub
        TBB9.Enabled = rtb.ContainsFocus AndAlso rtb.SelectionLength > 0
        TBB10.Enabled = TBB9.Enabled
        ' A selection of several fonts has no SelectionFont; the buttons keep their state. As in
        ' RTB1_KeyUp, the Try swallows a failure reading the selection (Mono throws inside a
        ' wrapped line), and the buttons keep their state then too.
        Try
            If rtb.SelectionFont IsNot Nothing Then
                TBB19.Pushed = rtb.SelectionFont.Bold
                TBB20.Pushed = rtb.SelectionFont.Italic
                TBB21.Pushed = rtb.SelectionFont.Underline
                TBB22.Pushed = rtb.SelectionFont.Strikeout
            End If
            ' MIt37_Click flips its check, so it is kept equal to the selection's bullet.
            TBB33.Pushed = rtb.SelectionBullet
            MIt37.Checked = TBB33.Pushed
            algmnt1(rtb)
            ' RTB1_KeyUp shows the selection's font and size in Cmb2 and Cmb3.
            RTB1_KeyUp(rtb, Nothing)
        Catch exc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A change of editor 1's text is an edit of its document: Load again and Update in Archive
    ''' (TBB78, TBB81) when a document of the archive is shown, and Save. A fill by the program
    ''' does not count: inside bq8, and while bMod1 is clear (a document just shown) unless the
    ''' text has been typed into (Modified). Editor 2 is not kept in the archive.
    ''' </summary>
    Private Sub RTB1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB1.TextChanged, RTB2.TextChanged
        If bq8 Then Exit Sub
        Dim rtb As RichTextBox = CType(sender, RichTextBox)
        If rtb.ContainsFocus Then
            TBB13.Enabled = rtb.CanUndo
            TBB14.Enabled = rtb.CanRedo
        End If
        If rtb Is RTB1 AndAlso (bMod1 OrElse RTB1.Modified) Then dokizm()
    End Sub

    ''' <summary>
    ''' Marks editor 1's document edited, as LdFdrp does by hand for a dropped file.
    ''' </summary>
    Private Sub dokizm()
        If LVE31.SelectedIndices.Count > 0 Then
            TBB78.Enabled = True : TBB81.Enabled = True
        End If
        bModif = True
        MIt12.Enabled = True
        TBB3.Enabled = True
    End Sub

    ''' <summary>
    ''' Enables what tbbdes disables. Cut, Copy, Undo and Redo only as the active editor allows them
    ''' (they act on the editor that has focus), Paste only with text or a picture to paste.
    ''' </summary>
    Private Sub tbben()
        TBB19.Enabled = True
        TBB20.Enabled = True
        TBB21.Enabled = True
        TBB22.Enabled = True
        TBB24.Enabled = True
        TBB26.Enabled = True
        TBB27.Enabled = True
        TBB28.Enabled = True
        TBB30.Enabled = True
        TBB31.Enabled = True
        TBB33.Enabled = True
        TBB35.Enabled = True
        TBB36.Enabled = True
        TBB79.Enabled = True
        TBB5.Enabled = True
        TBB6.Enabled = True
        TBB16.Enabled = True
        TBB18.Enabled = True
        TBB72.Enabled = True
        TBB74.Enabled = True
        Dim rtb As RichTextBox = rtbakt()
        TBB9.Enabled = rtb.ContainsFocus AndAlso rtb.SelectionLength > 0
        TBB10.Enabled = TBB9.Enabled
        TBB13.Enabled = rtb.ContainsFocus AndAlso rtb.CanUndo
        TBB14.Enabled = rtb.ContainsFocus AndAlso rtb.CanRedo
        ' The same test as Form1_Activated.
        TBB11.Enabled = Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(String)) _
            OrElse Clipboard.GetDataObject().GetDataPresent(DataFormats.MetafilePict))
    End Sub

#End Region

#Region " Document type"

    ''' <summary>
    ''' Format > Choice Rtf / Txt, after MIt51 and TBB57 have changed. A document turned into plain
    ''' text loses its formatting in editor 1, as proc55 shows a plain text document, so the editor
    ''' shows what f_sl will store. The change is an edit of the document, if there is one.
    ''' </summary>
    Private Sub tipdoc()
        If Not TBB57.Pushed AndAlso RTB1.TextLength > 0 Then
            Dim s As String = RTB1.Text
            RTB1.Clear()
            RTB1.Text = s
        End If
        tipdoc2()
        If LVE31.SelectedIndices.Count > 0 OrElse RTB1.TextLength > 0 Then dokizm()
    End Sub

    ''' <summary>
    ''' The menu check and the button's image follow TBB57 (pushed for RTF): image 13 for RTF, 12 for
    ''' plain text, as MIt51 is drawn (OnDrawItem). It also runs inside Form1_Load, before the
    ''' context menus and Form8 exist.
    ''' </summary>
    Private Sub tipdoc2()
        MIt51.Checked = TBB57.Pushed
        If TBB57.Pushed Then TBB57.ImageIndex = 13 Else TBB57.ImageIndex = 12
    End Sub

#End Region

#Region " Colour drop-down"

    ''' <summary>
    ''' The side of a colour cell of the drop-down, in pixels.
    ''' </summary>
    Private Const mnclr As Integer = 22

    ''' <summary>
    ''' A 16x16 image of colour clr framed in grey, for ImL2, whose transparent colour is magenta.
    ''' </summary>
    Private Function CrBitBt1(ByVal clr As Color) As Image
        Dim bmp As New Bitmap(16, 16)
        ' Pure magenta would come out transparent, so it is drawn one step darker.
        If clr.ToArgb = ImL2.TransparentColor.ToArgb Then clr = Color.FromArgb(254, 0, 254)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim b As New SolidBrush(clr)
        g.FillRectangle(b, 0, 0, 16, 16)
        b.Dispose()
        g.DrawRectangle(Pens.Gray, 0, 0, 15, 15)
        g.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' The colour cells and the bottom cells (other colours) are squares.
    ''' </summary>
    Private Sub MnClMsr1(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        e.ItemWidth = mnclr
        e.ItemHeight = mnclr
    End Sub

    ''' <summary>
    ''' The thin row between the colours and the bottom cells.
    ''' </summary>
    Private Sub MnClMsr0(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        e.ItemWidth = mnclr
        e.ItemHeight = 7
    End Sub

    ''' <summary>
    ''' A colour cell: a framed square of its colour; the one under the pointer is outlined in the
    ''' highlight colour, the colour of the active editor's selection (stcol) in the text colour.
    ''' </summary>
    Private Sub MnCDraw1(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim mi As MenuItemColor = CType(sender, MenuItemColor)
        Dim g As Graphics = e.Graphics
        g.FillRectangle(SystemBrushes.Menu, e.Bounds)
        Dim sd As Integer = e.Bounds.Height - 8
        Dim r As New Rectangle(e.Bounds.X + (e.Bounds.Width - sd) \ 2, e.Bounds.Y + 4, sd, sd)
        Dim b As New SolidBrush(mi.Color)
        g.FillRectangle(b, r)
        b.Dispose()
        g.DrawRectangle(SystemPens.ControlDark, r)
        r.Inflate(2, 2)
        If (e.State And DrawItemState.Selected) <> 0 Then
            g.DrawRectangle(SystemPens.Highlight, r)
        ElseIf mi.Color.ToArgb = stcol.ToArgb Then
            g.DrawRectangle(SystemPens.MenuText, r)
        End If
    End Sub

    ''' <summary>
    ''' The row between colours and bottom cells: a line across the column, which joins the line of
    ''' the next column.
    ''' </summary>
    Private Sub MnCDraw0(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.Graphics.FillRectangle(SystemBrushes.Menu, e.Bounds)
        Dim y As Integer = e.Bounds.Y + e.Bounds.Height \ 2
        e.Graphics.DrawLine(SystemPens.ControlDark, e.Bounds.Left, y, e.Bounds.Right, y)
    End Sub

    ''' <summary>
    ''' The same row in the last column: the line stops short of the menu's edge.
    ''' </summary>
    Private Sub MnCDraw00(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.Graphics.FillRectangle(SystemBrushes.Menu, e.Bounds)
        Dim y As Integer = e.Bounds.Y + e.Bounds.Height \ 2
        e.Graphics.DrawLine(SystemPens.ControlDark, e.Bounds.Left, y, e.Bounds.Right - 4, y)
    End Sub

    Private Sub MnCDraw31(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MnCDraw3(e, 0)
    End Sub

    Private Sub MnCDraw32(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MnCDraw3(e, 1)
    End Sub

    Private Sub MnCDraw33(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MnCDraw3(e, 2)
    End Sub

    Private Sub MnCDraw34(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MnCDraw3(e, 3)
    End Sub

    ''' <summary>
    ''' The bottom cells of the four columns (all open MnClick3) show together one caption; the
    ''' cell of column n draws its part of it.
    ''' </summary>
    Private Sub MnCDraw3(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal n As Integer)
        Dim g As Graphics = e.Graphics
        Dim sel As Boolean = (e.State And DrawItemState.Selected) <> 0
        g.FillRectangle(If(sel, SystemBrushes.Highlight, SystemBrushes.Menu), e.Bounds)
        Dim r As New Rectangle(e.Bounds.X - n * e.Bounds.Width, e.Bounds.Y, 4 * e.Bounds.Width, e.Bounds.Height)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        g.SetClip(e.Bounds)
        g.DrawString("Other colours...", m_Font, If(sel, SystemBrushes.HighlightText, SystemBrushes.MenuText), r, sf)
        g.ResetClip()
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Before the drop-down opens: the colour of the active editor's selection is the one marked.
    ''' </summary>
    Private Sub mnu_Pop1(ByVal sender As Object, ByVal e As System.EventArgs)
        stcol = rtbakt().SelectionColor
    End Sub

    Private Sub MnClick1(ByVal sender As Object, ByVal e As System.EventArgs)
        clrust(CType(sender, MenuItemColor).Color)
    End Sub

    ''' <summary>
    ''' Other colours: the colour dialog, with the custom colours kept in ncdl between calls.
    ''' </summary>
    Private Sub MnClick3(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cd As New ColorDialog
        cd.CustomColors = ncdl
        cd.Color = clrText
        If cd.ShowDialog() = DialogResult.OK Then
            ncdl = cd.CustomColors
            clrust(cd.Color)
        End If
        cd.Dispose()
    End Sub

    ''' <summary>
    ''' clr becomes the colour of TBB24 (its image and clrText) and of the active editor's
    ''' selection.
    ''' </summary>
    Private Sub clrust(ByVal clr As Color)
        clrText = clr
        ImL2.Images(14) = CrBitBt1(clrText)
        TBr2.Invalidate()
        Dim rtb As RichTextBox = rtbakt()
        rtb.SelectionColor = clrText
        If rtb.CanFocus Then rtb.Focus()
    End Sub

#End Region

#Region " Toolbars"

    ''' <summary>
    ''' Formatting of the active editor's selection. A toggle button is already flipped when this
    ''' runs. Alignment and markers go through their Format menu items, which act on the editor
    ''' that has focus, so that editor is focused first.
    ''' </summary>
    Private Sub TBr2_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr2.ButtonClick
        ' The indent step, in pixels, is the program's default bullet indent (zgrpar).
        Const stp As Integer = 20
        Dim rtb As RichTextBox = rtbakt()
        Dim b As ToolBarButton = e.Button
        If b Is TBB26 OrElse b Is TBB27 OrElse b Is TBB28 OrElse b Is TBB33 Then
            If rtb.CanFocus Then rtb.Focus()
            If b Is TBB26 Then
                MIt52.PerformClick()
            ElseIf b Is TBB27 Then
                MIt54.PerformClick()
            ElseIf b Is TBB28 Then
                MIt53.PerformClick()
            Else
                MIt37.PerformClick()
            End If
            Exit Sub
        End If
        If b Is TBB19 OrElse b Is TBB20 OrElse b Is TBB21 OrElse b Is TBB22 Then
            fntstyle = FontStyle.Regular
            If TBB19.Pushed Then fntstyle = fntstyle Or FontStyle.Bold
            If TBB20.Pushed Then fntstyle = fntstyle Or FontStyle.Italic
            If TBB21.Pushed Then fntstyle = fntstyle Or FontStyle.Underline
            If TBB22.Pushed Then fntstyle = fntstyle Or FontStyle.Strikeout
            If rtb.SelectionFont IsNot Nothing Then
                Try
                    rtb.SelectionFont = New Font(rtb.SelectionFont, fntstyle)
                Catch ex As ArgumentException
                    ' The font has no such style.
                End Try
            End If
        ElseIf b Is TBB24 Then
            rtb.SelectionColor = clrText
        ElseIf b Is TBB30 Then
            rtb.SelectionIndent += stp
        ElseIf b Is TBB31 Then
            rtb.SelectionIndent = Math.Max(0, rtb.SelectionIndent - stp)
        ElseIf b Is TBB35 Then
            rtb.SelectionRightIndent += stp
        ElseIf b Is TBB36 Then
            rtb.SelectionRightIndent = Math.Max(0, rtb.SelectionRightIndent - stp)
        ElseIf b Is TBB79 Then
            ' Raises the selection by a third of its font's height, or puts it back on the line.
            If rtb.SelectionCharOffset <> 0 Then
                rtb.SelectionCharOffset = 0
            ElseIf rtb.SelectionFont IsNot Nothing Then
                rtb.SelectionCharOffset = rtb.SelectionFont.Height \ 3
            Else
                rtb.SelectionCharOffset = rtb.Font.Height \ 3
            End If
        End If
        If rtb.CanFocus Then rtb.Focus()
        ' The buttons show what the selection now has.
        RTB1_SelectionChanged(rtb, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The document of editor 1. TBB54, TBB55 and TBB57 carry their menu item in Tag.
    ''' </summary>
    Private Sub TBr6_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr6.ButtonClick
        If TypeOf e.Button.Tag Is MenuItem Then
            CType(e.Button.Tag, MenuItem).PerformClick()
        ElseIf e.Button Is TBB78 Then
            ' Load again: the archive's text replaces the edits, as the No of LV_G.
            proc55()
            TBB78.Enabled = False
            TBB81.Enabled = False
            RTB1.Modified = False
            bsel = False
        ElseIf e.Button Is TBB59 Then
            MIt48.PerformClick()
        ElseIf e.Button Is TBB80 Then
            ' The whole document: as RTF too when it is an RTF document.
            Dim dob As New DataObject(RTB1.Text)
            If TBB57.Pushed Then dob.SetData(DataFormats.Rtf, RTB1.Rtf)
            Clipboard.SetDataObject(dob, True)
            TBB11.Enabled = True
        ElseIf e.Button Is TBB81 Then
            MenuItem10.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Search next and Search back for the text in Cmb4, in the active editor, as F3 and Shift+F3.
    ''' </summary>
    Private Sub TBr8_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr8.ButtonClick
        If e.Button IsNot TBB72 AndAlso e.Button IsNot TBB74 Then Exit Sub
        If Cmb4.Text = "" OrElse rtbakt().TextLength = 0 Then Exit Sub
        ' fm8.CheckBox4 holds the direction, set for backward.
        fm8.CheckBox4.Checked = e.Button Is TBB74
        Fch4add()
        If e.Button Is TBB74 Then
            If brtbx2 Then Fndbak2() Else Fndbak1()
        Else
            If brtbx2 Then Fndfrw2() Else Fndfrw1()
        End If
    End Sub

#End Region

#Region " Cmb1, Cmb2, Cmb3"

    ' As Cmb5: a pick from the open list applies at once, Enter applies what the box shows and
    ' Escape puts back what applies. Leaving the box drops what was not applied.

    ''' <summary>
    ''' The three lists' font size, in the lists' font (sLVf from prm.txt, as zgrpar sets it).
    ''' </summary>
    Private Sub cmblst()
        If Cmb1.Text = "" Then Exit Sub
        Dim nm As String = If(sLVf <> "", sLVf, LVE1.Font.Name)
        Dim sz As Single = CSng(Cmb1.Text)
        LVE1.Font = New Font(nm, sz)
        LVE2.Font = New Font(nm, sz)
        LVE31.Font = New Font(nm, sz)
        ' col also sizes the header buttons (butt_lv).
        col()
    End Sub

    ''' <summary>
    ''' Cmb1 shows the lists' size again.
    ''' </summary>
    Private Sub cmblst0()
        Cmb1.SelectedItem = CStr(CInt(LVE1.Font.Size))
    End Sub

    Private Sub Cmb1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb1.SelectionChangeCommitted
        If Cmb1.DroppedDown Then cmblst()
    End Sub

    Private Sub Cmb1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb1.KeyDown
        If e.KeyCode = Keys.Return Then
            cmblst()
        ElseIf e.KeyCode = Keys.Escape Then
            cmblst0()
        End If
    End Sub

    Private Sub Cmb1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb1.Leave
        If Cmb1.Text <> CStr(CInt(LVE1.Font.Size)) Then cmblst0()
    End Sub

    ''' <summary>
    ''' The font (Cmb2) or the size (Cmb3) of the active editor's selection; a selection of several
    ''' fonts takes both boxes. Then that editor gets the focus back.
    ''' </summary>
    Private Sub cmbfnt(ByVal cmb As ComboBox)
        If Cmb2.Text = "" OrElse Cmb3.Text = "" Then Exit Sub
        Dim rtb As RichTextBox = rtbakt()
        Dim fnt As Font = rtb.SelectionFont
        Dim nm As String = Cmb2.Text
        Dim sz As Single = CSng(Cmb3.Text)
        Dim st As FontStyle = FontStyle.Regular
        If fnt IsNot Nothing Then
            If cmb Is Cmb3 Then nm = fnt.FontFamily.Name
            If cmb Is Cmb2 Then sz = fnt.Size
            st = fnt.Style
        End If
        Try
            rtb.SelectionFont = New Font(nm, sz, st)
        Catch ex As ArgumentException
            ' The family has no such style.
        End Try
        scmb2 = Cmb2.Text
        scmb3 = Cmb3.Text
        If rtb.CanFocus Then rtb.Focus()
    End Sub

    Private Sub Cmb2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb2.SelectionChangeCommitted, Cmb3.SelectionChangeCommitted
        Dim cmb As ComboBox = CType(sender, ComboBox)
        If cmb.DroppedDown Then cmbfnt(cmb)
    End Sub

    Private Sub Cmb2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb2.KeyDown, Cmb3.KeyDown
        If e.KeyCode = Keys.Return Then
            cmbfnt(CType(sender, ComboBox))
        ElseIf e.KeyCode = Keys.Escape Then
            Cmb2.SelectedItem = scmb2
            Cmb3.SelectedItem = scmb3
            Dim rtb As RichTextBox = rtbakt()
            If rtb.CanFocus Then rtb.Focus()
        End If
    End Sub

    Private Sub Cmb2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb2.Enter, Cmb3.Enter
        scmb2 = Cmb2.Text
        scmb3 = Cmb3.Text
    End Sub

    Private Sub Cmb2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb2.Leave, Cmb3.Leave
        If Cmb2.Text <> scmb2 Then Cmb2.SelectedItem = scmb2
        If Cmb3.Text <> scmb3 Then Cmb3.SelectedItem = scmb3
    End Sub

#End Region

    ''' <summary>
    ''' Nothing in the program starts tmr1 (nor sets its Interval); should it run, it stops.
    ''' </summary>
    Private Sub tmr1_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        tmr1.Enabled = False
    End Sub

End Class
