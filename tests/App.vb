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
        Dim f As New Form1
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

    ''' <summary>Answers the next message box with the button whose text is given.</summary>
    Friend Function AnswerBox(ByVal button As String) As Windows.Forms.Timer
        Return Answer(Of Form)(Sub(m)
                            For Each c As Control In m.Controls
                                If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button Then DirectCast(c, Button).PerformClick() : Exit Sub
                            Next
                        End Sub, "MessageBoxForm")
    End Function
End Module
