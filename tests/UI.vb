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
    ''' Runs reply on the first shown form of type T (and of the type name given, if one is, and
    ''' for which ready holds, if it is given).
    ''' The timer is returned so that a caller whose dialog may not come can stop it.
    ''' </summary>
    Friend Function Answer(Of T As Form)(ByVal reply As Action(Of T), Optional ByVal typeName As String = Nothing, Optional ByVal ready As Func(Of T, Boolean) = Nothing) As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName) AndAlso (ready Is Nothing OrElse ready(DirectCast(f, T))) Then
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

    ''' <summary>A click on a toolbar button: a toggle button changes its state first, as the toolbar does.</summary>
    Friend Sub Click(ByVal tb As ToolBar, ByVal b As ToolBarButton)
        If b.Style = ToolBarButtonStyle.ToggleButton Then b.Pushed = Not b.Pushed
        Raise(tb, "ButtonClick", New ToolBarButtonClickEventArgs(b))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A right-click over c opens the context menu: Mono's Show keeps its own loop, which stops the
    ''' test, so the source control is set as Show sets it and Popup is raised.
    ''' </summary>
    Friend Sub Popup(ByVal cm As ContextMenu, ByVal c As Control)
        GetType(ContextMenu).GetField("src_control", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(cm, c)
        Raise(cm, "Popup", EventArgs.Empty)
    End Sub

    ''' <summary>Types into an editor as the keyboard does: WM_CHAR through its window procedure.</summary>
    Friend Sub TypeIn(ByVal rtb As RichTextBox, ByVal text As String)
        Dim wp As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each c As Char In text
            wp.Invoke(rtb, New Object() {Message.Create(rtb.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>A field of an object of Mono's own classes, whose dialogs keep their boxes and texts private.</summary>
    Friend Function MonoField(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Return Nothing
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
