''' <summary>
''' Starts the program once, as its users start it: mdiMain loads and runs InitForms on the
''' stand-in network (stubs/TMEX/network.txt).
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Sub New()
        UI.Run(Sub() UI.Forms.mdiMain.Show())
    End Sub

    ' Disposes the windows while the UI thread still runs, so that no finalizer of theirs runs
    ' after the display is gone.
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                       f.Dispose()
                   Next
               End Sub)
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
