Imports Microsoft.Win32

Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The start window, shown while splsh leaves bbol False. Only Try closes it with OK, and Try
    ''' is offered only while neither "mns" nor "Nm" exists, that is, before the trial has started.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim stm() As String = New String() {}
        Dim rKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\", False)
        If rKey IsNot Nothing Then
            stm = rKey.GetValueNames()
            rKey.Close()
        End If
        If Array.IndexOf(stm, "mns") >= 0 OrElse Array.IndexOf(stm, "Nm") >= 0 Then
            Label1.Text = "The trial period of JalroNex is over." & vbCrLf & _
                "Registration takes effect at the next start of the program."
            Button1.Visible = False
            Me.AcceptButton = Button2
        End If
    End Sub

    ''' <summary>
    ''' Writes "mns", which splsh turns into the seven-day trial at the next start. Only the name's
    ''' presence matters, so the value is stored empty.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim rKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ZA\1.2.1.1\", True)
        If rKey Is Nothing Then
            rKey = Registry.LocalMachine.CreateSubKey("Software\ZA\1.2.1.1\")
        End If
        rKey.SetValue("mns", "")
        rKey.Close()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim frm11 As New Form11
        frm11.Fmsh11()
    End Sub

End Class
