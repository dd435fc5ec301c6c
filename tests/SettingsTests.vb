Imports System.IO
Imports JalroNex

''' <summary>
''' The settings in dat0: Service > Parameters writes prm.txt, closing writes frm.txt, fnd.txt and
''' fndprm.txt, and the next start reads them.
''' </summary>
Public Class SettingsTests
    Inherits TestBase

    ''' <summary>
    ''' Folder under the program's start-up path where the settings files live; each test reads or
    ''' writes them there between Quit and Restart.
    ''' </summary>
    Private ReadOnly dat0 As String = Path.Combine(Application.StartupPath, "dat0")

    ''' <summary>Edit > Find/ change on a document: the Form8 it shows.</summary>
    Private Shared Function Find(ByVal f As Form1) As Form8
        f.RTB1.Text = "a cat"
        f.MItr41Find.PerformClick()
        Application.DoEvents()
        ' Form8 dialogs from earlier windows can still be open until the test disposes them, so
        ' the one whose frm8 is this window is picked, and DoEvents lets the new one reach
        ' OpenForms first.
        Return Application.OpenForms.OfType(Of Form8)().Last(Function(x) x.frm8 Is f)
    End Function

    ''' <summary>Answers Mono's font dialog: the size chosen in its list of sizes, then OK.</summary>
    Private Sub FontSize(ByVal size As String)
        Dlg(Of Form)(Sub(d)
                         ' The font dialog's size list is found as the first ListBox that has the
                         ' wanted size among its items.
                         d.Controls.OfType(Of ListBox)().First(Function(b) b.Items.Contains(size)).SelectedItem = size
                         d.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                     End Sub, "DialogForm")
    End Sub

    <Fact>
    Public Sub ParametersWritePrmTxtAndTheNextStartReadsIt()
        Dim f = Main1()
        ' PrDoc1's page cannot be read without a printer: the width Page setup finds is given instead.
        f.nfr9 = 625
        ' Each FontSize answer is armed before the button that opens a font dialog, so 14 goes to
        ' Button3's dialog and 12 to Button4's; after Restart the editors show 14 and the list 12.
        Dlg(Of Form9)(Sub(d)
                          FontSize("14")
                          d.Button3.PerformClick()
                          FontSize("12")
                          d.Button4.PerformClick()
                          d.CheckBox1.Checked = True
                          d.NumericUpDown1.Value = 500
                          d.CheckBox6.Checked = True
                          d.Button1.PerformClick()
                      End Sub)
        f.MIt60.PerformClick()
        ' Seventeen lines, the same count the later tests write by hand.
        Assert.Equal(17, File.ReadAllLines(Path.Combine(dat0, "prm.txt")).Length)
        Assert.Equal(14.0F, f.RTB1.Font.Size)
        Quit(f)
        ' The new window gets these values only by reading prm.txt at start.
        f = Restart()
        Assert.Equal(14.0F, f.RTB1.Font.Size)
        Assert.Equal(14.0F, f.RTB2.Font.Size)
        Assert.Equal(12.0F, f.LVE1.Font.Size)
        Assert.Equal("12", f.Cmb1.Text)
        Assert.Equal(500, f.RTB1.RightMargin)
        Assert.False(f.MIt44.Enabled)
        Assert.True(f.RTB1.DetectUrls)
        Quit(f)
    End Sub

    <Fact>
    Public Sub ClosingWritesTheLayoutAndFindSettingsThatTheNextStartRestores()
        IconBesideStart()
        Dim f = Main1()
        f.DesktopBounds = New Rectangle(130, 90, 700, 460)
        f.MIt123.PerformClick()
        f.RTB1.Text = "a cat"
        f.Cmb4.Text = "cat"
        ' Return in Cmb4 puts "cat" in the search history, which becomes fnd.txt's only line.
        Raise(f.Cmb4, "KeyDown", New KeyEventArgs(Keys.Return))
        Dim d As Form8 = Find(f)
        d.CheckBox2.Checked = True
        Quit(f)
        ' The find dialog outlives its window, so it is disposed after Quit has written the files.
        d.Dispose()
        ' Twenty-six lines; the damaged-file test writes twenty-five to make frm.txt one short.
        Assert.Equal(26, File.ReadAllLines(Path.Combine(dat0, "frm.txt")).Length)
        Assert.Equal({"cat"}, File.ReadAllLines(Path.Combine(dat0, "fnd.txt")))
        Assert.Equal(12, File.ReadAllLines(Path.Combine(dat0, "fndprm.txt")).Length)
        f = Restart()
        Assert.Equal(New Rectangle(130, 90, 700, 460), f.DesktopBounds)
        Assert.False(f.Pn39.Visible)
        Assert.False(f.MIt123.Checked)
        Assert.Equal("cat", f.Cmb4.Items(0))
        d = Find(f)
        Assert.True(d.CheckBox2.Checked)
        Quit(f)
        d.Dispose()
    End Sub

    <Fact>
    Public Sub DamagedSettingsFilesLeaveTheDefaults()
        Dim f = Main1()
        ' A first run and Quit leave a full set of files before they are overwritten.
        Quit(f)
        ' prm.txt with an empty line, frm.txt one line short, fndprm.txt with words for flags.
        File.WriteAllLines(Path.Combine(dat0, "prm.txt"), {"Courier New", "20", "", "20", "0", "0", "False", "0", "0", "False", "False", "True", "False", "False", "False", "False", "False"})
        File.WriteAllLines(Path.Combine(dat0, "frm.txt"), Enumerable.Repeat("0", 25).ToArray())
        File.WriteAllLines(Path.Combine(dat0, "fndprm.txt"), Enumerable.Repeat("x", 12).ToArray())
        f = Restart()
        ' The empty third line makes the whole of prm.txt ignored, so even the 20-point editor
        ' size is not taken; Cmb1 shows the default list size 8.25 as "8".
        Assert.Equal(8.25F, f.RTB1.Font.Size)
        Assert.Equal("8", f.Cmb1.Text)
        Assert.False(f.RTB1.DetectUrls)
        Assert.True(f.Pn35.Visible)
        Dim d As Form8 = Find(f)
        ' "x" is no flag, so the find setting stays off.
        Assert.False(d.CheckBox2.Checked)
        Quit(f)
        d.Dispose()
    End Sub

    <Fact>
    Public Sub ListFontAboveTwentyFourPointsIsCapped()
        Dim f = Main1()
        Quit(f)
        File.WriteAllLines(Path.Combine(dat0, "prm.txt"), {"DejaVu Sans", "10", "DejaVu Sans", "30", "0", "0", "False", "0", "0", "False", "False", "False", "False", "False", "False", "False", "False"})
        f = Restart()
        Assert.Equal(10.0F, f.RTB1.Font.Size)
        ' The list size 30 is cut to 24, while the editor's 10 is kept as given.
        Assert.Equal(24.0F, f.LVE31.Font.Size)
        Assert.Equal("24", f.Cmb1.Text)
        Quit(f)
    End Sub
End Class
