Imports System.ComponentModel

Partial Public Class DlgRn31

    Friend lve As LVEd3
    Private originalText As String
    Event SavEd31()
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        AddHandler MyBase.Load, AddressOf DlgRn31_Load
    End Sub

    Public Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not TextBox1.Text.Equals(originalText) Then
                TextBox1.ForeColor = SystemColors.Highlight
            Else
                TextBox1.ForeColor = SystemColors.WindowText
            End If
        Catch ex As Exception
            TextBox1.ForeColor = SystemColors.WindowText
        End Try
    End Sub
    Private Sub DlgRn31_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = ControlChars.Cr Then 'ВВОД1
            ' The untrimmed text is compared, so an edit of spaces alone still counts as a change
            ' and is saved trimmed.
            If originalText.Equals(TextBox1.Text) Then
                Me.Close()
            Else
                Try
                    ' Failures here are swallowed, so the dialog still closes and raises SavEd31.
                    lve.Items(lve.editedRow).SubItems(lve.selsubIn).Text = TextBox1.Text.Trim
                Catch ex As Exception
                End Try
                Me.Close()
                RaiseEvent SavEd31()
            End If
        End If
        If e.KeyChar = Chr(27) Then Me.Close() 'esc выходим

    End Sub
    ''' <summary>
    ''' Opens on the edited cell: TextBox2 keeps the original text for comparison and TextBox1
    ''' takes the edit. The dialog lies over the row, from the left edge of the edited column.
    ''' </summary>
    Private Sub DlgRn31_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim x, i As Integer
        originalText = lve.Items(lve.editedRow).SubItems(lve.selsubIn).Text
        TextBox2.Text = originalText
        TextBox1.Text = originalText
        AddHandler TextBox1.TextChanged, AddressOf TextBox1_TextChanged
        Me.KeyPreview = True
        AddHandler Me.KeyPress, AddressOf DlgRn31_KeyPress
        AddHandler SavEd31, AddressOf lve.RaiseSavEd
        For i = 0 To lve.selsubIn - 1
            x += lve.Columns(i).Width
        Next
        Dim r As Rectangle = lve.Items(lve.editedRow).Bounds
        Me.Location = lve.PointToScreen(New Point(r.Left + x, r.Top))
        Me.Width = Math.Max(Me.Width, lve.Columns(lve.selsubIn).Width)
        TextBox1.SelectAll()
        Me.ActiveControl = TextBox1
    End Sub
    Private Sub DlgRn31_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TextBox2.Width = Me.ClientSize.Width + 2
        ' Each box gets half the client height, e.g. a client height of 46 gives 23 each.
        TextBox2.Height = Me.ClientSize.Height \ 2
        TextBox1.Width = Me.ClientSize.Width + 2
        TextBox1.Height = Me.ClientSize.Height \ 2
    End Sub
End Class
