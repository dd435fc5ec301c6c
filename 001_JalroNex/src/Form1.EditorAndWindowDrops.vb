' Handles the editor window's two rich text boxes and the form's drag-and-drop behaviour. Mouse
' and key events in RTB1 and RTB2 keep the font combo boxes, the alignment buttons and the
' undo/redo buttons in step with the caret, and text, RTF or file drops onto the boxes are
' inserted or loaded. The even-numbered panels Pn36 to Pn48 act as grips: a press arms bpnG, a
' move starts a drag that carries the grip, and the form and Pn2 drag handlers move the grip's
' parent along a grid of rows 26 pixels apart. The layout is finalised when the panel is dropped
' or the drag leaves Pn2. During drag-over, files ending in DNC are accepted only by the form and
' Pn2, and other files only by the text boxes.
Imports System.IO

Imports System.ComponentModel
Imports JalroNex.Vhod
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Disables the listed toolbar buttons in one go, including the alignment buttons TBB26 to
    ''' TBB28 and the undo/redo buttons TBB13 and TBB14 that other handlers here re-enable.
    ''' </summary>
    Private Sub tbbdes()
        TBB19.Enabled = False
        TBB20.Enabled = False
        TBB21.Enabled = False
        TBB22.Enabled = False
        TBB24.Enabled = False
        TBB26.Enabled = False
        TBB27.Enabled = False
        TBB28.Enabled = False
        TBB30.Enabled = False
        TBB31.Enabled = False
        TBB33.Enabled = False
        TBB35.Enabled = False
        TBB36.Enabled = False
        TBB79.Enabled = False
        TBB5.Enabled = False
        TBB6.Enabled = False
        TBB9.Enabled = False
        TBB10.Enabled = False
        TBB11.Enabled = False
        TBB13.Enabled = False
        TBB14.Enabled = False
        TBB16.Enabled = False
        TBB18.Enabled = False
        TBB72.Enabled = False
        TBB74.Enabled = False
    End Sub

    ''' <summary>
    ''' Shows the alignment of the selection in sndr as exactly one pushed button: TBB26 for left,
    ''' TBB27 for center, TBB28 for right. sndr must be a RichTextBox, because the implicit cast
    ''' throws otherwise.
    ''' </summary>
    Private Sub algmnt1(ByVal sndr As Object)
        Dim rtb As RichTextBox = sndr
        ' Suspending the toolbar's layout lets the three Pushed changes apply together instead of
        ' relaying out the toolbar after each one.
        TBr2.SuspendLayout()
        If rtb.SelectionAlignment = HorizontalAlignment.Left Then
            TBB26.Pushed = True
            TBB27.Pushed = False
            TBB28.Pushed = False
        ElseIf rtb.SelectionAlignment = HorizontalAlignment.Right Then
            TBB26.Pushed = False
            TBB27.Pushed = False
            TBB28.Pushed = True
        ElseIf rtb.SelectionAlignment = HorizontalAlignment.Center Then
            TBB26.Pushed = False
            TBB27.Pushed = True
            TBB28.Pushed = False
        End If
        TBr2.ResumeLayout()
    End Sub
    Private Sub RTB1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTB1.LinkClicked
        ' The link text is handed to the shell, which opens it with whatever program is associated
        ' with it.
        Process.Start(e.LinkText)
    End Sub
    Private Sub RTB2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB2.SizeChanged
        ' A box squeezed below 10 pixels wide is taken out of the Tab order, so keyboard focus
        ' cannot land in a control that cannot be seen.
        If RTB2.Width < 10 Then
            RTB2.TabStop = False
        Else
            RTB2.TabStop = True
        End If
    End Sub
    Private Sub RTB1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RTB2.MouseDown, RTB1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' brtb marks a left press inside an editor. While it is set, rtb_DragEnter and
            ' rtb_DragDrop ignore every drag.
            brtb = True
            SBPn4.Icon = Nothing : SBPn4.Text = "" : bnssf = False
            ' This has the same effect as setting bdts to False.
            If bdts Then bdts = Not bdts
            Dim rtb As RichTextBox = sender
            If Not rtb.SelectionFont Is Nothing Then
                Try
                    Dim sFontName As String = rtb.SelectionFont.Name
                    ' CInt rounds to the nearest integer with ties to even, so 10.5 pt becomes
                    ' "10" and 11.5 pt becomes "12". The combo changes only when it holds an item
                    ' equal to that string, and any error leaves both combos untouched.
                    Dim sFontSize As String = CInt(rtb.SelectionFont.Size)
                    If Cmb2.Items.Contains(sFontName) Then  ' выделяем в списке 
                        Cmb2.SelectedItem = sFontName       ' шрифт на позиции 
                    End If                                  ' курсора               
                    If Cmb3.Items.Contains(sFontSize) Then  ' - // - 
                        Cmb3.SelectedItem = sFontSize       ' - // - 
                    End If
                Catch exc As Exception
                End Try
            End If
        End If
    End Sub
    'Выделение шрифта,размера шрифта при позиции курсора
    Private Sub RTB1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RTB1.KeyUp, RTB2.KeyUp
        ' Runs the same font sync as the mouse-down handler on every key release, so arrow-key
        ' moves also update the combos. SelectionFont is Nothing when the selection mixes fonts,
        ' and then nothing changes.
        Dim rtb As RichTextBox = sender
        Try
            If Not rtb.SelectionFont Is Nothing Then
                Dim sFontName As String = rtb.SelectionFont.Name
                Dim sFontSize As String = CInt(rtb.SelectionFont.Size)
                If Cmb2.Items.Contains(sFontName) Then ' выделяем в списке 
                    Cmb2.SelectedItem = sFontName      ' шрифт на позиции 
                End If                                 ' курсора               
                If Cmb3.Items.Contains(sFontSize) Then ' - // - 
                    Cmb3.SelectedItem = sFontSize      ' - // - 
                End If
            End If
        Catch exc As Exception
        End Try
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Clears both editing flags, which otherwise stop the grip panels from starting a drag and
        ' make the editors refuse drops.
        bEd2 = False : bEd3 = False
    End Sub

    Private Sub Form1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Pn2.DragOver, Me.DragEnter
        ' A Panel in the data means a grip drag started in Pn36_MouseMove, and the grip's parent
        ' is moved live while the cursor is over Pn2 or the form.
        If e.Data.GetDataPresent(GetType(Panel)) Then
            bdrg = True : e.Effect = DragDropEffects.Move
            Dim pnt As Point = Pn2.PointToClient(New Point(e.X, e.Y))
            ' xPan and yPan are the grab offset inside the grip, so subtracting them keeps the
            ' parent's corner at the same distance from the cursor.
            Dim dX As Integer = pnt.X - xPan : Dim dY As Integer = pnt.Y - yPan
            ' Within 32 pixels of the left edge, the parent snaps flush to 0.
            If dX <= 32 Then panS.Parent.Left = 0 Else panS.Parent.Left = dX
            ' Top snaps to rows 26 pixels apart. For example, a cursor at y 60 grabbed at yPan 5
            ' gives dY 55 and a Top of 52. A negative dY matches no case and leaves Top unchanged.
            Select Case dY
                Case 0 To 23 : panS.Parent.Top = 0
                Case 24 To 49 : panS.Parent.Top = 26
                Case 50 To 75 : panS.Parent.Top = 52
                Case 76 To 101 : panS.Parent.Top = 78
                Case 102 To 127 : panS.Parent.Top = 104
                Case 128 To 153 : panS.Parent.Top = 130
                Case Is >= 154 : panS.Parent.Top = 156
            End Select
            ' DragOv holds Pn2's height from the last finished panel drag. While it is below 180,
            ' Pn2 grows by 24 pixels when the parent reaches its bottom edge and shrinks back
            ' otherwise. For example, DragOv 78 with Top 78 gives a height of 102.
            If DragOv < 180 Then
                If panS.Parent.Top + 24 >= DragOv Then Pn2.Height = DragOv + 24 Else Pn2.Height = DragOv
            End If


            ' Visible frame panels get a border as an outline during the drag, and the drop and
            ' leave handlers remove it again.
            If Pn35.Visible Then Pn35.BorderStyle = BorderStyle.FixedSingle
            If Pn37.Visible Then Pn37.BorderStyle = BorderStyle.FixedSingle
            If Pn39.Visible Then Pn39.BorderStyle = BorderStyle.FixedSingle
            If Pn41.Visible Then Pn41.BorderStyle = BorderStyle.FixedSingle
            If Pn43.Visible Then Pn43.BorderStyle = BorderStyle.FixedSingle
            If Pn45.Visible Then Pn45.BorderStyle = BorderStyle.FixedSingle
            If Pn47.Visible Then Pn47.BorderStyle = BorderStyle.FixedSingle

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim MyFiles() As String
            MyFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' Only the first file of the drop is checked, and it must end in DNC in any letter
            ' case. rtb_DragEnter does the opposite for the editors.
            If Not MyFiles(0).ToUpper.EndsWith("DNC") Then e.Effect = DragDropEffects.None : Exit Sub
            ' A throwaway Splitter supplies the type to compare against, and for a Splitter sender
            ' the effect is left unchanged.
            Dim tSpl As New Splitter : If sender.GetType Is tSpl.GetType Then Exit Sub
            ' The drop is offered as a copy whenever the source allows either a copy or a move.
            If (e.AllowedEffect And (DragDropEffects.Copy Or DragDropEffects.Move)) <> 0 Then e.Effect = DragDropEffects.Copy
        Else : e.Effect = DragDropEffects.None : Exit Sub
        End If
    End Sub
    Private Sub Form1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Pn2.DragDrop, Me.DragDrop
        If e.Data.GetDataPresent(GetType(Panel)) Then
            ' Ending a panel drag rebuilds the panel layout and stores Pn2's final height in
            ' DragOv for the next drag's growth check.
            spispan() : och_pust() : DragOv = Pn2.Height
            If Pn35.Visible Then Pn35.BorderStyle = BorderStyle.None
            If Pn37.Visible Then Pn37.BorderStyle = BorderStyle.None
            If Pn39.Visible Then Pn39.BorderStyle = BorderStyle.None
            If Pn41.Visible Then Pn41.BorderStyle = BorderStyle.None
            If Pn43.Visible Then Pn43.BorderStyle = BorderStyle.None
            If Pn45.Visible Then Pn45.BorderStyle = BorderStyle.None
            If Pn47.Visible Then Pn47.BorderStyle = BorderStyle.None
            ' bpnG is disarmed as well, so the grip needs a fresh press before another drag can
            ' start.
            bdrg = False : bpnG = bdrg

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim MyFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' When list items exist or RTB1 has non-blank text, the file is opened through the
                ' shell instead of loaded. Path.Combine returns a rooted second path unchanged, so
                ' for such a path the dropped file itself is started.
                If LVE1.Items.Count > 0 OrElse RTB1.Text.Trim <> "" Then
                    Process.Start(IO.Path.Combine(Application.ExecutablePath, MyFiles(0))) : Exit Try
                End If
                ' Otherwise, LdF loads the file only when Api1 does not return 1. Errors from
                ' either path are swallowed.
                If Api1(MyFiles(0)) <> 1 Then Call LdF(MyFiles(0))
            Catch exc As Exception
            End Try
        Else : e.Effect = DragDropEffects.None : Exit Sub
        End If
        ' Activates the form after a panel or file drop. The rejected-data branch has already
        ' exited and skips this step.
        If Me.CanFocus Then Activate()
    End Sub

    Private Sub rtb_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RTB1.DragEnter, RTB2.DragEnter, RTB1.DragOver, RTB2.DragOver
        ' A drag that begins with a left press inside an editor is ignored here.
        If brtb Then Exit Sub
        ' While either editing flag is set, the editors refuse all drops.
        If bEd2 Or bEd3 Then e.Effect = DragDropEffects.None : Exit Sub
        send1 = False
        If e.Data.GetDataPresent(DataFormats.Rtf) Or e.Data.GetDataPresent(DataFormats.Text) Then
            If sender Is RTB1 Or sender Is RTB2 Then
                ' Text or RTF defaults to a move. With Ctrl held, which is bit 8 of KeyState, the
                ' next line overrides this with a copy when the source allows one.
                If (e.AllowedEffect And DragDropEffects.Move) <> 0 Then e.Effect = DragDropEffects.Move
                If (e.AllowedEffect And DragDropEffects.Copy) <> 0 And (e.KeyState And 8) = 8 Then e.Effect = DragDropEffects.Copy
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim MyFiles() As String
            MyFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' DNC files are refused over the editors, because only the form and Pn2 accept them.
            If MyFiles(0).ToUpper.EndsWith("DNC") Then e.Effect = DragDropEffects.None : Exit Sub
            If (e.AllowedEffect And (DragDropEffects.Copy Or DragDropEffects.Move)) <> 0 Then e.Effect = DragDropEffects.Copy
        Else : e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub rtb_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RTB1.DragDrop, RTB2.DragDrop

        If brtb Then Exit Sub
        ' send1 records that the drop landed in RTB2, and the drag-over handler resets it to
        ' False.
        If sender Is RTB2 Then send1 = True
        ' RTF is checked before plain text, so formatting is kept when the source offers both. The
        ' inserted data replaces the current selection.
        If e.Data.GetDataPresent(DataFormats.Rtf) Then
            If sender Is RTB1 Then
                RTB1.SelectedRtf = e.Data.GetData(DataFormats.Rtf).ToString()
                ' Only drops into RTB1 refresh the undo and redo buttons.
                If RTB1.CanUndo Then TBB13.Enabled = True Else TBB13.Enabled = False
                If RTB1.CanRedo Then TBB14.Enabled = True Else TBB14.Enabled = False
            ElseIf sender Is RTB2 Then : RTB2.SelectedRtf = e.Data.GetData(DataFormats.Rtf).ToString()
            End If

        ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
            If sender Is RTB1 Then
                RTB1.SelectedText = e.Data.GetData(DataFormats.Text).ToString()
                If RTB1.CanUndo Then TBB13.Enabled = True Else TBB13.Enabled = False
                If RTB1.CanRedo Then TBB14.Enabled = True Else TBB14.Enabled = False
            ElseIf sender Is RTB2 Then : RTB2.SelectedText = e.Data.GetData(DataFormats.Text).ToString()
            End If

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim MyFiles() As String
                MyFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Only the first dropped file is passed to LdFdrp, and load errors are swallowed.
                LdFdrp(MyFiles(0))
            Catch exc As Exception
            End Try
        End If
    End Sub

    Private Sub Pn36_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pn36.MouseDown, Pn38.MouseDown, Pn40.MouseDown, Pn42.MouseDown, Pn46.MouseDown, Pn48.MouseDown, Pn44.MouseDown
        If bEd2 Or bEd3 Then bEd2 = False : bEd3 = False
        ' Arms bpnG, so the next mouse move with the left button held starts a panel drag.
        If e.Button = Windows.Forms.MouseButtons.Left Then bpnG = True
    End Sub

    Private Sub Pn36_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pn36.MouseMove, Pn38.MouseMove, Pn40.MouseMove, Pn42.MouseMove, Pn48.MouseMove, Pn46.MouseMove, Pn44.MouseMove
        If bpnG = False Then Exit Sub
        If bEd2 = False AndAlso bEd3 = False AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            ' The parent is brought to the front so it paints above its neighbours while moving.
            ' DoDragDrop then blocks until the drop or cancel, and the grip itself is the data
            ' that the GetType(Panel) checks detect.
            panS = sender : panS.Parent.BringToFront()
            xPan = e.X : yPan = e.Y : panS.DoDragDrop(panS, DragDropEffects.Move)
        End If
    End Sub
    Private Sub Pn36_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Pn36.GiveFeedback, Pn38.GiveFeedback, Pn40.GiveFeedback, Pn42.GiveFeedback, Pn48.GiveFeedback, Pn46.GiveFeedback, Pn44.GiveFeedback
        ' Replaces the default drag cursors with the four-way move cursor for the whole panel
        ' drag.
        e.UseDefaultCursors = False : System.Windows.Forms.Cursor.Current = Cursors.SizeAll
    End Sub

    Private Sub Pn2_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pn2.DragLeave
        ' Only a panel drag in progress needs finalising. Leaving Pn2 commits the layout at the
        ' parent's last snapped position, just as a drop would.
        If bdrg = False Then Exit Sub
        Try
        Finally
            spispan() : och_pust() : DragOv = Pn2.Height
            If Pn35.Visible Then Pn35.BorderStyle = BorderStyle.None
            If Pn37.Visible Then Pn37.BorderStyle = BorderStyle.None
            If Pn39.Visible Then Pn39.BorderStyle = BorderStyle.None
            If Pn41.Visible Then Pn41.BorderStyle = BorderStyle.None
            If Pn43.Visible Then Pn43.BorderStyle = BorderStyle.None
            If Pn45.Visible Then Pn45.BorderStyle = BorderStyle.None
            If Pn47.Visible Then Pn47.BorderStyle = BorderStyle.None
        End Try
        bdrg = False : bpnG = bdrg
    End Sub


End Class
