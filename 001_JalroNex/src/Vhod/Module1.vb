' Start-up sequence: Main hands the command line to Api1, which uses a registry key of process IDs
' to pass a file to a running instance or keep it here. splsh then sets bbol from a registration
' check, and only then does the form run. Form1 must exist before Api1, which writes file paths
' into it.
Imports Microsoft.Win32

Namespace Vhod
Module Module1
    Friend il1, il2, il22, il3, il33, sl As ArrayList
    Friend smd1 As String
    Friend bbol As Boolean
    Friend dpzn1, dpzn2 As Integer
    Friend bdpzn As Boolean
    Dim f1 As Form1
    Friend stm() As String = New String() {}
    Private Declare Auto Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal n As Int32) As Integer

    <STAThread()> Public Sub Main()
        Try
            f1 = New Form1
            Dim i1 As Integer = Api1()
            If i1 = 1 Then Exit Sub
            splsh()
            If bbol = False Then
                Dim F2 As New Form4
                F2.ShowDialog()
                ' When splsh leaves bbol False, the program runs only if the Form4 dialog returns
                ' OK.
                If F2.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Application.Run(f1)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when an existing instance was brought forward and this process should quit,
    ''' otherwise 0, VB's default when no Return runs. A non-empty st replaces the command-line
    ''' argument in the checks from the ReDim onward.
    ''' </summary>
    Friend Function Api1(Optional ByVal st As String = "") As Integer
        Dim o1 As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        Dim stm() As String = Environment.GetCommandLineArgs()
        Dim i, n1 As Integer
        Dim arr1(), arrv1() As String, ipid0 As Integer = -1
        ' Each value name is a process ID and its data is the file argument, or the exe path when
        ' there is none, that the process opened.
        Dim RegK1 As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\" & "JalroNex" & "\" & "1.2.1.1" & "\", True)
        If RegK1 Is Nothing Then
            RegK1 = Registry.LocalMachine.CreateSubKey("Software\" & "JalroNex" & "\" & "1.2.1.1" & "\")
        End If
        n1 = RegK1.ValueCount
        If n1 > 0 Then
            ReDim arr1(n1 - 1), arrv1(n1 - 1)
            arrv1 = RegK1.GetValueNames()
            For i = 0 To n1 - 1
                Try
                    ' A PID with no running process throws ArgumentException and its entry is
                    ' dropped; other errors, such as a name CInt can't convert, keep the entry.
                    System.Diagnostics.Process.GetProcessById(CInt(arrv1(i)))
                Catch ex As ArgumentException
                    RegK1.DeleteValue(arrv1(i))
                Catch ex2 As Exception
                End Try
            Next i
        End If
        n1 = RegK1.ValueCount
        If n1 > 0 Then
            ReDim arr1(n1 - 1), arrv1(n1 - 1)
            arrv1 = RegK1.GetValueNames()
            For i = 0 To n1 - 1
                arr1(i) = DirectCast(RegK1.GetValue(arrv1(i)), String)
            Next i
        End If
        ' With no live entries this process registers itself; otherwise it registers only if its
        ' argument isn't already held by another PID, whose ID goes into ipid0.
        If n1 = 0 Then
            If stm.Length > 1 Then
                RegK1.SetValue(o1.Id.ToString(), stm(1))
                smd1 = o1.Id.ToString()
                ipid0 = o1.Id
            ElseIf stm.Length = 1 Then
                RegK1.SetValue(o1.Id.ToString(), stm(0))
                smd1 = o1.Id.ToString()
                ipid0 = o1.Id
            End If
        Else
            If stm.Length > 1 Then
                i = Array.IndexOf(arr1, stm(1))
                If i = -1 Then
                    RegK1.SetValue(o1.Id.ToString(), stm(1))
                    smd1 = o1.Id.ToString()
                    ipid0 = o1.Id
                Else
                    ipid0 = CInt(arrv1(i))
                End If
            ElseIf stm.Length = 1 Then
                i = Array.IndexOf(arr1, stm(0))
                If i = -1 Then
                    RegK1.SetValue(o1.Id.ToString(), stm(0))
                    smd1 = o1.Id.ToString()
                    ipid0 = o1.Id
                Else
                    ipid0 = CInt(arrv1(i))
                End If
            End If
        End If
        RegK1.Close()
        If st <> "" Then
            ' ReDim without Preserve clears stm(0), leaving only st in stm(1).
            ReDim stm(1)
            stm(1) = st
        End If
        If stm.Length > 1 Then
            If n1 = 0 Then
                ' Paths ending in DNC, in any case, go to sDlg1; every other path goes to sD1.
                If stm(1).ToUpper.EndsWith("DNC") = True Then
                    f1.sDlg1 = stm(1)
                Else
                    f1.sD1 = stm(1)
                End If
                Return 0
            ElseIf n1 > 0 Then
                i = Array.IndexOf(arr1, stm(1))
                If i = -1 Then
                    If stm(1).ToUpper.EndsWith("DNC") = True Then
                        f1.sDlg1 = stm(1)
                    Else
                        f1.sD1 = stm(1)
                    End If
                    Return 0
                End If
                ' The argument is already open in process ipid0, so that window is activated and
                ' shown, and this process exits.
                AppActivate(ipid0)
                ShowWindow(CType((System.Diagnostics.Process.GetProcessById(ipid0)).MainWindowHandle, IntPtr), 10)
                Return 1
            End If
        ElseIf n1 > 0 And ipid0 <> o1.Id Then
            ' Only another bare start is activated; this one opens its own window.
            AppActivate(ipid0)
            ShowWindow(CType((System.Diagnostics.Process.GetProcessById(ipid0)).MainWindowHandle, IntPtr), 10)
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Sets bbol to True while the stored period hasn't passed, or when the stored registration
    ''' number matches one derived from the computer name. Every other path, including any registry
    ''' error, leaves bbol False.
    ''' </summary>
    Private Sub splsh()
        Dim RegK, RegK2 As RegistryKey, stm() As String = Nothing, st As String = ""
        Dim st4 As String
        RegK = Registry.LocalMachine.OpenSubKey("Software\" & "JalroNex" & "\", True)
        RegK2 = Registry.LocalMachine.OpenSubKey("Software\" & "ZA" & "\" & "1.2.1.1" & "\", True)
        If RegK Is Nothing Then RegK = Registry.LocalMachine.CreateSubKey("Software\" & "JalroNex" & "\")
        If RegK2 Is Nothing Then RegK2 = Registry.LocalMachine.CreateSubKey("Software\" & "ZA" & "\" & "1.2.1.1" & "\")
        stm = RegK2.GetValueNames
        ' Only these key layouts, one value "mns", or exactly "mns" and "Nmr", start a period: Nm
        ' gets today's ticks plus seven days, and D under the other key gets characters 3 to 8 of
        ' those ticks. For "123456789" that is "345678".
        Select Case stm.Length
            Case 1
                If Array.IndexOf(stm, "mns") >= 0 Then
                    Dim t1 As Long = Today.Ticks() + New TimeSpan(7, 0, 0, 0).Ticks()
                    st4 = Mid(CStr(t1), 3, 6)
                    RegK.SetValue("D", st4)
                    RegK2.SetValue("Nm", t1)
                End If
            Case 2
                If Array.IndexOf(stm, "mns") >= 0 AndAlso Array.IndexOf(stm, "Nmr") >= 0 Then
                    Dim t1 As Long = Today.Ticks() + New TimeSpan(7, 0, 0, 0).Ticks()
                    st4 = Mid(CStr(t1), 3, 6)
                    RegK.SetValue("D", st4)
                    RegK2.SetValue("Nm", t1)
                End If
            Case Else
                If Array.IndexOf(stm, "Nm") = -1 Then RegK.Close() : RegK2.Close() : Exit Sub
        End Select
        Dim lg1 As Long, s1, s0 As String
        Try
            lg1 = RegK2.GetValue("Nm")
            s0 = Mid(CStr(lg1), 3, 6)
            ' D must still equal the digits taken from Nm; a mismatch ends the check without
            ' setting bbol.
            If s0 <> CStr(RegK.GetValue("D")) Then RegK.Close() : RegK2.Close() : Exit Sub
            RegK.Close()
            If lg1 < 633430368000000000L Then RegK2.Close() : Exit Sub
        Catch ex As Exception
            RegK.Close() : RegK2.Close() : Exit Sub
        End Try
        ' Nm is in the past or today, so a registration number is required.
        If Today.Ticks() - lg1 >= 0 Then
            If Array.IndexOf(stm, "Nmr") = -1 Then Exit Sub
            Try
                st = DirectCast(RegK2.GetValue("Nmr"), String)
            Catch ex As Exception
            Finally
                RegK2.Close()
            End Try
            Dim c As Char, s2, k As Integer
            s1 = SystemInformation.ComputerName.ToUpper
            For k = 0 To s1.Length - 1
                c = s1.Chars(k)
                ' Sums the character codes of the upper-cased computer name. For "AB", 65+66=131,
                ' plus 123451234 is 123451365, whose Hex is "75BB7E5", and that must equal the Nmr
                ' string.
                s2 = s2 + AscW(c)
            Next
            s2 = s2 + 123451234
            If Hex(s2) = st Then bbol = True Else MsgBox("Number to registrations spoiled, will enter number once again")
        Else
            ' The period hasn't ended yet, so no number is needed.
            bbol = True
            RegK2.Close()
        End If
    End Sub
End Module
End Namespace
