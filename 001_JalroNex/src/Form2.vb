Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' f is the main form whose par_dost holds the password. With no password set the dialog
    ''' takes a new one; otherwise it checks the typed password against it.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        frm2 = f
        If frm2.par_dost <> "" Then Label1.Text = "Enter the password to unblock:"
    End Sub

    Private frm2 As Form1

    ''' <summary>
    ''' Setting a password closes with OK; the right password clears it and closes with No, which
    ''' is the only result that makes Form1 lift the block. A wrong one keeps the dialog open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Then
            MsgBox("Enter the password")
            Exit Sub
        End If
        If frm2.par_dost = "" Then
            frm2.par_dost = TextBox1.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ElseIf TextBox1.Text = frm2.par_dost Then
            frm2.par_dost = ""
            Me.DialogResult = System.Windows.Forms.DialogResult.No
        Else
            MsgBox("Wrong password")
            TextBox1.Text = ""
        End If
    End Sub

End Class
