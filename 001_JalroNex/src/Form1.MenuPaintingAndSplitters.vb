' Owner-draws the form's classic menu items and keeps a set of split panels in proportion while
' their splitters are dragged. OnMeasureItem sizes each item from its text plus any shortcut text
' built by GetRealText. OnDrawItem picks an icon for the item by object identity, grayed state and
' checked state, then hands off to OnDr2, which paints the background, left gutter, text and icon.
' The SplitterMoving handlers store each splitter position as a fraction of its container in the
' kf fields and close any open inline editor. The SplitterMoved handlers read those fractions back
' to resize panels, update toolbar buttons and finish with Stpn.
Imports System.ComponentModel
Imports System.Security.Cryptography
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Separators ("-") get a fixed 7 px row. Other items get MenuHeight + 2, the same value OnDr2
    ''' uses for the gutter width miW, so the gutter is square. The text is measured with the same
    ''' StringFormat settings that OnDr2 draws with, so the measured width matches the painted text.
    ''' </summary>
    Private Sub OnMeasureItem(ByVal obj As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        Dim mn As Windows.Forms.MenuItem = CType(obj, Windows.Forms.MenuItem)
        Dim stt As String = mn.Text
        If stt = "-" Then
            e.ItemHeight = 7
        Else
            Dim sf As New Drawing.StringFormat
            sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            ' The first tab offset of 110 lines up the shortcut text that GetRealText appends
            ' after a tab character, so shortcuts form a column. OnDr2 sets the same tab stop.
            sf.SetTabStops(110, New Single() {0})
            e.ItemHeight = Windows.Forms.SystemInformation.MenuHeight + 2
            ' Width is the measured string (laid out within 600 px) plus 28 px of padding. For
            ' example, text measuring 150.6 px rounds through CInt to 151, giving an item width of
            ' 179.
            e.ItemWidth = CInt(e.Graphics.MeasureString(GetRealText(mn, stt), m_Font, 600, sf).Width) + 28
            sf.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Returns the menu text unchanged, or the text plus a tab and the shortcut's display name.
    ''' "Not" binds looser than "=", so the test reads ShowShortcut And Not (Shortcut = None). Both
    ''' operands are evaluated because And does not short-circuit.
    ''' </summary>
    Private Function GetRealText(ByVal mn As Windows.Forms.MenuItem, ByVal stt As String) As String
        GetRealText = stt
        If mn.ShowShortcut And Not mn.Shortcut = Shortcut.None Then
            Dim kys2 As Keys = mn.Shortcut
            ' The Shortcut value is used as a Keys combination, and the Keys type converter turns
            ' it into readable text such as "Ctrl+C".
            GetRealText += Convert.ToChar(9) & TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(kys2)
        End If
    End Function

    ''' <summary>
    ''' Chooses the icon for each owner-drawn item by comparing the item reference against known
    ''' menu fields. Grayed items mostly take their picture from ImL5 or ImL6 and enabled ones from
    ''' ImL1 to ImL4. Any item not listed here, or a checkable item that is unchecked, leaves img1
    ''' as Nothing and is drawn as text only.
    ''' </summary>
    Private Sub OnDrawItem(ByVal obj As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        Dim mn As Windows.Forms.MenuItem = CType(obj, Windows.Forms.MenuItem)
        Dim img1 As Image = Nothing
        If mn Is MIt10 Then
            ' The And of State and Grayed is a bit mask that converts implicitly to Boolean, so
            ' any nonzero result, such as Selected combined with Grayed, counts as grayed.
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(0)
            Else
                img1 = ImL1.Images(0)
            End If
        ElseIf mn Is MItr9Open Then
            img1 = ImL1.Images(1)
        ElseIf mn Is MIt12 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(1)
            Else
                img1 = ImL1.Images(2)
            End If
        ElseIf mn Is MIt16 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(3)
            Else
                img1 = ImL1.Images(16)
            End If
        ElseIf mn Is MIt17 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(2)
            Else
                img1 = ImL1.Images(4)
            End If
        ElseIf mn Is MIt18 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(4)
            Else
                img1 = ImL1.Images(3)
            End If
        ElseIf mn Is MItr26Undo Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(6)
            Else
                img1 = ImL1.Images(9)
            End If
        ElseIf mn Is MItr27Redo Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(7)
            Else
                img1 = ImL1.Images(10)
            End If
        ElseIf mn Is MItr29Cut Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(8)
            Else
                img1 = ImL1.Images(6)
            End If
        ElseIf mn Is MItr30Copy Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(9)
            Else
                img1 = ImL1.Images(7)
            End If
        ElseIf mn Is MItr39Paste Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(10)
            Else
                img1 = ImL1.Images(8)
            End If
        ElseIf mn Is MItr124Del Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(11)
            Else
                img1 = ImL1.Images(17)
            End If
        ElseIf mn Is MItr41Find Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(12)
            Else
                img1 = ImL1.Images(13)
            End If
        ElseIf mn Is MIt79 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(22)
            End If
        ElseIf mn Is MIt120 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(13)
            Else
                img1 = ImL4.Images(5)
            End If
        ElseIf mn Is MIt121 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(14)
            Else
                img1 = ImL4.Images(6)
            End If
        ElseIf mn Is MIt45 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(22)
            End If
        ElseIf mn Is MIt56 Then
            If e.State And DrawItemState.Grayed Then
                ' For this checkable item the icon depends on both flags, giving four
                ' combinations: grayed/checked, grayed/unchecked, enabled/checked and
                ' enabled/unchecked.
                If mn.Checked Then
                    img1 = ImL6.Images(20)
                Else
                    img1 = ImL6.Images(21)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(3)
                Else
                    img1 = ImL3.Images(4)
                End If
            End If
        ElseIf mn Is MIt84 Then
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL6.Images(1)
                Else
                    img1 = ImL6.Images(2)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(5)
                Else
                    img1 = ImL3.Images(6)
                End If
            End If
        ElseIf mn Is MIt85 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(7)
            End If
            ' This second test runs after the first and sets img1 again, so the image that is
            ' drawn is the one chosen here from the grayed and checked state.
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL6.Images(3)
                Else
                    img1 = ImL6.Images(22)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(7)
                Else
                    img1 = ImL3.Images(23)
                End If
            End If
        ElseIf mn Is MIt86 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(8)
            End If
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL6.Images(4)
                Else
                    img1 = ImL6.Images(23)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(8)
                Else
                    img1 = ImL3.Images(24)
                End If
            End If
        ElseIf mn Is MIt88 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(10)
            End If
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL6.Images(6)
                Else
                    img1 = ImL6.Images(7)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(10)
                Else
                    img1 = ImL3.Images(11)
                End If
            End If

        ElseIf mn Is MIt89 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(12)
            End If
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL6.Images(8)
                Else
                    img1 = ImL6.Images(24)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(12)
                Else
                    img1 = ImL3.Images(25)
                End If
            End If
        ElseIf mn Is MIt90 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL3.Images(13)
            End If
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL6.Images(9)
                Else
                    img1 = ImL6.Images(25)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL3.Images(13)
                Else
                    img1 = ImL3.Images(26)
                End If
            End If
        ElseIf mn Is MIt44 Then
            ' From here on, items of this kind show only the shared check-mark picture ImL4(19)
            ' when checked. Unchecked, they draw nothing in the gutter.
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If

        ElseIf mn Is MIt119 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(15)
            Else
                img1 = ImL4.Images(18)
            End If
        ElseIf mn Is MIt118 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(0)
            Else
                img1 = ImL4.Images(16)
            End If

        ElseIf mn Is MIt115 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt112 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt123 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt130 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt131 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt132 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt133 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If

        ElseIf mn Is MItc1 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MItc2 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MItc3 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MItc4 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MItc5 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MItc6 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MItc7 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            End If
        ElseIf mn Is MIt9 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(11)
            Else
                img1 = ImL3.Images(16)
            End If
        ElseIf mn Is MIt26 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(12)
            Else
                img1 = ImL3.Images(17)
            End If
        ElseIf mn Is MIt27 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(13)
            Else
                img1 = ImL3.Images(18)
            End If
        ElseIf mn Is MIt30 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(14)
            Else
                img1 = ImL3.Images(19)
            End If
        ElseIf mn Is MIt39 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(15)
            Else
                img1 = ImL3.Images(20)
            End If
        ElseIf mn Is MIt41 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(16)
            Else
                img1 = ImL3.Images(21)
            End If
        ElseIf mn Is MItc8 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(14)
            Else
                img1 = ImL3.Images(19)
            End If
        ElseIf mn Is MItc9 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(15)
            Else
                img1 = ImL3.Images(20)
            End If
        ElseIf mn Is MItc10 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(16)
            Else
                img1 = ImL3.Images(21)
            End If
        ElseIf mn Is MIt127 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(17)
            Else
                img1 = ImL3.Images(0)
            End If
        ElseIf mn Is MIt128 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(18)
            Else
                img1 = ImL3.Images(1)
            End If
        ElseIf mn Is MIt129 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL6.Images(19)
            Else
                img1 = ImL3.Images(2)
            End If
        ElseIf mn Is MIt32 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(16)
            Else
                img1 = ImL1.Images(11)
            End If

        ElseIf mn Is MIt51 Then
            ' Unlike most grayed branches, this item takes both its grayed and enabled pictures
            ' from ImL4, with separate images for checked and unchecked.
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL4.Images(11)
                Else
                    img1 = ImL4.Images(10)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL4.Images(13)
                Else
                    img1 = ImL4.Images(12)
                End If
            End If

        ElseIf mn Is MIt35 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(17)
            Else
                img1 = ImL2.Images(12)
            End If

        ElseIf mn Is MIt52 Then
            ' When checked, the shared check mark replaces the item's own icon. When unchecked,
            ' the item's own ImL2 picture is shown.
            If mn.Checked Then
                img1 = ImL4.Images(19)
            Else
                img1 = ImL2.Images(4)
            End If
        ElseIf mn Is MIt53 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            Else
                img1 = ImL2.Images(6)
            End If
        ElseIf mn Is MIt54 Then
            If mn.Checked Then
                img1 = ImL4.Images(19)
            Else
                img1 = ImL2.Images(5)
            End If

        ElseIf mn Is MIt37 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(21)
            Else
                img1 = ImL2.Images(9)
            End If

            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL5.Images(21)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL2.Images(9)
                End If
            End If

        ElseIf mn Is MIt61 Then
            ' These items use the same picture whatever their grayed or checked state.
            img1 = ImL1.Images(5)
        ElseIf mn Is MIt20 Then
            img1 = ImL1.Images(12)
        ElseIf mn Is MIt33 Then
            img1 = ImL4.Images(17)
        ElseIf mn Is MIt43 Then
            img1 = ImL3.Images(30)
        ElseIf mn Is MIt49 Then
            img1 = ImL3.Images(29)
        ElseIf mn Is MIt92 Then
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL5.Images(24)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL4.Images(1)
                End If
            End If

        ElseIf mn Is MIt93 Then
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL5.Images(25)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL4.Images(0)
                End If
            End If
        ElseIf mn Is MIt94 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(26)
            Else
                img1 = ImL4.Images(2)
            End If
        ElseIf mn Is MIt95 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(27)
            Else
                img1 = ImL4.Images(4)
            End If
        ElseIf mn Is MIt48 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(28)
            Else
                img1 = ImL4.Images(3)
            End If
        ElseIf mn Is MIt142 Then
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL5.Images(29)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL4.Images(14)
                End If
            End If
        ElseIf mn Is MIt143 Then
            If e.State And DrawItemState.Grayed Then
                img1 = ImL5.Images(30)
            Else
                img1 = ImL4.Images(15)
            End If
            If e.State And DrawItemState.Grayed Then
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL5.Images(30)
                End If
            Else
                If mn.Checked Then
                    img1 = ImL4.Images(19)
                Else
                    img1 = ImL4.Images(15)
                End If
            End If
        End If

        ' img1 may still be Nothing here. OnDr2 accepts that and skips the icon.
        OnDr2(obj, e, img1)
    End Sub

    ''' <summary>
    ''' Paints one menu row. The gutter is miW pixels wide at the left, with the text starting 5 px
    ''' past it. Separators get a thin rule instead of text. A selected row is filled across its
    ''' full width, including the gutter.
    ''' </summary>
    Private Sub OnDr2(ByVal obj As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs, Optional ByVal img1 As Image = Nothing)
        Dim mn As Windows.Forms.MenuItem = CType(obj, Windows.Forms.MenuItem)
        Dim stt As String = mn.Text
        Dim bg As Drawing.Brush

        Dim X As Integer = e.Bounds.Left
        Dim Y As Integer = e.Bounds.Top
        Dim W As Integer = e.Bounds.Width
        Dim oh As Integer = e.Bounds.Height
        ' miW equals the item height set in OnMeasureItem, making the gutter as wide as a normal
        ' row is tall.
        Dim miW As Integer = SystemInformation.MenuHeight + 2
        If Not stt = "-" Then
            ' sp centers the 16x16 icon in the row. For example, a 21 px row gives sp = (21 - 16)
            ' \ 2 = 2, so the icon sits at X+2, Y+2.
            Dim sp As Integer = (e.Bounds.Height - 16) \ 2
            Dim rect2 As Rectangle
            Dim rect3 As Rectangle
            Dim rect4 As Rectangle
            Dim rect5 As Rectangle
            Dim rect6 As Rectangle

            rect2.X = X + sp
            rect2.Y = Y + sp
            rect2.Height = 16
            rect2.Width = 16

            ' rect3 is the icon rectangle shifted one pixel right and down. It is used only for
            ' selected, enabled items, together with a frame drawn at rect2.
            rect3.X = rect2.X + 1
            rect3.Y = rect2.Y + 1
            rect3.Height = rect2.Height
            rect3.Width = rect2.Width

            ' rect4 is the square gutter, oh by oh, painted with the Control color on rows that
            ' are not selected.
            rect4.X = X
            rect4.Y = Y
            rect4.Height = oh
            rect4.Width = oh

            rect5.X = X
            rect5.Y = Y
            rect5.Height = oh
            rect5.Width = W
            ' rect6 is one pixel smaller than the row because DrawRectangle paints the outline one
            ' pixel beyond the given width and height. This keeps the border inside the item
            ' bounds.
            rect6.X = X
            rect6.Y = Y
            rect6.Height = oh - 1
            rect6.Width = W - 1

            ' A selected row gets the InactiveCaptionText fill with a Highlight outline and no
            ' separate gutter. An unselected row gets the Menu fill, a white outline, and the
            ' gutter repainted on top.
            If CBool(e.State And DrawItemState.Selected) Then
                bg = SystemBrushes.FromSystemColor(SystemColors.InactiveCaptionText)
                e.Graphics.FillRectangle(bg, rect5)
                e.Graphics.DrawRectangle(SystemPens.Highlight, rect6)
            Else
                bg = SystemBrushes.Menu
                e.Graphics.FillRectangle(bg, rect5)
                e.Graphics.DrawRectangle(Pens.White, rect6)
                e.Graphics.FillRectangle(SystemBrushes.Control, rect4)
            End If

            ' Vertical text offset: half the difference between the row height and the system menu
            ' font height. For example, MenuHeight 19 and a font height of 13 give (21 - 13) \ 2 =
            ' 4 px. The offset is based on the system menu font even though the text is drawn with
            ' m_Font.
            Dim txtheight As Integer = SystemInformation.MenuHeight + 2 - SystemInformation.MenuFont.Height
            txtheight = txtheight \ 2
            Dim sf1 As New Drawing.StringFormat
            sf1.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            sf1.SetTabStops(110, New Single() {0})

            If CBool(e.State And DrawItemState.Grayed) Then
                ' Grayed items are drawn in Silver rather than MenuText. In both branches the
                ' shortcut text comes from GetRealText, as in measurement.
                e.Graphics.DrawString(GetRealText(mn, stt), m_Font, Brushes.Silver, X + miW + 5, Y + txtheight, sf1)
            Else
                e.Graphics.DrawString(GetRealText(mn, stt), m_Font, SystemBrushes.FromSystemColor(SystemColors.MenuText), X + miW + 5, Y + txtheight, sf1)
            End If
            sf1.Dispose()
            If Not img1 Is Nothing Then
                ' "Not" applies to e.State before And, so this evaluates (Not State) And Selected,
                ' which is nonzero only when the Selected bit is clear. For example, State =
                ' Selected gives 0, which sends control to the Else branch.
                If Not e.State And DrawItemState.Selected Then
                    e.Graphics.DrawImage(img1, rect2)
                Else
                    ' Selected enabled items get a frame plus the shifted icon in rect3. Selected
                    ' disabled items keep the icon in place with no frame.
                    If mn.Enabled Then
                        e.Graphics.DrawRectangle(SystemPens.FromSystemColor(SystemColors.InactiveCaption), rect2.X, rect2.Y, rect2.Width, rect2.Height - 1)
                        e.Graphics.DrawImage(img1, rect3)
                    Else
                        e.Graphics.DrawImage(img1, rect2)
                    End If
                End If
            End If
        Else

            ' Separator row: fill with the menu color, draw the rule 3 px down from 7 px past the
            ' gutter to the row width, then repaint the gutter so the rule appears to start at its
            ' edge.
            bg = SystemBrushes.Menu
            e.Graphics.FillRectangle(bg, X, Y, W, oh)
            e.Graphics.DrawLine(SystemPens.FromSystemColor(SystemColors.ControlDark), X + miW + 7, Y + 3, W, Y + 3)
            bg = SystemBrushes.Control
            e.Graphics.FillRectangle(bg, X, Y, miW, oh)
        End If
    End Sub

#Region "Forms collapse"

    ''' <summary>
    ''' Records the split as a fraction of Pn16's width. For example, SplitX 300 in a 1200 px panel
    ''' gives kf1 = 0.25, because "/" yields a floating result. Only the first visible inline editor
    ''' among LVE1, LVE2 and LVE31 is hidden, and focus returns to its list.
    ''' </summary>
    Private Sub Spl4_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl4.SplitterMoving
        kf1 = e.SplitX / Pn16.Width
        If LVE1.txted.Visible Then
            LVE1.txted.Hide()
            LVE1.Focus()
        ElseIf LVE2.txted.Visible Then
            LVE2.txted.Hide()
            LVE2.Focus()
        ElseIf LVE31.txted.Visible Then
            LVE31.txted.Hide()
            LVE31.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Rescales Pn19 from the kf2 fraction, then sizes Pn25 within the remaining width tw1 (Pn16
    ''' minus Pn17 minus 3). Pn25 collapses to 0 when tw1 leaves no more than 103 px. It falls back
    ''' to a quarter of tw1 when it would reach tw2. For example, Pn16 1000 and Pn17 300 give tw1
    ''' 697 and tw2 594, so a 600 px Pn25 becomes CInt(174.25) = 174 and kf4 becomes about 0.25.
    ''' </summary>
    Private Sub Spl4_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Pn19.Width = CInt(kf2 * Pn17.Width)
        Dim tw1 As Integer = Pn16.Width - Pn17.Width - 3
        Dim tw2 As Integer = tw1 - 3 - 100
        If tw2 <= 0 Then
            Pn25.Width = 0
            kf4 = Pn25.Width / tw1
        Else
            If Pn25.Width >= tw2 Then
                Pn25.Width = CInt(tw1 / 4)
            End If
            kf4 = Pn25.Width / tw1
        End If
        ' col() runs only after Pn25's width and kf4 have been updated in both branches.
        col()
        ' When Pn24 is visible, each toolbar button mirrors whether its side keeps more than 103
        ' px. Continuing the example, Pn25 at 174 leaves 71 spare, so TBB44 is pushed with image
        ' 12. The other side leaves 697 - 174 - 103 = 420, so TBB45 is pushed with image 13.
        If Pn24.Visible Then
            If (Pn25.Width - 3 - 100) <= 0 Then
                TBB44.ImageIndex = 25
                TBB44.Pushed = False
            Else
                TBB44.ImageIndex = 12
                TBB44.Pushed = True
            End If
            If (tw1 - Pn25.Width - 3 - 100) <= 0 Then
                TBB45.ImageIndex = 26
                TBB45.Pushed = False
            Else
                TBB45.ImageIndex = 13
                TBB45.Pushed = True
            End If
            ' MIt56 and TBB37 are disabled whenever Pn25 is collapsed or the other side is 103 px
            ' or narrower. Otherwise both are re-enabled.
            If Pn25.Width = 0 OrElse (tw1 - Pn25.Width - 3 - 100) <= 0 Then
                MIt56.Enabled = False
                TBB37.Enabled = False
            Else
                MIt56.Enabled = True
                TBB37.Enabled = True
            End If
        End If
        ' When bcmb5 is set, the rich text box selected by brtbx2 has a zero or negative
        ' ZoomFactor raised to 0.02 before comb5 runs. Both branches then call comb5.
        If bcmb5 Then
            If brtbx2 Then
                If RTB2.ZoomFactor <= 0 Then
                    RTB2.ZoomFactor = 0.02
                End If
                comb5()
            Else
                If RTB1.ZoomFactor <= 0 Then
                    RTB1.ZoomFactor = 0.02
                End If
                comb5()
            End If
        End If
        ' Stpn is the last step of each SplitterMoved handler in this class, after all widths are
        ' final.
        Stpn()
    End Sub
    Private Sub Spl5_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl5.SplitterMoving
        ' kf2 is the fraction that Spl4_SplitterMoved later multiplies by Pn17's width to size
        ' Pn19. This handler closes only the LVE1 and LVE2 editors.
        kf2 = e.SplitX / Pn17.Width
        If LVE1.txted.Visible Then
            LVE1.txted.Hide()
            LVE1.Focus()
        ElseIf LVE2.txted.Visible Then
            LVE2.txted.Hide()
            LVE2.Focus()
        End If
    End Sub
    Private Sub Spl5_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Stpn()
    End Sub
    ''' <summary>
    ''' Stores the vertical split as a fraction of Pn18's height. No other handler in this class
    ''' reads kf3.
    ''' </summary>
    Private Sub Spl6_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl6.SplitterMoving
        kf3 = e.SplitY / Pn18.Height
    End Sub
    Private Sub Spl7_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl7.SplitterMoving
        ' Stores kf4 relative to Pn18's width. Spl4_SplitterMoved overwrites kf4 relative to tw1
        ' instead, so the value depends on which handler ran last.
        kf4 = e.SplitX / Pn18.Width
        If LVE31.txted.Visible Then
            LVE31.txted.Hide()
            LVE31.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Unlike Spl4_SplitterMoved, this handler runs comb5 without first adjusting the zoom factor.
    ''' </summary>
    Private Sub Spl7_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If bcmb5 Then
            comb5()
        End If
        Stpn()
    End Sub


    Private Sub Spl8_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl8.SplitterMoving
        ' Stores the share of Pn28's height below the splitter, after subtracting 3 px. For
        ' example, height 400 and SplitY 297 give (400 - 297 - 3) / 400 = 0.25, computed in single
        ' precision.
        kf8 = (CSng(Pn28.Height) - e.SplitY - 3) / CSng(Pn28.Height)
    End Sub
    Private Sub Spl9_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Spl9.SplitterMoving
        ' Stores the same kind of fraction horizontally, as the share of Pn31's width to the right
        ' of the splitter less 3 px.
        kf9 = (CSng(Pn31.Width) - e.SplitX - 3) / CSng(Pn31.Width)
    End Sub
#End Region

End Class
