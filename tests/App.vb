Imports System.Globalization
Imports System.Threading
Imports JalroNex
Imports Microsoft.Win32

' Windows Forms wants one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main window as Main does once the start gate lets it through, with what Windows
''' supplies and Mono lacks: a culture with a region, and HKCU\Control Panel\International
''' (stubs/registry), put in place for the run when it is missing.
''' </summary>
Friend Module App
    Private ReadOnly intl As Boolean = InstallInternational()

    Private Function InstallInternational() As Boolean
        If Registry.CurrentUser.OpenSubKey("Control Panel\International") IsNot Nothing Then Return False
        Registry.CurrentUser.CreateSubKey("Control Panel\International").SetValue("iMeasure", "0")
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Registry.CurrentUser.DeleteSubKeyTree("Control Panel\International", False)
        Return True
    End Function

    ''' <summary>A new main window, shown, its dat0 settings folder emptied first.</summary>
    Friend Function Main1() As Form1
        Dim unused = intl
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim dat0 As String = IO.Path.Combine(Application.StartupPath, "dat0")
        If IO.Directory.Exists(dat0) Then IO.Directory.Delete(dat0, True)
        Return Restart()
    End Function

    ''' <summary>
    ''' The next start: a new main window, shown, on the dat0 folder the last one left, started on an
    ''' archive (dnc) or a document (doc) as Main does when Api1 has set sDlg1 or sD1 from the
    ''' command line.
    ''' </summary>
    Friend Function Restart(Optional ByVal dnc As String = "", Optional ByVal doc As String = "") As Form1
        Dim f As New Form1 With {.sDlg1 = dnc, .sD1 = doc}
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Closes the main window, answering No to its question to save.</summary>
    Friend Sub Quit(ByVal f As Form1)
        Dim t As Windows.Forms.Timer = AnswerBox("No")
        f.Close()
        t.Dispose()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Answers the next message box that has a button with the text given; what it said is added
    ''' to said, if a list is given, after its title if titled.
    ''' </summary>
    Friend Function AnswerBox(ByVal button As String, Optional ByVal said As List(Of String) = Nothing, Optional ByVal titled As Boolean = False) As Windows.Forms.Timer
        Dim find As Func(Of Form, Button) = Function(m) m.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = button)
        Return Answer(Of Form)(Sub(m)
                                   If said IsNot Nothing Then said.Add(If(titled, m.Text & ": ", "") & CStr(MonoField(m, "msgbox_text")))
                                   find(m).PerformClick()
                               End Sub, "MessageBoxForm", Function(m) find(m) IsNot Nothing)
    End Function

    ''' <summary>Archive > Add 1, 2 or 3 (item): Form3 answered with the name typed in.</summary>
    Friend Sub AddRecord(ByVal f As Form1, ByVal item As MenuItem, ByVal name As String)
        Dim t As Windows.Forms.Timer = Answer(Of Form3)(Sub(d)
                                                            d.ComboBox1.Text = name
                                                            d.Button1.PerformClick()
                                                        End Sub)
        item.PerformClick()
        Application.DoEvents()
        t.Dispose()
    End Sub
End Module

''' <summary>
''' A test class that leaves nothing behind: the answers it starts are kept, and those still waiting
''' are stopped when the test ends, so that none answers a later test's dialog; znf.ico, if it was
''' placed in the start folder, is removed.
''' </summary>
Public MustInherit Class TestBase
    Implements IDisposable

    ''' <summary>What the message boxes answered by Box said, in turn.</summary>
    Protected ReadOnly said As New List(Of String)
    ''' <summary>Timers of answers still waiting.</summary>
    Protected ReadOnly waiting As New List(Of Windows.Forms.Timer)
    Private placed As String

    ''' <summary>Answers the next message box that has a button with this text, noting what it said.</summary>
    Protected Sub Box(ByVal button As String)
        waiting.Add(AnswerBox(button, said))
    End Sub

    ''' <summary>Answer of UI, kept so that a dialog that never came leaves no timer behind.</summary>
    Protected Sub Dlg(Of T As Form)(ByVal reply As Action(Of T), Optional ByVal typeName As String = Nothing)
        waiting.Add(Answer(Of T)(reply, typeName))
    End Sub

    ''' <summary>
    ''' The program loads znf.ico from its start folder, beside JalroNex.exe. Under the test host the
    ''' start folder is the host's, so the copy that the build puts beside the program is placed
    ''' there for the test (and removed after it); it must be found beside the program.
    ''' </summary>
    Protected Sub IconBesideStart()
        Dim ico As String = IO.Path.Combine(Application.StartupPath, "znf.ico")
        If IO.File.Exists(ico) Then Return
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(Form1).Assembly.CodeBase).LocalPath), "znf.ico"), ico)
        placed = ico
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each t As Windows.Forms.Timer In waiting
            t.Dispose()
        Next
        If placed IsNot Nothing Then IO.File.Delete(placed)
    End Sub
End Class
