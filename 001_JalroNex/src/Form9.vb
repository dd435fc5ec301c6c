Public Class Form9
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' frm9 is the main form. Its nfr9, the printable page width in RightMargin pixels, is the
    ''' width offered while no fixed width is set.
    ''' </summary>
    Friend frm9 As Form1
    Private fnt1, fnt2 As Font

    ''' <summary>
    ''' The fields start from the main form's current settings, the ones zgrpar set from prm.txt.
    ''' </summary>
    Private Sub Form9_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fnt1 = frm9.RTB1.Font
        fnt2 = frm9.LVE1.Font
        TextBox1.Text = fnt1.Name & ", " & fnt1.Size
        TextBox2.Text = fnt2.Name & ", " & fnt2.Size
        CheckBox1.Checked = frm9.RTB1.RightMargin > 0
        If frm9.RTB1.RightMargin > 0 Then
            NumericUpDown1.Value = frm9.RTB1.RightMargin
        Else
            NumericUpDown1.Value = frm9.nfr9
        End If
        CheckBox2.Checked = frm9.RTB1.ShowSelectionMargin
        ' zgrpar uses an indent of 20 unless the flag is set.
        CheckBox3.Checked = frm9.RTB1.BulletIndent <> 20
        NumericUpDown2.Value = frm9.RTB1.BulletIndent
        CheckBox4.Checked = frm9.RTB1.HideSelection
        CheckBox5.Checked = frm9.RTB1.AutoWordSelection
        CheckBox6.Checked = frm9.RTB1.DetectUrls
        CheckBox7.Checked = frm9.LVE31.editWholeRow
        CheckBox8.Checked = frm9.bLV1
        CheckBox9.Checked = frm9.bLV2
        CheckBox10.Checked = frm9.bLV3
        CheckBox11.Checked = frm9.bS12
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        FontDialog1.Font = fnt1
        If FontDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fnt1 = FontDialog1.Font
            TextBox1.Text = fnt1.Name & ", " & fnt1.Size
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        FontDialog1.Font = fnt2
        If FontDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fnt2 = FontDialog1.Font
            TextBox2.Text = fnt2.Name & ", " & fnt2.Size
        End If
    End Sub

    ''' <summary>
    ''' Writes the 17 lines of prm.txt in the order zgrpar reads them and lets zgrpar apply them,
    ''' as at the start. The width and the indent are written even when their flag is 0, because
    ''' an empty line makes zgrpar ignore the whole file.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sWriter As New System.IO.StreamWriter(frm9.pyt & "prm.txt")
        Try
            sWriter.WriteLine(fnt1.Name)
            sWriter.WriteLine(CStr(fnt1.Size))
            sWriter.WriteLine(fnt2.Name)
            sWriter.WriteLine(CStr(fnt2.Size))
            If CheckBox1.Checked Then sWriter.WriteLine("1") Else sWriter.WriteLine("0")
            sWriter.WriteLine(CStr(CInt(NumericUpDown1.Value)))
            sWriter.WriteLine(CStr(CheckBox2.Checked))
            If CheckBox3.Checked Then sWriter.WriteLine("1") Else sWriter.WriteLine("0")
            sWriter.WriteLine(CStr(CInt(NumericUpDown2.Value)))
            sWriter.WriteLine(CStr(CheckBox4.Checked))
            sWriter.WriteLine(CStr(CheckBox5.Checked))
            sWriter.WriteLine(CStr(CheckBox6.Checked))
            sWriter.WriteLine(CStr(CheckBox7.Checked))
            sWriter.WriteLine(CStr(CheckBox8.Checked))
            sWriter.WriteLine(CStr(CheckBox9.Checked))
            sWriter.WriteLine(CStr(CheckBox10.Checked))
            sWriter.WriteLine(CStr(CheckBox11.Checked))
        Finally
            sWriter.Close()
        End Try
        frm9.zgrpar()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
