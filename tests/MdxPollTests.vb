Public Class MdxPollTests
    <Fact>
    Public Sub ThePollReadsACheckAndACardDroppedIntoTheFeeders()
        Dim devices As String = NewDevices("MDX_1")
        WithWindow(Sub(window)
                       Connect(window, "MDX_1")
                       PutDocument(devices, "MDX_1/AutoFeeder", "check1", "T021000021T 31U 9", "FRONT", "BACK")
                       Assert.True(PumpUntil(Function() window.txtCheckCount.Text = "1", 1000))
                       Assert.Equal({"MICRRAW: T021000021T 31U 9", "MICRTransit: 021000021", "MICRAcct: 31", "MICRSerNum: 9"}, Read(window))
                       Assert.Equal({"1_check1_BACK2.JPG", "1_check1_FRONT1.JPG"}, SavedImages("MDXImage"))
                       Assert.EndsWith("1_check1_FRONT1.JPG", window.PictureBox1.ImageLocation)
                       PutDocument(devices, "MDX_1/MSR", "card1", "%B41^A/B^29?" & vbLf & ";41=29?")
                       Assert.True(PumpUntil(Function() window.txtTrack2.Text = ";41=29?", 1000))
                       Assert.Equal("%B41^A/B^29?", window.txtTrack1.Text)
                       Assert.Equal(1, window.TabControl1.SelectedIndex)
                   End Sub)
    End Sub
End Class
