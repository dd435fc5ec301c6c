' Shows a move dialog built from copies of the main form's two lists: ListView1 takes the LVE2
' rows, and ListView2 takes the LVE31 rows with their subitems and selection. The user picks one
' target row on the left and one or more rows on the right. Button2 then rewrites the matching
' entries of Vhod.Module1.il3 with the target's values and has the main form rebuild its view.
' ListView1's share of the width is kept in kf, and ListView2's column widths are kept as
' percentages in ch32, which dg turns back into pixels after each resize or splitter move. A
' one-second timer, running only while ListView2 has focus, copies the user's column widths back
' into ch32.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb
Public Class LMove32
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Main form whose lists and fields are read on load and written on move; it must be assigned
    ''' before the form is shown, because Load reads it at once.
    ''' </summary>
    Friend frmL32 As Form1
    Dim i, n, lc As Integer
    ''' <summary>
    ''' Fraction of the client width given to ListView1; SizeChanged multiplies it back into pixels.
    ''' </summary>
    Dim kf As Single
    ''' <summary>
    ''' Width of each ListView2 column as a percentage of the space right of ListView1; the last
    ''' slot belongs to ColumnHeader2, the others to ch31 in order.
    ''' </summary>
    Dim ch32() As Double = New Double() {}
    Dim kfd As Double
    Dim ch31() As ColumnHeader = New ColumnHeader() {}
    Dim bwch As Boolean
    Dim tmr1 As Timer
    Dim ss As String

    Private Sub LMove32_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ln As Integer
        tmr1 = New System.Windows.Forms.Timer
        kf = ListView1.Width / Me.ClientSize.Width
        lc = frmL32.LVE31.Columns.Count
        If lc > 1 Then
            n = ClientSize.Width - ListView1.Width - 8
            ' kfd cancels n, so each percentage below is taken against the inner width of LVE31:
            ' with LVE31 404 wide and a column 100 wide, ch32 gets 100*100/400 = 25.
            kfd = (frmL32.LVE31.Width - 4) / n
            ReDim ch31(0 To lc - 2)
            ReDim ch32(0 To lc - 1)
            For i = 0 To lc - 2
                ch31(i) = New ColumnHeader()
                ch31(i).Text = frmL32.ch(i).Text
                ch32(i) = (frmL32.ch(i).Width * 100) / n / kfd
            Next i
            ch32(lc - 1) = (frmL32.ClHd3.Width * 100) / n / kfd
            ListView2.Columns.AddRange(ch31)
        End If
        ColumnHeader1.Text = frmL32.ClHd2.Text
        ColumnHeader2.Text = frmL32.ClHd3.Text
        ' Keeps ListView1 no narrower than 102, the same floor SizeChanged uses.
        If frmL32.LVE2.Width < 102 Then ListView1.Width = 102
        Me.Location = New Point(frmL32.Location.X + frmL32.LVE1.Width + frmL32.LVE2.Width + 3, frmL32.Location.Y)
        Me.Text = Me.Text & frmL32.Btn2.Text.Trim()
        Button3.Location = Button1.Location
        dg()
        '
        ListView1.BeginUpdate()
        If frmL32.LVE2.Items.Count > 0 Then
            ListView1.Items.Clear()
            For i = 0 To frmL32.LVE2.Items.Count - 1
                ListView1.Items.Add(frmL32.LVE2.Items(i).Text)
                ' Row index i is valid in ListView1 because the list was cleared and then filled
                ' in the same order as LVE2.
                If frmL32.LVE2.Items(i).Selected = True Then ListView1.Items(i).Selected = True
            Next i
        End If
        ListView1.EndUpdate()
        '
        '
        ListView2.BeginUpdate()
        If frmL32.LVE31.Items.Count > 0 Then
            ListView2.Items.Clear()
            If lc > 1 Then
                Dim itm As ListViewItem
                For i = 0 To frmL32.LVE31.Items.Count - 1
                    itm = New ListViewItem(frmL32.LVE31.Items(i).Text)
                    For ln = 1 To lc - 1
                        itm.SubItems.Add(frmL32.LVE31.Items(i).SubItems(ln).Text)
                    Next ln
                    ListView2.Items.Add(itm)
                    If frmL32.LVE31.Items(i).Selected = True Then ListView2.Items(i).Selected = True
                Next i
            Else
                For i = 0 To frmL32.LVE31.Items.Count - 1
                    ListView2.Items.Add(frmL32.LVE31.Items(i).Text)
                    If frmL32.LVE31.Items(i).Selected = True Then ListView2.Items(i).Selected = True
                Next i
            End If
        End If
        ListView2.EndUpdate()
        '
        ss = frmL32.sLVf
        ListView2.Select()
        '
        AddHandler Splitter1.Move, AddressOf Splitter1_Move
        AddHandler Me.SizeChanged, AddressOf LMove32_SizeChanged
        AddHandler tmr1.Tick, AddressOf t1_Tick
        AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        '
    End Sub

    Private Sub Splitter1_SplitterMoving(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoving
        ' Records the new split as a fraction so later resizes keep the same proportion.
        kf = e.SplitX / Me.ClientSize.Width
    End Sub

    Private Sub Splitter1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Splitter1.DoubleClick
        ListView1.Width = Me.ClientSize.Width \ 2
        kf = 0.5!
    End Sub

    Private Sub LMove32_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i3 As Integer = 0
        ' Rebuilds ListView1's width from kf and keeps both panes about 102 wide or more: at width
        ' 600 and kf 0.5 it gets 300; at width 250 and kf 0.7, i is 175 but only 72 would remain,
        ' so ListView1 becomes 145.
        i = kf * Me.ClientSize.Width
        i3 = Me.ClientSize.Width - i - 3
        If i > 102 Then
            If i3 > 102 Then
                ListView1.Width = i
            Else
                ListView1.Width = Me.ClientSize.Width - 105
            End If
        Else
            ListView1.Width = 102
        End If
        dg()
    End Sub

    Private Sub Splitter1_Move(ByVal sender As Object, ByVal e As EventArgs)
        dg()
        '
    End Sub

    Private Sub dg()
        Button2.Location = New System.Drawing.Point(ListView1.Width - Button1.Width - 24, Me.ClientSize.Height - 34)
        Button3.Location = New System.Drawing.Point(ListView1.Width + 28, Me.ClientSize.Height - 34)
        ComboBox1.Location = New System.Drawing.Point(ListView1.Width - 18, Me.ClientSize.Height - 34)
        ColumnHeader1.Width = ListView1.Width - 4
        n = Me.ClientSize.Width - ListView1.Width - 8
        If lc > 1 Then
            ' Turns the stored percentages into pixels for the current free width n, so column
            ' proportions survive resizing.
            ColumnHeader2.Width = n * ch32(lc - 1) / 100
            For i = 0 To lc - 2
                ch31(i).Width = n * ch32(i) / 100
            Next i
        Else
            ColumnHeader2.Width = n
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ism As String = ComboBox1.SelectedItem.ToString()
        Dim ir As Integer = Integer.Parse(ism)
        ' Falls back to a fixed family when the main form supplies no font name; the size comes
        ' from the parsed combo item.
        If ss = "" Then ss = "Microsoft Sans Serif"
        ListView1.Font = New Font(ss, CType(ir, Single), System.Drawing.FontStyle.Regular, _
                            System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        ListView2.Font = New Font(ss, CType(ir, Single), System.Drawing.FontStyle.Regular, _
                            System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        '
    End Sub

    Private Sub Move_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim im1 As imin
        Dim ipl3 As imin
        Dim i, k As Integer
        Dim res As Integer
        Dim st As String
        If ListView2.Items.Count = 0 Then Exit Sub
        '
        If ListView1.SelectedItems.Count = 0 Or ListView2.SelectedItems.Count = 0 Then Exit Sub
        Dim n As Integer = ListView2.SelectedItems.Count
        Dim vr(0 To n - 1) As Integer
        ' il22 and il33 are indexed by list row, so ListView1 and ListView2 must hold their rows
        ' in the same order as those lists; only the first selected row is used for the target and
        ' for the same-address check.
        Dim od As imin = CType(Vhod.Module1.il22(ListView1.SelectedIndices(0)), imin)
        Dim ppo As Integer = od.znach44
        im1 = CType(Vhod.Module1.il33(ListView2.SelectedIndices(0)), imin)
        If ppo = im1.znach44 Then
            MessageBox.Show("Choose the address different from its !", " Move", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim nomjo As Integer = od.znach22
        res = MessageBox.Show("Continue the move ?", " Move", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If res = DialogResult.OK Then
            st = System.DateTime.Now.ToString()
            Dim maxim As Integer = ListView2.Items.Count - 1
            k = 0
            For i = 0 To maxim
                If ListView2.Items(i).Selected Then
                    im1 = CType(Vhod.Module1.il33(i), imin)
                    ' Collects the znach55 key of each selected right-hand row; vr has exactly as
                    ' many slots as there are selected rows.
                    vr(k) = im1.znach55
                    k = k + 1
                End If
            Next i
            frmL32.spr = vr(0)
            ' bEd3 stays set while il3 is rewritten and proc33 runs, and it is cleared on both the
            ' OK and the Cancel paths.
            frmL32.bEd3 = True
            maxim = Vhod.Module1.il3.Count - 1
            Dim k1 As Integer = 0
            For i = 0 To maxim
                ipl3 = CType(Vhod.Module1.il3(i), imin)
                If Array.IndexOf(vr, ipl3.znach55) >= 0 Then
                    ' Insert followed by RemoveAt(i + 1) replaces the entry in place, keeping
                    ' il3's order and count, with the target's znach22 and znach44 and the current
                    ' time.
                    Vhod.Module1.il3.Insert(i, New imin(ipl3.name22, nomjo, ppo, ipl3.znach55, ipl3.dat1, st))
                    Vhod.Module1.il3.RemoveAt(i + 1)
                    k1 = k1 + 1
                    ' The loop ends after as many replacements as there are selected keys, so when
                    ' a key occurs more than once in il3, only the first matches up to that count
                    ' are rewritten.
                    If k1 = vr.Length Then Exit For
                End If
            Next i
            ' Reselects the target row on the main form before proc33 rebuilds its view.
            frmL32.LVE2.Items(ListView1.SelectedIndices(0)).Selected = True
            frmL32.proc33()
            frmL32.bEd3 = False
            frmL32.bModif = True
            frmL32.TBB3.Enabled = True
            Me.Close()
        Else
            frmL32.bEd3 = False
            Exit Sub
        End If
    End Sub

    Private Sub ListView2_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.Enter
        ' Saving runs only while ListView2 has focus, which is when its column headers can be
        ' dragged.
        tmr1.Enabled = True
        tmr1.Interval = 1000
    End Sub

    ' A close with Esc from the right list runs no Leave, so the timer is let go here.
    Private Sub LMove32_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed
        tmr1.Dispose()
    End Sub

    Private Sub ListView2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.Leave
        tmr1.Enabled = False
    End Sub

    Private Sub t1_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Skips saving when ListView2 is too narrow for its widths to give useful percentages.
        If ListView2.Width > 50 Then kol_save()
    End Sub

    Private Sub kol_save()
        Dim k As Integer
        Dim n As Integer = Me.ClientSize.Width - ListView1.Width - 8
        If lc > 1 Then
            For k = 0 To lc - 2
                ' Inverse of dg: each column's pixel width over the free width n becomes its new
                ' percentage.
                ch32(k) = CSng((ch31(k).Width * 100) / n)
            Next k
            ch32(lc - 1) = CSng((ColumnHeader2.Width * 100) / n)
        End If
    End Sub

End Class
