Public Class Form5
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The 1-based line: the caret's line before the dialog, the typed one after OK, or -1 when
    ''' the text typed is not a number.
    ''' </summary>
    Friend Line As Integer

    Private Sub Form5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Line.ToString
        TextBox1.SelectAll()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not Integer.TryParse(TextBox1.Text.Trim, Line) Then Line = -1
    End Sub

End Class
