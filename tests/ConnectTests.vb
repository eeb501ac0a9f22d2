''' <summary>
''' Checks what Form1 shows after CONNECT for each of the three kinds of device the tests lay out.
''' EXCELLA offers three read modes with All selected. STX offers Check, MSR and ID with Check
''' selected and hides the list. MDX hides PROCCESS CHECK and starts MDXTimer polling. A name with
''' no device gives an error and leaves the window unconnected.
''' </summary>
Public Class ConnectTests
    <Fact>
    Public Sub ConnectingAnExcDeviceOffersItsThreeReadModes()
        NewDevices("EXCELLA_1")
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       Assert.Equal("Connected", window.Label1.Text)
                       Assert.True(window.Button3.Enabled And window.btnReset.Enabled)
                       Assert.True(window.rbSingleChk.Visible And window.rbAllChk.Visible And window.rbManualChk.Visible)
                       Assert.True(window.rbAllChk.Checked)
                       Assert.False(window.rbCheck.Visible Or window.rbMSR.Visible Or window.rbID.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ConnectingAnStxDeviceOffersCheckMsrAndIdAndHidesTheList()
        NewDevices("STX_1")
        WithWindow(Sub(window)
                       Connect(window, "STX_1")
                       Assert.Equal("Connected", window.Label1.Text)
                       Assert.True(window.rbCheck.Visible And window.rbMSR.Visible And window.rbID.Visible)
                       Assert.True(window.rbCheck.Checked)
                       Assert.False(window.ListBox1.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ConnectingAnMdxDeviceHidesProcessAndStartsPolling()
        NewDevices("MDX_1")
        WithWindow(Sub(window)
                       Connect(window, "MDX_1")
                       Assert.Equal("Connected", window.Label1.Text)
                       Assert.False(window.Button3.Visible)
                       Assert.True(window.MDXTimer.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ADeviceThatCannotBeOpenedGivesTheErrorAndChangesNothing()
        NewDevices("EXCELLA_1")
        WithWindow(Sub(window)
                       ' The answer is armed before the click because the message box is modal,
                       ' and PerformClick does not return until the box is answered.
                       Dim answer As DialogAnswer = AnswerMessage(DialogResult.OK)
                       ' No folder exists for EXCELLA_9, so the open fails.
                       Connect(window, "EXCELLA_9")
                       Assert.Equal("Error Connecting: 1", answer.Message)
                       Assert.Equal("", window.Label1.Text)
                       Assert.False(window.Button3.Enabled Or window.btnReset.Enabled Or window.rbAllChk.Visible)
                   End Sub)
    End Sub
End Class
