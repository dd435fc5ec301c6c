' Carries out the form's format, service, tools, help and toolbar commands on two rich text boxes,
' RTB1 and RTB2, acting on whichever one holds focus, except that the alignment commands fall back
' to RTB1. The Popup handlers of MIt5, MIt6 and MIt7 first test the menu tree, a LocalMachine
' registry value named Nmr2 and, in MIt7_Popup, two strings rebuilt from Form11.mas, and they
' close the form when a test fails. MIt7_Popup itself writes Nmr2 when nq11 is 666, so every later
' popup of these menus closes the form too. Other handlers start Windows programs found at fixed
' paths and hide the menu items whose program is missing, work out the nfr9 width before showing
' Form9, and enable tools items from panel sizes. The toolbar handler turns button indexes into
' menu PerformClick calls or direct actions.
Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Imports System.Text
Imports System.IO
Imports System.Globalization


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private d As Boolean
    Private c As Boolean


#Region " Ïðîâåðêà ðåãèñòðàöèè ïðîãðàììû "

    ''' <summary>
    ''' Opens a FontDialog filled with the focused box's selection font and colour, and on OK
    ''' applies both back to that selection. ShowColor is needed so the dialog offers and returns a
    ''' colour at all. If neither box has focus, nothing happens.
    ''' </summary>
    Private Sub MIt35_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt35.Click

        ' Lets pending window messages be processed before the handler does its work; most
        ' handlers below begin the same way.
        System.Windows.Forms.Application.DoEvents()

        If Me.RTB1.ContainsFocus Then
            Dim selectFont As New FontDialog
            selectFont.Font = RTB1.SelectionFont
            selectFont.Color = RTB1.SelectionColor
            selectFont.ShowColor = True
            If selectFont.ShowDialog = DialogResult.OK Then
                RTB1.SelectionFont = selectFont.Font
                RTB1.SelectionColor = selectFont.Color
                RTB1.Invalidate()
            End If
        ElseIf Me.RTB2.ContainsFocus Then
            Dim selectFont As New FontDialog
            selectFont.Font = RTB2.SelectionFont
            selectFont.Color = RTB2.SelectionColor
            selectFont.ShowColor = True
            If selectFont.ShowDialog = DialogResult.OK Then
                RTB2.SelectionFont = selectFont.Font
                RTB2.SelectionColor = selectFont.Color
                RTB2.Invalidate()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the focused box's SelectionAlignment in the check marks of MIt52 (left), MIt53
    ''' (right) and MIt54 (centre). All three are cleared first, so at most one ends up checked.
    ''' When neither box has focus, the marks keep their previous state.
    ''' </summary>
    Private Sub MIt36_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt36.Popup

        If Me.RTB1.ContainsFocus Then

            Me.MIt52.Checked = False
            Me.MIt53.Checked = False
            Me.MIt54.Checked = False

            If Me.RTB1.SelectionAlignment = HorizontalAlignment.Left Then
                Me.MIt52.Checked = True
            ElseIf Me.RTB1.SelectionAlignment = HorizontalAlignment.Right Then
                Me.MIt53.Checked = True
            ElseIf Me.RTB1.SelectionAlignment = HorizontalAlignment.Center Then
                Me.MIt54.Checked = True
            End If

        ElseIf Me.RTB2.ContainsFocus Then

            Me.MIt52.Checked = False
            Me.MIt53.Checked = False
            Me.MIt54.Checked = False

            If Me.RTB2.SelectionAlignment = HorizontalAlignment.Left Then
                Me.MIt52.Checked = True
            ElseIf Me.RTB2.SelectionAlignment = HorizontalAlignment.Right Then
                Me.MIt53.Checked = True
            ElseIf Me.RTB2.SelectionAlignment = HorizontalAlignment.Center Then
                Me.MIt54.Checked = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Left-aligns RTB2 if it has focus, and otherwise RTB1 whatever holds focus. The toolbar
    ''' buttons follow one fixed pattern across the three alignment handlers: TBB26 is pushed for
    ''' left, TBB27 for centre and TBB28 for right, with the other two released.
    ''' </summary>
    Private Sub MIt52_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt52.Click

        System.Windows.Forms.Application.DoEvents()

        If Me.RTB2.ContainsFocus Then

            Me.RTB2.SelectionAlignment = HorizontalAlignment.Left
            Me.TBB26.Pushed = True
            Me.TBB27.Pushed = False
            Me.TBB28.Pushed = False

        Else

            ' RTB1 takes focus before its alignment changes, so the next MIt36_Popup reads RTB1
            ' and shows a matching check mark.
            Me.RTB1.Focus()
            Me.RTB1.SelectionAlignment = HorizontalAlignment.Left
            Me.TBB26.Pushed = True
            Me.TBB27.Pushed = False
            Me.TBB28.Pushed = False

        End If

    End Sub

    ''' <summary>
    ''' Right alignment, chosen the same way as in MIt52_Click; only TBB28 stays pushed.
    ''' </summary>
    Private Sub MIt53_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt53.Click

        System.Windows.Forms.Application.DoEvents()

        If Me.RTB2.ContainsFocus Then

            Me.RTB2.SelectionAlignment = HorizontalAlignment.Right
            Me.TBB26.Pushed = False
            Me.TBB27.Pushed = False
            Me.TBB28.Pushed = True

        Else

            Me.RTB1.Focus()
            Me.RTB1.SelectionAlignment = HorizontalAlignment.Right
            Me.TBB26.Pushed = False
            Me.TBB27.Pushed = False
            Me.TBB28.Pushed = True

        End If

    End Sub

    ''' <summary>
    ''' Centre alignment, chosen the same way as in MIt52_Click; only TBB27 stays pushed.
    ''' </summary>
    Private Sub MIt54_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt54.Click

        System.Windows.Forms.Application.DoEvents()

        If Me.RTB2.ContainsFocus Then

            Me.RTB2.SelectionAlignment = HorizontalAlignment.Center
            Me.TBB26.Pushed = False
            Me.TBB27.Pushed = True
            Me.TBB28.Pushed = False

        Else

            Me.RTB1.Focus()
            Me.RTB1.SelectionAlignment = HorizontalAlignment.Center
            Me.TBB26.Pushed = False
            Me.TBB27.Pushed = True
            Me.TBB28.Pushed = False

        End If

    End Sub

    Private Sub MIt55_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The check mark flips before the focus test, and the new state is then applied as the focused
    ''' box's SelectionBullet and as TBB33's pushed state. With neither box focused, only the check
    ''' mark changes.
    ''' </summary>
    Private Sub MIt37_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt37.Click

        System.Windows.Forms.Application.DoEvents()
        Me.MIt37.Checked = Not Me.MIt37.Checked
        If Me.RTB1.ContainsFocus Then
            Me.RTB1.SelectionBullet = Me.MIt37.Checked
            Me.TBB33.Pushed = Me.MIt37.Checked
        ElseIf Me.RTB2.ContainsFocus Then
            Me.RTB2.SelectionBullet = Me.MIt37.Checked
            Me.TBB33.Pushed = Me.MIt37.Checked
        End If

    End Sub

    ''' <summary>
    ''' Lower-cases the focused box's selection, but only when it holds some non-whitespace
    ''' character. Start and length are saved first, because assigning SelectedText leaves the caret
    ''' after the inserted text with nothing selected. The range is then selected again. For
    ''' example, "Hello" at start 10 becomes "hello", and (10, 5) is reselected; ToLower keeps the
    ''' length, so the range still fits.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        System.Windows.Forms.Application.DoEvents()

        If Me.RTB1.ContainsFocus AndAlso Me.RTB1.SelectedText.Trim <> "" Then

            Dim myselectionstart As Integer = Me.RTB1.SelectionStart
            Dim myselectionlength As Integer = Me.RTB1.SelectionLength

            Me.RTB1.SelectedText = Me.RTB1.SelectedText.ToLower

            Me.RTB1.Select(myselectionstart, myselectionlength)

        ElseIf Me.RTB2.ContainsFocus AndAlso Me.RTB2.SelectedText.Trim <> "" Then

            Dim myselectionstart As Integer = Me.RTB2.SelectionStart
            Dim myselectionlength As Integer = Me.RTB2.SelectionLength

            Me.RTB2.SelectedText = Me.RTB2.SelectedText.ToLower

            Me.RTB2.Select(myselectionstart, myselectionlength)

        End If

    End Sub

    ''' <summary>
    ''' Same steps as MenuItem1_Click, with ToUpper, so "Hello" at (10, 5) becomes "HELLO" and (10,
    ''' 5) is reselected.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        System.Windows.Forms.Application.DoEvents()

        If Me.RTB1.ContainsFocus AndAlso Me.RTB1.SelectedText.Trim <> "" Then

            Dim myselectionstart As Integer = Me.RTB1.SelectionStart
            Dim myselectionlength As Integer = Me.RTB1.SelectionLength

            Me.RTB1.SelectedText = Me.RTB1.SelectedText.ToUpper

            Me.RTB1.Select(myselectionstart, myselectionlength)

        ElseIf Me.RTB2.ContainsFocus AndAlso Me.RTB2.SelectedText.Trim <> "" Then

            Dim myselectionstart As Integer = Me.RTB2.SelectionStart
            Dim myselectionlength As Integer = Me.RTB2.SelectionLength

            Me.RTB2.SelectedText = Me.RTB2.SelectedText.ToUpper

            Me.RTB2.Select(myselectionstart, myselectionlength)

        End If

    End Sub

    'Setup Propercase
    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click

        ' Same steps as MenuItem1_Click, but StrConv ProperCase capitalises the first letter of
        ' each word and lower-cases the rest, so "hELLO wORLD" becomes "Hello World".
        System.Windows.Forms.Application.DoEvents()

        If Me.RTB1.ContainsFocus AndAlso Me.RTB1.SelectedText.Trim <> "" Then

            Dim myselectionstart As Integer = Me.RTB1.SelectionStart
            Dim myselectionlength As Integer = Me.RTB1.SelectionLength

            ' Any exception from StrConv is swallowed: the text stays as it was, and the old range
            ' is still reselected.
            Try
                Me.RTB1.SelectedText = StrConv(Me.RTB1.SelectedText, VbStrConv.ProperCase)
            Catch ex As Exception

            End Try
            Me.RTB1.Select(myselectionstart, myselectionlength)

        ElseIf Me.RTB2.ContainsFocus AndAlso Me.RTB2.SelectedText.Trim <> "" Then

            Dim myselectionstart As Integer = Me.RTB2.SelectionStart
            Dim myselectionlength As Integer = Me.RTB2.SelectionLength
            Try
                Me.RTB2.SelectedText = StrConv(Me.RTB2.SelectedText, VbStrConv.ProperCase)
            Catch ex As Exception

            End Try
            Me.RTB2.Select(myselectionstart, myselectionlength)

        End If

    End Sub

    ''' <summary>
    ''' Runs each time the menu opens, before its items appear, so the visibility set here is fresh
    ''' for that display.
    ''' </summary>
    Private Sub MIt5_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt5.Popup


        ' Close does not end this handler; the remaining checks and the item hiding below still
        ' run after it.
        If Me.MMnu1.MenuItems.Contains(Me.MIt7) Then
        Else
            Me.Close()
        End If

        ' rgk is a form-level key opened read-only. When the key is absent it is Nothing, and the
        ' Nmr2 test is skipped. Array.IndexOf returns -1 unless a value name equals "Nmr2"
        ' exactly. The value's data does not matter, so the empty string written by MIt7_Popup
        ' counts.
        rgk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        Dim file1 As String
        If Not (rgk Is Nothing) Then
            Dim MasName As String() = rgk.GetValueNames()
            Dim igk1 As Integer = System.Array.IndexOf(MasName, "Nmr2")
            rgk.Close()
            If igk1 >= 0 Then
                Me.Close()
            Else
            End If
        End If

        ' Items are only ever hidden here, never shown again, so an item stays hidden for the rest
        ' of the session even if its program appears later.
        file1 = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), Path.Combine("Outlook Express", "msimn.exe"))
        If Not File.Exists(file1) Then
            Me.MIt20.Visible = False
        End If

        file1 = Path.Combine(System.Environment.SystemDirectory, "charmap.exe")
        If Not File.Exists(file1) Then
            Me.MIt33.Visible = False
        End If

        file1 = Path.Combine(System.Environment.SystemDirectory, "calc.exe")
        If Not File.Exists(file1) Then
            Me.MIt43.Visible = False
        End If

        file1 = Path.Combine(System.Environment.SystemDirectory, "clipbrd.exe")
        If Not File.Exists(file1) Then
            Me.MIt49.Visible = False
        End If

        ' The second Path.Combine argument holds its own backslash, giving Program Files\Microsoft
        ' Office\Office10\WINWORD.EXE.
        file1 = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), Path.Combine("Microsoft Office\Office10", "WINWORD.EXE"))
        If Not File.Exists(file1) Then
            Me.MIt61.Visible = False
        End If

    End Sub


#End Region

#Region " Íàïðîò "

    ''' <summary>
    ''' The file is checked again at click time, because it may have gone since the popup. When it
    ''' is missing, nothing happens and no message appears.
    ''' </summary>
    Private Sub MIt20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt20.Click

        System.Windows.Forms.Application.DoEvents()

        Dim file1 As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), Path.Combine("Outlook Express", "msimn.exe"))

        If File.Exists(file1) Then

            Dim ps As System.Diagnostics.Process
            ps = System.Diagnostics.Process.Start(file1)

        End If

    End Sub

    ''' <summary>
    ''' Starts charmap.exe from the system directory if it exists, as in MIt20_Click.
    ''' </summary>
    Private Sub MIt33_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt33.Click


        System.Windows.Forms.Application.DoEvents()
        Dim file1 As String = Path.Combine(System.Environment.SystemDirectory, "charmap.exe")

        If File.Exists(file1) Then

            System.Diagnostics.Process.Start(file1)

        End If

    End Sub

    ''' <summary>
    ''' Starts calc.exe from the system directory if it exists.
    ''' </summary>
    Private Sub MIt43_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt43.Click

        System.Windows.Forms.Application.DoEvents()

        Dim file1 As String = Path.Combine(System.Environment.SystemDirectory, "calc.exe")

        If File.Exists(file1) Then

            System.Diagnostics.Process.Start(file1)

        End If

    End Sub

    ''' <summary>
    ''' Starts clipbrd.exe from the system directory if it exists.
    ''' </summary>
    Private Sub MIt49_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt49.Click

        System.Windows.Forms.Application.DoEvents()

        Dim file1 As String = Path.Combine(System.Environment.SystemDirectory, "clipbrd.exe")

        If File.Exists(file1) Then

            System.Diagnostics.Process.Start(file1)

        End If

    End Sub

    Private Sub MIt58_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MIt59_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Reads the iMeasure setting for the current user, works out nfr9 on the first call only, and
    ''' then shows Form9 modally with a back reference to this form.
    ''' </summary>
    Private Sub MIt60_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt60.Click

        System.Windows.Forms.Application.DoEvents()

        Dim rgk7 As Microsoft.Win32.RegistryKey
        rgk7 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International\", False)
        Dim b11 As String = ""
        ' A missing value gives Nothing, and VB compares Nothing as equal to "", so that case
        ' falls through to the RegionInfo.IsMetric test on the current UI culture. "0" takes the
        ' metric branch; any other non-empty text takes the other branch.
        b11 = CType(rgk7.GetValue("iMeasure"), String)
        rgk7.Close()
        myCI = CultureInfo.CurrentUICulture
        myRI = New RegionInfo(myCI.LCID)
        bMet = myRI.IsMetric

        Dim Frm9 As New Form9
        Frm9.frm9 = Me

        ' nfr9 is computed only while it is 0, so later calls reuse the first result even if the
        ' page settings change.
        If Me.nfr9 = 0 Then

            ' The page width comes from the printer's default page settings in hundredths of an
            ' inch, minus the left and right margins unless bMono is set. Example: width 850 with
            ' margins of 100 and 100 gives 650.
            Dim ClientSize1 As Integer = Me.PrDoc1.DefaultPageSettings.Bounds.Width - If(bMono, 0, Me.PrDoc1.DefaultPageSettings.Margins.Left + Me.PrDoc1.DefaultPageSettings.Margins.Right)

            Dim ClientSize2 As Integer

            If b11 <> "" Then
                If b11 = "0" Then
                    ' Display units are hundredths of an inch. Tracing the example, 650 converts
                    ' to 1651 tenths of a millimetre, and 1651 / 100 * 37.87 = 625.2, so nfr9
                    ' becomes 625.
                    ClientSize2 = System.Drawing.Printing.PrinterUnitConvert.Convert(ClientSize1, Printing.PrinterUnit.Display, Printing.PrinterUnit.TenthsOfAMillimeter)
                    Me.nfr9 = CInt(ClientSize2 / 100 * 37.87)
                Else
                    ' Tracing the same example, 650 * 96.19 / 100 = 625.2, so CInt again gives
                    ' 625.
                    Me.nfr9 = CInt(ClientSize1 * 96.19 / 100)
                End If
            Else

                If bMet Then
                    ClientSize2 = System.Drawing.Printing.PrinterUnitConvert.Convert(ClientSize1, Printing.PrinterUnit.Display, Printing.PrinterUnit.TenthsOfAMillimeter)
                    Me.nfr9 = CInt(ClientSize2 / 100 * 37.87)
                Else
                    Me.nfr9 = CInt(ClientSize1 * 96.19 / 100)
                End If
            End If

        End If

        Frm9.ShowDialog()
        Frm9.Dispose()

    End Sub

    ''' <summary>
    ''' Starts WINWORD.EXE from the Office10 folder if it exists, using the same path MIt5_Popup
    ''' tests.
    ''' </summary>
    Private Sub MIt61_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt61.Click

        System.Windows.Forms.Application.DoEvents()

        Dim file1 As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), Path.Combine("Microsoft Office\Office10", "WINWORD.EXE"))

        If File.Exists(file1) Then

            Dim ps As System.Diagnostics.Process
            ps = System.Diagnostics.Process.Start(file1)

        End If

    End Sub

#End Region


#Region " Èíñòðóìåíòû "

    ''' <summary>
    ''' Repeats MIt5_Popup's menu and Nmr2 checks, then enables the tools items. The measure used is
    ''' Pn26.Width when Pn24 is visible and Pn23.Height otherwise. When it is 0, all seven items are
    ''' disabled. Otherwise MIt92 and MIt93 are enabled, and MIt48 is enabled only when RTB1 has
    ''' text. A second measure, Pn32.Width when Pn31 is visible and Pn29.Height otherwise, governs
    ''' MIt94 (which also needs focus in RTB1), MIt95 (which also needs text in RTB2), MIt142 and
    ''' MIt143. The two outer branches differ only in the first measure.
    ''' </summary>
    Private Sub MIt6_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt6.Popup

        If Me.MMnu1.MenuItems.Contains(Me.MIt7) Then
        Else
            Me.Close()
        End If

        rgk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If Not (rgk Is Nothing) Then
            Dim MasName As String() = rgk.GetValueNames()
            Dim igk1 As Integer = System.Array.IndexOf(MasName, "Nmr2")
            rgk.Close()
            If igk1 >= 0 Then
                Me.Close()
            Else
            End If
        End If

        If Me.Pn24.Visible Then

            If Me.Pn26.Width > 0 Then

                Me.MIt92.Enabled = True
                Me.MIt93.Enabled = True
                If Me.RTB1.TextLength > 0 Then
                    Me.MIt48.Enabled = True
                Else
                    Me.MIt48.Enabled = False
                End If
                If Me.Pn31.Visible Then
                    If Me.Pn32.Width > 0 Then
                        If Me.RTB1.ContainsFocus Then
                            Me.MIt94.Enabled = True
                        Else
                            Me.MIt94.Enabled = False
                        End If
                        If Me.RTB2.TextLength > 0 Then
                            Me.MIt95.Enabled = True
                        Else
                            Me.MIt95.Enabled = False
                        End If
                        Me.MIt142.Enabled = True
                        Me.MIt143.Enabled = True
                    ElseIf Me.Pn32.Width = 0 Then
                        Me.MIt94.Enabled = False
                        Me.MIt95.Enabled = False
                        Me.MIt142.Enabled = False
                        Me.MIt143.Enabled = False
                    End If
                Else
                    If Me.Pn29.Height > 0 Then
                        If Me.RTB1.ContainsFocus Then
                            Me.MIt94.Enabled = True
                        Else
                            Me.MIt94.Enabled = False
                        End If
                        If Me.RTB2.TextLength > 0 Then
                            Me.MIt95.Enabled = True
                        Else
                            Me.MIt95.Enabled = False
                        End If
                        Me.MIt142.Enabled = True
                        Me.MIt143.Enabled = True
                    ElseIf Me.Pn29.Height = 0 Then
                        Me.MIt94.Enabled = False
                        Me.MIt95.Enabled = False
                        Me.MIt142.Enabled = False
                        Me.MIt143.Enabled = False
                    End If
                End If
            ElseIf Me.Pn26.Width = 0 Then

                Me.MIt92.Enabled = False
                Me.MIt93.Enabled = False
                Me.MIt94.Enabled = False
                Me.MIt95.Enabled = False
                Me.MIt48.Enabled = False
                Me.MIt142.Enabled = False
                Me.MIt143.Enabled = False

            End If

        Else

            If Me.Pn23.Height > 0 Then

                Me.MIt92.Enabled = True
                Me.MIt93.Enabled = True
                If Me.RTB1.TextLength > 0 Then
                    Me.MIt48.Enabled = True
                Else
                    Me.MIt48.Enabled = False
                End If
                If Me.Pn31.Visible Then
                    If Me.Pn32.Width > 0 Then
                        If Me.RTB1.ContainsFocus Then
                            Me.MIt94.Enabled = True
                        Else
                            Me.MIt94.Enabled = False
                        End If
                        If Me.RTB2.TextLength > 0 Then
                            Me.MIt95.Enabled = True
                        Else
                            Me.MIt95.Enabled = False
                        End If
                        Me.MIt142.Enabled = True
                        Me.MIt143.Enabled = True
                    ElseIf Me.Pn32.Width = 0 Then
                        Me.MIt94.Enabled = False
                        Me.MIt95.Enabled = False
                        Me.MIt142.Enabled = False
                        Me.MIt143.Enabled = False
                    End If
                Else
                    If Me.Pn29.Height > 0 Then
                        If Me.RTB1.ContainsFocus Then
                            Me.MIt94.Enabled = True
                        Else
                            Me.MIt94.Enabled = False
                        End If
                        If Me.RTB2.TextLength > 0 Then
                            Me.MIt95.Enabled = True
                        Else
                            Me.MIt95.Enabled = False
                        End If
                        Me.MIt142.Enabled = True
                        Me.MIt143.Enabled = True
                    ElseIf Me.Pn29.Height = 0 Then
                        Me.MIt94.Enabled = False
                        Me.MIt95.Enabled = False
                        Me.MIt142.Enabled = False
                        Me.MIt143.Enabled = False
                    End If
                End If
            ElseIf Me.Pn23.Height = 0 Then

                Me.MIt92.Enabled = False
                Me.MIt93.Enabled = False
                Me.MIt94.Enabled = False
                Me.MIt95.Enabled = False
                Me.MIt48.Enabled = False
                Me.MIt142.Enabled = False
                Me.MIt143.Enabled = False

            End If

        End If

    End Sub

    Private Sub MIt71_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' MIt92 toggles and TBB64 mirrors it. If MIt93 was checked, it is set to the opposite of
    ''' MIt92's new state, so turning MIt92 on turns MIt93 and TBB63 off. Goriz2 runs in every case.
    ''' Example: 92 off and 93 on; a click leaves 92 on and 93 off.
    ''' </summary>
    Private Sub MIt92_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt92.Click

        System.Windows.Forms.Application.DoEvents()

        Me.MIt92.Checked = Not Me.MIt92.Checked
        Me.TBB64.Pushed = Me.MIt92.Checked

        If Me.MIt93.Checked Then

            Me.MIt93.Checked = Not Me.MIt92.Checked
            Me.TBB63.Pushed = Me.MIt93.Checked

        End If

        Me.Goriz2()

    End Sub

    ''' <summary>
    ''' The mirror image of MIt92_Click: MIt93 and TBB63 toggle, MIt92 is cleared when MIt93 turns
    ''' on, and then Vert2 runs.
    ''' </summary>
    Private Sub MIt93_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt93.Click

        System.Windows.Forms.Application.DoEvents()

        Me.MIt93.Checked = Not Me.MIt93.Checked
        Me.TBB63.Pushed = Me.MIt93.Checked

        If Me.MIt92.Checked Then

            Me.MIt92.Checked = Not Me.MIt93.Checked
            Me.TBB64.Pushed = Me.MIt92.Checked

        End If

        Me.Vert2()

    End Sub

    ''' <summary>
    ''' Calls dobav2. MIt6_Popup enables this item only while RTB1 has focus and the second panel
    ''' has size.
    ''' </summary>
    Private Sub MIt94_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt94.Click

        System.Windows.Forms.Application.DoEvents()

        Me.dobav2()

    End Sub

    ''' <summary>
    ''' Calls och2. MIt6_Popup enables this item only while RTB2 has text.
    ''' </summary>
    Private Sub MIt95_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt95.Click

        System.Windows.Forms.Application.DoEvents()

        Me.och2()

    End Sub

    ''' <summary>
    ''' Calls och1. MIt6_Popup enables this item only while RTB1 has text.
    ''' </summary>
    Private Sub MIt48_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt48.Click

        System.Windows.Forms.Application.DoEvents()

        Me.och1()

    End Sub

    Private Sub MIt72_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MIt74_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region


#Region " Î ïðîãðàììå "


    ''' <summary>
    ''' Toggles MIt142 and keeps TBB76's pushed state equal to it; unlike the other handlers, it has
    ''' no DoEvents call.
    ''' </summary>
    Private Sub MIt142_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt142.Click


        Me.MIt142.Checked = Not Me.MIt142.Checked
        Me.TBB76.Pushed = Me.MIt142.Checked

    End Sub


    ''' <summary>
    ''' Closes the form unless MIt7 still contains MIt19. As in MIt5_Popup, Close does not stop the
    ''' checks that follow.
    ''' </summary>
    Private Sub MIt7_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt7.Popup

        If Me.MIt7.MenuItems.Contains(Me.MIt19) Then
        Else
            Me.Close()
        End If

        Dim frm11 As New Form11
        Dim ist1 As Integer
        Dim ist2 As Integer
        Dim mystr As String
        mystr = ""
        Dim mystr1 As String
        mystr1 = ""
        Dim myz As Char

        ' Each character is rebuilt as ChrW(mas(i) Xor (45 + i)). The Do…Loop While body runs
        ' before the test, so i goes from 482 to 495 inclusive, giving 14 characters, the length
        ' of the literal it is compared with.
        ist2 = 482
        ist1 = 482
        Do
            myz = ChrW(frm11.mas(ist1) Xor ((45 + ist2)))
            mystr1 += myz
            ist2 += 1
            ist1 += 1
        Loop While ist1 <= 495

        If mystr1 <> "1234 SAMPLETON" Then
            Me.Close()
        End If

        ' The second string is built the same way from indexes 527 to 546, giving 20 characters; a
        ' mismatch with the literal closes the form.
        ist2 = 527
        ist1 = 527
        Do
            myz = ChrW(frm11.mas(ist1) Xor ((45 + ist2)))
            mystr += myz
            ist2 += 1
            ist1 += 1
        Loop While ist1 <= 546

        If mystr <> "00000000000000000000" Then
            Me.Close()
        End If

        ' When nq11 is 666, the key is opened writable or created, Nmr2 is stored with empty data,
        ' and the form closes. From then on, the Nmr2 tests in the three Popup handlers close the
        ' form on every opening.
        If Me.nq11 = 666 Then

            Dim gk2 As Microsoft.Win32.RegistryKey
            gk2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\", True)
            If gk2 Is Nothing Then
                gk2 = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ZA\1.2.1.1\")
            End If
            gk2.SetValue("Nmr2", "")
            gk2.Close()
            Me.Close()

        End If

        ' The same read-only Nmr2 test as in MIt5_Popup.
        rgk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If Not (rgk Is Nothing) Then


            Dim MasName As String() = rgk.GetValueNames()
            Dim igk1 As Integer = System.Array.IndexOf(MasName, "Nmr2")
            rgk.Close()
            If igk1 >= 0 Then
                Me.Close()
            Else
            End If

        End If

        ' MIt19 is hidden when Vhod.Module1.bbol is set; it is never made visible again here.
        If Vhod.Module1.bbol Then

            Me.MIt19.Visible = False

        End If

    End Sub


    ''' <summary>
    ''' Opens Hlp\index.html under pat through the shell's file association. Any exception, such as
    ''' a missing file, becomes a "Help is not found" message.
    ''' </summary>
    Private Sub MIt66_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt66.Click
        System.Windows.Forms.Application.DoEvents()

        Try
            System.Diagnostics.Process.Start(Path.Combine(Me.pat, "Hlp\index.html"))
        Catch ex2 As Exception
            MessageBox.Show("Help is not found")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Creates a Form11, gives it a back reference to this form and calls Fmsh11 on it.
    ''' </summary>
    Private Sub MIt19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt19.Click

        System.Windows.Forms.Application.DoEvents()

        Dim frm11 As New Form11
        frm11.frm11 = Me
        frm11.Fmsh11()

    End Sub

    ''' <summary>
    ''' Shows Form10 modally and disposes of it after it closes.
    ''' </summary>
    Private Sub MIt68_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt68.Click

        System.Windows.Forms.Application.DoEvents()

        Dim Frm10 As New Form10
        Frm10.ShowDialog()
        Frm10.Dispose()

    End Sub

#End Region

#Region "Toolbar"


    ''' <summary>
    ''' Acts on the clicked button's position in TBr1.Buttons, so adding or reordering buttons
    ''' shifts this mapping. Indexes 3, 6, 7, 11, 14 and 16 do nothing.
    ''' </summary>
    Private Sub TBr1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBr1.ButtonClick

        Dim n3 As Integer = TBr1.Buttons.IndexOf(e.Button)
        Select Case n3
            Case 0
                Me.clear_Click()
            Case 1
                Me.MItr9Open.PerformClick()
            Case 2

                ' Saving goes through MIt12 only when LVE1 has items and Vhod.Module1.il3 is
                ' non-empty; in every other case SaveFile01 runs directly.
                If Me.LVE1.Items.Count > 0 Then
                    If Vhod.Module1.il3.Count > 0 Then
                        Me.MIt12.PerformClick()
                    Else
                        Me.SaveFile01()
                    End If
                Else
                    Me.SaveFile01()
                End If


            Case 3
            Case 4

                ' The margins in mr are put into PgSetDlg1's page settings. AllowSelection is
                ' offered only when RTB1 has selected text, and the form's caption becomes the
                ' print document name.
                Dim m1r As Drawing.Printing.Margins
                m1r = (mr)
                Me.PgSetDlg1.PageSettings.Margins = m1r
                Me.PrDlg1.AllowSelection = Me.RTB1.SelectionLength > 0
                Me.PrDoc1.DocumentName = Me.Text

                Try
                    System.Windows.Forms.Application.DoEvents()
                    ' Printing starts directly, because PrDlg1 is configured but not shown here.
                    ' Any exception from Print is reported in a message box, and the form stays
                    ' open. The controller is Windows' default, as in MIt18_Click.
                    Me.PrDoc1.PrintController = New PrintControllerWithStatusDialog(New Drawing.Printing.StandardPrintController())
                    Me.PrDoc1.Print()
                Catch ex1 As Exception
                    MessageBox.Show(ex1.Message)
                End Try

            Case 5
                Me.MIt17.PerformClick()
            Case 6
            Case 7
            Case 8
                Me.MItr29Cut.PerformClick()
            Case 9
                Me.MItr30Copy.PerformClick()
            Case 10
                Me.MItr39Paste.PerformClick()
            Case 11
            Case 12
                Me.MItr26Undo.PerformClick()
            Case 13
                Me.MItr27Redo.PerformClick()
            Case 14
            Case 15
                Me.MIt32.PerformClick()
            Case 16
            Case 17
                Me.MItr41Find.PerformClick()
        End Select

    End Sub


#End Region

End Class
