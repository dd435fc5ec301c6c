' Handles form start-up and the list of recently opened files. Form1_Load sets up shared state,
' then restores the saved window bounds and panel layout from frm.txt through zgrfrm. It also
' links the print dialogs to one document, builds list columns, tooltips and handlers, and creates
' a hidden input panel. Recent files are kept in hist.txt as up to four paths, newest first.
' CheckForHistoryFiles turns them into menu items under MIt22, ShiftHistoryFiles moves a path to
' the top and rebuilds those items, and OpenHistoryFile maps a clicked item back to its line.
' Every file path is built from pyt, which InitializeSetUp must set first.
Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.Drawing.Drawing2D
Imports System.Data.Odbc
Imports System.Security.Permissions
Imports System.Drawing.Printing
Imports JalroNex.Vhod

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private WithEvents fm8 As Form8

    'nt1-Panel for manual input of the date&time
#Region " Панель для ручного ввода даты и времени "
    ''' <summary>
    ''' Created near the end of Form1_Load with a tooltip-style background and a single border,
    ''' parented to the form, brought to the front and then hidden.
    ''' </summary>
    Private WithEvents pntt As Panel

#End Region
#Region "Create empty directory for history"
    Private Sub InitializeSetUp()
        pat = Application.StartupPath
        ' The trailing backslash matters because callers build file names by plain concatenation,
        ' as in pyt & "hist.txt", not through Path.Combine.
        pyt = Path.Combine(pat, "dat0\")
        ' The folder is created up front so that later StreamWriter calls on hist.txt do not fail
        ' for lack of a directory.
        If Not Directory.Exists(pyt) Then Directory.CreateDirectory(pyt)
        CheckForHistoryFiles()
        ' A click on a toolbar leaves the focus where it is on Windows; Mono's ToolBar takes it
        ' unless it is unselectable, and the edit commands (Form1.EditMenu.vb) then find no editor focused.
        For Each tb As ToolBar In New ToolBar() {TBr1, TBr2, TBr3, TBr4, TBr5, TBr6, TBr7, TBr8}
            ' SetStyle is a protected member of Control, so it is reached by reflection with the
            ' NonPublic and Instance flags and called on each of the eight toolbars.
            GetType(Control).GetMethod("SetStyle", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tb, New Object() {ControlStyles.Selectable, False})
        Next
    End Sub

#End Region
#Region "At the start of the program must be loaded the history menu"
    ''' <summary>
    ''' Builds at most four owner-drawn menu items from the first lines of hist.txt and stops at the
    ''' first empty line. Lines after the fourth are ignored, and items are only added, never
    ''' cleared here, so a caller that rebuilds the menu must clear MIt22 first.
    ''' </summary>
    Private Sub CheckForHistoryFiles()
        ' Each delegate is stored once and attached to every item, so all history items share the
        ' same measure and draw handlers.
        ehOnMeasureItem = AddressOf OnMeasureItem
        ehOnDrawItem = AddressOf OnDrawItem

        Dim ss As String = ""
        Dim li As New ListBox
        If File.Exists(pyt & "hist.txt") Then
            Dim reader As StreamReader = New _
            StreamReader(pyt & "hist.txt", System.Text.Encoding.Default)
            ' Read errors are swallowed, and whatever lines were read before the error are still
            ' used.
            Try
                Do Until reader.Peek() < 0
                    li.Items.Add(reader.ReadLine())
                Loop
            Catch
            Finally
                If reader IsNot Nothing Then reader.Close()
            End Try
        End If
        If li.Items.Count > 0 Then ss = li.Items(0).ToString
        ' A missing file, an empty file or an empty first line leaves the history menu with no
        ' items.
        If ss = "" Then Exit Sub
        ' The "&n " prefix makes the digit the item's mnemonic, and OpenHistoryFile reads the same
        ' digit back from character 2 of the text.
        Dim nItem As New MenuItem("&1 " & ss, New EventHandler(AddressOf Me.OpenHistoryFile))
        nItem.OwnerDraw = True
        AddHandler nItem.MeasureItem, ehOnMeasureItem
        AddHandler nItem.DrawItem, ehOnDrawItem
        MIt22.MenuItems.Add(nItem)
        If li.Items.Count > 1 Then
            ss = li.Items(1).ToString
            If ss = "" Then Exit Sub
            nItem = New MenuItem("&2 " & ss, New EventHandler(AddressOf Me.OpenHistoryFile))
            nItem.OwnerDraw = True
            AddHandler nItem.MeasureItem, ehOnMeasureItem
            AddHandler nItem.DrawItem, ehOnDrawItem
            MIt22.MenuItems.Add(nItem)
        End If
        If li.Items.Count > 2 Then
            ss = li.Items(2).ToString
            If ss = "" Then Exit Sub
            nItem = New MenuItem("&3 " & ss, New EventHandler(AddressOf Me.OpenHistoryFile))
            nItem.OwnerDraw = True
            AddHandler nItem.MeasureItem, ehOnMeasureItem
            AddHandler nItem.DrawItem, ehOnDrawItem
            MIt22.MenuItems.Add(nItem)
        End If
        If li.Items.Count > 3 Then
            ss = li.Items(3).ToString
            If ss = "" Then Exit Sub
            nItem = New MenuItem("&4 " & ss, New EventHandler(AddressOf Me.OpenHistoryFile))
            nItem.OwnerDraw = True
            AddHandler nItem.MeasureItem, ehOnMeasureItem
            AddHandler nItem.DrawItem, ehOnDrawItem
            MIt22.MenuItems.Add(nItem)
        End If
    End Sub
    ''' <summary>
    ''' Rewrites hist.txt so that NewestFile comes first while keeping the relative order of the
    ''' others, four lines at most. Example: A,B,C,D with NewestFile C becomes C,A,B,D. With
    ''' NewestFile E it becomes E,A,B,C, and D drops off. If NewestFile is already first, nothing is
    ''' written and only the menu is rebuilt.
    ''' </summary>
    Private Sub ShiftHistoryFiles(ByVal NewestFile As String)
        Dim lBox As New System.Windows.Forms.ListBox


        If File.Exists(pyt & "hist.txt") Then
            Dim readerr As StreamReader = New _
            StreamReader(pyt & "hist.txt", System.Text.Encoding.Default)

            Try
                Do Until readerr.Peek() < 0
                    lBox.Items.Add(readerr.ReadLine())
                Loop
            Catch
            Finally
                If readerr IsNot Nothing Then readerr.Close()
            End Try
        End If

        Dim cn As Integer = lBox.Items.Count
        If cn > 0 Then
            If Not lBox.Items(0).ToString = NewestFile Then
                If cn > 1 Then
                    If lBox.Items(1).ToString = NewestFile Then
                        Try
                            Dim eWriter As New StreamWriter(pyt & "hist.txt", False, System.Text.Encoding.Default)
                            eWriter.WriteLine(NewestFile)
                            eWriter.WriteLine(lBox.Items(0).ToString)
                            If cn > 2 Then eWriter.WriteLine(lBox.Items(2).ToString)
                            If cn > 3 Then eWriter.WriteLine(lBox.Items(3).ToString)
                            If eWriter IsNot Nothing Then eWriter.Close()
                            ' GoTo m1 skips the remaining position checks and the general rewrite.
                            ' If the write throws, the exception is swallowed and control falls
                            ' through to the later checks.
                            GoTo m1
                        Catch
                        End Try
                    End If
                End If
                If cn > 2 Then
                    If lBox.Items(2).ToString = NewestFile Then
                        Try
                            Dim eWriter As New StreamWriter(pyt & "hist.txt", False, System.Text.Encoding.Default)
                            eWriter.WriteLine(NewestFile)
                            eWriter.WriteLine(lBox.Items(0).ToString)
                            eWriter.WriteLine(lBox.Items(1).ToString)
                            If cn > 3 Then eWriter.WriteLine(lBox.Items(3).ToString)
                            If eWriter IsNot Nothing Then eWriter.Close()
                            GoTo m1
                        Catch
                        End Try
                    End If
                End If
                If cn > 3 Then
                    If lBox.Items(3).ToString = NewestFile Then
                        Try
                            Dim eWriter As New StreamWriter(pyt & "hist.txt", False, System.Text.Encoding.Default)
                            eWriter.WriteLine(NewestFile)
                            eWriter.WriteLine(lBox.Items(0).ToString)
                            eWriter.WriteLine(lBox.Items(1).ToString)
                            eWriter.WriteLine(lBox.Items(2).ToString)
                            If eWriter IsNot Nothing Then eWriter.Close()
                            GoTo m1
                        Catch
                        End Try
                    End If
                End If
                ' This is reached when NewestFile is not among the first four lines. It is placed
                ' at the top, followed by the first three old entries.
                Try
                    Dim eWriter As New StreamWriter(pyt & "hist.txt", False, System.Text.Encoding.Default)
                    eWriter.WriteLine(NewestFile)
                    If cn > 0 Then eWriter.WriteLine(lBox.Items(0).ToString)
                    If cn > 1 Then eWriter.WriteLine(lBox.Items(1).ToString)
                    If cn > 2 Then eWriter.WriteLine(lBox.Items(2).ToString)
                    If eWriter IsNot Nothing Then eWriter.Close()
                Catch
                End Try
            End If
        Else
            ' With no existing lines, the file is written holding NewestFile alone.
            Try
                Dim eWriter As New StreamWriter(pyt & "hist.txt", False, System.Text.Encoding.Default)
                eWriter.WriteLine(NewestFile)
                If eWriter IsNot Nothing Then eWriter.Close()
            Catch
            End Try
        End If
m1:
        ' If the menu currently has no items, it is not rebuilt here, so the first entry ever
        ' written only shows up the next time CheckForHistoryFiles runs.
        If MIt22.MenuItems.Count = 0 Then Exit Sub
        MIt22.MenuItems.Clear()
        CheckForHistoryFiles()
    End Sub
    ''' <summary>
    ''' Maps a clicked history item back to its path by position. For text "&amp;3 C:\a.txt", Mid
    ''' returns "3", and the third line of hist.txt, index 2, is re-read from disk at click time.
    ''' </summary>
    Private Sub OpenHistoryFile(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim l, mc As String
        Try
            l = Mid(CType(sender, MenuItem).Text, 2, 1)
        Catch
            Exit Sub
        End Try

        Dim sLB As New ListBox
        If File.Exists(pyt & "hist.txt") Then
            Dim ertr As StreamReader = New _
            StreamReader(pyt & "hist.txt", System.Text.Encoding.Default)
            Try
                Do Until ertr.Peek() < 0
                    sLB.Items.Add(ertr.ReadLine())
                Loop
            Catch Except As Exception
                MessageBox.Show(Except.Message)
            Finally
                If ertr IsNot Nothing Then ertr.Close()
            End Try
        End If
        ' The index comes from the digit in the menu text, so it relies on hist.txt still having
        ' the same order it had when the menu was built.
        mc = sLB.Items(CInt(l) - 1).ToString

        If File.Exists(mc) Then
            ' Upper-casing the path makes the extension test case-insensitive. Paths ending in DNC
            ' go to opnarh and all others go to LdF.
            If mc.ToUpper.EndsWith("DNC") Then
                opnarh(mc)
            Else
                LdF(mc)
            End If
        Else
            MessageBox.Show("File is not found " & mc)
        End If
    End Sub

#End Region

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dpzn1 = -1
        dpzn2 = -1
        ' The UI culture's LCID picks the region, and bMet records whether that region uses the
        ' metric system.
        myCI = CultureInfo.CurrentUICulture
        myRI = New RegionInfo(myCI.LCID)
        bMet = myRI.IsMetric
        zapNw = "New"
        il1 = New ArrayList
        il2 = New ArrayList
        il22 = New ArrayList
        il3 = New ArrayList
        il33 = New ArrayList
        sl = New ArrayList
        par = New ArrayList
        hist1 = New ArrayList
        hist2 = New ArrayList
        rt2 = New RichTextBox
        m_Font = SystemInformation.MenuFont
        tmr1 = New Timer
        tmr2 = New Timer
        kf1 = 1 / 4 : kf3 = 1 / 4 : kf4 = 1 / 4 : kf2 = 1 / 2 : kf8 = 1 / 2 : kf9 = 1 / 2
        st7 = ""
        par_dost = ""
        sLVf = ""
        ' Scale choices as percentage strings, largest first, ending with a fit-to-page-width
        ' entry.
        mas = New String() {"400", "300", "200", "150", "125", "110", "100", "90", "75", "50", "25", "По ширине страницы"}
        zgrfrm() 'Загружаем ориентацию и положение на рабочем столе
        ' This has to come after zgrfrm, because zgrfrm may already have replaced Pn2.Height with
        ' the saved value.
        DragOv = Pn2.Height 'Устанавливаем высоту и ширину управляющей иконки
        zgrpar() 'Загрузка файла параметров
        Pn29.Width = 0 : Pn32.Width = 0
        fntstyle = 0 : clrText = SystemColors.WindowText : ReDim ncdl(15)
        ' ReDim ncdl(15) created 16 slots, indices 0 to 15, and this loop fills every one.
        For i As Integer = 0 To 15
            ncdl(i) = 16777215 'Устанавливаем цвет: Все - цвет формы
        Next

        ' Printing margins are in hundredths of an inch: left 1.18 in, and right, top and bottom
        ' 0.49 in each.
        mr = New Margins(118, 49, 49, 49)

        Me.PrPrvDlg1 = New PrintPreviewDialog

        PrDoc1.DefaultPageSettings.Margins = mr

        ' All three dialogs share PrDoc1, so the margins set on its default page settings apply to
        ' setup, preview and printing alike.
        PgSetDlg1.Document = PrDoc1
        PrPrvDlg1.Document = PrDoc1
        PrDlg1.Document = PrDoc1
        Split_sz()
        'Set All Listview- Increment properties and add Listview columns

        ch = New ColumnHeader(3) {}
        For k As Integer = 0 To 3
            ch(k) = New ColumnHeader
        Next k
        ' The 4 pixels are subtracted so the columns fit inside the list's border. For a width of
        ' 204, j is 200 and the first column gets 100.
        Dim j As Integer = LVE31.Width - 4
        ch(0).Text = "Note" & 1.ToString
        ch(0).Width = j \ 2
        LVE31.Columns.Add(ch(0))

        ClHd1.Width = LVE1.Width - 4
        ClHd2.Width = LVE2.Width - 4
        lc = LVE31.Columns.Count

        ' ch2 holds one entry per column currently in LVE31. With more than one column, every
        ' entry is 50 and ClHd3 gets half of j. With a single column, the entry is 100 and ClHd3
        ' gets all of j.
        ch2 = New Single(lc - 1) {}
        If lc > 1 Then
            ch2(0) = 50
            For i As Integer = 0 To lc - 2
                ch2(i + 1) = ch2(0)
            Next
            ClHd3.Width = j \ 2
        Else
            ch2(0) = 100
            ClHd3.Width = j
        End If
        ttip1 = New ToolTip()
        ttip1.SetToolTip(ChBx1, "Find (character by character)")
        ttip1.SetToolTip(Cmb1, "Size in lists")
        ttip1.SetToolTip(Cmb2, "Font")
        ttip1.SetToolTip(Cmb3, "Size")
        ttip1.SetToolTip(Cmb4, "Find in document")
        ttip1.SetToolTip(Cmb5, "Scale, %")


        AddHandler LVE1.SelectedIndexChanged, AddressOf LVE1_SelectedIndexChanged
        AddHandler LVE2.SelectedIndexChanged, AddressOf LVE2_SelectedIndexChanged
        AddHandler LVE31.SelectedIndexChanged, AddressOf LVE31_SelectedIndexChanged
        AddHandler Spl4.SplitterMoved, AddressOf Spl4_SplitterMoved
        AddHandler Spl5.SplitterMoved, AddressOf Spl5_SplitterMoved
        AddHandler Spl7.SplitterMoved, AddressOf Spl7_SplitterMoved
        ' The timers are created earlier in this method, so their Tick handlers can only be
        ' attached after that.
        AddHandler tmr1.Tick, AddressOf tmr1_Tick
        AddHandler tmr2.Tick, AddressOf tmr2_Tick

        zagruz()
        '(Номер выделенной из стэка и перерисовка ListView + Cmb3)
        butt_lv() 'Установка размера для открытой панели
        '(Запись в конец текста имени любого выделенного объекта из менбра каталога (V,F,FNM)  и установка кнопок)
        Dim cd As Control

        ' Only the form's direct child controls are enumerated; nested controls are reached only
        ' if Split1 itself descends into them.
        For Each cd In Me.Controls

            Split1(cd)

        Next cd


        Spl4.AllowDrop = True
        Spl5.AllowDrop = True
        Spl6.AllowDrop = True
        Spl7.AllowDrop = True

        ContMnu2()
        fonts_comb()
        DrpDwnMn()
        bmpmnu(Nothing)
        kntmnu()
        additm()
        ldfprm() '-- обновляем последние документы для элементов меню файл и для кнопки
        '--настройка размеров панелей статуса--
        If Pn19.Width > SBPn1.MinWidth Then SBPn1.Width = Pn19.Width 'от буквы до выбора языка
        If Pn17.Width - Pn19.Width > SBPn2.MinWidth Then SBPn2.Width = Pn17.Width - Pn19.Width
        If Pn25.Width + 3 > SBPn3.MinWidth Then SBPn3.Width = Pn25.Width + 3
        If StatusBar1.Width - (SBPn1.Width + SBPn2.Width + SBPn3.Width + 2) > SBPn4.MinWidth Then _
            SBPn4.Width = StatusBar1.Width - (SBPn1.Width + SBPn2.Width + SBPn3.Width + 2)
        '-----------------------------------
        Me.ActiveControl = RTB1

        ' bMod1 is set only if assigning ActiveControl actually gave RTB1 the focus.
        If RTB1.Focused Then
            bMod1 = True
        End If

        pntt = New Panel()
        pntt.BackColor = SystemColors.Info
        pntt.BorderStyle = BorderStyle.FixedSingle
        pntt.Name = "pntt"
        pntt.Parent = Me
        ' Setting Parent before BringToFront puts the panel at the top of the form's z-order, so
        ' it draws over the other controls once shown.
        pntt.BringToFront()
        pntt.Hide()
        i2tt = -1 : k2tt = -1 : nstb = -1

    End Sub

    'загрузка стандартного размера и положения формы
    Private Sub zgrfrm()

        ' frm.txt is used only if it has at least 26 lines and none of them is empty. In order,
        ' the lines are X, Y, width and height, then the Pn2 height, then seven X/Y pairs for Pn35
        ' to Pn47, then seven visibility flags: 4 + 1 + 14 + 7 = 26.
        Dim line As String

        If File.Exists(pyt & "frm.txt") Then
            Dim sreader As New StreamReader(pyt & "frm.txt")
            Try

                Dim i As Integer
                Do While sreader.Peek() >= 0

                    line = sreader.ReadLine()

                    ' One blank line anywhere abandons the whole file, leaving designer positions,
                    ' menu check marks and form bounds untouched.
                    If line = "" Then
                        If sreader IsNot Nothing Then sreader.Close()
                        Exit Sub
                    End If

                    i += 1

                Loop

                ' A short file is ignored entirely, including the check marks and window bounds
                ' applied further down.
                If i < 26 Then
                    If sreader IsNot Nothing Then sreader.Close()
                    Exit Sub
                End If

                sreader.BaseStream.Seek(0, SeekOrigin.Begin)
                Dim n25, s25 As Integer
                ' A non-numeric line makes CInt throw. The exception is caught below, and only the
                ' values applied before that line take effect.
                n25 = CInt(sreader.ReadLine())
                s25 = CInt(sreader.ReadLine())

                Dim w2, h2 As Integer
                w2 = CInt(sreader.ReadLine()) : h2 = CInt(sreader.ReadLine())

                Pn2.Height = CInt(sreader.ReadLine())

                Pn35.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))
                Pn37.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))
                Pn39.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))
                Pn41.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))
                Pn43.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))
                Pn45.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))
                Pn47.Location = New Point(CInt(sreader.ReadLine()), CInt(sreader.ReadLine()))

                line = sreader.ReadLine()
                ' Only the exact text "1" makes a panel visible; any other value hides it.
                If line = "1" Then
                    Pn35.Visible = True
                Else
                    Pn35.Visible = False
                End If
                line = sreader.ReadLine()
                If line = "1" Then
                    Pn37.Visible = True
                Else
                    Pn37.Visible = False
                End If
                line = sreader.ReadLine()
                If line = "1" Then
                    Pn39.Visible = True
                Else
                    Pn39.Visible = False
                End If
                line = sreader.ReadLine()
                If line = "1" Then
                    Pn41.Visible = True
                Else
                    Pn41.Visible = False
                End If
                line = sreader.ReadLine()
                If line = "1" Then
                    Pn43.Visible = True
                Else
                    Pn43.Visible = False
                End If
                line = sreader.ReadLine()
                If line = "1" Then
                    Pn45.Visible = True
                Else
                    Pn45.Visible = False
                End If
                line = sreader.ReadLine()
                If line = "1" Then
                    Pn47.Visible = True
                Else
                    Pn47.Visible = False
                End If

                ' Check marks are only ever set, never cleared, so an item already checked stays
                ' checked when its panel is hidden.
                If Pn35.Visible Then MIt115.Checked = True
                If Pn37.Visible Then MIt112.Checked = True
                If Pn39.Visible Then MIt123.Checked = True
                If Pn41.Visible Then MIt130.Checked = True
                If Pn43.Visible Then MIt131.Checked = True
                If Pn45.Visible Then MIt132.Checked = True
                If Pn47.Visible Then MIt133.Checked = True

                ' Example with a 1024x768 working area at the origin and saved bounds
                ' 900,600,400x300: the size stays the same, X becomes 900 - 276 = 624 and Y
                ' becomes 600 - 132 = 468. Only overflow past the right and bottom edges is
                ' corrected.
                Dim rect1 As Rectangle = New Rectangle(n25, s25, w2, h2)
                Dim newRect As Rectangle = rect1
                Dim workingRect As Rectangle = SystemInformation.WorkingArea

                ' ограничиваем прямоугольник текущей рабочей области
                newRect.Width = Math.Min(newRect.Width, workingRect.Width)
                newRect.Height = Math.Min(newRect.Height, workingRect.Height)

                ' перемещаем прямоугольник обратно в рабочую область
                newRect.X -= Math.Max(newRect.Right - workingRect.Right, 0)
                newRect.Y -= Math.Max(newRect.Bottom - workingRect.Bottom, 0)

                ' теперь вновь обновим размер и позицию формы

                Me.DesktopBounds = newRect


            Catch ex As Exception
            Finally
                If sreader IsNot Nothing Then sreader.Close()
            End Try

        Else
            ' With no saved file, the check marks follow the designer's panel visibility, and a
            ' 560x368 window at 100,100 is clamped to the working area by the same rule as above.
            If Pn35.Visible Then MIt115.Checked = True
            If Pn37.Visible Then MIt112.Checked = True
            If Pn39.Visible Then MIt123.Checked = True
            If Pn41.Visible Then MIt130.Checked = True
            If Pn43.Visible Then MIt131.Checked = True
            If Pn45.Visible Then MIt132.Checked = True
            If Pn47.Visible Then MIt133.Checked = True


            ' Determine bounding rectangle.
            Dim rect1 As Rectangle = New Rectangle(100, 100, 560, 368)
            Dim newRect As Rectangle = rect1
            Dim workingRect As Rectangle = SystemInformation.WorkingArea

            ' ограничиваем прямоугольник текущей рабочей области
            newRect.Width = Math.Min(newRect.Width, workingRect.Width)
            newRect.Height = Math.Min(newRect.Height, workingRect.Height)

            ' перемещаем прямоугольник обратно в рабочую область
            newRect.X -= Math.Max(newRect.Right - workingRect.Right, 0)
            newRect.Y -= Math.Max(newRect.Bottom - workingRect.Bottom, 0)

            ' теперь вновь обновим размер и позицию формы

            Me.DesktopBounds = newRect

        End If

    End Sub

End Class
