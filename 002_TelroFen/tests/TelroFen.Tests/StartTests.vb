''' <summary>
''' Starts the program once, as its users start it: mdiMain loads and runs InitForms on the
''' stand-in network (stubs/TMEX/network.txt).
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Sub New()
        UI.Run(Sub() UI.Forms.mdiMain.Show())
    End Sub

    ''' <summary>Ends the program through File → Exit and starts it again on a new UI thread.</summary>
    Public Shared Sub Restart()
        UI.Run(Sub() UI.Forms.mdiMain.mnuFileExit.PerformClick())
        UI.Restart()
        UI.Run(Sub() UI.Forms.mdiMain.Show())
    End Sub

    ''' <summary>
    ''' Ends the program as its user does and disposes what is left open, then lets the finalizers run
    ''' while the display is there: Mono's WinForms throws from finalizers run at exit.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   UI.Forms.mdiMain.mnuFileExit.PerformClick()
                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                       f.Dispose()
                   Next
               End Sub)
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

<Collection("Program")>
Public Class StartTests
    <Fact>
    Public Sub StartScansTheNetworkAndEndsInDemoMode()
        Assert.False(MinMode.KeyFound)
        Assert.Equal("Demo... Приобретите полную версию", UI.Eval(Function() Forms.mdiMain.Text))
        Assert.Contains(UI.Messages, Function(m) m.StartsWith("Осторожно!... Демо версия"))
        Dim root As TreeNode = UI.Eval(Function() Forms.frmTopTree.trvTop.Nodes(0))
        Assert.Equal(4, root.Nodes.Count)
    End Sub
End Class
