Public Class Form12
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The Registration dialog whose "Help the author" button opened this window.
    ''' </summary>
    Friend frm12 As Form11

    ''' <summary>
    ''' The window is shown modally, like Form11.Fmsh11; Button1 closes it.
    ''' </summary>
    Friend Sub Fmssh12()
        Me.ShowDialog()
    End Sub

End Class
