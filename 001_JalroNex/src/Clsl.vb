''' <summary>
''' The text of one document: kl55 is the znach55 of its level-3 record, tt55 its RTF or plain text.
''' </summary>
Public Class Clsl
    Friend ReadOnly kl55 As Integer
    Friend ReadOnly tt55 As String

    Friend Sub New(ByVal kl55 As Integer, ByVal tt55 As String)
        Me.kl55 = kl55
        Me.tt55 = tt55
    End Sub
End Class
