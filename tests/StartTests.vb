Imports System.Globalization
Imports JalroNex
Imports JalroNex.Vhod
Imports Microsoft.Win32

''' <summary>
''' The start gate: Main, splsh and Form4 on the trial values under HKLM, the registration dialog
''' Form11 and the menus' check on Nmr2. The values a test sets, and those the program writes while it runs, are put back
''' as they were when it ends, and keys made for them are removed.
''' </summary>
Public Class StartTests
    Inherits TestBase

    Private Const Za As String = "Software\ZA\1.2.1.1\"
    Private Const Jx As String = "Software\JalroNex\"
    Private ReadOnly pid As String = Process.GetCurrentProcess().Id.ToString()
    Private ReadOnly kept As New List(Of Tuple(Of String, String, Object, RegistryValueKind))
    Private ReadOnly made As New List(Of String)

    Public Sub New()
        For Each k As String In {"Software\ZA\", Za, Jx, Jx & "1.2.1.1\"}
            If Registry.LocalMachine.OpenSubKey(k) Is Nothing Then made.Insert(0, k)
        Next
        For Each v As String() In New String()() {New String() {Za, "mns"}, New String() {Za, "Nm"}, New String() {Za, "Nmr"}, New String() {Za, "Nmr2"}, New String() {Jx, "D"}, New String() {Jx & "1.2.1.1\", pid}}
            Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey(v(0))
            Dim o As Object = k.GetValue(v(1))
            kept.Add(Tuple.Create(v(0), v(1), o, If(o Is Nothing, RegistryValueKind.Unknown, k.GetValueKind(v(1)))))
            If o IsNot Nothing Then k.DeleteValue(v(1))
            k.Close()
        Next
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        For Each v In kept
            Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey(v.Item1)
            k.DeleteValue(v.Item2, False)
            If v.Item3 IsNot Nothing Then k.SetValue(v.Item2, v.Item3, v.Item4)
            k.Close()
        Next
        For Each m As String In made
            Dim k As RegistryKey = Registry.LocalMachine.OpenSubKey(m)
            If k Is Nothing Then Continue For
            Dim empty As Boolean = k.ValueCount = 0 AndAlso k.SubKeyCount = 0
            k.Close()
            If empty Then Registry.LocalMachine.DeleteSubKey(m, False)
        Next
    End Sub

    Private Shared Function Value(ByVal key As String, ByVal name As String) As Object
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(key)
            Return If(k Is Nothing, Nothing, k.GetValue(name))
        End Using
    End Function

    ''' <summary>Runs reply on Form4 when Main shows it: whether Try, Registration and Exit are offered.</summary>
    Private Sub OnForm4(ByVal offered As List(Of Boolean), ByVal reply As Action(Of Form4))
        Dlg(Of Form4)(Sub(d)
                          offered.AddRange({d.Button1.Visible, d.Button2.Visible, d.Button3.Visible})
                          reply(d)
                      End Sub)
    End Sub

    ''' <summary>Module1.Main, in the culture with a region that Main1 gives the main window too.</summary>
    Private Shared Sub Main()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Module1.Main()
    End Sub

    ''' <summary>
    ''' Main as the program starts: it registers this process as Api1 does for each start, which is
    ''' taken back so that the next start in this process is not sent to this one.
    ''' </summary>
    Private Sub Start()
        Main()
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(Jx & "1.2.1.1\", True)
            If k IsNot Nothing Then k.DeleteValue(pid, False)
        End Using
    End Sub

    ''' <summary>A trial that ended yesterday, as splsh records one: Nm in ticks, D its check digits.</summary>
    Private Shared Sub TrialOver(ByVal d As String)
        Dim t As Long = Today.AddDays(-1).Ticks
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(Za)
            k.SetValue("Nm", t)
        End Using
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(Jx)
            k.SetValue("D", If(d, Mid(CStr(t), 3, 6)))
        End Using
    End Sub

    ''' <summary>
    ''' Runs act on the main window once Main has shown it (its Load done: Mono's shown_raised) after
    ''' Try on Form4, with no dialog over it; Api1 takes the test host's first argument for a
    ''' document: its "not found", which Load shows, is answered.
    ''' </summary>
    Private Sub OnMain(ByVal offered As List(Of Boolean), ByVal act As Action(Of Form1))
        OnForm4(offered, Sub(d) d.Button1.PerformClick())
        Box("OK")
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As Form1 = Application.OpenForms.OfType(Of Form1)().FirstOrDefault(Function(x) CBool(MonoField(x, "shown_raised")))
                                If f Is Nothing OrElse Application.OpenForms.OfType(Of Form)().Any(Function(x) x.Visible AndAlso x.Modal) Then Exit Sub
                                tm.Stop()
                                act(f)
                            End Sub
        waiting.Add(tm)
        tm.Start()
    End Sub

    <Fact>
    Public Sub AFirstStartOffersTryWhichWritesMnsAndOpensTheProgram()
        Dim offered As New List(Of Boolean)
        Dim shown As Boolean
        OnMain(offered, Sub(f)
                            shown = True
                            Dim t As Timer = AnswerBox("No")
                            f.Close()
                            t.Dispose()
                        End Sub)
        Main()
        Assert.Equal({True, True, True}, offered)
        Assert.Equal("", Value(Za, "mns"))
        Assert.True(shown)
        ' Closing takes back the value Api1 wrote for this process.
        Assert.Null(Value(Jx & "1.2.1.1\", pid))
    End Sub

    <Fact>
    Public Sub AfterTheTrialForm4OffersRegistrationAndExitOnly()
        TrialOver(Nothing)
        Dim offered As New List(Of Boolean)
        Dim registration As Boolean
        OnForm4(offered, Sub(d)
                             Dlg(Of Form11)(Sub(r)
                                                registration = True
                                                r.Button1.PerformClick()
                                            End Sub)
                             d.Button2.PerformClick()
                             d.Button3.PerformClick()
                         End Sub)
        Start()
        Assert.Equal({False, True, True}, offered)
        Assert.True(registration)
        Assert.Null(Value(Za, "mns"))
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAnEmptyOrWrongNameAndWritesNothing()
        Dim f = Main1()
        Dim enabled As Boolean
        Dlg(Of Form11)(Sub(d)
                           Box("OK")
                           d.Button3.PerformClick()
                           d.TextBox1.Text = "x"
                           Box("OK")
                           d.Button3.PerformClick()
                           d.TextBox1.Text = "not " & SystemInformation.ComputerName
                           d.TextBox2.Text = "123451234"
                           Box("OK")
                           d.Button3.PerformClick()
                           enabled = d.Button3.Enabled
                           d.Button1.PerformClick()
                       End Sub)
        f.MIt19.PerformClick()
        Assert.Equal({"Enter the Name PC", "Enter the N registrations", "Wrong Name PC"}, said)
        Assert.True(enabled)
        Assert.Null(Value(Za, "Nmr"))
        Quit(f)
    End Sub

    <Fact>
    Public Sub WithNmr2AMenuClosesTheWindowThoughCancelIsAnswered()
        Dim f = Main1()
        AddRecord(f, f.MIt9, "Vol")
        ' A close by the user stays cancelled.
        Box("Cancel")
        f.Close()
        Assert.False(f.IsDisposed)
        Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey(Za)
        k.SetValue("Nmr2", "")
        k.Close()
        Box("Cancel")
        Raise(f.MIt1, "Popup", EventArgs.Empty)
        Assert.True(f.IsDisposed)
        Assert.Equal(2, said.Count)
    End Sub

    <Fact>
    Public Sub WithNmr2TheEditMenuEndsTheProgram()
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(Za)
            k.SetValue("Nmr2", "")
        End Using
        ' Main runs on a thread of its own, so that a loop the menu leaves running cannot hold the test.
        Dim t As New Threading.Thread(Sub()
                                          OnMain(New List(Of Boolean), Sub(f) Raise(f.MIt2, "Popup", EventArgs.Empty))
                                          Start()
                                      End Sub) With {.IsBackground = True}
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(20000))
    End Sub

    <Fact>
    Public Sub AMismatchedCheckOrASpoiledNumberKeepsTheGateClosed()
        Dim offered As New List(Of Boolean)
        TrialOver("000000")
        OnForm4(offered, Sub(d) d.Button3.PerformClick())
        Start()
        TrialOver(Nothing)
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(Za)
            k.SetValue("Nmr", "0")
        End Using
        Box("OK")
        OnForm4(offered, Sub(d) d.Button3.PerformClick())
        Start()
        Assert.Equal({False, True, True, False, True, True}, offered)
        Assert.Equal({"Number to registrations spoiled, will enter number once again"}, said)
    End Sub
End Class
