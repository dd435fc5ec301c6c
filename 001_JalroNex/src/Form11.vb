' Registration dialog with two paths. Button3 checks the entered PC name against the machine's
' computer name and the entered number against a fixed value, then stores a hex checksum under
' HKLM and disables itself. Button2 either closes the dialog and hands the value 666 back to the
' owning Form1, when b11 is set, or opens Form12 with a back-reference to this form. Callers
' assign frm11 and b11 before calling Fmsh11, which shows the dialog modally.
Imports Microsoft.Win32

Public Class Form11
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Owning Form1; Button2 writes nq11 on it only when b11 is True, so it must be assigned before
    ''' that path runs.
    ''' </summary>
    Friend frm11 As Form1
    Friend mas() As Integer = {111, 75, 65, 85, 87, 91, 80, 93, 84, 68, 78, 88, 74, 26, 89, 93, 83, _
    85, 5, 102, 103, 17, 52, 45, 35, 50, 125, 104, 105, 106, 107, 108, 14, 12, 8, 5, 3, 7, 30, 25, _
    115, 20, 54, 54, 50, 122, 21, 61, 48, 59, 101, 64, 34, 14, 12, 23, 0, 2, 71, 2, 6, 3, 5, 24, _
    64, 29, 27, 31, 18, 25, 83, 23, 26, 27, 7, 25, 23, 3, 91, 94, 43, 48, 58, _
    211, 201, 214, 204, 214, 194, 196, 198, 198, 194, 170, 217, 201, 217, 207, 198, _
    220, 177, 212, 218, 218, 212, 216, 212, 209, 216, 214, 187, 207, 216, 204, 201, _
    233, 226, 231, 240, 134, 137, 134, 234, 199, 218, 201, 196, 219, 139, 136, 230, _
    222, 197, 215, 193, 217, 208, 210, 222, 217, 203, 195, 155, 222, 220, 208, 212, _
    250, 231, 228, 242, 234, 229, 149, 176, 161, 175, 190, 241, 236, 142, 135, 155, _
    153, 132, 129, 224, 231, 249, 246, 148, 145, 141, 147, 153, 157, 147, 149, 255, _
    174, 207, 163, 205, 200, 197, 215, 214, 217, 201, 189, 170, 160, 161, 206, 188, _
    164, 163, 183, 182, 160, 217, 214, 185, 189, 174, 218, 162, 179, 175, 181, 211, _
    288, 335, 347, 291, 309, 309, 310, 307, 315, 293, 298, 350, 351, 332, 296, 317, _
    318, 305, 321, 356, 381, 371, 354, 301, 312, 347, 337, 335, 334, 328, 333, 300, _
    275, 269, 258, 359, 353, 368, 370, 372, 363, 353, 367, 267, 366, 364, 352, 356, _
    272, 357, 352, 358, 359, 353, 278, 372, 375, 372, 362, 378, 370, 356, 286, 382, _
    269, 260, 272, 266, 263, 260, 277, 363, 360, 383, 378, 363, 283, 268, 258, 259, _
    368, 258, 262, 257, 273, 272, 258, 379, 376, 279, 287, 268, 380, 260, 273, 269, _
    299, 333, 322, 301, 317, 325, 343, 343, 344, 345, 351, 327, 332, 312, 317, 302, _
    342, 322, 348, 339, 295, 258, 287, 273, 268, 323, 346, 312, 308, 316, 301, 298, _
    467, 434, 433, 431, 420, 463, 470, 458, 455, 475, 461, 458, 450, 429, 461, 455, _
    465, 450, 471, 435, 470, 468, 472, 476, 440, 433, 508, 500, 494, 496, 507, 493, _
    460, 472, 386, 503, 492, 480, 390, 484, 480, 488, 505, 494, 396, 480, 495, 481, _
    504, 496, 486, 487, 501, 507, 406, 501, 505, 503, 497, 402, 400, 413, 396, 392, _
    496, 481, 402, 386, 406, 398, 486, 390, 414, 396, 388, 414, 393, 481, 494, 385, _
    405, 390, 498, 394, 411, 391, 413, 507, 504, 407, 387, 507, 493, 493, 494, 494, _
    471, 461, 450, 438, 439, 420, 448, 449, 430, 390, 408, 459, 394, 408, 412, 411, _
    408, 404, 384, 467, 407, 391, 403, 403, 401, 397, 448, 475, 439, 399, 415, 396, _
    622, 622, 614, 610, 630, 549, 612, 629, 617, 615, 617, 611, 556, 579, 558, 573, _
    547, 548, 547, 563, 607, 583, 599, 580, 598, 598, 606, 602, 590, 561, 574, 596, _
    626, 608, 625, 621, 613, 636, 615, 519, 603, 605, 600, 517, 512, 525, 543, 538, _
    517, 542, 513, 533, 629, 598, 597, 600, 589, 599, 590, 513, 520, 525, 518, 526, _
    631, 633, 630, 627, 637, 629, 625, 626, 637, 633, 634, 635, 629, 636, 631, 634, _
    630, 543, 563, 574, 561, 623, 630, 631, 632, 515, 547, 569, 565, 563, 638, 542, _
    524, 516, 538, 518, 541, 581, 547, 512, 519, 539, 517, 541, 517, 526, 518, 585, _
    547, 516, 543, 585, 596, 597, 598, 599, 585, 585, 602, 607, 602}
    Private i, n2 As Integer
    Private s2 As String
    Private ch As Char
    ''' <summary>
    ''' Selects Button2's behaviour: True closes this dialog and reports back to frm11, False opens
    ''' Form12 instead.
    ''' </summary>
    Friend b11 As Boolean
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        System.Threading.Thread.Sleep(100)
        If b11 = True Then
            frm11.nq11 = 666
            Me.Close()
            Exit Sub
        End If
        ' Form12 receives this instance through its frm12 field before Fmssh12 is called, so it
        ' can reach back to this form.
        Dim frm12 As New Form12
        frm12.frm12 = Me
        frm12.Fmssh12()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If TextBox1.Text = "" Then
            MsgBox("Enter the Name PC")
            Exit Sub
        End If
        If TextBox2.Text = "" Then
            MsgBox("Enter the N registrations")
            Exit Sub
        End If
        s2 = System.Windows.Forms.SystemInformation.ComputerName
        ' The input is upper-cased and trimmed before comparing, but ComputerName is used as
        ' returned, so the match is exact against the system's spelling.
        If TextBox1.Text.ToUpper.Trim <> s2 Then
            MsgBox("Wrong Name PC")
            Exit Sub
        End If
        ' This is a string comparison, so input such as "0123451234" fails even though it is
        ' numerically equal.
        If TextBox2.Text.Trim <> CStr(123451234) Then
            MsgBox("Wrong N registrations")
            Exit Sub
        End If
        System.Threading.Thread.Sleep(100)
        ' Opened writable; OpenSubKey returns Nothing when the key is absent, so it is created in
        ' that case.
        Dim rKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\", True)
        If rKey Is Nothing Then
            rKey = Registry.LocalMachine.CreateSubKey("Software\ZA\1.2.1.1\")
        End If
        ' Sums the character codes of the upper-cased, trimmed name into n2, then adds the fixed
        ' number. For example, "AB" gives 65 + 66 = 131, and 131 + 123451234 = 123451365, which is
        ' stored as "75BB7E5".
        For i = 0 To TextBox1.Text.Trim.Length - 1
            ch = TextBox1.Text.ToUpper.Trim.Chars(i)
            n2 += AscW(ch)
        Next
        n2 += 123451234
        rKey.SetValue("Nmr", Hex$(n2))
        rKey.Close()
        ' Disabling the button keeps the checksum from being computed again on this instance,
        ' since n2 is a field and keeps its sum.
        Button3.Enabled = False
    End Sub

    Friend Sub Fmsh11()
        ' ShowDialog blocks the caller until the form closes, so frm11.nq11 is already set when
        ' control returns on the Button2 close path.
        Me.ShowDialog()
    End Sub


End Class
