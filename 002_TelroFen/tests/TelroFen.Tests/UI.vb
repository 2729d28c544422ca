Imports System.Threading

''' <summary>
''' Runs the program's forms on one UI thread with its own message loop, as the program runs them,
''' and answers the modal message boxes that the program shows, so that no test waits for a user.
''' </summary>
Module UI
    Private invoker As Control
    ''' <summary>The button that the next message boxes are answered with.</summary>
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>The program's default form instances. They belong to the UI thread, so use them only inside Run and Eval.</summary>
    Public Function Forms() As TelroFen.My.MyProject.MyForms
        Return TelroFen.My.MyProject.Forms
    End Function

    Public Sub Run(ByVal action As Action)
        If invoker Is Nothing Then Start()
        Dim failure As Exception = Nothing
        invoker.Invoke(Sub()
                           Try
                               action()
                           Catch ex As Exception
                               failure = ex
                           End Try
                       End Sub)
        If failure IsNot Nothing Then Throw New Exception("On the UI thread: " & failure.Message, failure)
    End Sub

    Public Function Eval(Of T)(ByVal f As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = f())
        Return result
    End Function

    ''' <summary>Waits, with the UI thread running, until the condition holds or the time is up.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until Eval(condition)
            If Now > until Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>Ends the UI thread and the program's forms on it; the next Run starts a new UI thread, whose default form instances are new.</summary>
    Public Sub Restart()
        invoker.Invoke(Sub() Application.ExitThread())
        invoker = Nothing
    End Sub

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                invoker = New Control()
                                invoker.CreateControl()
                                Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                                AddHandler timer.Tick, AddressOf AnswerBoxes
                                timer.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne()
    End Sub

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.GetType().Name.Contains("MessageBox") Then Continue For
            Dim text As String = String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text))
            Dim button As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = Answer)
            If button Is Nothing Then button = f.Controls.OfType(Of Button)().First()
            Messages.Add(f.Text & ": " & text)
            button.PerformClick()
        Next
    End Sub
End Module
