' Finds every substring of each line of sm that matches the Like pattern sa, with Option Compare
' Text making the match case-insensitive, and puts the matches on the clipboard, one per line.
Option Compare Text

Module Module2
    Friend Sub F6p6(ByVal sa As String, ByVal sm As String)
        Dim srch1, srch2, srch3 As String, blst As Boolean, i, i1, i2, i3 As Integer, s_s() As String
        Dim vd2() As Char = {ControlChars.Lf, ControlChars.Cr}, vd3() As Char = {ControlChars.Cr}
        ' Lines are split on LF and CR separately, so a CRLF pair leaves an empty entry between
        ' its halves; empty entries are skipped below.
        s_s = sm.Split(vd2) : For i = 0 To s_s.GetUpperBound(0) : srch2 = s_s(i) : srch3 = srch2.Trim(vd3) : s_s(i) = srch3 : Next i
        srch2 = sa : srch3 = ""
        For i = 0 To s_s.GetUpperBound(0)
            srch1 = s_s(i) : i1 = srch1.Length : i2 = 0 : i3 = 0
            If i1 > 0 Then
                For i2 = 0 To i1 - 1
                    ' Tries each start i2 and length i3+1, so "abc" with pattern "b*" yields "b"
                    ' and "bc"; duplicates are kept.
                    For i3 = 0 To i1 - i2 - 1
                        srch2 = srch1.Substring(i2, i3 + 1)
                        Try
                            blst = (srch2 Like sa)
                        Catch ex As Exception
                            ' An invalid pattern ends the search here and leaves the clipboard
                            ' untouched.
                            MessageBox.Show(ex.Message)
                            Exit Sub
                        End Try
                        If blst Then srch3 = srch3 & srch2 & vbCrLf
                    Next i3
                Next i2
            End If
        Next i
        If srch3 <> "" Then Clipboard.SetDataObject(srch3)
    End Sub
End Module
