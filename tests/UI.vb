Imports System.Reflection

''' <summary>
''' Drives controls as Windows Forms does: raises an event through the control's own protected
''' On... method, and answers a modal dialog from a timer started before the call that opens it.
''' </summary>
Friend Module UI
    Friend Sub Raise(ByVal target As Object, ByVal eventName As String, ByVal e As EventArgs)
        Dim t As Type = target.GetType()
        Dim m As MethodInfo = Nothing
        While m Is Nothing
            m = t.GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Type() {e.GetType()}, Nothing)
            t = t.BaseType
        End While
        m.Invoke(target, New Object() {e})
    End Sub

    Friend Sub Key(ByVal target As Object, ByVal c As Char)
        Raise(target, "KeyPress", New KeyPressEventArgs(c))
    End Sub

    ''' <summary>
    ''' Runs reply on the first shown form of type T (and of the type name given, if one is).
    ''' The timer is returned so that a caller whose dialog may not come can stop it.
    ''' </summary>
    Friend Function Answer(Of T As Form)(ByVal reply As Action(Of T), Optional ByVal typeName As String = Nothing) As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName) Then
                                        tm.Stop()
                                        tm.Dispose()
                                        reply(DirectCast(f, T))
                                        Exit Sub
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>A shown form holding the control, so that items have bounds and handles.</summary>
    Friend Function Host(ByVal c As Control) As Form
        Dim f As New Form With {.Width = 500, .Height = 300}
        c.Dock = DockStyle.Fill
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Module
