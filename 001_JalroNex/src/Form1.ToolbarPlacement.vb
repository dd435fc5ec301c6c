' Lays out toolbar panels inside the container Pn2, which is treated as rows stacked 26 pixels
' apart at tops 0, 26, 52 and so on. panvis finds room for a panel by sorting each row's visible
' panels by Left and taking the first gap wide enough; if none fits, it grows Pn2 by one row.
' pannovis does the reverse when a panel leaves: it pulls lower panels up over empty rows and
' shrinks Pn2. Both keep the form field DragOv equal to Pn2.Height after every resize. The MouseUp
' handler shared by RTB1 and RTB2 stores the character index under the pointer in nsf.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports System.Reflection.Emit
Imports System.Resources
Imports System.Runtime.CompilerServices
Imports System.Media
Imports LVEd1
Imports LVEd3
Imports RTBExVB
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Old Drag"
    '*******************************************
    'kod za evala na vidoi na panelite
    Private Sub panvis(ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal sender As Object)
        'n1 = kolku vo pix treba da se pomerat panelite ako se inserta nov
        Dim flag1inc As Boolean
        ' Places the sender panel at the first spot at least n2 pixels wide, scanning rows top to
        ' bottom and, within each row, left to right; n1 and n3 are not read. Every control in Pn2
        ' must be a Panel, because the For Each loops declare their variable As Panel and any
        ' other control type raises an InvalidCastException.
        Dim b As Integer

        ' If Pal is already a visible child of Pn2, it is sorted into a row like the others, so
        ' its current position takes part in the gap search.
        Dim Pal As Panel = CType(sender, Panel)
        ' This is the form's client width, not Pn2's, and it bounds the free space after the last
        ' panel of a row.
        Dim fsw As Integer = ClientSize.Width
        ' lpN holds the panels of row N and loN holds their Left values at the same indexes; the
        ' ListBoxes are never shown and serve only as ordered lists.
        Dim lp1 As New ListBox
        Dim lp2 As New ListBox
        Dim lp3 As New ListBox
        Dim lp4 As New ListBox
        Dim lp5 As New ListBox
        Dim lp6 As New ListBox
        Dim lp7 As New ListBox
        Dim lo1 As New ListBox
        Dim lo2 As New ListBox
        Dim lo3 As New ListBox
        Dim lo4 As New ListBox
        Dim lo5 As New ListBox
        Dim lo6 As New ListBox
        Dim lo7 As New ListBox
        Dim Pn As Panel
        Dim b1 As Integer
        Dim b2 As Integer
        Dim b3 As Integer
        Dim b4 As Integer
        Dim b5 As Integer
        Dim b6 As Integer
        ' Each visible panel is assigned to a row by Top + 24 in 26-pixel bands: row 1 takes Top
        ' -24 to 1, row 2 takes Top 2 to 27, and row 6 takes Top 106 to 131. Panels with Top 132
        ' or more, or below -24, are ignored.
        For Each Pn In Pn2.Controls
            If Pn.Visible = True Then
                If Pn.Top + 24 >= 0 And Pn.Top + 24 < 26 Then
                    If b1 = 0 Then
                        lp1.Items.Add(Pn)
                        lo1.Items.Add(Pn.Left)
                    ElseIf b1 > 0 Then
                        For b = 0 To b1 - 1
                            ' This is an insertion sort. The panel goes before the first entry
                            ' whose Left is strictly greater, so panels with equal Left keep their
                            ' arrival order; bN counts the panels already in the row and equals
                            ' the list length.
                            If CInt(lo1.Items(b)) > Pn.Left Then
                                lp1.Items.Insert(b, Pn)
                                lo1.Items.Insert(b, Pn.Left)
                                flag1inc = True
                                Exit For
                            End If
                        Next
                        ' No larger Left was found, so this panel is the rightmost so far and is
                        ' appended.
                        If flag1inc = False Then
                            lp1.Items.Add(Pn)
                            lo1.Items.Add(Pn.Left)
                        End If
                        ' The flag must be reset here because all six rows share it.
                        flag1inc = False
                    End If
                    b1 += 1
                ElseIf Pn.Top + 24 >= 26 And Pn.Top + 24 < 52 Then
                    If b2 = 0 Then
                        lp2.Items.Add(Pn)
                        lo2.Items.Add(Pn.Left)
                    ElseIf b2 > 0 Then
                        For b = 0 To b2 - 1
                            If CInt(lo2.Items(b)) > Pn.Left Then
                                lp2.Items.Insert(b, Pn)
                                lo2.Items.Insert(b, Pn.Left)
                                flag1inc = True
                                Exit For
                            End If
                        Next
                        If flag1inc = False Then
                            lp2.Items.Add(Pn)
                            lo2.Items.Add(Pn.Left)
                        End If
                        flag1inc = False
                    End If
                    b2 += 1
                ElseIf Pn.Top + 24 >= 52 And Pn.Top + 24 < 78 Then
                    If b3 = 0 Then
                        lp3.Items.Add(Pn)
                        lo3.Items.Add(Pn.Left)
                    ElseIf b3 > 0 Then
                        For b = 0 To b3 - 1
                            If CInt(lo3.Items(b)) > Pn.Left Then
                                lp3.Items.Insert(b, Pn)
                                lo3.Items.Insert(b, Pn.Left)
                                flag1inc = True
                                Exit For
                            End If
                        Next
                        If flag1inc = False Then
                            lp3.Items.Add(Pn)
                            lo3.Items.Add(Pn.Left)
                        End If
                        flag1inc = False
                    End If
                    b3 += 1
                ElseIf Pn.Top + 24 >= 78 And Pn.Top + 24 < 104 Then
                    If b4 = 0 Then
                        lp4.Items.Add(Pn)
                        lo4.Items.Add(Pn.Left)
                    ElseIf b4 > 0 Then
                        For b = 0 To b4 - 1
                            If CInt(lo4.Items(b)) > Pn.Left Then
                                lp4.Items.Insert(b, Pn)
                                lo4.Items.Insert(b, Pn.Left)
                                flag1inc = True
                                Exit For
                            End If
                        Next
                        If flag1inc = False Then
                            lp4.Items.Add(Pn)
                            lo4.Items.Add(Pn.Left)
                        End If
                        flag1inc = False
                    End If
                    b4 += 1
                ElseIf Pn.Top + 24 >= 104 And Pn.Top + 24 < 130 Then
                    If b5 = 0 Then
                        lp5.Items.Add(Pn)
                        lo5.Items.Add(Pn.Left)
                    ElseIf b5 > 0 Then
                        For b = 0 To b5 - 1
                            If CInt(lo5.Items(b)) > Pn.Left Then
                                lp5.Items.Insert(b, Pn)
                                lo5.Items.Insert(b, Pn.Left)
                                flag1inc = True
                                Exit For
                            End If
                        Next
                        If flag1inc = False Then
                            lp5.Items.Add(Pn)
                            lo5.Items.Add(Pn.Left)
                        End If
                        flag1inc = False
                    End If
                    b5 += 1
                ElseIf Pn.Top + 24 >= 130 And Pn.Top + 24 < 156 Then
                    If b6 = 0 Then
                        lp6.Items.Add(Pn)
                        lo6.Items.Add(Pn.Left)
                    ElseIf b6 > 0 Then
                        For b = 0 To b6 - 1
                            If CInt(lo6.Items(b)) > Pn.Left Then
                                lp6.Items.Insert(b, Pn)
                                lo6.Items.Insert(b, Pn.Left)
                                flag1inc = True
                                Exit For
                            End If
                        Next
                        If flag1inc = False Then
                            lp6.Items.Add(Pn)
                            lo6.Items.Add(Pn.Left)
                        End If
                        flag1inc = False
                    End If
                    b6 += 1
                End If
            End If
        Next
        ' The same slot search runs for each row in order, each with its own Top (0, 26, 52, 78,
        ' 104, 130). The first fit jumps to sl, so a higher row always wins. The search first
        ' tries the room left of the first panel, then each gap between neighbours, then the room
        ' up to fsw. Example: panels at Left 0 width 100 and Left 150 width 80 with n2 = 40; 0 is
        ' less than 40, but the gap 150 - 100 = 50 is at least 40, so Pal gets Left 100, Top 0.
        If lo1.Items.Count > 0 Then
            b1 = lo1.Items.Count
            If CInt(lo1.Items(0)) >= n2 Then
                Pal.Left = 0
                Pal.Top = 0
                GoTo sl
            Else
                For b = 1 To b1 - 1
                    ' The gap is the next panel's Left minus the right edge of the panel before
                    ' it; overlapping panels give a negative gap and never match.
                    If CInt(lo1.Items(b)) - (CInt(lo1.Items(b - 1)) + CType(lp1.Items(b - 1), Control).Width) >= n2 Then
                        Pal.Left = CInt(lo1.Items(b - 1)) + CType(lp1.Items(b - 1), Control).Width
                        Pal.Top = 0
                        GoTo sl
                    End If
                Next
                ' This is the last chance in this row: the space between the last panel's right
                ' edge and the form's client width.
                If (fsw - (CInt(lo1.Items(b1 - 1)) + CType(lp1.Items(b1 - 1), Control).Width)) >= n2 Then
                    Pal.Left = CInt(lo1.Items(b1 - 1)) + CType(lp1.Items(b1 - 1), Control).Width
                    Pal.Top = 0
                    GoTo sl
                End If
            End If
        End If
        ' Row 2 uses the same search as row 1, with Top 26.
        If lo2.Items.Count > 0 Then
            b1 = lo2.Items.Count
            If CInt(lo2.Items(0)) >= n2 Then
                Pal.Left = 0
                Pal.Top = 26
                GoTo sl
            Else
                For b = 1 To b1 - 1
                    If CInt(lo2.Items(b)) - (CInt(lo2.Items(b - 1)) + CType(lp2.Items(b - 1), Control).Width) >= n2 Then
                        Pal.Left = CInt(lo2.Items(b - 1)) + CType(lp2.Items(b - 1), Control).Width
                        Pal.Top = 26
                        GoTo sl
                    End If
                Next
                If (fsw - (CInt(lo2.Items(b1 - 1)) + CType(lp2.Items(b1 - 1), Control).Width)) >= n2 Then
                    Pal.Left = CInt(lo2.Items(b1 - 1)) + CType(lp2.Items(b1 - 1), Control).Width
                    Pal.Top = 26
                    GoTo sl
                End If
            End If
        End If
        ' Row 3, Top 52.
        If lo3.Items.Count > 0 Then
            b1 = lo3.Items.Count
            If CInt(lo3.Items(0)) >= n2 Then
                Pal.Left = 0
                Pal.Top = 52
                GoTo sl
            Else
                For b = 1 To b1 - 1
                    If CInt(lo3.Items(b)) - (CInt(lo3.Items(b - 1)) + CType(lp3.Items(b - 1), Control).Width) >= n2 Then
                        Pal.Left = CInt(lo3.Items(b - 1)) + CType(lp3.Items(b - 1), Control).Width
                        Pal.Top = 52
                        GoTo sl
                    End If
                Next
                If (fsw - (CInt(lo3.Items(b1 - 1)) + CType(lp3.Items(b1 - 1), Control).Width)) >= n2 Then
                    Pal.Left = CInt(lo3.Items(b1 - 1)) + CType(lp3.Items(b1 - 1), Control).Width
                    Pal.Top = 52
                    GoTo sl
                End If
            End If
        End If
        ' Row 4, Top 78.
        If lo4.Items.Count > 0 Then
            b1 = lo4.Items.Count
            If CInt(lo4.Items(0)) >= n2 Then
                Pal.Left = 0
                Pal.Top = 78
                GoTo sl
            Else
                For b = 1 To b1 - 1
                    If CInt(lo4.Items(b)) - (CInt(lo4.Items(b - 1)) + CType(lp4.Items(b - 1), Control).Width) >= n2 Then
                        Pal.Left = CInt(lo4.Items(b - 1)) + CType(lp4.Items(b - 1), Control).Width
                        Pal.Top = 78
                        GoTo sl
                    End If
                Next
                If (fsw - (CInt(lo4.Items(b1 - 1)) + CType(lp4.Items(b1 - 1), Control).Width)) >= n2 Then
                    Pal.Left = CInt(lo4.Items(b1 - 1)) + CType(lp4.Items(b1 - 1), Control).Width
                    Pal.Top = 78
                    GoTo sl
                End If
            End If
        End If
        'vo ovoj red kodot e OK
        If lo5.Items.Count > 0 Then
            ' Row 5, Top 104.
            b1 = lo5.Items.Count
            If CInt(lo5.Items(0)) >= n2 Then
                Pal.Left = 0
                Pal.Top = 104
                GoTo sl
            Else
                For b = 1 To b1 - 1
                    If CInt(lo5.Items(b)) - (CInt(lo5.Items(b - 1)) + CType(lp5.Items(b - 1), Control).Width) >= n2 Then
                        Pal.Left = CInt(lo5.Items(b - 1)) + CType(lp5.Items(b - 1), Control).Width
                        Pal.Top = 104
                        GoTo sl
                    End If
                Next
                If (fsw - (CInt(lo5.Items(b1 - 1)) + CType(lp5.Items(b1 - 1), Control).Width)) >= n2 Then
                    Pal.Left = CInt(lo5.Items(b1 - 1)) + CType(lp5.Items(b1 - 1), Control).Width
                    Pal.Top = 104
                    GoTo sl
                End If
            End If
        End If
        ' Row 6, Top 130; panels lower than this row are never searched.
        If lo6.Items.Count > 0 Then
            b1 = lo6.Items.Count
            If CInt(lo6.Items(0)) >= n2 Then
                Pal.Left = 0
                Pal.Top = 130
                GoTo sl
            Else
                For b = 1 To b1 - 1
                    If CInt(lo6.Items(b)) - (CInt(lo6.Items(b - 1)) + CType(lp6.Items(b - 1), Control).Width) >= n2 Then
                        Pal.Left = CInt(lo6.Items(b - 1)) + CType(lp6.Items(b - 1), Control).Width
                        Pal.Top = 130
                        GoTo sl
                    End If
                Next
                If (fsw - (CInt(lo6.Items(b1 - 1)) + CType(lp6.Items(b1 - 1), Control).Width)) >= n2 Then
                    Pal.Left = CInt(lo6.Items(b1 - 1)) + CType(lp6.Items(b1 - 1), Control).Width
                    Pal.Top = 130
                    GoTo sl
                End If
            End If
        End If
        ' No row had room, so a new row is added below. With Pn2.Height 50 the panel gets Top 52
        ' and Pn2 grows to 76, which keeps tops on the 26-pixel grid as long as the height is 24
        ' plus a multiple of 26.
        If lo1.Items.Count > 0 Then
            Pal.Left = 0
            Pal.Top = Pn2.Height + 2
            Pn2.Height = Pn2.Height + 26
            DragOv = Pn2.Height
        Else
            ' With no visible panel in row 1, the panel goes to the top-left corner and Pn2 is set
            ' to a single 24-pixel row, whatever its height was before.
            Pal.Left = 0
            Pal.Top = 0
            Pn2.Height = 24
            DragOv = Pn2.Height
        End If
' Every path ends here, either by a jump after a fit or by falling through after the row was
' added.
sl:
        lp1 = Nothing
        lp2 = Nothing
        lp3 = Nothing
        lp4 = Nothing
        lp5 = Nothing
        lp6 = Nothing
        lp7 = Nothing
        lo1 = Nothing
        lo2 = Nothing
        lo3 = Nothing
        lo4 = Nothing
        lo5 = Nothing
        lo6 = Nothing
        lo7 = Nothing
        ' The border is set on the placed panel on every path, including when a new row was added.
        Pal.BorderStyle = BorderStyle.FixedSingle
    End Sub
    ''' <summary>
    ''' Compacts Pn2 after the sender panel leaves. Each row with no other visible panel at its
    ''' exact Top is removed by moving the panels below it up 26 pixels and shrinking Pn2 by 26.
    ''' </summary>
    Private Sub pannovis(ByVal sender As Object)
        Dim Pn As Panel = CType(sender, Panel)
        ' Only Top values that exactly match a row position mark that row as used. A panel whose
        ' Top is off the 26-pixel grid is not counted. There is a flag for each row the height
        ' counts below, also past the seventh row (Top 156), where no Top is marked.
        Dim brlin(Pn2.Height \ 24) As Boolean
        Dim p As Panel
        Dim b As Integer
        Dim m As Integer
        For Each p In Pn2.Controls
            If p.Visible = True Then
                ' Panels are matched by Name, so any other panel sharing the leaving panel's Name
                ' is also left out of the count.
                If p.Name <> Pn.Name Then
                    If p.Top = 0 Then
                        brlin(0) = True
                    ElseIf p.Top = 26 Then
                        brlin(1) = True
                    ElseIf p.Top = 52 Then
                        brlin(2) = True
                    ElseIf p.Top = 78 Then
                        brlin(3) = True
                    ElseIf p.Top = 104 Then
                        brlin(4) = True
                    ElseIf p.Top = 130 Then
                        brlin(5) = True
                    ElseIf p.Top = 156 Then
                        brlin(6) = True
                    End If
                End If
            End If
        Next
        ' m is the row count implied by the height: 24 gives 1, 50 gives 2, and 76 gives 3.
        m = Pn2.Height \ 24
        ' A height under 24 means no rows and nothing to compact; this also keeps brlin(m - 1)
        ' from reading index -1.
        If m = 0 Then Exit Sub
        If m > 1 Then
            ' Rows before the last are checked here, and the last row is handled after the loop.
            ' brlin is not recomputed after a shift, so each row is judged by where the panels
            ' stood on entry. Example: with Height 76 and row 2 (Top 26) empty, a panel at Top 52
            ' moves to 26 and Pn2 becomes 50.
            For b = 0 To m - 2
                If brlin(b) = False Then
                    For Each p In Pn2.Controls
                        If p.Visible = True Then
                            If p.Name <> Pn.Name Then
                                ' The test is strictly greater, so panels on row b itself and
                                ' above it stay where they are.
                                If p.Top > b * 26 Then
                                    CType(p, Panel).Top = CType(p, Panel).Top - 26
                                End If
                            End If
                        End If
                    Next
                    Pn2.Height = Pn2.Height - 26
                    DragOv = Pn2.Height
                End If
            Next
        End If
        ' The last row is dropped if no other panel started on it. With m = 1, an empty single row
        ' also shrinks Pn2 by 26.
        If brlin(m - 1) = False Then
            Pn2.Height = Pn2.Height - 26
            DragOv = Pn2.Height
        End If
    End Sub
#End Region
    ''' <summary>
    ''' This handler serves both RTB1 and RTB2. It clears brtb, then stores in nsf the character
    ''' index nearest the release point in whichever box raised the event.
    ''' </summary>
    Private Sub RTB1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RTB1.MouseUp, RTB2.MouseUp
        brtb = False
        Dim rtb As RichTextBox = CType(sender, RichTextBox)
        ' Any exception is swallowed, so nsf keeps its previous value when the lookup fails.
        Try
            If rtb Is RTB1 Then
                nsf = RTB1.GetCharIndexFromPosition(New Point(e.X, e.Y))
            ElseIf rtb Is RTB2 Then
                nsf = RTB2.GetCharIndexFromPosition(New Point(e.X, e.Y))
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
