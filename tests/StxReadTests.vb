''' <summary>
''' Runs STX_1 in its three modes. Check reads the check in ManualFeeder into the labels and
''' STXImage. MSR takes one card file per click and fills the five track and MP boxes on tab 1. ID
''' waits on IDFeeder, then saves and shows the card's image. Closing the window ends the ID wait,
''' and a read with nothing to take shows the device's message with its error code.
''' </summary>
Public Class StxReadTests
    <Fact>
    Public Sub CheckReadsTheCheckInTheManualFeeder()
        Dim devices As String = NewDevices("STX_1")
        PutDocument(devices, "STX_1/ManualFeeder", "check1", "T011000015T 777U 55", "FRONT", "BACK")
        WithWindow(Sub(window)
                       Connect(window, "STX_1")
                       window.Button3.PerformClick()
                       Assert.Equal("1", window.txtCheckCount.Text)
                       Assert.Equal({"MICRRAW: T011000015T 777U 55", "MICRTransit: 011000015", "MICRAcct: 777", "MICRSerNum: 55"}, Read(window))
                       Assert.Equal({"1_check1_BACK2.JPG", "1_check1_FRONT1.JPG"}, SavedImages("STXImage"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub MsrShowsTheCardOnTheMsrTabAndAMissingLineLeavesItsBoxEmpty()
        Dim devices As String = NewDevices("STX_1")
        ' Card1's five lines fill the five boxes in order. Card2 has only two lines, so its read
        ' shows whether the last three boxes are cleared.
        PutDocument(devices, "STX_1/MSR", "card1", "%B41^A/B^29?" & vbLf & ";41=29?" & vbLf & ";01=7?" & vbLf & "MP01" & vbLf & "OK")
        PutDocument(devices, "STX_1/MSR", "card2", "%B55^C/D^30?" & vbLf & ";55=30?")
        WithWindow(Sub(window)
                       Connect(window, "STX_1")
                       window.rbMSR.Checked = True
                       window.Button3.PerformClick()
                       Assert.Equal(1, window.TabControl1.SelectedIndex)
                       Assert.Equal({"%B41^A/B^29?", ";41=29?", ";01=7?", "MP01", "OK"}, Tracks(window))
                       ' The second click takes the next card, card2.
                       window.Button3.PerformClick()
                       ' Boxes with no line are emptied, not left holding card1's values.
                       Assert.Equal({"%B55^C/D^30?", ";55=30?", "", "", ""}, Tracks(window))
                   End Sub)
    End Sub

    Private Shared Function Tracks(window As Global.MDXDemo.Form1) As String()
        Return {window.txtTrack1.Text, window.txtTrack2.Text, window.txtTrack3.Text, window.txtMPData.Text, window.txtMPStatus.Text}
    End Function

    <Fact>
    Public Sub IdWaitsForACardThenSavesAndShowsItsImage()
        Dim devices As String = NewDevices("STX_1")
        WithWindow(Sub(window)
                       Connect(window, "STX_1")
                       window.rbID.Checked = True
                       ' The card comes 300 ms into the wait.
                       Using feed As New Threading.Timer(Sub(state) PutDocument(devices, "STX_1/IDFeeder", "id1", "", "BACK"), Nothing, 300, Threading.Timeout.Infinite)
                           ' PerformClick does not return until the card arrives from the thread
                           ' timer. The Using block then disposes the timer.
                           window.Button3.PerformClick()
                       End Using
                       Assert.Equal("ID SCAN", window.Label4.Text)
                       Assert.True(window.Panel1.Visible)
                       ' The ID image carries the prefix 0 and a single BACK1 file, where check
                       ' images carry 1.
                       Assert.Equal({"0_id1_BACK1.JPG"}, SavedImages("STXImage"))
                       ' PictureBox4 shows the saved file through its path.
                       Assert.EndsWith("0_id1_BACK1.JPG", window.PictureBox4.ImageLocation)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheIdWait()
        Dim devices As String = NewDevices("STX_1")
        WithWindow(Sub(window)
                       Connect(window, "STX_1")
                       window.rbID.Checked = True
                       CloseWhileWaiting(window, devices, "STX_1/IDFeeder")
                       ' No saved image shows the ID wait ended when the window closed, before the
                       ' late document came.
                       Assert.Empty(SavedImages("STXImage"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ADeviceErrorShowsItsMessageAndCodeAndCountsNothing()
        NewDevices("STX_1")
        WithWindow(Sub(window)
                       Connect(window, "STX_1")
                       Dim answer As DialogAnswer = AnswerMessage(DialogResult.OK)
                       window.Button3.PerformClick()
                       ' The feeder is empty. The box shows the device's message, a line break,
                       ' then Error Code: 9.
                       Assert.Equal("No document in the feeder" & vbCrLf & "Error Code: 9", answer.Message)
                       Assert.Equal("0", window.txtCheckCount.Text)
                   End Sub)
    End Sub
End Class
