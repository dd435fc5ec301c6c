' Lets the user move entries selected in a right-hand list to the single address selected in a
' left-hand list, inside a resizable two-pane form. On load it copies the owner form's two lists
' and their selections, then keeps the left pane's width as a fraction of the client width. dg
' repositions the buttons, combo box and column headers whenever that width or the form size
' changes. Confirming a move rewrites matching records in Module1.il2 and Module1.il3, then hands
' control back to the owner by calling proc22.
Imports System.Drawing.SystemIcons
Imports System.Drawing.Icon
Imports System.Drawing.Drawing2D
Imports JalroNex.Vhod

Public Class LMove21

    ''' <summary>
    ''' Owner form; it must be assigned before Load runs, because Load reads its lists, headers,
    ''' button text and font name.
    ''' </summary>
    Friend frmL21 As Form1

    ''' <summary>
    ''' Fraction of the client width given to ListView1, kept by the splitter and reapplied on every
    ''' resize.
    ''' </summary>
    Dim kf As Single
    Dim ss As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

    Private Sub LMove21_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Example: a list width of 200 in a client width of 600 gives kf = 204 / 600 = 0.34.
        kf = (ListView1.Width + 4) / Me.ClientSize.Width
        ColumnHeader1.Text = frmL21.ClHd1.Text
        ColumnHeader2.Text = frmL21.ClHd2.Text
        ' 102 is the minimum left-pane width that the resize handler also enforces.
        If frmL21.LVE1.Width < 102 Then ListView1.Width = 102
        Me.Location = New System.Drawing.Point(frmL21.Location.X + frmL21.LVE1.Width, frmL21.Location.Y)
        Me.Text = Me.Text + frmL21.Btn1.Text.Trim
        Button3.Location = Button1.Location
        dg()

        Dim il As Integer
        ListView1.BeginUpdate()
        ' Items are added in the owner's order, so index il in ListView1 matches index il in LVE1,
        ' and Move_Click relies on that position.
        If frmL21.LVE1.Items.Count > 0 Then
            ListView1.Items.Clear()
            For il = 0 To frmL21.LVE1.Items.Count - 1
                ListView1.Items.Add(frmL21.LVE1.Items.Item(il).Text)
                If frmL21.LVE1.Items.Item(il).Selected Then ListView1.Items.Item(il).Selected = True
            Next
        End If
        ListView1.EndUpdate()

        ListView2.BeginUpdate()
        If frmL21.LVE2.Items.Count > 0 Then
            ListView2.Items.Clear()
            For il = 0 To frmL21.LVE2.Items.Count - 1
                ListView2.Items.Add(frmL21.LVE2.Items.Item(il).Text)
                If frmL21.LVE2.Items.Item(il).Selected Then ListView2.Items.Item(il).Selected = True
            Next
        End If
        ListView2.EndUpdate()

        ' Font name that the size combo box uses later.
        ss = frmL21.sLVf
        ListView2.Select()

        ' These handlers are attached only after the lists and kf are set up, so layout code never
        ' runs on a half-built form.
        AddHandler Me.Splitter1.Move, AddressOf Splitter1_Move
        AddHandler Me.SizeChanged, AddressOf LMove21_SizeChanged
        AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged

    End Sub

    Private Sub Splitter1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoving
        kf = e.SplitX / Me.ClientSize.Width
    End Sub

    Private Sub Splitter1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Splitter1.DoubleClick
        ListView1.Width = Me.ClientSize.Width \ 2
        kf = 0.5
    End Sub

    Private Sub LMove21_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ff As Integer = 0
        Dim ii As Integer = 0

        ' Example: with kf = 0.34 and width 500, ff = 170 and ii = 326, so the left pane becomes
        ' 170. With kf = 0.8 and width 400, ii is only 76, so the pane becomes 295 to leave room
        ' on the right.
        ff = kf * Me.ClientSize.Width
        ii = Me.ClientSize.Width - ff - 4

        If ff > 102 Then
            If ii > 102 Then
                ListView1.Width = ff
            Else
                ListView1.Width = Me.ClientSize.Width - 105
            End If
        Else
            ListView1.Width = 102
        End If

        dg()

    End Sub

    Private Sub Splitter1_Move(ByVal sender As Object, ByVal e As System.EventArgs)
        dg()
    End Sub

    Private Sub dg()
        ' Every control is placed from ListView1's width and a bottom margin of 34, so this runs
        ' after each width change.
        Button2.Location = New System.Drawing.Point(ListView1.Width - Button1.Width - 24, Me.ClientSize.Height - 34)
        Button3.Location = New System.Drawing.Point(ListView1.Width + 28, Me.ClientSize.Height - 34)
        ComboBox1.Location = New System.Drawing.Point(ListView1.Width - 18, Me.ClientSize.Height - 34)
        ColumnHeader1.Width = ListView1.Width - 4
        ColumnHeader2.Width = Me.ClientSize.Width - ListView1.Width - 8
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sSt As String = ComboBox1.SelectedItem.ToString
        Dim InSt As Integer = Integer.Parse(sSt)

        ' An empty name falls back to a fixed font.
        If ss = "" Then ss = "Microsoft Sans Serif"
        ListView1.Font = New System.Drawing.Font(ss, InSt, System.Drawing.FontStyle.Regular, _
           System.Drawing.GraphicsUnit.Point, CType(204, Byte))

        ListView2.Font = New System.Drawing.Font(ss, InSt, System.Drawing.FontStyle.Regular, _
           System.Drawing.GraphicsUnit.Point, CType(204, Byte))

    End Sub

    Private Sub Move_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ni, il, ii, ii1, iSA, ii44 As Integer
        Dim sLast As String
        Dim ilt22, ilt2, ilt3 As imin


        If ListView2.Items.Count = 0 Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Or ListView2.SelectedItems.Count = 0 Then Exit Sub

        ' indm is sized to the number of selected targets.
        ni = ListView2.SelectedItems.Count - 1
        Dim indm(ni) As Integer

        ' The left selection's znach22 becomes the new address for every moved record.
        ilt2 = Module1.il1(ListView1.SelectedIndices.Item(0))
        iSA = ilt2.znach22
        ilt22 = Module1.il22(ListView2.SelectedIndices.Item(0))
        ' This only compares the first selected right-hand item against that address.
        If iSA = ilt22.znach22 Then
            MessageBox.Show("Choose the address different from its !", " Move", _
                             MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        il = MessageBox.Show("Continue the move ?", " Move", _
                MessageBoxButtons.OKCancel, MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button1)

        If il = DialogResult.OK Then

            ' One timestamp is shared by every record rewritten in this move.
            sLast = System.DateTime.Now.ToString()

            ni = ListView2.Items.Count - 1
            ii = 0
            ' Collects the znach44 keys of the selected rows, looked up by their position in
            ' Module1.il22.
            For il = 0 To ni
                If ListView2.Items(il).Selected Then
                    ilt22 = Module1.il22(il)
                    indm(ii) = ilt22.znach44
                    ii = ii + 1
                End If
            Next

            frmL21.spr = indm(0)
            frmL21.bEd2 = True

            ni = Module1.il2.Count - 1
            ii1 = 0
            ' Insert at il, then RemoveAt il + 1, replaces each record in place, so the count and
            ' ni stay valid. The loop stops once it has made as many replacements as there are
            ' keys.
            For il = 0 To ni
                ilt2 = Module1.il2(il)
                If Array.IndexOf(indm, ilt2.znach44) >= 0 Then
                    ' The fourth field is reset to 0 here, while il3 records keep their znach55.
                    Module1.il2.Insert(il, New imin(ilt2.name22, iSA, ilt2.znach44, 0, ilt2.dat1, sLast))
                    Module1.il2.RemoveAt(il + 1)
                    ii1 = ii1 + 1
                    If ii1 = indm.Length Then Exit For
                End If
            Next

            ni = Module1.il3.Count - 1
            ' Every match in il3 is rewritten, with no early exit.
            For il = 0 To ni
                ilt3 = Module1.il3(il)
                ii44 = ilt3.znach44
                If Array.IndexOf(indm, ii44) >= 0 Then
                    Module1.il3.Insert(il, New imin(ilt3.name22, iSA, ii44, ilt3.znach55, ilt3.dat1, sLast))
                    Module1.il3.RemoveAt(il + 1)
                End If
            Next

            ' Restores the owner's left selection before proc22 runs, while bEd2 is still True.
            frmL21.LVE1.Items(ListView1.SelectedIndices.Item(0)).Selected = True
            frmL21.proc22()

            frmL21.bEd2 = False
            frmL21.bModif = True
            frmL21.TBB3.Enabled = True
            Me.Close()

        Else
            frmL21.bEd2 = False
        End If

    End Sub


End Class
