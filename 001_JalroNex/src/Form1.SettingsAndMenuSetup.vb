' Loads the main form's saved settings and builds its menus and toolbar state. zgrpar reads editor
' and list-view settings from prm.txt in the folder held in pyt and falls back to fixed defaults
' when the file is missing or rejected. ldfprm fills the search dialog (Form8) and Cmb4 from
' fndprm.txt and fnd.txt, creating empty files when they are absent. The other routines set
' splitter positions, open the document named by sDlg1 or sD1, fill the font list, build an
' owner-drawn colour drop-down and context menus, and enable toolbar buttons from list selection
' and pane sizes. DrpDwnMn and bmpmnu both overwrite the shared delegate fields ehOnMeasureItem
' and ehOnDrawItem, and kntmnu needs savekak, which only ContMnu2 sets, so ContMnu2 must run
' before kntmnu.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Text
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports LVEd3
Imports LVEd1
Imports Microsoft.Win32


Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads prm.txt in two passes. The first pass counts lines and rejects the file if any line is
    ''' blank or there are fewer than 17 lines. The second pass rewinds and parses the lines in
    ''' order. A conversion failure on any line is swallowed by the Catch. RTB1 properties set
    ''' before that line stay set, but the fonts and the copy to RTB2, which come last, are skipped.
    ''' </summary>
    Friend Sub zgrpar()

        ' iii is reused three times: first as the line counter, then for the right-margin value,
        ' then for the bullet flag.
        Dim iii As Integer

        Dim lenn2 As Integer


        ' prm.txt holds 17 lines in fixed order: editor font name, editor size, list font name,
        ' list size, margin flag, margin value, selection-margin flag, bullet flag, bullet indent,
        ' HideSelection, AutoWordSelection, DetectUrls, then LVE31.editWholeRow, bLV1, bLV2, bLV3 and
        ' bS12.
        If File.Exists(pyt & "prm.txt") Then

            Dim FF As New StreamReader(pyt & "prm.txt")

            Try

                While FF.Peek >= 0

                    ' A blank line anywhere rejects the whole file. Each ReadLine here also
                    ' advances the reader, which is why the second pass has to rewind.
                    If FF.ReadLine = "" Then

                        If FF IsNot Nothing Then
                            FF.Close()
                        End If

                        ' These defaults are the same in all three fallback paths. Fonts are left
                        ' at their designer values in every one of them.
                        Cmb1.Text = "8"

                        MIt44.Checked = True

                        RTB1.BulletIndent = 20

                        RTB1.HideSelection = False

                        RTB1.DetectUrls = False

                        RTB2.BulletIndent = 20

                        RTB2.HideSelection = False

                        RTB2.DetectUrls = False

                        Exit Sub

                    End If

                    iii += 1

                End While

                ' Only a shortfall is rejected. A file with more than 17 lines passes, and the
                ' extra lines are never read.
                If iii < 17 Then

                    If FF IsNot Nothing Then
                        FF.Close()
                    End If

                    Cmb1.Text = "8"

                    MIt44.Checked = True

                    RTB1.BulletIndent = 20

                    RTB1.HideSelection = False
                    RTB1.DetectUrls = False

                    RTB2.BulletIndent = 20

                    RTB2.HideSelection = False

                    RTB2.DetectUrls = False

                    Exit Sub

                End If

                ' Seeking only the base stream works here because the counting loop ran to end of
                ' file and emptied the reader's buffer, so the next ReadLine starts at byte 0.
                FF.BaseStream.Seek(0, SeekOrigin.Begin)

                Dim sf As String = FF.ReadLine


                ' CSng and CInt on strings use the current culture. A size written as "9,75"
                ' parses only where the comma is the decimal separator.
                Dim SingleSz As Single = CSng(FF.ReadLine)

                Dim sCmb4 As String = FF.ReadLine

                Dim singleSz34 As Single = CSng(FF.ReadLine)

                ' Only a positive flag applies a fixed right margin. It also turns word wrap off
                ' and disables and unchecks MIt44. A flag of 0 or less skips the value line and
                ' restores wrapping.
                lenn2 = CInt(FF.ReadLine)

                If lenn2 > 0 Then

                    iii = CInt(FF.ReadLine)

                    RTB1.RightMargin = iii

                    RTB1.WordWrap = False

                    MIt44.Enabled = False

                    MIt44.Checked = False

                Else

                    ' The value line is consumed but ignored so that the following lines stay in
                    ' their fixed positions.
                    FF.ReadLine()

                    RTB1.RightMargin = 0

                    RTB1.WordWrap = True

                    MIt44.Enabled = True

                    MIt44.Checked = True

                End If

                RTB1.ShowSelectionMargin = CBool(FF.ReadLine)

                ' The bullet flag works the same way: if it is not positive, the indent line is
                ' skipped and the indent falls back to 20.
                iii = CInt(FF.ReadLine)

                If iii > 0 Then

                    RTB1.BulletIndent = CInt(FF.ReadLine)

                Else

                    RTB1.BulletIndent = 20

                    FF.ReadLine()

                End If

                RTB1.HideSelection = CBool(FF.ReadLine)

                RTB1.AutoWordSelection = CBool(FF.ReadLine)

                RTB1.DetectUrls = CBool(FF.ReadLine)

                LVE31.editWholeRow = CBool(FF.ReadLine)

                bLV1 = CBool(FF.ReadLine)

                bLV2 = CBool(FF.ReadLine)

                bLV3 = CBool(FF.ReadLine)

                bS12 = CBool(FF.ReadLine)

                ' Both editors take the same font. The list views take a second font capped at 24
                ' points.
                RTB1.Font = New Font(sf, SingleSz)

                RTB2.Font = New Font(sf, SingleSz)

                ' Example: a saved size of 30 becomes 24 with Cmb1 showing "24". A saved size of
                ' 10.5 is kept, but Cmb1 shows "10" because CInt rounds halves to even.
                If singleSz34 <= 24 Then

                    LVE1.Font = New Font(sCmb4, singleSz34)

                    LVE2.Font = New Font(sCmb4, singleSz34)

                    LVE31.Font = New Font(sCmb4, singleSz34)

                    Cmb1.Text = CStr(CInt(singleSz34))

                Else

                    LVE1.Font = New Font(sCmb4, 24)

                    LVE2.Font = New Font(sCmb4, 24)

                    LVE31.Font = New Font(sCmb4, 24)

                    Cmb1.Text = "24"

                End If

                sLVf = sCmb4

                ' RTB2 copies RTB1's settings only after every line has parsed, so a failed parse
                ' can leave the two editors out of step.
                RTB2.WordWrap = RTB1.WordWrap

                RTB2.RightMargin = RTB1.RightMargin

                RTB2.ShowSelectionMargin = RTB1.ShowSelectionMargin

                RTB2.BulletIndent = RTB1.BulletIndent

                RTB2.HideSelection = RTB1.HideSelection

                RTB2.AutoWordSelection = RTB1.AutoWordSelection

                RTB2.DetectUrls = RTB1.DetectUrls


            Catch ex As Exception

            Finally

                If FF IsNot Nothing Then
                    FF.Close()
                End If

            End Try

        Else


            ' No prm.txt found: only the defaults are applied, and nothing is written to disk.
            Cmb1.Text = "8"

            MIt44.Checked = True

            RTB1.BulletIndent = 20

            RTB1.HideSelection = False

            RTB1.DetectUrls = False

            RTB2.BulletIndent = 20

            RTB2.HideSelection = False

            RTB2.DetectUrls = False

        End If


    End Sub

    ''' <summary>
    ''' Creates a new Form8 on every call and gives it a back-reference to this form before loading
    ''' its options.
    ''' </summary>
    Private Sub ldfprm()

        fm8 = New Form8

        fm8.frm8 = Me


        If IO.File.Exists(pyt & "fndprm.txt") Then

            Dim prmr As New IO.StreamReader(pyt & "fndprm.txt")

            Try

                ' fndprm.txt is read strictly by position, 12 lines. A malformed line stops
                ' reading at that point, and the remaining controls keep their designer state.
                fm8.CheckBox2.Checked = CBool(prmr.ReadLine)
                fm8.CheckBox3.Checked = CBool(prmr.ReadLine)
                fm8.CheckBox4.Checked = CBool(prmr.ReadLine)
                ' CheckBox5, CheckBox7 and CheckBox9 are stored as CheckState integers, so they
                ' can restore the indeterminate state. The other check boxes are stored as Boolean
                ' text.
                fm8.CheckBox5.CheckState = CType(CInt(prmr.ReadLine), CheckState)
                fm8.CheckBox6.Checked = CBool(prmr.ReadLine)
                fm8.CheckBox7.CheckState = CType(CInt(prmr.ReadLine), CheckState)
                fm8.CheckBox8.Checked = CBool(prmr.ReadLine)
                fm8.CheckBox9.CheckState = CType(CInt(prmr.ReadLine), CheckState)
                fm8.CheckBox10.Checked = CBool(prmr.ReadLine)
                fm8.RadioButton4.Checked = CBool(prmr.ReadLine)
                fm8.RadioButton5.Checked = CBool(prmr.ReadLine)
                fm8.RadioButton6.Checked = CBool(prmr.ReadLine)

            Catch

            Finally

                If prmr IsNot Nothing Then
                    prmr.Close()
                End If

            End Try

        Else

            Try

                ' Creates an empty fndprm.txt so that the file exists on the next start. Any
                ' failure here is ignored.
                Dim prmw As New IO.StreamWriter(pyt & "fndprm.txt")

                If prmw IsNot Nothing Then
                    prmw.Close()
                End If

            Catch


            End Try

        End If

        If IO.File.Exists(pyt & "fnd.txt") Then

            ' fnd.txt is decoded with the system ANSI code page (Encoding.Default), not UTF-8.
            Dim frr As New IO.StreamReader(pyt & "fnd.txt", Encoding.Default)

            Try

                While frr.Peek >= 0

                    Dim idr1 As String = frr.ReadLine

                    ' Each saved search string goes into both Form8.ComboBox1 and Cmb4, so the two
                    ' lists hold the same items in the same order.
                    fm8.ComboBox1.Items.Add(idr1)

                    Cmb4.Items.Add(idr1)

                End While

                ' If fnd.txt is empty, setting SelectedIndex to 0 throws. The Catch then leaves
                ' both combos with no selection.
                fm8.ComboBox1.SelectedIndex = 0

                Cmb4.SelectedIndex = 0

            Catch

            Finally

                If frr IsNot Nothing Then
                    frr.Close()
                End If

            End Try

        Else

            Try

                Dim frw As New IO.StreamWriter(pyt & "fnd.txt")

                If frw IsNot Nothing Then
                    frw.Close()
                End If

            Catch


            End Try

        End If


    End Sub

    ''' <summary>
    ''' Sets each splitter to a fraction of its panel, then hooks the resize and move handlers.
    ''' Example: a Pn16 width of 803 gives Spl4 a position of 200 by integer division.
    ''' </summary>
    Private Sub Split_sz()

        Spl4.SplitPosition = Pn16.Width \ 4

        Spl5.SplitPosition = Pn17.Width \ 2

        Spl6.SplitPosition = Pn18.Height \ 4

        Spl7.SplitPosition = Pn18.Width \ 4

        ' The handlers are attached after the initial positions are set, so those first
        ' assignments never reach them. Calling this method again would attach every handler a
        ' second time.
        AddHandler MyBase.SizeChanged, AddressOf Form1_SizeChanged

        AddHandler Spl4.Move, AddressOf Spl4_Move

        AddHandler Spl5.Move, AddressOf Spl5_Move

        AddHandler Spl6.Move, AddressOf Spl6_Move

        AddHandler Spl7.Move, AddressOf Spl7_Move

    End Sub

    ''' <summary>
    ''' Opens the file named by sDlg1 if it is set, otherwise the one named by sD1. sD1 is used only
    ''' when sDlg1 is empty.
    ''' </summary>
    Private Sub zagruz()

        If sDlg1 <> "" Then

            If File.Exists(sDlg1) Then

                ' Both fulln1 branches call LdF identically. fulln1 only affects the title format:
                ' file name only when True, the stored string as-is when False.
                If fulln1 Then

                    LdF(sDlg1)

                Else

                    LdF(sDlg1)

                End If

            Else

                MessageBox.Show("Such File is Not found!")

                If fulln1 Then

                    MyBase.Text = "Archive - " & Path.GetFileName(sDlg1)

                Else

                    MyBase.Text = "Archive - " & sDlg1

                End If

            End If

        ElseIf sD1 <> "" Then

            If File.Exists(sD1) Then

                If fulln1 Then

                    LdF(sD1)

                    ' On the sD1 path the title is set here only if LVE1 is still empty after LdF.
                    ' Otherwise the title is left to whatever LdF did.
                    If LVE1.Items.Count = 0 Then

                        MyBase.Text = "Archive - " & Path.GetFileName(sD1)

                    End If

                Else

                    LdF(sD1)

                    If LVE1.Items.Count = 0 Then

                        MyBase.Text = "Archive - " & sD1

                    End If

                End If

            Else

                MessageBox.Show("Such File is Not found!")


                If fulln1 Then

                    MyBase.Text = "Архив - " & Path.GetFileName(sD1)

                Else

                    MyBase.Text = "Архив - " & sD1

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Gives RTB2 a one-item context menu and keeps that item in savekak. kntmnu later passes
    ''' savekak to bmpmnu, so this method must run first. Otherwise bmpmnu receives Nothing and
    ''' walks the whole main menu instead.
    ''' </summary>
    Private Sub ContMnu2()

        ContMenu2 = New ContextMenu

        ContMenu2.MenuItems.Add("Save the document as...", AddressOf pop2)


        savekak = ContMenu2.MenuItems.Item(0)

        AddHandler ContMenu2.Popup, AddressOf ContMenu2_Popup

        RTB2.ContextMenu = ContMenu2


    End Sub

    ''' <summary>
    ''' Fills Cmb2 with installed font families and selects the editor's current font and size. Any
    ''' exception is swallowed, which leaves the lists partly filled.
    ''' </summary>
    Private Sub fonts_comb()

        Dim inst As System.Drawing.Text.InstalledFontCollection

        Dim fnt() As FontFamily, fntt As FontFamily

        Try

            inst = New System.Drawing.Text.InstalledFontCollection

            fnt = inst.Families

            For Each fntt In fnt

                ' Only families with a Regular style are listed, because creating a Font in a
                ' style the family lacks throws.
                If (fntt.IsStyleAvailable(FontStyle.Regular)) Then

                    Cmb2.Items.Add(fntt.Name)

                End If

            Next

            ' If RTB1's font name is not in the list, Cmb2 is left with no selection.
            Cmb2.SelectedItem = RTB1.Font.Name

            ' The size is shown as a whole number. Example: 9.75 becomes "10".
            Cmb3.SelectedItem = CStr(CInt(RTB1.Font.Size))


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds TBB24's owner-drawn colour drop-down as four columns. Each column holds four palette
    ''' colours, one spacer item and one SystemColors.Control item with its own draw handler, for 25
    ''' items in all. The colour items sit at indices 1–4, 7–10, 13–16 and 19–22.
    ''' </summary>
    Private Sub DrpDwnMn()

        ImL2.Images.Add(CrBitBt1(clrText))

        mnud = New ContextMenu

        ' The colour items capture the delegates stored in the shared fields at this moment. A
        ' later bmpmnu call replaces the fields but does not detach handlers already added.
        Dim mnclk1 As New EventHandler(AddressOf MnClick1)

        ehOnMeasureItem = New MeasureItemEventHandler(AddressOf MnClMsr1)

        ehOnDrawItem = New DrawItemEventHandler(AddressOf MnCDraw1)

        Dim i As Integer

        Dim acolorValues() As Color = { _
                Color.FromArgb(0, 0, 0), _
                Color.FromArgb(0, 0, 128), _
                Color.FromArgb(0, 128, 0), _
                Color.FromArgb(0, 128, 128), _
                Color.FromArgb(128, 0, 0), _
                Color.FromArgb(128, 0, 128), _
                Color.FromArgb(128, 128, 0), _
                Color.FromArgb(128, 128, 128), _
                Color.FromArgb(192, 192, 192), _
                Color.FromArgb(0, 0, 255), _
                Color.FromArgb(0, 255, 0), _
                Color.FromArgb(0, 255, 255), _
                Color.FromArgb(255, 0, 0), _
                Color.FromArgb(255, 0, 255), _
                Color.FromArgb(255, 255, 0), _
                Color.FromArgb(255, 255, 255) _
            }

        Dim menuItemColor1 As MenuItemColor

        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        ' Item 0 has Break set but gets no MeasureItem or DrawItem handler.
        menuItemColor1.Break = True

        mnud.MenuItems.Add(menuItemColor1)

        For i = 0 To 3

            menuItemColor1 = New MenuItemColor

            menuItemColor1.OwnerDraw = True

            menuItemColor1.Color = acolorValues(i)

            AddHandler menuItemColor1.Click, mnclk1

            AddHandler menuItemColor1.MeasureItem, ehOnMeasureItem

            AddHandler menuItemColor1.DrawItem, ehOnDrawItem

            mnud.MenuItems.Add(menuItemColor1)

        Next i


        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr0

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw0

        mnud.MenuItems.Add(menuItemColor1)

        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        menuItemColor1.Color = SystemColors.Control

        AddHandler menuItemColor1.Click, AddressOf MnClick3

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr1

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw31

        mnud.MenuItems.Add(menuItemColor1)


        For i = 4 To 7

            menuItemColor1 = New MenuItemColor

            menuItemColor1.OwnerDraw = True

            menuItemColor1.Color = acolorValues(i)

            AddHandler menuItemColor1.Click, mnclk1

            AddHandler menuItemColor1.MeasureItem, ehOnMeasureItem

            AddHandler menuItemColor1.DrawItem, ehOnDrawItem

            ' Break on the first colour of each group starts a new column. Items 7, 13 and 19 each
            ' open one.
            menuItemColor1.Break = (i = 4)

            mnud.MenuItems.Add(menuItemColor1)

        Next i

        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr0

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw0

        mnud.MenuItems.Add(menuItemColor1)


        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        menuItemColor1.Color = SystemColors.Control

        AddHandler menuItemColor1.Click, AddressOf MnClick3

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr1

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw32

        mnud.MenuItems.Add(menuItemColor1)


        For i = 8 To 11

            menuItemColor1 = New MenuItemColor

            menuItemColor1.OwnerDraw = True

            menuItemColor1.Color = acolorValues(i)

            AddHandler menuItemColor1.Click, mnclk1

            AddHandler menuItemColor1.MeasureItem, ehOnMeasureItem

            AddHandler menuItemColor1.DrawItem, ehOnDrawItem

            menuItemColor1.Break = (i = 8)

            mnud.MenuItems.Add(menuItemColor1)

        Next i

        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr0

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw0

        mnud.MenuItems.Add(menuItemColor1)

        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        menuItemColor1.Color = SystemColors.Control

        AddHandler menuItemColor1.Click, AddressOf MnClick3

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr1

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw33

        mnud.MenuItems.Add(menuItemColor1)


        For i = 12 To 15

            menuItemColor1 = New MenuItemColor

            menuItemColor1.OwnerDraw = True

            menuItemColor1.Color = acolorValues(i)

            AddHandler menuItemColor1.Click, mnclk1

            AddHandler menuItemColor1.MeasureItem, ehOnMeasureItem

            AddHandler menuItemColor1.DrawItem, ehOnDrawItem

            menuItemColor1.Break = (i = 12)

            mnud.MenuItems.Add(menuItemColor1)

        Next i

        ' The last column uses MnCDraw00 for its spacer instead of MnCDraw0.
        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr0

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw00

        mnud.MenuItems.Add(menuItemColor1)


        menuItemColor1 = New MenuItemColor

        menuItemColor1.OwnerDraw = True

        menuItemColor1.Color = SystemColors.Control

        AddHandler menuItemColor1.Click, AddressOf MnClick3

        AddHandler menuItemColor1.MeasureItem, AddressOf MnClMsr1

        AddHandler menuItemColor1.DrawItem, AddressOf MnCDraw34

        mnud.MenuItems.Add(menuItemColor1)

        AddHandler mnud.Popup, AddressOf mnu_Pop1

        TBB24.ImageIndex = 14

        TBB24.DropDownMenu = mnud

    End Sub

    ''' <summary>
    ''' Recursively attaches Form1_MouseUp to every descendant of nn, but not to nn itself. Controls
    ''' added later, or a second call, are not deduplicated.
    ''' </summary>
    Private Sub Split1(ByVal nn As Control)

        Dim c As Control

        For Each c In nn.Controls

            AddHandler c.MouseUp, AddressOf Form1_MouseUp

            Split1(c)

        Next

    End Sub

    ''' <summary>
    ''' With no argument, walks the main menu and makes the descendants of each top-level item
    ''' owner-drawn; the top-level items themselves are left unchanged. With a MenuItem, converts
    ''' only that item and not its children. Every call rebuilds ehOnMeasureItem and ehOnDrawItem,
    ''' replacing the delegates DrpDwnMn stored.
    ''' </summary>
    Private Sub bmpmnu(Optional ByVal ob As Object = Nothing)

        ehOnMeasureItem = New MeasureItemEventHandler(AddressOf OnMeasureItem)

        ehOnDrawItem = New DrawItemEventHandler(AddressOf OnDrawItem)

        ' Passing an object that is not a MenuItem throws here, before any branch runs.
        Dim menuItem1 As MenuItem = CType(ob, MenuItem)

        If ob Is Nothing Then

            For Each menuItem1 In Menu.MenuItems

                mn01(menuItem1)

            Next

        Else

            menuItem1.OwnerDraw = True

            AddHandler menuItem1.MeasureItem, ehOnMeasureItem

            AddHandler menuItem1.DrawItem, ehOnDrawItem

        End If

    End Sub

    ''' <summary>
    ''' Depth-first: each child is made owner-drawn before its own children, down to any depth.
    ''' </summary>
    Private Sub mn01(ByVal fn As MenuItem)

        Dim menuitem1 As MenuItem

        For Each menuitem1 In fn.MenuItems

            menuitem1.OwnerDraw = True

            AddHandler menuitem1.MeasureItem, ehOnMeasureItem

            AddHandler menuitem1.DrawItem, ehOnDrawItem

            mn01(menuitem1)

        Next

    End Sub

    ''' <summary>
    ''' Builds context-menu items by cloning main-menu items so that the same commands appear in
    ''' more than one menu. It makes the newly created items owner-drawn and assigns the shared
    ''' CntMn3 to seven controls.
    ''' </summary>
    Private Sub kntmnu()

        MItc1 = MIt115.CloneMenu

        MItc2 = MIt112.CloneMenu

        MItc3 = MIt123.CloneMenu

        MItc4 = MIt130.CloneMenu

        MItc5 = MIt131.CloneMenu

        MItc6 = MIt132.CloneMenu

        MItc7 = MIt133.CloneMenu


        ' A clone also runs its original's Click handlers, so MItc1_Click, which all seven share,
        ' is empty.
        AddHandler MItc1.Click, AddressOf MItc1_Click

        AddHandler MItc2.Click, AddressOf MItc1_Click

        AddHandler MItc3.Click, AddressOf MItc1_Click

        AddHandler MItc4.Click, AddressOf MItc1_Click

        AddHandler MItc5.Click, AddressOf MItc1_Click

        AddHandler MItc6.Click, AddressOf MItc1_Click

        AddHandler MItc7.Click, AddressOf MItc1_Click


        ' Only these three clones are added to CntMn2 in this method.
        MItc8 = MIt30.CloneMenu

        MItc9 = MIt39.CloneMenu

        MItc10 = MIt41.CloneMenu


        CntMn2.MenuItems.Add(MItc8)

        CntMn2.MenuItems.Add(MItc9)

        CntMn2.MenuItems.Add(MItc10)


        MItc11 = MIt28.CloneMenu

        MItc12 = MItr29Cut.CloneMenu

        MItc13 = MItr30Copy.CloneMenu

        MItc14 = MItr39Paste.CloneMenu

        ' CloneMenu returns a new instance, so MItc15 and MItc11 are separate items even though
        ' both are clones of MIt28.
        MItc15 = MIt28.CloneMenu

        MItc16 = MItr125SelAll.CloneMenu


        ' These three items are created here rather than cloned, so each gets its own Click
        ' handler directly.
        MItr1 = New MenuItem("List in buffer", New EventHandler(AddressOf MItr1_Click))

        MItr2 = New MenuItem("Properties", New EventHandler(AddressOf MItr2_Click))

        MItr3 = New MenuItem("Name of headline", New EventHandler(AddressOf MItr3_Click))

        bmpmnu(MItr1)

        bmpmnu(MItr2)

        bmpmnu(MItr3)

        bmpmnu(MIt76)

        ' savekak is Nothing unless ContMnu2 has already run.
        bmpmnu(savekak)

        Pn2.ContextMenu = CntMn3

        Btn1.ContextMenu = CntMn3

        Btn2.ContextMenu = CntMn3

        Btn3.ContextMenu = CntMn3

        LVE1.ContextMenu = CntMn3

        LVE2.ContextMenu = CntMn3

        LVE31.ContextMenu = CntMn3

    End Sub

    ''' <summary>
    ''' Enables TBB49, TBB50 and TBB53 from item counts, selections and pane sizes, then picks
    ''' TBB53's image. With no items or no selection in LVE1, all three buttons are disabled.
    ''' </summary>
    Private Sub additm()

        If LVE1.Items.Count = 0 OrElse LVE1.SelectedItems.Count = 0 Then

            TBB49.Enabled = False

            TBB50.Enabled = False

            TBB53.Enabled = False

        Else

            ' TBB49 needs Pn17 to be more than 3 pixels wider than Pn19. Example: widths 200 and
            ' 197 give 0, so the button is disabled.
            If (Pn17.Width - Pn19.Width - 3) > 0 Then

                TBB49.Enabled = True

            Else

                TBB49.Enabled = False

            End If

            If LVE31.Items.Count > 0 Then

                ' Pn24.Visible chooses which pane size is tested: Pn25's width when it is visible,
                ' Pn22's height when it is not. In both cases the button is also disabled when
                ' Pn17 plus 3 equals Pn16's width.
                If Pn24.Visible Then

                    If Pn25.Width = 0 OrElse (Pn17.Width + 3) = Pn16.Width Then

                        TBB53.Enabled = False

                    Else

                        TBB53.Enabled = True

                    End If

                Else

                    If Pn22.Height = 0 OrElse (Pn17.Width + 3) = Pn16.Width Then

                        TBB53.Enabled = False

                    Else

                        TBB53.Enabled = True

                    End If

                End If

            Else

                ' This branch is reached only when LVE31 is empty, so the AndAlso test on LVE31 is
                ' always true here.
                If LVE2.Items.Count > 0 AndAlso LVE31.Items.Count = 0 Then

                    If (Pn17.Width - Pn19.Width - 3) > 0 Then

                        TBB53.Enabled = True

                    Else

                        TBB53.Enabled = False

                    End If

                Else

                    If Pn17.Width = 0 Then

                        TBB53.Enabled = False

                    Else

                        TBB53.Enabled = True

                    End If

                End If

            End If

            ' TBB50 follows the same pane rules as TBB53 but also requires a selection in LVE2.
            If LVE2.Items.Count = 0 OrElse LVE2.SelectedItems.Count = 0 Then

                TBB50.Enabled = False

            Else

                If Pn24.Visible Then

                    If Pn25.Width = 0 OrElse (Pn17.Width + 3) = Pn16.Width Then

                        TBB50.Enabled = False

                    Else

                        TBB50.Enabled = True

                    End If

                Else

                    If Pn22.Height = 0 OrElse (Pn17.Width + 3) = Pn16.Width Then

                        TBB50.Enabled = False

                    Else

                        TBB50.Enabled = True

                    End If

                End If

            End If

        End If

        ' This block runs even when the buttons above were disabled. Image 21 is used for a
        ' selection in LVE31; 20 when LVE31 is empty and LVE2 has a selection; 19 when both are
        ' empty and LVE1 has one; otherwise 21.
        If LVE31.Items.Count > 0 AndAlso LVE31.SelectedItems.Count > 0 Then

            TBB53.ImageIndex = 21

        Else

            ' Two cases leave the image unchanged: LVE31 has items but none selected, or LVE31 is
            ' empty and LVE2 has items but none selected.
            If LVE31.Items.Count = 0 Then

                If LVE2.Items.Count > 0 AndAlso LVE2.SelectedItems.Count > 0 Then

                    TBB53.ImageIndex = 20

                Else

                    If LVE2.Items.Count = 0 Then

                        If LVE1.Items.Count > 0 AndAlso LVE1.SelectedItems.Count > 0 Then

                            TBB53.ImageIndex = 19

                        Else

                            TBB53.ImageIndex = 21

                        End If

                    End If

                End If

            End If

        End If

    End Sub

End Class
