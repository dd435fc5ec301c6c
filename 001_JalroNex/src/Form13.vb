Imports JalroNex.Vhod

Public Class Form13
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Friend fr13 As Form1
    ''' <summary>
    ''' The texts of the lost documents: entries of sl whose kl55 is the znach55 of no record of
    ''' il3. Form1 files each of them as a new document under "_Lose".
    ''' </summary>
    Friend ars1 As ArrayList
    Private sl13 As ArrayList

    ''' <summary>
    ''' The archive is tested only at the first showing; Form1 shows the dialog a second time as a
    ''' notice, and then ars1 already holds the result.
    ''' </summary>
    Private Sub Form13_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ars1 IsNot Nothing Then Exit Sub
        ars1 = New ArrayList
        sl13 = New ArrayList
        Dim kl As New Hashtable
        For Each eq As imin In il3
            kl(eq.znach55) = Nothing
        Next
        For Each c As Clsl In sl
            If Not kl.ContainsKey(c.kl55) Then
                sl13.Add(c)
                ars1.Add(c.tt55)
            End If
        Next
        If ars1.Count = 0 Then
            Label1.Text = "No lost documents are found"
        Else
            Label1.Text = "Lost documents found: " & ars1.Count.ToString
        End If
        Button1.Enabled = ars1.Count > 0
    End Sub

    ''' <summary>
    ''' The lost texts leave sl here; Form1 adds them back under the new "_Lose" records.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        For Each c As Clsl In sl13
            sl.Remove(c)
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
    End Sub

End Class
