Public Class Form14
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Left and top of the main form; the window opens near its upper left corner.
    ''' </summary>
    Friend n1, n2 As Integer

    Private Sub Form14_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = New Point(n1 + 40, n2 + 40)
    End Sub

End Class
