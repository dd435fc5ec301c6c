Public Class Form6
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' frm6 is the main form; bfr6 is set by its Deactivate and tells whether RTB1 (True) or RTB2
    ''' had the focus when this window was entered.
    ''' </summary>
    Friend frm6 As Form1
    Friend bfr6 As Boolean

    ''' <summary>
    ''' Copies every substring of the selected text that matches the Like pattern to the clipboard,
    ''' one a line (Module2.F6p6).
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Then Exit Sub
        If bfr6 Then
            F6p6(TextBox1.Text, frm6.RTB1.SelectedText)
        Else
            F6p6(TextBox1.Text, frm6.RTB2.SelectedText)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ' Form1 opens a new Form6 only while its fm6 is Nothing.
    Private Sub Form6_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If frm6 IsNot Nothing Then frm6.fm6 = Nothing
    End Sub

End Class
