Partial Class Form9
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.Text = "Text font:"
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(88, 12)
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(216, 20)
        Me.TextBox1.Text = ""
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(312, 11)
        Me.Button3.Size = New System.Drawing.Size(32, 22)
        Me.Button3.Text = "..."
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.Text = "List font:"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 3
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(88, 40)
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(216, 20)
        Me.TextBox2.Text = ""
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 4
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(312, 39)
        Me.Button4.Size = New System.Drawing.Size(32, 22)
        Me.Button4.Text = "..."
        Me.Button4.Name = "Button4"
        Me.Button4.TabIndex = 5
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(12, 72)
        Me.CheckBox1.Size = New System.Drawing.Size(240, 20)
        Me.CheckBox1.Text = "Fixed text width, no word wrap (pixels):"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 6
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(264, 72)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.NumericUpDown1.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.TabIndex = 7
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(12, 96)
        Me.CheckBox2.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox2.Text = "Selection margin"
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 8
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(12, 120)
        Me.CheckBox3.Size = New System.Drawing.Size(240, 20)
        Me.CheckBox3.Text = "Own bullet indent (pixels):"
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.TabIndex = 9
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(264, 120)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown2.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.TabIndex = 10
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(12, 144)
        Me.CheckBox4.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox4.Text = "Hide the selection when the text loses focus"
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabIndex = 11
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(12, 168)
        Me.CheckBox5.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox5.Text = "Automatic word selection"
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.TabIndex = 12
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(12, 192)
        Me.CheckBox6.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox6.Text = "Detect URLs"
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.TabIndex = 13
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(12, 216)
        Me.CheckBox7.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox7.Text = "List 3: edit all columns of a row in one window"
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.TabIndex = 14
        '
        'CheckBox8
        '
        Me.CheckBox8.Location = New System.Drawing.Point(12, 240)
        Me.CheckBox8.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox8.Text = "List 1: show long names in a tooltip"
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.TabIndex = 15
        '
        'CheckBox9
        '
        Me.CheckBox9.Location = New System.Drawing.Point(12, 264)
        Me.CheckBox9.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox9.Text = "List 2: show long names in a tooltip"
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.TabIndex = 16
        '
        'CheckBox10
        '
        Me.CheckBox10.Location = New System.Drawing.Point(12, 288)
        Me.CheckBox10.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox10.Text = "List 3: show long names in a tooltip"
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.TabIndex = 17
        '
        'CheckBox11
        '
        Me.CheckBox11.Location = New System.Drawing.Point(12, 312)
        Me.CheckBox11.Size = New System.Drawing.Size(332, 20)
        Me.CheckBox11.Text = "Ask whether to save a changed document"
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.TabIndex = 18
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(168, 344)
        Me.Button1.Size = New System.Drawing.Size(80, 23)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 19
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(264, 344)
        Me.Button2.Size = New System.Drawing.Size(80, 23)
        Me.Button2.Text = "Cancel"
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 20
        '
        'FontDialog1
        '
        '
        'Form9
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(356, 378)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox11)
        Me.Controls.Add(Me.CheckBox10)
        Me.Controls.Add(Me.CheckBox9)
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form9"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parameters"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
