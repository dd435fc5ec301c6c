''' <summary>
''' The panes of the main window (View > Archive, the two layouts of list 3 and the editors,
''' editor 2 below or beside editor 1), the relayout after a toolbar panel is shown or hidden,
''' the two-editor tools and the TBr3 and TBr7 toolbars.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Editor 2"

    ''' <summary>
    ''' Window > Separate on Goriz, after MIt92_Click has toggled MIt92. Checked: editor 2 opens
    ''' below editor 1 in Pn28, RTB1 in Pn30 and RTB2 in Pn29 at the share kf8 of Pn28's height
    ''' (Spl8_SplitterMoving and Form1_SizeChanged keep it). Unchecked: MIt93 is unchecked too,
    ''' so Vert2 puts both editors back in Pn31 with editor 2 closed.
    ''' </summary>
    Private Sub Goriz2()
        If Not MIt92.Checked Then
            Vert2()
            Exit Sub
        End If
        ' MIt92_Click unchecks MIt93 without calling Vert2, so the side-by-side layout closes here.
        Pn32.Width = 0 : Spl9.Visible = False
        RTB1.Parent = Pn30 : RTB2.Parent = Pn29
        Pn31.Visible = False
        Spl8.Visible = True
        Pn29.Height = CInt(kf8 * Pn28.Height)
        ' The editor 2 buttons follow the pane, as Spl4_Move and Spl6_Move set them.
        Dim b As Boolean = Pn29.Height > 0
        TBB66.Enabled = b AndAlso brtb2 : TBB67.Enabled = b : TBB70.Enabled = b
        TBB69.Enabled = b AndAlso (TBB60.Enabled OrElse TBB61.Enabled)
        TBB76.Enabled = b : TBB77.Enabled = b
    End Sub

    ''' <summary>
    ''' Window > Separate on Vert, after MIt93_Click has toggled MIt93. Editor 1 goes back to Pn33
    ''' and editor 2 to Pn32 beside it (Pn31 in front of Pn28). Checked: Pn32 opens at the share
    ''' kf9 of Pn31's width (Spl9_SplitterMoving and Form1_SizeChanged keep it). Unchecked: Pn32
    ''' closes, and editor 1 becomes the active editor.
    ''' </summary>
    Private Sub Vert2()
        ' MIt93_Click unchecks MIt92 without calling Goriz2, so the layout below closes here.
        Pn29.Height = 0 : Spl8.Visible = False
        RTB1.Parent = Pn33 : RTB2.Parent = Pn32
        Pn31.Visible = True
        If MIt93.Checked Then
            Spl9.Visible = True
            Pn32.Width = CInt(kf9 * Pn31.Width)
        Else
            Pn32.Width = 0 : Spl9.Visible = False
            If RTB2.ContainsFocus Then RTB1.Focus()
            brtbx2 = False
        End If
        Dim b As Boolean = Pn32.Width > 0
        TBB66.Enabled = b AndAlso brtb2 : TBB67.Enabled = b : TBB70.Enabled = b
        TBB69.Enabled = b AndAlso (TBB60.Enabled OrElse TBB61.Enabled)
        TBB76.Enabled = b : TBB77.Enabled = b
    End Sub

    ''' <summary>
    ''' Window > Clean 1 Editor. With a document of the archive shown, this is an edit of it.
    ''' </summary>
    Private Sub och1()
        RTB1.Clear()
    End Sub

    ''' <summary>
    ''' Window > Clean 2 Editor.
    ''' </summary>
    Private Sub och2()
        RTB2.Clear()
    End Sub

    ''' <summary>
    ''' Edit > Change in 1 Editor from 2: editor 2's content replaces editor 1's, as RTF or as
    ''' plain text after the document's type (TBB57), as proc55 loads a document.
    ''' </summary>
    Private Sub perep1()
        If TBB57.Pushed Then RTB1.Rtf = RTB2.Rtf Else RTB1.Text = RTB2.Text
    End Sub

#End Region

#Region "View > Archive"

    ''' <summary>
    ''' List 3 on Left/Over: moves list 3 (Btn3, LVE31) and the editors (Pn27) between the
    ''' side-by-side panels of Pn24 (Pn25 | Spl7 | Pn26) and the stacked ones of Pn21 (Pn22 over
    ''' Pn23), at the share kept for that layout (kf4 of Pn18's width, kf3 of its height).
    ''' </summary>
    Private Sub Pn24_Visible()
        If Pn24.Visible Then
            Btn3.Parent = Pn22 : LVE31.Parent = Pn22
            Pn27.Parent = Pn23
            Pn24.Visible = False
            Pn22.Height = CInt(kf3 * Pn18.Height) - 3
        Else
            Btn3.Parent = Pn25 : LVE31.Parent = Pn25
            Pn27.Parent = Pn26
            Pn24.Visible = True
            Pn25.Width = CInt(kf4 * Pn18.Width) - 3
        End If
        ' Checked with image 3 for list 3 on the left, image 4 for list 3 over the editors.
        MIt56.Checked = Pn24.Visible
        If Pn24.Visible Then TBB37.ImageIndex = 3 Else TBB37.ImageIndex = 4
        col()
        additm()
        If bcmb5 = True Then comb5()
    End Sub

    ''' <summary>
    ''' Lists 1 and 2 hide/show: Pn17 closes, or opens at a quarter with list 1 at half of it, as
    ''' Spl4_DoubleClick does, with kf1 and kf2 kept for Form1_SizeChanged.
    ''' </summary>
    Private Sub spis12()
        If Pn17.Width > 0 Then
            Pn17.Width = 0 : kf1 = 0
            Pn19.Width = 0 : kf2 = 1 / 2
            bkf1 = True
        Else
            Pn17.Width = Pn16.Width \ 4 : kf1 = 1 / 4
            Pn19.Width = Pn17.Width \ 2 : kf2 = 1 / 2
            bkf1 = False
        End If
        col()
        If bcmb5 = True Then comb5()
    End Sub

    ''' <summary>
    ''' List 1 hide/show: Pn19 closes, or opens at half of Pn17, as Spl5_DoubleClick does.
    ''' </summary>
    Private Sub spis1_12()
        If Pn19.Width > 0 Then
            Pn19.Width = 0 : kf2 = 0
            bkf2 = True
        Else
            Pn19.Width = Pn17.Width \ 2 : kf2 = 1 / 2
            bkf2 = False
        End If
        col()
    End Sub

    ''' <summary>
    ''' List 2 hide/show: Pn19 takes all of Pn17 but Spl5 (kf2 = 1), or goes back to half of it.
    ''' </summary>
    Private Sub spis2_12()
        If Pn17.Width - Pn19.Width - 3 > 0 Then
            Pn19.Width = Pn17.Width - 3 : kf2 = 1
        Else
            Pn19.Width = Pn17.Width \ 2 : kf2 = 1 / 2
        End If
        col()
    End Sub

    ''' <summary>
    ''' List 3 and the editors hide/show: Pn17 takes all of Pn16 but Spl4 (kf1 = 1), or goes back
    ''' to a quarter of it. The right side counts as open as Spl4_Move counts it. Lists 1 and 2
    ''' keep their share kf2 of the new Pn17.
    ''' </summary>
    Private Sub spis34()
        If Pn16.Width - Pn17.Width - 3 - 103 > 0 Then
            Pn17.Width = Pn16.Width - 3 : kf1 = 1
        Else
            Pn17.Width = Pn16.Width \ 4 : kf1 = 1 / 4
        End If
        Pn19.Width = CInt(kf2 * Pn17.Width)
        col()
        If bcmb5 = True Then comb5()
    End Sub

    ''' <summary>
    ''' List 3 hide/show: Pn25 (list 3 on the left) as Spl7_DoubleClick, or Pn22 (list 3 over the
    ''' editors) as Spl6_DoubleClick.
    ''' </summary>
    Private Sub spis3_34()
        If Pn24.Visible Then
            If Pn25.Width > 0 Then
                Pn25.Width = 0 : kf4 = 0
                bkf4 = True
            Else
                Pn25.Width = Pn18.Width \ 4 : kf4 = 1 / 4
                bkf4 = False
            End If
            col()
            If bcmb5 = True Then comb5()
        Else
            If Pn22.Height > 0 Then
                Pn22.Height = 0 : kf3 = 0
                bkf3 = True
            Else
                Pn22.Height = Pn18.Height \ 4 : kf3 = 1 / 4
                bkf3 = False
            End If
            col()
        End If
    End Sub

    ''' <summary>
    ''' Editors hide/show: list 3 takes all of Pn18 but its splitter (kf4 or kf3 = 1), or goes back
    ''' to a quarter of it.
    ''' </summary>
    Private Sub spis4_34()
        If Pn24.Visible Then
            If Pn18.Width - Pn25.Width - 3 > 0 Then
                Pn25.Width = Pn18.Width - 3 : kf4 = 1
            Else
                Pn25.Width = Pn18.Width \ 4 : kf4 = 1 / 4
            End If
            col()
            If bcmb5 = True Then comb5()
        Else
            If Pn18.Height - Pn22.Height - 3 > 0 Then
                Pn22.Height = Pn18.Height - 3 : kf3 = 1
            Else
                Pn22.Height = Pn18.Height \ 4 : kf3 = 1 / 4
            End If
            col()
        End If
    End Sub

    ''' <summary>
    ''' Started when View > Panels of instruments shows or hides a toolbar panel: the shown panel
    ''' loses the border panvis gave it, and the panes follow Pn2's new height.
    ''' </summary>
    Private Sub tmr2_Tick(ByVal sender As Object, ByVal e As EventArgs)
        tmr2.Enabled = False
        For Each p As Panel In Pn2.Controls
            p.BorderStyle = BorderStyle.None
        Next
        Form1_SizeChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Toolbar"

    ''' <summary>
    ''' Each visible button carries its View > Archive item in Tag. TBB47 (hidden) has none.
    ''' </summary>
    Private Sub TBr3_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr3.ButtonClick
        If TypeOf e.Button.Tag Is MenuItem Then CType(e.Button.Tag, MenuItem).PerformClick()
    End Sub

    ''' <summary>
    ''' The buttons carry their menu item in Tag, but for TBB67, which is Clean 2 Editor (MIt95),
    ''' and TBB71 (hidden), which has no item.
    ''' </summary>
    Private Sub TBr7_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr7.ButtonClick
        If TypeOf e.Button.Tag Is MenuItem Then
            CType(e.Button.Tag, MenuItem).PerformClick()
        ElseIf e.Button Is TBB67 Then
            MIt95.PerformClick()
        End If
    End Sub

#End Region

End Class
