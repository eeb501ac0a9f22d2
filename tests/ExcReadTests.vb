''' <summary>
''' Reads checks from EXCELLA_1 in each of its three modes, then checks the count, the MICR labels
''' and the image files saved in EXCImage. All takes every check in AutoFeeder, One takes only the
''' first, and Manual waits on ManualFeeder while the window keeps handling messages. Files are
''' named by check count, document name and side. An empty feeder ends in a No Checks Present
''' message.
''' </summary>
Public Class ExcReadTests
    <Fact>
    Public Sub AllChecksReadsEveryCheckInTheFeederAndSavesItsImages()
        ExcWithTwoChecks()
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.Button3.PerformClick()
                       Assert.Equal("2", window.txtCheckCount.Text)
                       ' The labels show the last check read. Check2's line U004417U T011000015T
                       ' 5551D23U gives transit 011000015, account 5551-23 with the D shown as a
                       ' dash, and serial 004417.
                       Assert.Equal({"MICRRAW: U004417U T011000015T 5551D23U", "MICRTransit: 011000015", "MICRAcct: 5551-23", "MICRSerNum: 004417"}, Read(window))
                       ' Each check saves a front and a back image prefixed by its count, 1 or 2.
                       ' Sorting by name puts BACK2 before FRONT1.
                       Assert.Equal({"1_check1_BACK2.JPG", "1_check1_FRONT1.JPG", "2_check2_BACK2.JPG", "2_check2_FRONT1.JPG"}, SavedImages("EXCImage"))
                       Assert.NotNull(window.PictureBox1.Image)
                       Assert.NotNull(window.PictureBox2.Image)
                   End Sub)
    End Sub

    <Fact>
    Public Sub OneCheckReadsTheFirstCheckAndLeavesTheRest()
        ExcWithTwoChecks()
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.rbSingleChk.Checked = True
                       window.Button3.PerformClick()
                       Assert.Equal("1", window.txtCheckCount.Text)
                       ' Only check1 is taken, so the labels show its line, T021000021T 123456789U
                       ' 1001.
                       Assert.Equal({"MICRRAW: T021000021T 123456789U 1001", "MICRTransit: 021000021", "MICRAcct: 123456789", "MICRSerNum: 1001"}, Read(window))
                       Assert.Equal({"1_check1_BACK2.JPG", "1_check1_FRONT1.JPG"}, SavedImages("EXCImage"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ManualWaitsWithTheWindowRunningUntilACheckIsFed()
        Dim devices As String = NewDevices("EXCELLA_1")
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.rbManualChk.Checked = True
                       ' This timer only fires while the waiting window still handles its messages.
                       Dim feed As New Timer With {.Interval = 300}
                       AddHandler feed.Tick, Sub()
                                                 feed.Stop()
                                                 ' The document arrives only after the click, so the
                                                 ' read succeeds only if the wait lasts until a
                                                 ' document appears.
                                                 PutDocument(devices, "EXCELLA_1/ManualFeeder", "hand1", "T021000021T 42U 7", "FRONT", "BACK")
                                             End Sub
                       feed.Start()
                       window.Button3.PerformClick()
                       Assert.Equal("1", window.txtCheckCount.Text)
                       ' The line T021000021T 42U 7 gives account 42.
                       Assert.Equal("MICRAcct: 42", window.Label6.Text)
                       Assert.Equal({"1_hand1_BACK2.JPG", "1_hand1_FRONT1.JPG"}, SavedImages("EXCImage"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheManualWait()
        Dim devices As String = NewDevices("EXCELLA_1")
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.rbManualChk.Checked = True
                       CloseWhileWaiting(window, devices, "EXCELLA_1/ManualFeeder")
                       ' An empty EXCImage shows the wait ended when the window closed, not
                       ' through the document that CloseWhileWaiting drops 5 s later.
                       Assert.Empty(SavedImages("EXCImage"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptyAutoFeederGivesNoChecksPresentAndReadsNothing()
        NewDevices("EXCELLA_1")
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.rbSingleChk.Checked = True
                       Dim answer As DialogAnswer = AnswerMessage(DialogResult.OK)
                       window.Button3.PerformClick()
                       Assert.Equal("No Checks Present", answer.Message)
                       ' Nothing was read, so the count stays 0.
                       Assert.Equal("0", window.txtCheckCount.Text)
                       Assert.Empty(SavedImages("EXCImage"))
                   End Sub)
    End Sub
End Class
