Imports JalroNex

''' <summary>The archive: records at levels 1 to 3, their texts, and the .dnc file.</summary>
Public Class ArchiveTests
    Private Shared Sub AddRecord(ByVal f As Form1, ByVal item As MenuItem, ByVal name As String)
        Answer(Of Form3)(Sub(d)
                             d.ComboBox1.Text = name
                             d.Button1.PerformClick()
                         End Sub)
        item.PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub AddsRecordsAtLevelsOneToThree()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        Assert.Equal("Vol", f.LVE1.Items(0).Text)
        AddRecord(f, f.MIt26, "Ch")
        AddRecord(f, f.MIt27, "Letter")
        Assert.Equal({"Ch", "Vol"}, f.LVE2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal(2, f.LVE31.Items.Count)
        Quit(f)
    End Sub
End Class
