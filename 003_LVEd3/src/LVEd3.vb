' A ListView in details view that lets the user edit its cells. A left press records the item and
' the point it landed on; a double click or F2 then finds the row and column. For several columns
' it opens DlgRn31 or DlgRn32, and for one column it lays the hidden TextBox txted over the cell.
' The dialogs read this control's Friend fields editedRow, selsubIn and opacityPercent, so those
' are set before ShowDialog. A committed edit raises SavEd, either directly from the inline box or
' through RaiseSavEd, which DlgRn32 hooks.
Option Explicit On
Option Strict On

Public Class LVEd3
    Inherits ListView

    'Declare class variables needed in event handlers
    Dim pressedOnItem As Boolean       'Kiedy mozna używać dodatkowe okno edycyjne
    ''' <summary>
    ''' Raised after Enter commits changed inline text, and through RaiseSavEd after DlgRn32 writes
    ''' a row back.
    ''' </summary>
    Public Event SavEd()
    ''' <summary>
    ''' Column index of the cell being edited: found by hit-testing pressX against running column
    ''' widths, or set to 0 by F2.
    ''' </summary>
    Public selsubIn As Integer
    Public editWholeRow As Boolean
    ''' <summary>
    ''' With several columns this is measured from Items(0).Bounds.Left rather than from the control
    ''' edge, matching the start offset of the hit-test.
    ''' </summary>
    Friend pressX As Integer
    Dim pressY As Integer
    Public txted As System.Windows.Forms.TextBox
    Friend pressedItem As ListViewItem
    Friend originalText As String = ""
    ''' <summary>
    ''' Index of the row being edited, taken from the first selected index before any editor opens;
    ''' DlgRn32 reads its cells from here.
    ''' </summary>
    Friend editedRow As Integer
    ''' <summary>
    ''' DlgRn32 loads this into its track bar and writes changes back, so the chosen opacity carries
    ''' over to the next dialog.
    ''' </summary>
    Friend opacityPercent As Integer = 100

    ''' <summary>
    ''' Public so DlgRn32 can attach its own SavEd32 event here, since an event can only be raised
    ''' from inside its class.
    ''' </summary>
    Public Sub RaiseSavEd()
        RaiseEvent SavEd()
    End Sub

    Sub New()
        FullRowSelect = True
        GridLines = True
        View = View.Details

        ' Borderless and hidden until an inline edit; it is a child of the list, so its Location
        ' is in the list's client coordinates.
        txted = New System.Windows.Forms.TextBox()
        txted.Font = Me.Font
        txted.BorderStyle = System.Windows.Forms.BorderStyle.None
        txted.AutoSize = True
        txted.Hide()
        txted.Text = ""
        Me.Controls.Add(txted)

        AddHandler MouseDown, AddressOf Me_MouseDown
        AddHandler txted.KeyPress, AddressOf txted_KeyPress
        AddHandler txted.LostFocus, AddressOf txted_LostFocus
        AddHandler txted.TextChanged, AddressOf txted_TextChanged
    End Sub

    ''' <summary>
    ''' The DoubleClick event carries no coordinates, so the left press stores the item and position
    ''' that Me_DoubleClick later hit-tests.
    ''' </summary>
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim a, t, d, ncol As Integer
        Dim b As Boolean

        ncol = Me.Columns.Count
        If (e.Button = MouseButtons.Left) Then
            If ncol = 0 Then Exit Sub
            If Me.Items.Count = 0 Then Exit Sub
            If GetItemAt(e.X, e.Y) Is Nothing Then Exit Sub
            pressedOnItem = True
            pressedItem = GetItemAt(e.X, e.Y)
            If (ncol > 1) Then
                pressX = e.X - Items(0).Bounds.Left
            Else
                pressX = e.X
            End If
            pressY = e.Y
        End If

        If (e.Button = MouseButtons.Right) Then
            pressedOnItem = False
            If ncol = 0 Then Exit Sub
            ' -1 marks "no column found yet"; the loop below replaces it.
            selsubIn = -1
            Try
                ' Items(0) must exist to read its Bounds, so an empty list gets a blank item that
                ' is removed once the offset is read.
                If Me.Items.Count = 0 Then
                    Items.Add("")
                    b = True
                End If

                If (ncol > 1) Then
                    pressX = e.X - Items(0).Bounds.Left
                Else
                    pressX = e.X
                End If

                a = Columns(0).Width
                If (ncol > 1) Then
                    t = Items(0).Bounds.Left
                End If
                If b Then
                    Items.RemoveAt(Items.Count - 1)
                End If

                ' Example with Items(0).Bounds.Left at 0, widths 50, 80, 60 and pressX 100: d=0
                ' tests [0,50) and fails, then t=50, a=130; d=1 tests [50,130) and sets
                ' selsubIn=1.
                For d = 0 To ncol - 1
                    If (pressX >= t And pressX < a) Then
                        selsubIn = d
                        Exit For
                    End If
                    t = a
                    If (d < ncol - 1) Then
                        a = a + Columns(d + 1).Width
                    End If
                Next
                ' A press right of the last column's edge counts as the last column.
                If (selsubIn = -1) Then
                    selsubIn = ncol - 1
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Me_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        Dim a, b, c As Integer
        Dim dlg As DlgRn31
        Dim dlg2 As DlgRn32

        Dim boundsof As Rectangle
        ' Ignores double clicks whose last left press missed every item, and any after a right
        ' press.
        If Not pressedOnItem Then Exit Sub
        If (SelectedItems.Count > 0) Then
            editedRow = SelectedIndices(0)

            Dim t As Integer = 0
            a = Columns(0).Width
            c = Columns.Count
            If (c > 1) Then
                t = Items(0).Bounds.Left
            End If
            selsubIn = -1
            ' Same column hit-test as the right-click path, using the pressX stored by the left
            ' press.
            For b = 0 To c - 1
                If (pressX >= t And pressX < a) Then
                    selsubIn = b
                    Exit For
                End If
                t = a
                If (b < c - 1) Then
                    a = a + Columns(b + 1).Width
                End If
            Next
            If (selsubIn = -1) Then
                selsubIn = c - 1
            End If

            If (c > 1) Then
                ' editWholeRow chooses DlgRn32 instead of DlgRn31 for multi-column rows.
                If Not editWholeRow Then
                    dlg = New DlgRn31()
                    dlg.lve = Me
                    dlg.ShowDialog()
                    dlg.Dispose()
                Else
                    dlg2 = New DlgRn32()
                    dlg2.lve = Me
                    dlg2.ShowDialog()
                    dlg2.Dispose()
                End If
            Else
                ' Covers the row's label area, inset by one pixel on the left and trimmed by one
                ' on the width and height.
                boundsof = Items(editedRow).GetBounds(ItemBoundsPortion.Label)
                txted.Location = New System.Drawing.Point(boundsof.X + 1, boundsof.Y)
                txted.Size = New System.Drawing.Size(boundsof.Width - 1, boundsof.Height - 1)
                txted.Font = Me.Font
                txted.TextAlign = Columns(selsubIn).TextAlign

                txted.Show()
                ' originalText keeps the trimmed original so that Enter and the text colour can tell
                ' whether anything changed.
                originalText = Items(editedRow).SubItems(selsubIn).Text.Trim()
                txted.Text = Items(editedRow).SubItems(selsubIn).Text.Trim()
                txted.Focus()
            End If
        End If
    End Sub

    Private Sub txted_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter with text equal to the trimmed original only closes the box without raising SavEd;
        ' otherwise the trimmed text is written to the cell. Trailing spaces typed after the
        ' original therefore count as a change.
        If (e.KeyChar = ControlChars.Cr) Then
            If (originalText.Equals(txted.Text)) Then
                txted.Hide()
                Me.Focus()
                Exit Sub
            Else
                Try
                    Items(editedRow).SubItems(selsubIn).Text = txted.Text.Trim()
                Catch ex As Exception
                End Try
                txted.Hide()
                txted.ForeColor = System.Drawing.SystemColors.WindowText
                Me.Focus()
            End If

            RaiseEvent SavEd()
        End If
        ' Escape hides the box without writing anything back.
        If (e.KeyChar = Chr(27)) Then
            txted.Hide()
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Losing focus discards the edit the same way Escape does.
    ''' </summary>
    Private Sub txted_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        txted.Hide()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim tex As String = ""
        Dim j As Integer
        Dim ci As ListViewItem
        Dim dlg As DlgRn32
        Dim boundsof As Rectangle

        ' Each selected row becomes one line in which every non-empty cell is followed by a tab,
        ' so empty cells are skipped and later columns shift left: cells "a", "", "c" give "a",
        ' tab, "c", tab, CrLf.
        If (e.Control And e.KeyCode = Keys.C) Then
            For Each ci In Me.SelectedItems
                For j = 0 To ci.SubItems.Count - 1
                    If Not ci.SubItems(j).Text = "" Then
                        tex = tex + ci.SubItems(j).Text + ControlChars.Tab
                    End If
                Next
                tex = tex + ControlChars.CrLf
            Next
            Clipboard.SetDataObject(tex)
        End If

        ' F2 always edits column 0. For several columns it always opens DlgRn32, whatever
        ' editWholeRow holds.
        If e.KeyCode = Keys.F2 Then
            If SelectedItems.Count > 0 Then
                selsubIn = 0
                editedRow = SelectedIndices(0)
                If Columns.Count > 1 Then
                    dlg = New DlgRn32()
                    dlg.lve = Me
                    dlg.ShowDialog()
                    dlg.Dispose()
                Else
                    ' Same inline placement as the double-click path, but always on column 0.
                    boundsof = Items(editedRow).GetBounds(ItemBoundsPortion.Label)
                    txted.Location = New System.Drawing.Point(boundsof.X + 1, boundsof.Y)
                    txted.Size = New System.Drawing.Size(boundsof.Width - 1, boundsof.Height - 1)
                    txted.Font = Me.Font
                    txted.TextAlign = Columns(0).TextAlign

                    txted.Show()
                    Try
                        originalText = Items(editedRow).SubItems(0).Text.Trim()
                        txted.Text = Items(editedRow).SubItems(0).Text.Trim()
                    Catch ex As Exception
                    End Try
                    txted.Focus()
                End If
            End If
        End If
    End Sub

    Sub txted_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The Highlight colour marks text that differs from originalText.
            If Not txted.Text.Equals(originalText) Then
                txted.ForeColor = System.Drawing.SystemColors.Highlight
            Else
                txted.ForeColor = System.Drawing.SystemColors.WindowText
            End If
        Catch ex As Exception
            txted.ForeColor = System.Drawing.SystemColors.WindowText
        End Try
    End Sub
End Class
