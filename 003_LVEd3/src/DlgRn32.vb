Option Explicit On
Option Strict On

Partial Public Class DlgRn32

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler Load, AddressOf DlgRn32_Load
    End Sub

    ''' <summary>
    ''' OK compares each ttm2 box with the ttm1 box of the same index, and lcc is the number of such
    ''' pairs.
    ''' </summary>
    Private ttm() As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox() {}
    Friend lve As LVEd3
    Private ttm1() As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox() {}
    Private ttm2() As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox() {}
    Private lcc As Integer
    Private originalTexts() As String = New String() {}
    Private focusedField As Integer
    Public Event SavEd32()

    Public Sub ttm2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim tb As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)

        Try
            ' The field index is read from the box's Name after its first four characters. A name
            ' that doesn't parse, or an index outside originalTexts, ends in the catch and leaves
            ' the normal colour.
            i = CInt(tb.Name.Substring(4))
            If Not tb.Text.Equals(originalTexts(i)) Then
                tb.ForeColor = System.Drawing.SystemColors.Highlight
            Else
                tb.ForeColor = System.Drawing.SystemColors.WindowText
            End If
        Catch ex As Exception
            tb.ForeColor = System.Drawing.SystemColors.WindowText
        End Try
    End Sub

    ''' <summary>
    ''' Builds one pair of boxes per column of the row: ttm1(i) shows the cell read-only, ttm2(i)
    ''' takes its edit. The dialog lies over the row and starts at the opacity kept in
    ''' lve.opacityPercent.
    ''' </summary>
    Private Sub DlgRn32_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        lcc = lve.Columns.Count
        ReDim ttm1(lcc - 1), ttm2(lcc - 1), originalTexts(lcc - 1)
        For i = 0 To lcc - 1
            originalTexts(i) = lve.Items(lve.editedRow).SubItems(i).Text
            ttm1(i) = New System.Windows.Forms.TextBox()
            ttm1(i).ReadOnly = True
            ttm1(i).TabStop = False
            ttm1(i).Text = originalTexts(i)
            ttm1(i).SetBounds(0, i * 44, ClientSize.Width, 20)
            ttm2(i) = New System.Windows.Forms.TextBox()
            ttm2(i).Name = "ttm2" & i.ToString()
            ttm2(i).Text = originalTexts(i)
            ttm2(i).SetBounds(0, i * 44 + 20, ClientSize.Width, 20)
            ttm1(i).Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ttm2(i).Anchor = ttm1(i).Anchor
            AddHandler ttm2(i).TextChanged, AddressOf ttm2_TextChanged
            Controls.Add(ttm1(i))
            Controls.Add(ttm2(i))
        Next
        AddHandler SavEd32, AddressOf lve.RaiseSavEd
        ClientSize = New System.Drawing.Size(ClientSize.Width, lcc * 44 + 30)
        TrackBar1.Value = lve.opacityPercent
        Opacity = lve.opacityPercent / 100.0R
        Location = lve.PointToScreen(New System.Drawing.Point(0, lve.Items(lve.editedRow).Bounds.Top))
        focusedField = Math.Max(0, Math.Min(lve.selsubIn, lcc - 1))
        If lcc > 0 Then ActiveControl = ttm2(focusedField)
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i, k As Integer
        k = 0
        ' k ends equal to lcc only when every pair matches. With lcc = 3 and one changed field, k
        ' = 1, so the row is written; with lcc = 0 nothing is written.
        For i = 0 To lcc - 1
            If (ttm2(i).Text.Equals(ttm1(i).Text)) Then
                k = k + 1
            Else
                k = k - 1
            End If
        Next

        If k <> lcc Then
            Try
                For i = 0 To lcc - 1
                    ' All lcc fields are written back trimmed to row editedRow of the list. An
                    ' exception stops the loop, leaving earlier cells already updated.
                    lve.Items(lve.editedRow).SubItems(i).Text = ttm2(i).Text.Trim()
                Next
            Catch ex As Exception
            End Try
            Me.Close()
            RaiseEvent SavEd32()
        Else
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' The track bar runs from 50 to 100, giving opacity 0.5 to 1.0. The value is also kept on
        ' the list in opacityPercent.
        Opacity = TrackBar1.Value / 100.0R
        lve.opacityPercent = TrackBar1.Value
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If (lcc > 0) Then
            ' Moves to the previous field, wrapping from the first to the last. focusedField
            ' tracks the focused field.
            If (focusedField <> 0) Then
                focusedField = focusedField - 1
                ttm2(focusedField).Focus()
            Else
                ttm2(lcc - 1).Focus()
                focusedField = lcc - 1
            End If

        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If (lcc > 0) Then
            ' Moves to the next field, wrapping from the last back to the first.
            If (focusedField <> lcc - 1) Then
                focusedField = focusedField + 1
                ttm2(focusedField).Focus()
            Else
                ttm2(0).Focus()
                focusedField = 0
            End If
        End If
    End Sub

    Private Sub DlgRn32_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Below a width of 176 the four buttons each take a quarter of the width side by side,
        ' centred. At a width of 160 they are 40 wide at 0, 40, 80 and 120.
        If Me.Width < 176 Then
            Button1.Width = Me.Width \ 4
            Button1.Left = Me.Width \ 2 - Button1.Width * 2

            Button2.Width = Me.Width \ 4
            Button2.Left = Me.Width \ 2 - Button2.Width

            Button3.Width = Me.Width \ 4
            Button3.Left = Me.Width \ 2

            Button4.Width = Me.Width \ 4
            Button4.Left = Me.Width \ 2 + Button3.Width

        Else

            ' Otherwise the buttons stay 40 wide with a 4-pixel gap either side of the centre. A
            ' width of 328 places them at 80, 120, 168 and 208.
            Button1.Width = 40
            Button1.Left = Me.Width \ 2 - Button1.Width * 2 - 4

            Button2.Width = 40
            Button2.Left = Me.Width \ 2 - Button2.Width - 4

            Button3.Width = 40
            Button3.Left = Me.Width \ 2 + 4

            Button4.Width = 40
            Button4.Left = Me.Width \ 2 + Button3.Width + 4
        End If
    End Sub

    Sub HandleScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    Sub DisplayScrollBars()

    End Sub

    Sub SetScrollBarValues()

    End Sub
End Class
