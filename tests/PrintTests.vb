Imports System.Drawing.Printing
Imports System.Reflection
Imports JalroNex

''' <summary>
''' Printing editor 1 through PrDoc1's handlers, as PrintDocument raises them, on a page drawn into
''' a bitmap: no printer is installed, so Print and the preview only report that.
''' </summary>
Public Class PrintTests
    Inherits TestBase

    ''' <summary>
    ''' Prints a job of Letter pages with inch margins: the character each page starts at, then the
    ''' one printing stopped at.
    ''' </summary>
    Private Shared Function Pages(ByVal f As Form1) As List(Of Integer)
        Dim at As FieldInfo = GetType(Form1).GetField("m_nFirstCharOnPage", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim starts As New List(Of Integer)
        Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
            Raise(f.PrDoc1, "BeginPrint", New PrintEventArgs())
            Dim e As PrintPageEventArgs
            Do
                starts.Add(CInt(at.GetValue(f)))
                e = New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New PageSettings())
                Raise(f.PrDoc1, "PrintPage", e)
            Loop While e.HasMorePages AndAlso starts.Count < 100
            starts.Add(CInt(at.GetValue(f)))
            Raise(f.PrDoc1, "EndPrint", New PrintEventArgs())
        End Using
        Return starts
    End Function

    Private Shared Function Text() As String
        Return String.Join(vbLf, Enumerable.Range(1, 200).Select(Function(i) "Line " & i & " of a text long enough for several pages"))
    End Function

    <Fact>
    Public Sub PagesAdvanceAndEndWhereTheTextEnds()
        Dim f = Main1()
        f.RTB1.Text = Text()
        Dim p = Pages(f)
        Assert.True(p.Count > 3)
        Assert.Equal(0, p(0))
        For i As Integer = 1 To p.Count - 1
            Assert.True(p(i) > p(i - 1))
        Next
        Assert.Equal(f.RTB1.TextLength, p.Last())
        ' A second job starts from the top again.
        Assert.Equal(p, Pages(f))
        Quit(f)
    End Sub

    <Fact>
    Public Sub ASelectionPrintsOnlyTheSelection()
        Dim f = Main1()
        f.RTB1.Text = Text()
        f.RTB1.Select(2000, 4000)
        Dim p = Pages(f)
        Assert.True(p.Count > 2)
        Assert.Equal(2000, p(0))
        Assert.Equal(f.RTB1.SelectionStart + f.RTB1.SelectionLength, p.Last())
        Assert.True(p.Last() < f.RTB1.TextLength)
        Quit(f)
    End Sub

    <Fact>
    Public Sub PrintAndPreviewEachUseTheirOwnController()
        Dim f = Main1()
        f.RTB1.Text = "x"
        Dim used As PrintController = Nothing
        AddHandler f.PrDoc1.BeginPrint, Sub() used = f.PrDoc1.PrintController
        ' What Mono's preview leaves in place.
        f.PrDoc1.PrintController = New PreviewPrintController()
        Box("OK")
        Click(f.TBr1, f.TBB5)
        Assert.IsType(Of PrintControllerWithStatusDialog)(used)
        Assert.IsType(Of StandardPrintController)(MonoField(used, "underlyingController"))
        ' The preview then prints through its own controller, not the one Print left.
        used = Nothing
        Box("OK")
        waiting.Add(Answer(Of Form)(Sub(d) d.Close(), "PrintPreviewDialog", Function(d) used IsNot Nothing AndAlso Not Application.OpenForms.OfType(Of Form).Any(Function(m) m.GetType().Name = "MessageBoxForm")))
        f.MIt17.PerformClick()
        Assert.IsType(Of PreviewPrintController)(MonoField(used, "underlyingController"))
        Quit(f)
    End Sub
End Class
