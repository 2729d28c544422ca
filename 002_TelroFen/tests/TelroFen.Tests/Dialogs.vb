''' <summary>
''' Answers the program's file, folder and colour dialogs, and works the mouse and keys, as a user does.
''' </summary>
Module Dialogs
    ''' <summary>
    ''' Presses OK in the next dialog that the program opens, after choose has made the choice in it.
    ''' Call it on the UI thread (in UI.Run) before the click that opens the dialog.
    ''' </summary>
    Public Sub AcceptNext(Optional ByVal choose As Action = Nothing)
        OnShow(Of Form)(Sub(f)
                            If choose IsNot Nothing Then choose()
                            f.Controls.OfType(Of Button)().First(Function(b) b Is f.AcceptButton Or b.Text = "OK").PerformClick()
                        End Sub, "DialogForm")
    End Sub

    ''' <summary>On the UI thread: runs act once a form of type T (and of this type name, if given) shows, as a user answers a modal dialog.</summary>
    Public Sub OnShow(Of T As Form)(ByVal act As Action(Of T), Optional ByVal typeName As String = Nothing)
        Dim tm As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible And (typeName Is Nothing OrElse x.GetType().Name = typeName))
                                If f Is Nothing Then Return
                                tm.Dispose()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Raises the control's event through its On... method, as the user's mouse does.</summary>
    Public Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        c.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Public Sub DoubleClick(ByVal c As Control)
        Raise(c, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
    End Sub

    ''' <summary>Runs xdotool with these words (mouse and keys on the tests' screen) and waits for it.</summary>
    Public Sub Mouse(ByVal ParamArray args() As Object)
        Using p = Process.Start(New ProcessStartInfo("xdotool", String.Join(" ", args)) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub
End Module
