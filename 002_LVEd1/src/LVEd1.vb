''' <summary>
''' A details-view ListView that lets the user edit one cell at a time through a borderless TextBox
''' laid over that cell. A left press on an item records the press point and item, and a later
''' double-click uses that point to pick the column. F2 opens the first column of the first selected
''' row instead. Both ways of opening set editedRow, selsubIn and originalText, which the Enter
''' handler later reads to write the text back and raise SavEd. Escape and loss of focus close the
''' box without saving, and Ctrl+C copies the selected rows as text.
''' </summary>
Public Class LVEd1
    Inherits ListView

    Event SavEd()
    Public txted As TextBox ' wil worden ingekleurd in sub new
    ''' <summary>
    ''' pressX and pressY hold the point of the last left press on an item, and selsubIn is the
    ''' column index being edited.
    ''' </summary>
    Dim pressX, pressY, selsubIn As Integer
    Dim pressedItem As ListViewItem
    ''' <summary>
    ''' Index into Items of the edited row, always taken from the first selected index.
    ''' </summary>
    Dim editedRow As Integer
    ''' <summary>
    ''' Trimmed cell text from when editing began; Enter uses it to skip unchanged saves, and
    ''' TextChanged uses it to choose the colour.
    ''' </summary>
    Dim originalText As String = ""
    Dim pressedOnItem As Boolean 'mousedown
    Public Sub New()
        Me.FullRowSelect = True
        Me.View = View.Details
        Me.GridLines = True
        ' The box is added as a child of the list, so its Location is in the list's client
        ' coordinates, the same ones GetBounds returns.
        txted = New TextBox
        txted.Font = Me.Font
        txted.BorderStyle = Windows.Forms.BorderStyle.None
        txted.AutoSize = True
        txted.Hide()
        txted.Text = ""
        Me.Controls.Add(txted)
        AddHandler Me.MouseDown, AddressOf Me_MouseDown
        AddHandler txted.KeyPress, AddressOf txted_KeyPress
        AddHandler txted.LostFocus, AddressOf txted_LostFocus
        AddHandler txted.TextChanged, AddressOf txted_TextChanged
    End Sub
    ''' <summary>
    ''' Records the press only for left clicks on an item when the list has columns and items,
    ''' because DoubleClick's EventArgs carries no position.
    ''' </summary>
    Private Sub Me_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        If Me.Columns.Count = 0 Then Exit Sub
        If Me.Items.Count = 0 Then Exit Sub
        If Me.GetItemAt(e.X, e.Y) Is Nothing Then Exit Sub
        pressedOnItem = True
        pressedItem = Me.GetItemAt(e.X, e.Y)
        pressX = e.X
        pressY = e.Y
    End Sub

    Private Sub Me_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.DoubleClick
        ' pressX is needed to pick the column, so editing starts only after a press on an item.
        If Not pressedOnItem Then Exit Sub
        If Me.SelectedItems.Count > 0 Then
            editedRow = Me.SelectedIndices(0)
            Dim r As Rectangle
            Dim subA As Integer = 0
            Dim subB As Integer = Me.Columns(0).Width
            Dim i As Integer
            Dim mx As Integer = Me.Columns.Count
            For i = 0 To mx - 1
                ' Columns are hit-tested by their running left and right edges, e.g. widths
                ' 100 and 80 with a click at x=130 give column 1 (100 <= 130 < 180). A click
                ' right of the last column leaves selsubIn at its previous value.
                If pressX >= subA And pressX < subB Then selsubIn = i : Exit For
                subA = subB
                If i < mx - 1 Then subB += Me.Columns(i + 1).Width
            Next
            ' The label bounds give the row's Y and height, which every column shares.
            r = Me.Items(editedRow).GetBounds(ItemBoundsPortion.Label)
            ' Another column's cell starts at the row's left edge plus the widths before it.
            If selsubIn > 0 Then
                r.X = Me.Items(editedRow).Bounds.X
                For i = 0 To selsubIn - 1 : r.X += Me.Columns(i).Width : Next
                r.Width = Me.Columns(selsubIn).Width
            End If

            ' The box is moved one pixel right of the cell's edge and made one pixel smaller each
            ' way, so it sits inside the cell.
            txted.Location = New Point(r.X + 1, r.Y)
            txted.Size = New System.Drawing.Size(r.Width - 1, r.Height - 1)
            txted.Font = Me.Font
            txted.TextAlign = Me.Columns(selsubIn).TextAlign
            txted.Show()

            ' originalText must be set before txted.Text, so the TextChanged handler compares
            ' against the new original and resets the colour.
            ' A row with fewer cells than columns gets empty ones up to the column edited.
            Do While pressedItem.SubItems.Count <= selsubIn
                pressedItem.SubItems.Add("")
            Loop
            originalText = pressedItem.SubItems(selsubIn).Text.Trim
            txted.Text = pressedItem.SubItems(selsubIn).Text.Trim

            ' Focus must land in the box, because losing focus hides it.
            txted.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Enter with unchanged text only closes the box. Otherwise it writes the trimmed text into the
    ''' cell at editedRow and selsubIn, resets the colour and raises SavEd. An error from the write
    ''' is swallowed, and the box still hides and SavEd still fires.
    ''' </summary>
    Private Sub txted_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Return
        If e.KeyChar = ControlChars.Cr Then
            ' The compare uses untrimmed text, so if "abc" becomes "abc " the cell is saved as
            ' "abc" and SavEd is still raised.
            If originalText.Equals(txted.Text) Then
                ' exit if match
                txted.Hide()
                Me.Focus()
                Exit Sub
            End If
            Try
                Me.Items(editedRow).SubItems(selsubIn).Text = txted.Text.Trim
            Catch ex As Exception
            End Try
            txted.Hide()
            txted.ForeColor = SystemColors.WindowText

            Me.Focus()
            RaiseEvent SavEd()
        ElseIf e.KeyChar = ChrW(27) Then ' escape
            txted.Hide()
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box discards the edit, so only Enter commits.
    ''' </summary>
    Private Sub txted_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        txted.Hide()
    End Sub

    ''' <summary>
    ''' F2 on key-up opens the first column with all text selected. Unlike a double-click it adds no
    ''' missing cells, so reading the cell is wrapped in Try.
    ''' </summary>
    Private Sub Me_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F2 Then
            If Me.SelectedItems.Count > 0 Then
                selsubIn = 0
                editedRow = Me.SelectedIndices(0)
                Dim r As Rectangle = Me.Items(editedRow).GetBounds(ItemBoundsPortion.Label)

                txted.Location = New Point(r.X + 1, r.Y)
                txted.Size = New System.Drawing.Size(r.Width - 1, r.Height - 1)
                txted.Font = Me.Font
                txted.TextAlign = Me.Columns(0).TextAlign
                txted.Show()
                Try
                    originalText = Me.Items(editedRow).SubItems(0).Text.Trim
                    txted.Text = Me.Items(editedRow).SubItems(0).Text.Trim
                Catch ex As Exception
                End Try
                txted.SelectAll()
                txted.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+C joins each selected row's cells with no separator and puts a line break after each
    ''' row, so rows A,B and C,D copy as "AB" and "CD" on separate lines.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim i As Integer
        Dim te As String = ""
        If e.Control And e.KeyCode = Keys.C Then
            Dim l As ListViewItem
            For Each l In Me.SelectedItems
                For i = 0 To l.SubItems.Count - 1
                    te += l.SubItems(i).Text
                Next
                te += ControlChars.NewLine
            Next
            Clipboard.SetDataObject(te)
        End If

    End Sub

    Public Sub txted_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The whole list is repainted on each change to the box's text.
        Me.Invalidate()
        Try
            If Not txted.Text.Equals(originalText) Then
                ' Text that differs from originalText is shown in the highlight colour to mark an
                ' unsaved change.
                txted.ForeColor = SystemColors.Highlight
            Else
                txted.ForeColor = SystemColors.WindowText
            End If
        Catch ex As Exception
            txted.ForeColor = SystemColors.WindowText
        End Try

    End Sub
End Class
