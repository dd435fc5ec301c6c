Public Class Form7
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' RadioButton1 takes the code page typed in TextBox1; otherwise Form3 reads ComboBox1, where
    ''' index 0 keeps the default coding, 1 gives 866 and 2 gives 20866.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        TextBox1.Enabled = RadioButton1.Checked
        ComboBox1.Enabled = Not RadioButton1.Checked
    End Sub

    ''' <summary>
    ''' Form3 converts TextBox1 with CInt and the file is read with that code page, so only a
    ''' code page the system knows closes the dialog with OK.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If RadioButton1.Checked AndAlso TextBox1.Text <> "" Then
            Try
                System.Text.Encoding.GetEncoding(CInt(TextBox1.Text))
            Catch ex As Exception
                MsgBox("Unknown code page")
                Exit Sub
            End Try
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
