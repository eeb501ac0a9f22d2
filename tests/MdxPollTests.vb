''' <summary>
''' MDX devices are read by MDXTimer polling rather than by a click. Each test therefore drops a
''' document into a feeder after connecting, then keeps messages flowing with PumpUntil until the
''' count or a track box changes. A check fills the Check Data labels and MDXImage. A card file's
''' lines fill the track boxes and switch to tab 1. The image settings decide how many files are
''' saved and in which type.
''' </summary>
Public Class MdxPollTests
    <Fact>
    Public Sub ThePollReadsACheckAndACardDroppedIntoTheFeeders()
        Dim devices As String = NewDevices("MDX_1")
        WithWindow(Sub(window)
                       Connect(window, "MDX_1")
                       PutDocument(devices, "MDX_1/AutoFeeder", "check1", "T021000021T 31U 9", "FRONT", "BACK")
                       ' PumpUntil gives up after 1000 ms and returns False, so a poll that never
                       ' reads fails the test instead of hanging it.
                       Assert.True(PumpUntil(Function() window.txtCheckCount.Text = "1", 1000))
                       Assert.Equal({"MICRRAW: T021000021T 31U 9", "MICRTransit: 021000021", "MICRAcct: 31", "MICRSerNum: 9"}, Read(window))
                       Assert.Equal({"1_check1_BACK2.JPG", "1_check1_FRONT1.JPG"}, SavedImages("MDXImage"))
                       Assert.NotNull(window.PictureBox1.Image)
                       ' The card file holds two lines, which go to Track 1 and Track 2.
                       PutDocument(devices, "MDX_1/MSR", "card1", "%B41^A/B^29?" & vbLf & ";41=29?")
                       Assert.True(PumpUntil(Function() window.txtTrack2.Text = ";41=29?", 1000))
                       Assert.Equal("%B41^A/B^29?", window.txtTrack1.Text)
                       Assert.Equal(1, window.TabControl1.SelectedIndex)
                   End Sub)
    End Sub

    <Fact>
    Public Sub FourImagesAreSavedInTheTypesOfTheirSettings()
        Dim devices As String = NewDevices("MDX_1")
        Dim settings As Global.MDXDemo.My.MySettings = Global.MDXDemo.My.MySettings.Default
        ' With these two settings one check saves four files, among them FRONT3 as a TIF.
        settings("iNumImages") = 3
        settings("iFrontImageType2") = 4
        Try
            WithWindow(Sub(window)
                           Connect(window, "MDX_1")
                           PutDocument(devices, "MDX_1/AutoFeeder", "check1", "T021000021T 31U 9", "FRONT", "BACK")
                           Assert.True(PumpUntil(Function() window.txtCheckCount.Text = "1", 1000))
                           Assert.Equal({"1_check1_BACK2.JPG", "1_check1_BACK4.JPG", "1_check1_FRONT1.JPG", "1_check1_FRONT3.TIF"}, SavedImages("MDXImage"))
                       End Sub)
        Finally
            ' Reload brings back the stored settings, so later tests do not see the values set
            ' here.
            settings.Reload()
        End Try
    End Sub
End Class
