' Sets the zoom of the form's two rich text boxes from the Cmb5 combo box. Each handler first
' turns the printer page's usable width, in hundredths of an inch, into screen pixels. It picks
' metric or inch conversion from the Windows iMeasure registry value, or from the current region
' when that value is empty. That pixel width drives RightMargin only while RTB1.RightMargin is
' positive, and the box changed is RTB2 when brtbx2 is set, otherwise RTB1. A dropdown pick
' applies a fixed step, Enter applies a typed percentage, and the last list entry calls comb5 to
' fit the page to the window. comb5 binds a one-item list that sets bcmb5 through
' Cmb5_DataSourceChanged, and Cmb5_Enter unbinds it and reloads the items from mas.
Imports System.Globalization
Imports Microsoft.Win32
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only while the list is dropped down, so moving through the closed box does nothing;
    ''' typed values are applied in Cmb5_KeyPress. Indices 0 to 10 are read as fixed zoom steps from
    ''' 400% down to 25%, and 11 as fit-to-window, so the order of the items loaded from mas must
    ''' match this Select Case.
    ''' </summary>
    Private Sub Cmb5_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb5.SelectionChangeCommitted
        If Cmb5.DroppedDown Then
            ' bcmb5 is True while comb5's one-item list is bound as DataSource, and the index then
            ' does not refer to the fixed steps, so the pick is ignored until Cmb5_Enter reloads
            ' mas.
            If bcmb5 Then Exit Sub
            Dim st As Integer
            ' Page-width wrapping is judged from RTB1 alone, even when RTB2 is the box being
            ' zoomed; with RightMargin 0, st stays 0 and the branches below change only
            ' ZoomFactor.
            If RTB1.RightMargin > 0 Then
                Dim regKey As Microsoft.Win32.RegistryKey
                ' Under Windows, iMeasure is "0" for metric and "1" for US units; an empty value
                ' falls through to RegionInfo.IsMetric for the current UI culture.
                regKey = Registry.CurrentUser.OpenSubKey("Control Panel\International\", False)
                Dim imes As String = ""
                imes = regKey.GetValue("iMeasure")
                regKey.Close()
                myCI = CultureInfo.CurrentUICulture
                myRI = New RegionInfo(myCI.LCID)
                bMet = myRI.IsMetric
                Try
                    Dim pwd1 As Integer
                    ' Bounds is in hundredths of an inch; with bMono set the whole paper width is
                    ' used, otherwise both side margins are removed, so a width of 850 with
                    ' margins of 100 each gives 650.
                    pwd1 = PrDoc1.DefaultPageSettings.Bounds.Width - If(bMono, 0, PrDoc1.DefaultPageSettings.Margins.Left + PrDoc1.DefaultPageSettings.Margins.Right)
                    If pwd1 > 0 Then
                        If imes <> "" Then
                            If imes = "0" Then
                                Dim st2 As Integer
                                ' Display units are hundredths of an inch, so 650 becomes 1651
                                ' tenths of a millimetre. Dividing by 100 then gives 16.51 cm
                                ' before the pixels-per-centimetre factor is applied.
                                st2 = PrinterUnitConvert.Convert(pwd1, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                                ' Centimetres times 37.87 pixels per centimetre; the product 16.51
                                ' × 37.87 = 625.2 is stored in the Integer st as 625.
                                st = st2 / 100 * 37.87
                            Else
                                ' Hundredths of an inch times 96.19 / 100 gives pixels at about 96
                                ' per inch; 650 gives 625.2, so st is 625, matching the metric
                                ' path for the same page.
                                st = pwd1 * 96.19 / 100
                            End If
                        Else
                            ' Reached only when the registry value is empty.
                            If bMet Then
                                Dim st2 As Integer
                                st2 = PrinterUnitConvert.Convert(pwd1, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                                st = st2 / 100 * 37.87
                            Else
                                st = pwd1 * 96.19 / 100
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            ' A failure in the width calculation is swallowed, so the cases below still run, with
            ' st left at 0.
            Try
                Select Case Cmb5.SelectedIndex
                    ' Each case multiplies the page pixel width by the zoom so the wrap width
                    ' scales with the text; with st 625, index 2 sets RightMargin 1250 and
                    ' ZoomFactor 2. Focus then goes back to the zoomed box.
                    Case 0
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 4
                                RTB2.ZoomFactor = 4
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 4
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 4
                                RTB1.ZoomFactor = 4
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 4
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 1
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 3
                                RTB2.ZoomFactor = 3
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 3
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 3
                                RTB1.ZoomFactor = 3
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 3
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 2
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 2
                                RTB2.ZoomFactor = 2
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 2
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 2
                                RTB1.ZoomFactor = 2
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 2
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 3
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                ' Products such as 625 × 1.5 = 937.5 are rounded when stored in
                                ' the Integer RightMargin, here to 938.
                                RTB2.RightMargin = st * 1.5
                                RTB2.ZoomFactor = 1.5
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 1.5
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 1.5
                                RTB1.ZoomFactor = 1.5
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 1.5
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 4
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 1.25
                                RTB2.ZoomFactor = 1.25
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 1.25
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 1.25
                                RTB1.ZoomFactor = 1.25
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 1.25
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 5
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 1.1
                                RTB2.ZoomFactor = 1.1
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 1.1
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 1.1
                                RTB1.ZoomFactor = 1.1
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 1.1
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 6
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                ' At the 100% step the wrap width is the page pixel width itself.
                                RTB2.RightMargin = st
                                RTB2.ZoomFactor = 1
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 1
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st
                                RTB1.ZoomFactor = 1
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 1
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 7
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 0.9
                                RTB2.ZoomFactor = 0.9
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 0.9
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 0.9
                                RTB1.ZoomFactor = 0.9
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 0.9
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 8
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 0.75
                                RTB2.ZoomFactor = 0.75
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 0.75
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 0.75
                                RTB1.ZoomFactor = 0.75
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 0.75
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 9
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 0.5
                                RTB2.ZoomFactor = 0.5
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 0.5
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 0.5
                                RTB1.ZoomFactor = 0.5
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 0.5
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 10
                        If brtbx2 Then
                            If RTB1.RightMargin > 0 Then
                                RTB2.RightMargin = st * 0.25
                                RTB2.ZoomFactor = 0.25
                                If RTB2.CanFocus Then RTB2.Focus()
                            Else
                                RTB2.ZoomFactor = 0.25
                                If RTB2.CanFocus Then RTB2.Focus()
                            End If
                        Else
                            If RTB1.RightMargin > 0 Then
                                RTB1.RightMargin = st * 0.25
                                RTB1.ZoomFactor = 0.25
                                If RTB1.CanFocus Then RTB1.Focus()
                            Else
                                RTB1.ZoomFactor = 0.25
                                If RTB1.CanFocus Then RTB1.Focus()
                            End If
                        End If
                    Case 11
                        ' The last entry fits the page width to the visible width, and comb5 also
                        ' replaces the combo's items.
                        Call comb5()
                End Select
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' With wrapping on, it recomputes the page pixel width pwd, wraps at the box's client width
    ''' and sets ZoomFactor to client width / pwd, so a full page line fills the window. It then
    ''' shows that percentage as the combo's only item. Without wrapping, it resets the zoom to 100%
    ''' and selects entry 6.
    ''' </summary>
    Friend Sub comb5()
        Dim ar As New System.Collections.ArrayList
        Dim pwd As Integer
        Dim pwd1 As Integer
        If RTB1.RightMargin > 0 Then
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey("Control Panel\International\", False)
            Dim imes As String = ""
            imes = regKey.GetValue("iMeasure")
            regKey.Close()
            myCI = CultureInfo.CurrentUICulture
            myRI = New RegionInfo(myCI.LCID)
            bMet = myRI.IsMetric
            Try
                pwd1 = PrDoc1.DefaultPageSettings.Bounds.Width - If(bMono, 0, PrDoc1.DefaultPageSettings.Margins.Left + PrDoc1.DefaultPageSettings.Margins.Right)
                If pwd1 > 0 Then
                    If imes <> "" Then
                        If imes = "0" Then
                            Dim pwd2 As Integer
                            pwd2 = PrinterUnitConvert.Convert(pwd1, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                            pwd = pwd2 / 100 * 37.87
                        Else
                            pwd = pwd1 * 96.19 / 100
                        End If
                    Else
                        If bMet Then
                            Dim pwd2 As Integer
                            pwd2 = PrinterUnitConvert.Convert(pwd1, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                            pwd = pwd2 / 100 * 37.87
                        Else
                            pwd = pwd1 * 96.19 / 100
                        End If
                    End If
                    ' mar is the client width over the page pixel width; a client width of 500 and
                    ' pwd 625 give 0.8, a zoom of 0.8 and the item "80".
                    Dim mar As Single
                    If brtbx2 Then
                        RTB2.RightMargin = RTB2.ClientSize.Width
                        mar = RTB2.ClientSize.Width / pwd
                        ' At or below 0.02 the ZoomFactor is left as it was, and only the shown
                        ' percentage becomes 2.
                        If mar > 0.02 Then RTB2.ZoomFactor = mar Else mar = 0.02
                        If RTB2.CanFocus Then RTB2.Focus()
                    Else
                        RTB1.RightMargin = RTB1.ClientSize.Width
                        mar = RTB1.ClientSize.Width / pwd
                        If mar > 0.02 Then RTB1.ZoomFactor = mar Else mar = 0.02
                        If RTB1.CanFocus Then RTB1.Focus()
                    End If
                    ' Binding the list raises Cmb5_DataSourceChanged, which sets bcmb5 so dropdown
                    ' picks are ignored while this single value is shown.
                    ar.Add(CInt(mar * 100).ToString)
                    Me.Cmb5.DataSource = ar
                    Me.Cmb5.Text = ar(0).ToString
                End If
            Catch ex As Exception
            End Try
        Else
            Try
                If brtbx2 Then
                    RTB2.ZoomFactor = 1
                    ' Index 6 is the 100% step in the order Cmb5_SelectionChangeCommitted expects.
                    Me.Cmb5.SelectedIndex = 6
                    If RTB2.CanFocus Then RTB2.Focus()
                Else
                    RTB1.ZoomFactor = 1
                    Me.Cmb5.SelectedIndex = 6
                    If RTB1.CanFocus Then RTB1.Focus()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' pwd is computed on every key press with the same conversion as above, but only Enter uses
    ''' it. The text must convert to an Integer, is clamped to 25 to 400, and is divided by 100 to
    ''' give the zoom; RightMargin becomes pwd times the zoom while RTB1 wraps.
    ''' </summary>
    Private Sub Cmb5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Cmb5.KeyPress
        Dim pwd As Integer
        Dim pwd1 As Integer
        If RTB1.RightMargin > 0 Then
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey("Control Panel\International\", False)
            Dim imes As String = ""
            imes = regKey.GetValue("iMeasure")
            regKey.Close()
            myCI = CultureInfo.CurrentUICulture
            myRI = New RegionInfo(myCI.LCID)
            bMet = myRI.IsMetric
            Try
                pwd1 = PrDoc1.DefaultPageSettings.Bounds.Width - If(bMono, 0, PrDoc1.DefaultPageSettings.Margins.Left + PrDoc1.DefaultPageSettings.Margins.Right)
                If pwd1 > 0 Then
                    If imes <> "" Then
                        If imes = "0" Then
                            Dim pwd2 As Integer
                            pwd2 = PrinterUnitConvert.Convert(pwd1, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                            pwd = pwd2 / 100 * 37.87
                        Else
                            pwd = pwd1 * 96.19 / 100
                        End If
                    Else
                        If bMet Then
                            Dim pwd2 As Integer
                            pwd2 = PrinterUnitConvert.Convert(pwd1, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                            pwd = pwd2 / 100 * 37.87
                        Else
                            pwd = pwd1 * 96.19 / 100
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        If e.KeyChar = ControlChars.Cr Then
            Try
                ' The empty If body makes this conversion only a test: non-numeric text throws,
                ' and the Catch handles it.
                If CType(Me.Cmb5.Text, Integer).GetType IsNot GetType(Integer) Then
                End If
            Catch ex As Exception
                ' Non-numeric text while the fit entry (index 11) is selected is taken as a fit
                ' request. Any other bad text is replaced by the current zoom percentage of the
                ' box, so a ZoomFactor of 1.25 shows 125.
                If Cmb5.SelectedIndex = 11 Then
                    comb5()
                Else
                    MsgBox("Must be a number")
                    If brtbx2 Then
                        If RTB2.CanFocus Then RTB2.Focus()
                        Me.Cmb5.Text = CInt(RTB2.ZoomFactor * 100)
                    Else
                        If RTB1.CanFocus Then RTB1.Focus()
                        Me.Cmb5.Text = CInt(RTB1.ZoomFactor * 100)
                    End If
                End If
                ' Leaves before the conversion below, which would throw again on the same text.
                Exit Sub
            End Try
            ' ncmb5r is a form field, so the last accepted percentage is kept after this handler
            ' returns.
            ncmb5r = CType(Me.Cmb5.Text, Integer)
            ' The limits match the fixed steps' range: "10" becomes 25 (zoom 0.25) and "500"
            ' becomes 400 (zoom 4), and the box text is corrected to match.
            If ncmb5r < 25 Then
                ncmb5r = 25
                Me.Cmb5.Text = "25"
            Else
                If ncmb5r > 400 Then
                    ncmb5r = 400
                    Me.Cmb5.Text = "400"
                End If
            End If
            ' For "200" with pwd 625, ncmb5 is 2 and RightMargin becomes 1250.
            Dim ncmb5 As Single = ncmb5r / 100
            Try
                If brtbx2 Then
                    ' pwd stays 0 when RTB1 does not wrap or the width calculation failed; that
                    ' value is used only on this branch.
                    If RTB1.RightMargin > 0 Then
                        RTB2.RightMargin = pwd * ncmb5
                        RTB2.ZoomFactor = ncmb5
                        If RTB2.CanFocus Then RTB2.Focus()
                    Else
                        RTB2.ZoomFactor = ncmb5
                        If RTB2.CanFocus Then RTB2.Focus()
                    End If
                Else
                    If RTB1.RightMargin > 0 Then
                        RTB1.RightMargin = pwd * ncmb5
                        RTB1.ZoomFactor = ncmb5
                        If RTB1.CanFocus Then RTB1.Focus()
                    Else
                        RTB1.ZoomFactor = ncmb5
                        If RTB1.CanFocus Then RTB1.Focus()
                    End If
                End If
            Catch ex As Exception
                ' Any exception while setting the margin or zoom shows this message.
                MessageBox.Show("Minimum entering - 2")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The current text is saved in stcmb5 before unbinding, because setting DataSource to Nothing
    ''' raises Cmb5_DataSourceChanged, which writes stcmb5 back into Text and clears bcmb5. The full
    ''' step list from mas is then reloaded, so indices line up with Cmb5_SelectionChangeCommitted
    ''' again.
    ''' </summary>
    Private Sub Cmb5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb5.Enter
        Me.stcmb5 = Cmb5.Text
        Cmb5.DataSource = Nothing
        Cmb5.Items.Clear()
        Cmb5.Items.AddRange(mas)
        ' If the saved text is not one of the steps, for example a fit value like "80", no entry
        ' is selected and the shown text is kept.
        If Cmb5.Items.Contains(stcmb5) Then
            Dim f As Integer = Me.Cmb5.Items.IndexOf(Cmb5.Text)
            Cmb5.SelectedIndex = f
        End If
    End Sub
    ''' <summary>
    ''' bcmb5 tracks whether a bound list is attached. Clearing the binding restores the text saved
    ''' by Cmb5_Enter, and attaching one blocks dropdown picks.
    ''' </summary>
    Private Sub Cmb5_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb5.DataSourceChanged
        If Cmb5.DataSource Is Nothing Then
            Cmb5.Text = stcmb5
            bcmb5 = False
        Else
            bcmb5 = True
        End If
    End Sub
End Class
