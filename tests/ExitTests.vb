Public Class ExitTests
    ''' <summary>
    ''' Runs the main window as the program does, connected to EXCELLA_1, lets a user act on it once
    ''' it is shown, and returns when the program's message loop ends.
    ''' </summary>
    Private Shared Sub RunConnected(act As Action(Of Global.MDXDemo.Form1))
        NewDevices("EXCELLA_1")
        OnUiThread(Sub()
                       Dim window As Global.MDXDemo.Form1 = Global.MDXDemo.My.MyProject.Forms.Form1
                       AddHandler window.Shown, Sub()
                                                    Connect(window, "EXCELLA_1")
                                                    act(window)
                                                End Sub
                       Application.Run(window)
                       Assert.True(window.IsDisposed)
                   End Sub)
        Assert.Equal(2, Global.MDXDemo.ExcellaFunctions.MTMICRCloseDevice("EXCELLA_1"))
    End Sub

    <Fact>
    Public Sub FileExitClosesTheDeviceAndEndsTheProgram()
        RunConnected(Sub(window) window.ExitToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesTheDeviceAndEndsTheProgram()
        RunConnected(Sub(window) window.Close())
    End Sub
End Class
