' Handles the form's File menu and the enabling of its Edit menu: saving the archive list or
' either rich-text editor through save dialogs, page setup, print preview, printing and closing.
' The editor saves share the paths sD1 and sD2 and one format rule: an RTF choice or extension
' writes rich text, and anything else writes plain text. They reset the modified flags
' RTB1.Modified and bModif and the title only while the archive list LVE1 is empty. Page setup,
' preview and print each push the stored margins mr into PgSetDlg1 before showing their dialog,
' and page setup can turn the new printable width into the editors' right margin and the sixth
' line of prm.txt. The Edit menu's Popup recomputes its items' Enabled state from focus, panel
' layout and clipboard, and ProcessCmdKey runs that Popup before a shortcut so keys and mouse see
' the same state.
Imports System.Drawing.Printing
Imports JalroNex.Vhod


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a .dnc path and hands it to savarh, setting fCancel1 first, and returns True only
    ''' then. With no items in LVE1 or nothing in il3, no dialog opens and the function returns its
    ''' default False, as it also does on Cancel.
    ''' </summary>
    Private Function Savkak() As Boolean
        Dim fDlg As New SaveFileDialog

        If LVE1.Items.Count > 0 AndAlso il3.Count > 0 Then
            Application.DoEvents()
            fDlg.Title = "Save the archive as..."

            ' The suggested name is sDlg1's base name without folder or extension, so
            ' "C:\a\Box.dnc" is offered as "Box" and the .dnc filter adds the extension back.
            If sDlg1 <> "" Then
                fDlg.FileName = System.IO.Path.GetFileNameWithoutExtension(sDlg1)
            Else
                fDlg.FileName = "New"
            End If

            fDlg.RestoreDirectory = True
            fDlg.Filter = "Archive file (*.dnc)|*.dnc"

            If fDlg.ShowDialog() = DialogResult.OK And fDlg.FileName.Length > 0 Then
                fCancel1 = True
                savarh(fDlg.FileName)
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' MIt8 and MIt76 both run the dialog save of the first editor, and its result is not used
    ''' here.
    ''' </summary>
    Private Sub MIt8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt8.Click, MIt76.Click
        Application.DoEvents()
        SaveFile1()
    End Sub
    ''' <summary>
    ''' Saves RTB1 under a name picked in a dialog and keeps that path in sD1 for later quick saves.
    ''' Returns True once written and False on Cancel; when the editor holds only white space, no
    ''' dialog appears and the default False comes back.
    ''' </summary>
    Private Function SaveFile1() As Boolean
        Application.DoEvents()
        Dim fDlg As New SaveFileDialog
        Dim ex As String = ""

        If RTB1.Text.Trim <> "" Then
            fDlg.Title = "Save document"

            ' sD1 is offered as it stands, folder and extension included, whereas SaveFile2 offers
            ' only the base name.
            If sD1 <> "" Then
                fDlg.FileName = sD1
            Else
                fDlg.FileName = "New"
            End If

            fDlg.AddExtension = True
            fDlg.Filter = "Active document as RTF (*.rtf)|*.rtf|Active document as TXT (*.txt)|*.txt"

            ' FilterIndex counts from 1, so 1 is the RTF pair and 2 the TXT pair; RTF is
            ' preselected when TBB57 is pushed, otherwise TXT.
            If ex <> "" And ex.ToUpper.EndsWith("RTF") Then
                fDlg.FilterIndex = 1
            ElseIf TBB57.Pushed = True Then
                fDlg.FilterIndex = 1
            Else
                fDlg.FilterIndex = 2
            End If

            If fDlg.ShowDialog() = DialogResult.OK And fDlg.FileName.Length > 0 Then
                Application.DoEvents()
                ' The format follows the filter chosen in the dialog, not the typed extension:
                ' "notes.txt" saved under the RTF filter still holds rich text.
                If fDlg.FilterIndex = 1 Then
                    RTB1.SaveFile(fDlg.FileName, RichTextBoxStreamType.RichText)
                    ' The editor is marked unmodified, MIt12 disabled and the title set to the
                    ' path only while LVE1 has no items; with an archive loaded, flags and title
                    ' are left as they were.
                    If LVE1.Items.Count = 0 Then
                        RTB1.Modified = False
                        bModif = False
                        MIt12.Enabled = False
                        Me.Text = "Archive - " & fDlg.FileName
                    End If
                ElseIf fDlg.FilterIndex = 2 Then
                    RTB1.SaveFile(fDlg.FileName, RichTextBoxStreamType.PlainText)
                    If LVE1.Items.Count = 0 Then
                        RTB1.Modified = False
                        bModif = False
                        MIt12.Enabled = False
                        Me.Text = "Archive - " & fDlg.FileName
                    End If
                End If
                ' A quick save (SaveFile01) then writes the new file.
                sD1 = fDlg.FileName
                Return True
            Else
                Application.DoEvents()
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Same dialog save for the second editor RTB2, except that the format is preselected from
    ''' sD2's extension alone and neither sD2, the modified flags nor the title change after the
    ''' write.
    ''' </summary>
    Private Function SaveFile2() As Boolean
        Application.DoEvents()
        Dim fDlg As New SaveFileDialog
        Dim ex As String = ""

        If RTB2.Text.Trim <> "" Then
            fDlg.Title = "Save document"

            If sD2 <> "" Then
                fDlg.FileName = System.IO.Path.GetFileNameWithoutExtension(sD2)
                ex = System.IO.Path.GetExtension(sD2)
            Else
                fDlg.FileName = "New"
            End If

            fDlg.AddExtension = True
            fDlg.Filter = "Active document as RTF (*.rtf)|*.rtf|Active document as TXT (*.txt)|*.txt"

            ' For example, sD2 "C:\x\Doc.RTF" gives ex ".RTF", which ends with "RTF" after
            ' ToUpper, so the RTF filter is preselected; ".txt" or no extension gives TXT.
            If ex <> "" And ex.ToUpper.EndsWith("RTF") Then
                fDlg.FilterIndex = 1
            Else
                fDlg.FilterIndex = 2
            End If

            If fDlg.ShowDialog() = DialogResult.OK And fDlg.FileName.Length > 0 Then
                Application.DoEvents()
                If fDlg.FilterIndex = 1 Then
                    RTB2.SaveFile(fDlg.FileName, RichTextBoxStreamType.RichText)
                ElseIf fDlg.FilterIndex = 2 Then
                    RTB2.SaveFile(fDlg.FileName, RichTextBoxStreamType.PlainText)
                End If
                Return True
            Else
                Application.DoEvents()
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Quick save of RTB1: with a known path in sD1 it writes there without a dialog and takes the
    ''' format from the extension; with no path it shows a dialog like SaveFile1's. Returns the
    ''' default False when the editor holds only white space.
    ''' </summary>
    Private Function SaveFile01() As Boolean
        Application.DoEvents()
        Dim fDlg As New SaveFileDialog
        Dim ex1 As String = ""

        If RTB1.Text.Trim <> "" Then
            If sD1 <> "" Then
                ex1 = System.IO.Path.GetExtension(sD1)

                ' Only an extension ending in "RTF", in any letter case, writes rich text; ".txt",
                ' any other extension or none writes plain text.
                If ex1 <> "" And ex1.ToUpper.EndsWith("RTF") Then
                    ' If the write throws, for example on a missing folder or a locked file, the
                    ' path is forgotten and SaveFile1 asks for a new one, and its result becomes
                    ' this function's result.
                    Try
                        RTB1.SaveFile(sD1, RichTextBoxStreamType.RichText)

                    Catch exc As Exception
                        sD1 = ""
                        Return SaveFile1()
                    End Try
                    ' Reached only after a successful write, since each Catch returns.
                    If LVE1.Items.Count = 0 Then
                        RTB1.Modified = False
                        bModif = False
                        Me.Text = "Archive - " & sD1
                    End If
                Else
                    Try
                        RTB1.SaveFile(sD1, RichTextBoxStreamType.PlainText)

                    Catch exc As Exception
                        sD1 = ""
                        Return SaveFile1()
                    End Try
                    If LVE1.Items.Count = 0 Then
                        RTB1.Modified = False
                        bModif = False
                        Me.Text = "Archive - " & sD1
                    End If
                End If
                Return True
            Else
                ' Here sD1 is empty, so ex1 is still "" and the RTF preselection depends on TBB57
                ' alone.
                fDlg.Title = "Save document"
                fDlg.FileName = "New"

                fDlg.AddExtension = True
                fDlg.Filter = "Active document as RTF (*.rtf)|*.rtf|Active document as TXT (*.txt)|*.txt"

                If ex1 <> "" And ex1.ToUpper.EndsWith("RTF") Then
                    fDlg.FilterIndex = 1
                ElseIf TBB57.Pushed = True Then
                    fDlg.FilterIndex = 1
                Else
                    fDlg.FilterIndex = 2
                End If

                If fDlg.ShowDialog() = DialogResult.OK And fDlg.FileName.Length > 0 Then
                    Application.DoEvents()
                    If fDlg.FilterIndex = 1 Then
                        RTB1.SaveFile(fDlg.FileName, RichTextBoxStreamType.RichText)
                        If LVE1.Items.Count = 0 Then
                            RTB1.Modified = False
                            bModif = False
                            Me.Text = "Archive - " & fDlg.FileName
                        End If
                    ElseIf fDlg.FilterIndex = 2 Then
                        RTB1.SaveFile(fDlg.FileName, RichTextBoxStreamType.PlainText)
                        If LVE1.Items.Count = 0 Then
                            RTB1.Modified = False
                            bModif = False
                            Me.Text = "Archive - " & fDlg.FileName
                        End If
                    End If
                    Return True
                Else
                    Application.DoEvents()
                    Return False
                End If
            End If
        End If
    End Function

    Private Sub MIt14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Shows page setup with the stored margins mr. On OK it keeps the new margins, can set the
    ''' printable width as both editors' right margin and writes it to prm.txt; on Cancel it undoes
    ''' the unit conversion made for the dialog. Any exception is shown in a message box, and the
    ''' Finally block closes the registry key.
    ''' </summary>
    Private Sub MIt16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt16.Click
        Application.DoEvents()
        Dim key As Microsoft.Win32.RegistryKey
        ' The units come from the user's Windows value iMeasure, where "0" means metric; when that
        ' value is absent or empty, IsMetric of the current UI culture's region decides instead.
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International\", False)
        Dim iMeasure As String = ""
        iMeasure = key.GetValue("iMeasure")
        myCI = System.Globalization.CultureInfo.CurrentUICulture
        myRI = New System.Globalization.RegionInfo(myCI.LCID)
        bMet = myRI.IsMetric
        Try
            If iMeasure <> "" Then
                If iMeasure = "0" And Not bMono Then
                    ' On metric settings the margins, kept in hundredths of an inch, go to Windows'
                    ' dialog in tenths of a millimetre: 100 (one inch) becomes 254. Mono's dialog
                    ' converts them itself.
                    mr = PrinterUnitConvert.Convert(mr, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                End If
            Else
                ' Same conversion when the region rather than the registry reports metric.
                If bMet = True And Not bMono Then
                    mr = PrinterUnitConvert.Convert(mr, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                End If
            End If
            PgSetDlg1.PageSettings.Margins = mr
            If PgSetDlg1.ShowDialog() = DialogResult.OK Then
                Application.DoEvents()

                ' The margins are stored as the dialog returns them, with no conversion back.
                mr = PgSetDlg1.PageSettings.Margins
                iMeasure = key.GetValue("iMeasure")
                myCI = System.Globalization.CultureInfo.CurrentUICulture
                myRI = New System.Globalization.RegionInfo(myCI.LCID)
                bMet = myRI.IsMetric

                ' Printable width in hundredths of an inch: the page width minus both margins of
                ' the print document's default settings, e.g. 850 - (100 + 100) = 650; on Mono the
                ' margins are not subtracted.
                Dim w As Integer = PrDoc1.DefaultPageSettings.Bounds.Width - If(bMono, 0, PrDoc1.DefaultPageSettings.Margins.Left + PrDoc1.DefaultPageSettings.Margins.Right)
                Dim x As Integer

                ' Both formulas give nearly the same result for one width: 650 becomes 1651 tenths
                ' of a millimetre and 16.51 × 37.87 = 625.2, while 650 × 96.19 / 100 = 625.2, so
                ' nfr9 is 625 either way.
                If iMeasure <> "" Then
                    If iMeasure = "0" Then
                        x = PrinterUnitConvert.Convert(w, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                        nfr9 = CInt((x / 100.0) * 37.87)
                    Else
                        nfr9 = CInt((w * 96.19) / 100.0)
                    End If
                Else
                    If bMet = True Then
                        x = PrinterUnitConvert.Convert(w, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                        nfr9 = CInt((x / 100.0) * 37.87)
                    Else
                        nfr9 = CInt((w * 96.19) / 100.0)
                    End If
                End If

                ' A RightMargin of 0 makes a RichTextBox wrap at its own edge, so the new width is
                ' applied only when RTB1 already has a set margin. Each editor gets the focus, if
                ' it can take it, before its margin changes, and RTB1 is focused last.
                If RTB1.RightMargin > 0 Then
                    If RTB2.CanFocus = True Then
                        RTB2.Focus()
                    End If
                    RTB2.RightMargin = nfr9
                    If RTB1.CanFocus = True Then RTB1.Focus()
                    RTB1.RightMargin = nfr9

                    Dim fr(17) As String
                    ' prm.txt in folder pyt is rewritten only when it exists and has at least 17
                    ' lines with no empty line before its end; otherwise the sub ends and the file
                    ' stays as it is.
                    If System.IO.File.Exists(pyt & "prm.txt") Then
                        Try
                            Dim sreader As System.IO.StreamReader

                            sreader = New System.IO.StreamReader(pyt & "prm.txt")

                            Try
                                Dim i As Integer = 0
                                While sreader.Peek >= 0

                                    If sreader.ReadLine = "" Then
                                        If sreader IsNot Nothing Then sreader.Close()
                                        ' Exit Sub inside these Try blocks still runs their
                                        ' Finally parts, which close the reader and the registry
                                        ' key.
                                        Exit Sub
                                    End If
                                    i += 1
                                End While

                                If i < 17 Then
                                    If sreader IsNot Nothing Then sreader.Close()
                                    Exit Sub
                                End If

                                ' The file is read a second time from its start to collect its
                                ' first 17 lines.
                                sreader.BaseStream.Seek(0, IO.SeekOrigin.Begin)

                                For j As Integer = 0 To 16
                                    fr(j) = sreader.ReadLine
                                Next

                            Catch exc As Exception
                                ' A file that cannot be read to the end is left as it is.
                                Exit Sub
                            Finally
                                If sreader IsNot Nothing Then sreader.Close()
                            End Try
                        Catch exece As Exception
                        End Try
                        ' The file is written anew with exactly 17 lines: the sixth, index 5,
                        ' becomes nfr9 and the other sixteen are copied, so any line after the
                        ' 17th is dropped.
                        Try
                            Dim sWriter As System.IO.StreamWriter
                            sWriter = New System.IO.StreamWriter(pyt & "prm.txt")
                            Try
                                For j As Integer = 0 To 16
                                    If j = 5 Then
                                        sWriter.WriteLine(nfr9.ToString)
                                    Else
                                        sWriter.WriteLine(fr(j))
                                    End If
                                Next

                            Catch exco As Exception
                            Finally
                                If sWriter IsNot Nothing Then sWriter.Close()
                            End Try
                        Catch exec As Exception
                        End Try
                    End If
                End If
            Else
                ' On Cancel the margins were converted for the dialog but not changed, so the
                ' reverse conversion returns them to hundredths of an inch, turning 254 back into
                ' 100.
                Application.DoEvents()
                iMeasure = key.GetValue("iMeasure")
                myCI = System.Globalization.CultureInfo.CurrentUICulture
                myRI = New System.Globalization.RegionInfo(myCI.LCID)
                bMet = myRI.IsMetric
                If iMeasure <> "" Then
                    If iMeasure = "0" And Not bMono Then
                        mr = PrinterUnitConvert.Convert(mr, PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display)
                    End If
                Else
                    If bMet = True And Not bMono Then
                        mr = PrinterUnitConvert.Convert(mr, PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display)
                    End If
                End If
            End If
        Catch exr As Exception
            MessageBox.Show(exr.Message)
        Finally
            key.Close()
        End Try

        key.Close()
    End Sub

    ''' <summary>
    ''' Print preview of PrDoc1 with the stored margins; OK in the preview dialog prints the
    ''' document under the window's title, and a failed print shows its message.
    ''' </summary>
    Private Sub MIt17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt17.Click
        Application.DoEvents()
        PgSetDlg1.PageSettings.Margins = mr
        ' Mono's preview prints through a controller with a status dialog that it finds in place
        ' (such as Print leaves), and keeps its own there after; Windows puts the old one back.
        PrDoc1.PrintController = Nothing
        If PrPrvDlg1.ShowDialog() = DialogResult.OK Then
            Application.DoEvents()
            PrDoc1.DocumentName = Me.Text
            Try
                PrDoc1.Print()
            Catch exc As Exception
                MessageBox.Show(exc.Message)
            End Try
        Else
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' The print dialog offers the Selection option only when RTB1 has selected text; on OK, PrDoc1
    ''' is printed under the window's title, and exceptions are shown, not thrown.
    ''' </summary>
    Private Sub MIt18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt18.Click
        Application.DoEvents()
        PgSetDlg1.PageSettings.Margins = mr
        PrDlg1.AllowSelection = RTB1.SelectionLength > 0
        If PrDlg1.ShowDialog() = DialogResult.OK Then
            Application.DoEvents()
            PrDoc1.DocumentName = Me.Text
            Try
                ' Windows' default controller: a preview may have left Mono's own in place.
                PrDoc1.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController())
                PrDoc1.Print()
            Catch exc As Exception
                MessageBox.Show(exc.Message)
            End Try
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub MIt22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Closes through Me.Close, which raises the form's FormClosing and FormClosed events.
    ''' </summary>
    Private Sub MIt24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIt24.Click
        Application.DoEvents()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Before each opening of the Edit menu, the form closes if MMnu1 no longer contains MIt7 or if
    ''' the local-machine subkey below holds a value named "Nmr2". Otherwise the edit items are
    ''' enabled to fit what has the focus.
    ''' </summary>
    Private Sub MIt2_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIt2.Popup

        If MMnu1.MenuItems.Contains(MIt7) = False Then
            Me.Close() : Exit Sub
        End If

        ' A missing subkey leaves rgk as Nothing and lets the check pass; an open key is closed as
        ' soon as its value names are read.
        rgk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\")
        If Not (rgk Is Nothing) Then
            Dim avnames() As String = rgk.GetValueNames
            Dim ip As Integer = Array.IndexOf(avnames, "Nmr2")
            rgk.Close()
            If ip >= 0 Then Me.Close() : Exit Sub
        End If

        Application.DoEvents()
        ' With neither editor focused, all editing items are off, and MItr41Find and MIt79 then
        ' depend on whether LVE1, LVE2 or LVE31 has the focus.
        If RTB1.Focused = False AndAlso RTB2.Focused = False Then
            MItr26Undo.Enabled = False
            MItr27Redo.Enabled = False
            MItr29Cut.Enabled = False
            MItr30Copy.Enabled = False
            MItr39Paste.Enabled = False
            MItr124Del.Enabled = False
            MItr125SelAll.Enabled = False
            MItr48ToLine.Enabled = False

            If LVE1.Focused = False AndAlso LVE2.Focused = False AndAlso LVE31.Focused = False Then
                MItr41Find.Enabled = False
                MIt79.Enabled = False
            Else
                ' Find needs more than one entry in il3 or non-blank text in RTB1, while MIt79
                ' needs more than one entry in il3 alone; il3.Count = 1 with an empty RTB1 leaves
                ' both disabled.
                If il3.Count > 1 Or RTB1.Text.Trim <> "" Then
                    MItr41Find.Enabled = True
                Else
                    MItr41Find.Enabled = False
                End If
                If il3.Count > 1 Then
                    MIt79.Enabled = True
                Else
                    MIt79.Enabled = False
                End If
            End If

        Else
            ' With an editor focused, the layout decides: when Pn24 is visible, Pn26 must be wider
            ' than 0, otherwise Pn23 must be taller than 0. A collapsed panel disables every
            ' editing item it sets but leaves MItr41Find as it was.
            If Pn24.Visible = True Then
                If Pn26.Width > 0 Then
                    If RTB1.Focused = True Then
                        ' Undo and Redo follow the editor's own history, Cut, Copy and Delete need
                        ' a selection, and MItr125SelAll, MItr41Find and MItr48ToLine need any
                        ' text.
                        If RTB1.CanUndo = True Then
                            MItr26Undo.Enabled = True
                        Else
                            MItr26Undo.Enabled = False
                        End If
                        If RTB1.CanRedo = True Then
                            MItr27Redo.Enabled = True
                        Else
                            MItr27Redo.Enabled = False
                        End If
                        If RTB1.SelectionLength > 0 Then
                            MItr29Cut.Enabled = True
                            MItr30Copy.Enabled = True
                            MItr124Del.Enabled = True
                        Else
                            MItr29Cut.Enabled = False
                            MItr30Copy.Enabled = False
                            MItr124Del.Enabled = False
                        End If
                        If RTB1.TextLength > 0 Then
                            MItr125SelAll.Enabled = True
                            MItr41Find.Enabled = True
                            MItr48ToLine.Enabled = True
                        Else
                            MItr125SelAll.Enabled = False
                            MItr41Find.Enabled = False
                            MItr48ToLine.Enabled = False
                        End If
                        ' Paste is allowed when the clipboard holds text or a metafile picture;
                        ' with no data object at all it is disabled, and AndAlso skips the
                        ' remaining calls.
                        MItr39Paste.Enabled = Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(System.String)) OrElse Clipboard.GetDataObject.GetDataPresent(DataFormats.MetafilePict))
                    ElseIf RTB2.Focused = True Then
                        If RTB2.CanUndo = True Then
                            MItr26Undo.Enabled = True
                        Else
                            MItr26Undo.Enabled = False
                        End If
                        If RTB2.CanRedo = True Then
                            MItr27Redo.Enabled = True
                        Else
                            MItr27Redo.Enabled = False
                        End If
                        If RTB2.SelectionLength > 0 Then
                            MItr29Cut.Enabled = True
                            MItr30Copy.Enabled = True
                            MItr124Del.Enabled = True
                        Else
                            MItr29Cut.Enabled = False
                            MItr30Copy.Enabled = False
                            MItr124Del.Enabled = False
                        End If
                        If RTB2.TextLength > 0 Then
                            MItr125SelAll.Enabled = True
                            MItr41Find.Enabled = True
                            MItr48ToLine.Enabled = True
                        Else
                            MItr125SelAll.Enabled = False
                            MItr41Find.Enabled = False
                            MItr48ToLine.Enabled = False
                        End If
                        MItr39Paste.Enabled = Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(System.String)) OrElse Clipboard.GetDataObject.GetDataPresent(DataFormats.MetafilePict))
                    End If
                ElseIf Pn26.Width = 0 Then
                    MItr26Undo.Enabled = False
                    MItr27Redo.Enabled = False
                    MItr29Cut.Enabled = False
                    MItr30Copy.Enabled = False
                    MItr124Del.Enabled = False
                    MItr125SelAll.Enabled = False
                    MItr48ToLine.Enabled = False

                    MItr39Paste.Enabled = False
                End If
            ElseIf Pn23.Height > 0 Then
                If RTB1.Focused = True Then
                    If RTB1.CanUndo = True Then
                        MItr26Undo.Enabled = True
                    Else
                        MItr26Undo.Enabled = False
                    End If
                    If RTB1.CanRedo = True Then
                        MItr27Redo.Enabled = True
                    Else
                        MItr27Redo.Enabled = False
                    End If
                    If RTB1.SelectionLength > 0 Then
                        MItr29Cut.Enabled = True
                        MItr30Copy.Enabled = True
                        MItr124Del.Enabled = True
                    Else
                        MItr29Cut.Enabled = False
                        MItr30Copy.Enabled = False
                        MItr124Del.Enabled = False
                    End If
                    If RTB1.TextLength > 0 Then
                        MItr125SelAll.Enabled = True
                        MItr41Find.Enabled = True
                        MItr48ToLine.Enabled = True
                    Else
                        MItr125SelAll.Enabled = False
                        MItr41Find.Enabled = False
                        MItr48ToLine.Enabled = False
                    End If
                    MItr39Paste.Enabled = Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(System.String)) OrElse Clipboard.GetDataObject.GetDataPresent(DataFormats.MetafilePict))
                ElseIf RTB2.Focused = True Then
                    If RTB2.CanUndo = True Then
                        MItr26Undo.Enabled = True
                    Else
                        MItr26Undo.Enabled = False
                    End If
                    If RTB2.CanRedo = True Then
                        MItr27Redo.Enabled = True
                    Else
                        MItr27Redo.Enabled = False
                    End If
                    If RTB2.SelectionLength > 0 Then
                        MItr29Cut.Enabled = True
                        MItr30Copy.Enabled = True
                        MItr124Del.Enabled = True
                    Else
                        MItr29Cut.Enabled = False
                        MItr30Copy.Enabled = False
                        MItr124Del.Enabled = False
                    End If
                    If RTB2.TextLength > 0 Then
                        MItr125SelAll.Enabled = True
                        MItr41Find.Enabled = True
                        MItr48ToLine.Enabled = True
                    Else
                        MItr125SelAll.Enabled = False
                        MItr41Find.Enabled = False
                        MItr48ToLine.Enabled = False
                    End If
                    MItr39Paste.Enabled = Not Clipboard.GetDataObject() Is Nothing AndAlso (Clipboard.GetDataObject().GetDataPresent(GetType(System.String)) OrElse Clipboard.GetDataObject.GetDataPresent(DataFormats.MetafilePict))
                End If
            ElseIf Pn23.Height = 0 Then
                MItr26Undo.Enabled = False
                MItr27Redo.Enabled = False
                MItr29Cut.Enabled = False
                MItr30Copy.Enabled = False
                MItr124Del.Enabled = False
                MItr125SelAll.Enabled = False
                MItr48ToLine.Enabled = False

                MItr39Paste.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A shortcut of an Edit menu item opens the menu first, so that MIt2_Popup sets the items'
    ''' state, and then runs the item if it is enabled, as Windows does; Mono runs no Popup and only
    ''' an item already enabled (Ctrl+F, Ctrl+Y and Ctrl+G start disabled). The key of a disabled item
    ''' is taken too while an editor has the focus: the Popup's DoEvents may have taken the Ctrl key's
    ''' release, and Mono would type the key's letter.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        For Each mi As MenuItem In MIt2.MenuItems
            ' Shortcut values equal the Keys combination they stand for, so the casts compare them
            ' directly, e.g. Shortcut.CtrlF against Keys.Control Or Keys.F. Only MIt2's direct
            ' items are searched, and none while MIt2 is disabled.
            If MIt2.Enabled AndAlso mi.Shortcut <> Shortcut.None AndAlso CInt(mi.Shortcut) = CInt(keyData) Then
                MIt2_Popup(MIt2, EventArgs.Empty)
                If mi.Enabled Then mi.PerformClick()
                ' True marks the key as handled so it goes no further; a key that matches no item
                ' goes to the base class, which passes it on to menus and controls.
                Return mi.Enabled OrElse RTB1.Focused OrElse RTB2.Focused
            End If
        Next
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
