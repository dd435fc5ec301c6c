Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports JalroNex.Vhod

''' <summary>
''' The archive file (*.dnc), New, adding, deleting and columns of the three lists, the document
''' history and the settings written when the program closes.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The first string of every archive file. The rest, written by savarh and read back by opnarh,
    ''' is: the texts of ClHd1, ClHd2 and ClHd3; the column count of list 3, the texts of its extra
    ''' columns ch(0 .. count - 2) and the percent widths ch2(0 .. count - 1); the records of il1,
    ''' il2 and il3, each list as a count followed by name22, znach22, znach44, znach55, dat1, dat2;
    ''' the texts of sl as a count followed by kl55 and tt55. Strings are length-prefixed UTF-8 and
    ''' numbers little-endian (BinaryWriter and BinaryReader).
    ''' </summary>
    Private Const dncTag As String = "JalroNex archive 1"
    ''' <summary>
    ''' Set once a close has gone through, so the second Close of a menu check does not ask again.
    ''' </summary>
    Private bzakr As Boolean

#Region " Archive file "

    ''' <summary>
    ''' Reads the archive at pth and shows it in place of the open one, after asking to save that
    ''' one if it is modified. Nothing changes when the file cannot be read.
    ''' </summary>
    Friend Sub opnarh(ByVal pth As String)
        If Not arhzapr() Then Exit Sub
        Dim hd(2) As String
        Dim tx() As String, w() As Single
        Dim l1, l2, l3 As ArrayList
        Dim s As New ArrayList
        Dim fs As FileStream = Nothing
        Dim i, n As Integer
        Try
            fs = New FileStream(pth, FileMode.Open, FileAccess.Read)
            Dim br As New BinaryReader(fs, Encoding.UTF8)
            If br.ReadString() <> dncTag Then Throw New InvalidDataException("It is not an archive file: " & pth)
            For i = 0 To 2
                hd(i) = br.ReadString()
            Next
            n = br.ReadInt32()
            ' List 3 has ClHd3 and at most four extra columns.
            If n < 1 OrElse n > 5 Then Throw New InvalidDataException("Damaged archive file: " & pth)
            ReDim tx(n - 2), w(n - 1)
            For i = 0 To n - 2
                tx(i) = br.ReadString()
            Next
            For i = 0 To n - 1
                w(i) = br.ReadSingle()
            Next
            l1 = chtimin(br)
            l2 = chtimin(br)
            l3 = chtimin(br)
            n = br.ReadInt32()
            For i = 1 To n
                Dim k55 As Integer = br.ReadInt32()
                s.Add(New Clsl(k55, br.ReadString()))
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, " Opening the archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try

        arhpust()
        ClHd1.Text = hd(0)
        ClHd2.Text = hd(1)
        ClHd3.Text = hd(2)
        kol3ust(tx, w)
        il1.AddRange(l1)
        il2.AddRange(l2)
        il3.AddRange(l3)
        sl.AddRange(s)
        sDlg1 = pth
        sD1 = ""
        If fulln1 Then
            Me.Text = "Archive - " & Path.GetFileName(pth)
        Else
            Me.Text = "Archive - " & pth
        End If
        ShiftHistoryFiles(pth)
        ' The first row of list 1 is selected, and its handler fills list 2, list 3 and editor 1.
        bq8 = True
        proc11()
        col()
        bq8 = False
        additm()
        RTB1.Modified = False
        TBB78.Enabled = False
        TBB81.Enabled = False
        bModif = False
        MIt12.Enabled = False
    End Sub

    ''' <summary>
    ''' Writes the open archive to pth in the layout read by opnarh. On a write error the archive
    ''' stays marked as modified.
    ''' </summary>
    Friend Sub savarh(ByVal pth As String)
        Dim fs As FileStream = Nothing
        Dim i As Integer
        Try
            Me.Cursor = Cursors.WaitCursor
            fs = New FileStream(pth, FileMode.Create)
            Dim bw As New BinaryWriter(fs, Encoding.UTF8)
            bw.Write(dncTag)
            bw.Write(ClHd1.Text)
            bw.Write(ClHd2.Text)
            bw.Write(ClHd3.Text)
            lc = LVE31.Columns.Count
            bw.Write(lc)
            For i = 0 To lc - 2
                bw.Write(ch(i).Text)
            Next
            For i = 0 To lc - 1
                bw.Write(ch2(i))
            Next
            zapimin(bw, il1)
            zapimin(bw, il2)
            zapimin(bw, il3)
            bw.Write(sl.Count)
            For Each d As Clsl In sl
                bw.Write(d.kl55)
                bw.Write(d.tt55)
            Next
            bw.Flush()
        Catch ex As Exception
            MessageBox.Show(ex.Message, " Saving the archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            If fs IsNot Nothing Then fs.Close()
            Me.Cursor = Cursors.Default
        End Try
        sDlg1 = pth
        If fulln1 Then
            Me.Text = "Archive - " & Path.GetFileName(pth)
        Else
            Me.Text = "Archive - " & pth
        End If
        bModif = False
        MIt12.Enabled = False
    End Sub

    Private Sub zapimin(ByVal bw As BinaryWriter, ByVal il As ArrayList)
        bw.Write(il.Count)
        For Each m As imin In il
            bw.Write(m.name22)
            bw.Write(m.znach22)
            bw.Write(m.znach44)
            bw.Write(m.znach55)
            bw.Write(m.dat1)
            bw.Write(m.dat2)
        Next
    End Sub

    Private Function chtimin(ByVal br As BinaryReader) As ArrayList
        Dim n As Integer = br.ReadInt32()
        Dim il As New ArrayList
        For i As Integer = 1 To n
            Dim nm As String = br.ReadString()
            Dim z22 As Integer = br.ReadInt32()
            Dim z44 As Integer = br.ReadInt32()
            Dim z55 As Integer = br.ReadInt32()
            Dim d1 As String = br.ReadString()
            il.Add(New imin(nm, z22, z44, z55, d1, br.ReadString()))
        Next
        Return il
    End Function

    ''' <summary>
    ''' Asks about a document changed and not yet put back into the archive (as LV_G does), then
    ''' offers to save a modified archive. Returns False when the user cancels or the archive was
    ''' not saved.
    ''' </summary>
    Private Function arhzapr() As Boolean
        If TBB81.Enabled Then
            LV_G()
            If TBB81.Enabled Then Return False
        End If
        ' The same test as MIt12 for an archive that can be saved.
        If bModif AndAlso LVE1.Items.Count > 0 AndAlso il3.Count > 0 Then
            Select Case MessageBox.Show("The archive was changed." & vbCrLf & "Save it?", " Archive", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                Case DialogResult.Yes
                    If sDlg1 <> "" Then
                        fCancel1 = True
                        savarh(sDlg1)
                    ElseIf Not Savkak() Then
                        Return False
                    End If
                    ' savarh leaves bModif set when the file could not be written.
                    If bModif Then Return False
                Case DialogResult.Cancel
                    Return False
            End Select
        End If
        Return True
    End Function

    ''' <summary>
    ''' Empties the records, the document texts, the three lists, editor 1 and the history.
    ''' </summary>
    Private Sub arhpust()
        bq8 = True
        LVE1.Items.Clear()
        LVE2.Items.Clear()
        LVE31.Items.Clear()
        il1.Clear()
        il2.Clear()
        il22.Clear()
        il3.Clear()
        il33.Clear()
        sl.Clear()
        RTB1.Clear()
        bq8 = False
        RTB1.Modified = False
        TBB78.Enabled = False
        TBB81.Enabled = False
        btbb78 = False
        nLt2 = -1
        nL31 = -1
        SBPn1.Text = ""
        SBPn2.Text = ""
        SBPn3.Text = ""
        hist1.Clear()
        hist2.Clear()
        hs1 = 0 : hsd1 = 0 : hs2 = 0 : hsd2 = 0
        TBB54.Enabled = False
        TBB55.Enabled = False
        TBB60.Enabled = False
        TBB61.Enabled = False
        TBB69.Enabled = False
    End Sub

    ''' <summary>
    ''' Gives list 3 ClHd3 and the extra columns ch(0 .. tx.Length - 1) with the texts tx, and
    ''' the percent widths w (one for each column) to ch2.
    ''' </summary>
    Private Sub kol3ust(ByVal tx() As String, ByVal w() As Single)
        Do While LVE31.Columns.Count > 1
            LVE31.Columns.RemoveAt(LVE31.Columns.Count - 1)
        Loop
        For i As Integer = 0 To tx.Length - 1
            ch(i).Text = tx(i)
            LVE31.Columns.Add(ch(i))
        Next
        ch2 = w
        lc = LVE31.Columns.Count
    End Sub

    ''' <summary>
    ''' File > New: after asking to save a modified archive, starts an empty one with the headers
    ''' and columns that Form1_Load gives.
    ''' </summary>
    Private Sub clear_Click()
        If Not arhzapr() Then Exit Sub
        arhpust()
        bq8 = True
        RTB2.Clear()
        bq8 = False
        RTB2.Modified = False
        ClHd1.Text = "Big Safe"
        ClHd2.Text = "Small Safe"
        ClHd3.Text = "Dokuments"
        kol3ust(New String() {"Note1"}, New Single() {50, 50})
        sDlg1 = ""
        sD1 = ""
        sD2 = ""
        Me.Text = "Archive"
        col()
        additm()
        bModif = False
        MIt12.Enabled = False
    End Sub

#End Region

#Region " Add, delete, columns "

    ''' <summary>
    ''' Adds one level-1 record with its level-2 and level-3 records and an empty text, named by
    ''' zapnew (zapNw when empty), as the Retry branch of MIt9_Click does for each name.
    ''' </summary>
    Private Sub add1_Click()
        LVE1.BeginUpdate()
        LVE2.BeginUpdate()
        LVE31.BeginUpdate()
        bq8 = True
        qo1()
        If zapnew <> "" Then
            st7 = zapnew
        Else
            st7 = zapNw
        End If
        ii72 = o22
        pr1()
        pr2()
        pr3()
        sl.Add(New Clsl(o55, ""))
        proc11()
        col()
        bq8 = False
        LVE1.EndUpdate()
        LVE2.EndUpdate()
        LVE31.EndUpdate()
        additm()
        bModif = True
        MIt12.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds one level-2 record with its level-3 record under the selected level-1 record, as the
    ''' Retry branch of MIt26_Click does for each name.
    ''' </summary>
    Private Sub add2_Click()
        LVE1.BeginUpdate()
        LVE2.BeginUpdate()
        LVE31.BeginUpdate()
        bq8 = True
        qo2()
        If zapnew <> "" Then
            st7 = zapnew
        Else
            st7 = zapNw
        End If
        ii74 = o44
        pr2()
        pr3()
        sl.Add(New Clsl(o55, ""))
        proc22()
        col()
        bq8 = False
        LVE1.EndUpdate()
        LVE2.EndUpdate()
        LVE31.EndUpdate()
        additm()
        bModif = True
        MIt12.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds one document under the selected level-2 record, as the Retry branch of MIt27_Click
    ''' does for each name.
    ''' </summary>
    Private Sub add3_Click()
        LVE1.BeginUpdate()
        LVE2.BeginUpdate()
        LVE31.BeginUpdate()
        bq8 = True
        qo3()
        If zapnew <> "" Then
            st7 = zapnew
        Else
            st7 = zapNw
        End If
        ii75 = o55
        pr3()
        sl.Add(New Clsl(o55, ""))
        proc33()
        col()
        bq8 = False
        LVE1.EndUpdate()
        LVE2.EndUpdate()
        LVE31.EndUpdate()
        additm()
        bModif = True
        MIt12.Enabled = True
    End Sub

    ' proc1, proc2 and proc3 read the selected row without checking for one.
    Private Sub del1_Click()
        If LVE1.SelectedIndices.Count > 0 Then proc1()
    End Sub

    Private Sub del2_Click()
        If LVE2.SelectedIndices.Count > 0 Then proc2()
    End Sub

    Private Sub del3_Click()
        If LVE31.SelectedIndices.Count > 0 Then proc3()
    End Sub

    ''' <summary>
    ''' Adds the next spare header of ch() to list 3 (at most 5 columns) with an empty cell in
    ''' every level-3 name. The new column gets an equal share of the width and the others keep
    ''' their proportions.
    ''' </summary>
    Private Sub kol_add_Click()
        lc = LVE31.Columns.Count
        If lc >= 5 Then Exit Sub
        ch(lc - 1).Text = "Note" & lc.ToString
        LVE31.Columns.Add(ch(lc - 1))
        Dim w(lc) As Single
        For i As Integer = 0 To lc - 1
            w(i) = ch2(i) * lc / (lc + 1)
        Next
        w(lc) = 100.0F / (lc + 1)
        ch2 = w
        peregrAdd()
        zap3()
    End Sub

    ''' <summary>
    ''' Removes the last column of list 3 and its cell from every level-3 name. The remaining
    ''' columns keep their proportions.
    ''' </summary>
    Private Sub kol_del_Click()
        lc = LVE31.Columns.Count
        If lc < 2 Then Exit Sub
        LVE31.Columns.RemoveAt(lc - 1)
        Dim s As Single = 0
        Dim i As Integer
        For i = 0 To lc - 2
            s += ch2(i)
        Next
        Dim w(lc - 2) As Single
        For i = 0 To lc - 2
            If s > 0 Then w(i) = ch2(i) * 100 / s Else w(i) = 100.0F / (lc - 1)
        Next
        ch2 = w
        peregrDel()
        zap3()
    End Sub

    ''' <summary>
    ''' Fills list 3 again after a column change, keeping the selected document selected.
    ''' </summary>
    Private Sub zap3()
        If LVE2.SelectedIndices.Count > 0 Then
            If LVE31.SelectedIndices.Count > 0 Then
                st7 = LVE31.SelectedItems(0).Text
                ii75 = DirectCast(il33.Item(LVE31.SelectedIndices(0)), imin).znach55
            End If
            proc33()
        End If
        col()
    End Sub

#End Region

#Region " Document history "

    ' hist1 holds the znach55 of the documents shown, hs1 the position of the one on view and
    ' hsd1 the position of the newest one; entries after hsd1 are left from before a Back and are
    ' overwritten. hist2 holds the documents that text was added to editor 2 from, hsd2 the
    ' position of the last one, and hs2 the position last moved to (hsd2 + 1 after an addition).

    ''' <summary>
    ''' Records the document just selected in list 3 (called unless bhst1 is set).
    ''' </summary>
    Private Sub hstor1()
        If nL31 < 0 OrElse nL31 >= il33.Count Then Exit Sub
        Dim k55 As Integer = DirectCast(il33.Item(nL31), imin).znach55
        If hist1.Count > 0 Then
            If CInt(hist1(hs1)) = k55 Then Exit Sub
            hs1 += 1
        End If
        If hs1 < hist1.Count Then
            hist1(hs1) = k55
        Else
            hist1.Add(k55)
        End If
        hsd1 = hs1
        TBB54.Enabled = hs1 > 0
        TBB55.Enabled = False
    End Sub

    Private Sub naz1()
        If hs1 <= 0 OrElse hist1.Count = 0 Then Exit Sub
        If Not hstdok() Then Exit Sub
        hs1 -= 1
        adrsel(CInt(hist1(hs1)))
        TBB54.Enabled = hs1 > 0
        TBB55.Enabled = hs1 < hsd1
    End Sub

    Private Sub vper1()
        If hs1 >= hsd1 OrElse hist1.Count = 0 Then Exit Sub
        If Not hstdok() Then Exit Sub
        hs1 += 1
        adrsel(CInt(hist1(hs1)))
        TBB54.Enabled = hs1 > 0
        TBB55.Enabled = hs1 < hsd1
    End Sub

    Private Sub naz2()
        If hs2 <= 0 OrElse hist2.Count = 0 Then Exit Sub
        If Not hstdok() Then Exit Sub
        hs2 -= 1
        adrsel(CInt(hist2(hs2)))
        TBB60.Enabled = hs2 > 0
        TBB61.Enabled = hs2 < hsd2
    End Sub

    Private Sub vper2()
        If hs2 >= hsd2 OrElse hist2.Count = 0 Then Exit Sub
        If Not hstdok() Then Exit Sub
        hs2 += 1
        adrsel(CInt(hist2(hs2)))
        TBB60.Enabled = hs2 > 0
        TBB61.Enabled = hs2 < hsd2
    End Sub

    ''' <summary>
    ''' Goes to the last document that text was added to editor 2 from.
    ''' </summary>
    Private Sub f_adr()
        If hist2.Count = 0 Then Exit Sub
        If Not hstdok() Then Exit Sub
        hs2 = hsd2
        adrsel(CInt(hist2(hs2)))
        TBB60.Enabled = hs2 > 0
        TBB61.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds the selection of editor 1 at the end of editor 2 and records the archive document it
    ''' came from in hist2.
    ''' </summary>
    Private Sub dobav2()
        If RTB1.SelectionLength = 0 Then Exit Sub
        RTB2.Select(RTB2.TextLength, 0)
        If RTB2.TextLength > 0 AndAlso Not RTB2.Text.EndsWith(vbLf) Then RTB2.SelectedText = vbLf
        RTB2.SelectedRtf = RTB1.SelectedRtf
        RTB2.ScrollToCaret()
        ' sD1 is empty while editor 1 shows the document selected in list 3.
        If sD1 = "" AndAlso LVE31.SelectedIndices.Count > 0 Then
            Dim k55 As Integer = DirectCast(il33.Item(LVE31.SelectedIndices(0)), imin).znach55
            If hist2.Count = 0 OrElse CInt(hist2(hist2.Count - 1)) <> k55 Then hist2.Add(k55)
            hsd2 = hist2.Count - 1
            hs2 = hist2.Count
            TBB60.Enabled = True
            TBB61.Enabled = False
            TBB69.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Before a move through the history: a changed document is offered for the archive as a
    ''' click in the lists offers it (LVE1_MouseUp). False when it stays pending.
    ''' </summary>
    Friend Function hstdok() As Boolean
        If bS12 AndAlso TBB81.Enabled Then
            LV_G()
            If TBB81.Enabled Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Selects in the three lists the document whose znach55 is k55, with bhst1 set so that the
    ''' move is not recorded and bqadr set so that lists 2 and 3 do not select their first row on
    ''' the way. A document no longer in il3 is skipped. With k55 = -1 the level-1 record k22 is
    ''' selected, and the level-2 record k44 under it unless k44 is -1, and nothing below.
    ''' </summary>
    Friend Sub adrsel(ByVal k55 As Integer, Optional ByVal k22 As Integer = -1, Optional ByVal k44 As Integer = -1)
        Dim e3 As imin = Nothing
        Dim i As Integer
        For Each m As imin In il3
            If m.znach55 = k55 Then
                e3 = m
                Exit For
            End If
        Next
        If k55 = -1 Then e3 = New imin("", k22, k44, k55, "", "")
        If e3 Is Nothing Then Exit Sub
        bhst1 = True
        bqadr = True
        Try
            For i = 0 To il1.Count - 1
                If DirectCast(il1.Item(i), imin).znach22 = e3.znach22 Then
                    If Not LVE1.Items(i).Selected Then LVE1.Items(i).Selected = True
                    Exit For
                End If
            Next
            For i = 0 To il22.Count - 1
                If DirectCast(il22.Item(i), imin).znach44 = e3.znach44 Then
                    If Not LVE2.Items(i).Selected Then LVE2.Items(i).Selected = True
                    Exit For
                End If
            Next
            bqadr = False
            For i = 0 To il33.Count - 1
                If DirectCast(il33.Item(i), imin).znach55 = k55 Then
                    If Not LVE31.Items(i).Selected Then LVE31.Items(i).Selected = True
                    Exit For
                End If
            Next
        Finally
            bqadr = False
            bhst1 = False
        End Try
    End Sub

#End Region

#Region " Closing "

    ''' <summary>
    ''' Asks to save, then writes frm.txt, fndprm.txt and fnd.txt, which the start reads, and
    ''' removes this process's value that Api1 wrote. A close asked for by the check in a menu's
    ''' Popup handler cannot be cancelled.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If bzakr Then Exit Sub
        Dim bpop As Boolean = False
        For Each fr As StackFrame In New StackTrace().GetFrames()
            If fr.GetMethod() IsNot Nothing AndAlso fr.GetMethod().Name.EndsWith("_Popup") Then
                bpop = True
                Exit For
            End If
        Next
        If Not arhzapr() AndAlso Not bpop Then
            e.Cancel = True
            Exit Sub
        End If
        bzakr = True

        ' frm.txt in zgrfrm's order: bounds, Pn2's height, the seven panels' places, then whether
        ' each is shown.
        Try
            Dim r As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.DesktopBounds, Me.RestoreBounds)
            Dim fw As New StreamWriter(pyt & "frm.txt", False)
            fw.WriteLine(r.X)
            fw.WriteLine(r.Y)
            fw.WriteLine(r.Width)
            fw.WriteLine(r.Height)
            fw.WriteLine(Pn2.Height)
            For Each pn As Panel In New Panel() {Pn35, Pn37, Pn39, Pn41, Pn43, Pn45, Pn47}
                fw.WriteLine(pn.Location.X)
                fw.WriteLine(pn.Location.Y)
            Next
            For Each pn As Panel In New Panel() {Pn35, Pn37, Pn39, Pn41, Pn43, Pn45, Pn47}
                fw.WriteLine(If(pn.Visible, "1", "0"))
            Next
            fw.Close()
        Catch
        End Try

        ' fndprm.txt in ldfprm's order, and the find history in fnd.txt.
        If fm8 IsNot Nothing Then
            Try
                Dim pw As New StreamWriter(pyt & "fndprm.txt", False)
                pw.WriteLine(fm8.CheckBox2.Checked)
                pw.WriteLine(fm8.CheckBox3.Checked)
                pw.WriteLine(fm8.CheckBox4.Checked)
                pw.WriteLine(CInt(fm8.CheckBox5.CheckState))
                pw.WriteLine(fm8.CheckBox6.Checked)
                pw.WriteLine(CInt(fm8.CheckBox7.CheckState))
                pw.WriteLine(fm8.CheckBox8.Checked)
                pw.WriteLine(CInt(fm8.CheckBox9.CheckState))
                pw.WriteLine(fm8.CheckBox10.Checked)
                pw.WriteLine(fm8.RadioButton4.Checked)
                pw.WriteLine(fm8.RadioButton5.Checked)
                pw.WriteLine(fm8.RadioButton6.Checked)
                pw.Close()
            Catch
            End Try
        End If
        Try
            Dim hw As New StreamWriter(pyt & "fnd.txt", False, Encoding.Default)
            For Each it As Object In Cmb4.Items
                hw.WriteLine(it.ToString)
            Next
            hw.Close()
        Catch
        End Try

        Try
            Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\" & "JalroNex" & "\" & "1.2.1.1" & "\", True)
            If rk IsNot Nothing Then
                If smd1 <> "" Then rk.DeleteValue(smd1, False)
                rk.Close()
            End If
        Catch
        End Try
    End Sub

#End Region

End Class
