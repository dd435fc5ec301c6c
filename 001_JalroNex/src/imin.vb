''' <summary>
''' One record of the three lists: its name (at level 3 the column texts joined by ChrW(127)), the
''' codes of its level-1 record, its level-2 record and its document, and its created and changed
''' dates. A record is never changed: a new one replaces it.
''' </summary>
Public Class imin
    Friend ReadOnly name22 As String
    Friend ReadOnly znach22 As Integer
    Friend ReadOnly znach44 As Integer
    Friend ReadOnly znach55 As Integer
    Friend ReadOnly dat1 As String
    Friend ReadOnly dat2 As String

    Friend Sub New(ByVal name22 As String, ByVal znach22 As Integer, ByVal znach44 As Integer, ByVal znach55 As Integer, ByVal dat1 As String, ByVal dat2 As String)
        Me.name22 = name22
        Me.znach22 = znach22
        Me.znach44 = znach44
        Me.znach55 = znach55
        Me.dat1 = dat1
        Me.dat2 = dat2
    End Sub
End Class
