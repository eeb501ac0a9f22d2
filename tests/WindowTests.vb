''' <summary>
''' Covers Form1's actions other than reading: Reset and Reset Count, the Process Configuration
''' format code, About, the SEND box, Down in the image list and resizing. A DialogAnswer answers
''' each dialog, and it is armed before the click that opens it, since the modal dialog holds that
''' click until answered. The options sent with a read come from the private mtOptions field, read
''' by reflection.
''' </summary>
Public Class WindowTests
    <Fact>
    Public Sub ResetWithOkZeroesTheCountAndDeletesTheFamilysImages()
        ExcWithTwoChecks()
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.rbSingleChk.Checked = True
                       window.Button3.PerformClick()
                       ' Reset asks before deleting. OK zeroes the count and deletes the EXCImage
                       ' files.
                       Dim answer As DialogAnswer = AnswerMessage(DialogResult.OK)
                       window.btnReset.PerformClick()
                       Assert.Equal("Delete previously scanned images ?", answer.Message)
                       Assert.Equal("0", window.txtCheckCount.Text)
                       Assert.Empty(SavedImages("EXCImage"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResetCountWithCancelZeroesTheCountAndKeepsTheImages()
        ExcWithTwoChecks()
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.rbSingleChk.Checked = True
                       window.Button3.PerformClick()
                       ' Cancel still zeroes the count but keeps the files. The answer is not kept
                       ' because its message is not checked here.
                       AnswerMessage(DialogResult.Cancel)
                       window.ResetCountToolStripMenuItem.PerformClick()
                       Assert.Equal("0", window.txtCheckCount.Text)
                       Assert.Equal({"1_check1_BACK2.JPG", "1_check1_FRONT1.JPG"}, SavedImages("EXCImage"))
                   End Sub)
    End Sub

    ''' <summary>
    ''' Types code into the Process Configuration dialog, reads one check and returns the options
    ''' that Form1 sent with it.
    ''' </summary>
    Private Shared Function OptionsAfterConfiguring(code As String) As String
        ' The options are filled inside the window's thread. WithWindow joins that thread before
        ' returning, so they are set by the time they are returned.
        Dim options As String = Nothing
        ExcWithTwoChecks()
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       Dim answer As New DialogAnswer(Sub(dialog)
                                                          ' The cast assumes the first modal form is the
                                                          ' ProcessConfig dialog.
                                                          Dim configuration As Global.MDXDemo.ProcessConfig = dialog
                                                          configuration.txtFMT.Text = code
                                                          configuration.btnOK.PerformClick()
                                                      End Sub)
                       ' The menu opens the dialog. The answer types the code and clicks OK, which
                       ' closes the dialog, and a single read follows with the new code.
                       window.ProcessConfigurationToolStripMenuItem.PerformClick()
                       window.rbSingleChk.Checked = True
                       window.Button3.PerformClick()
                       Assert.Equal("1", window.txtCheckCount.Text)
                       options = GetType(Global.MDXDemo.Form1).GetField("mtOptions", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(window).ToString()
                   End Sub)
        Return options
    End Function

    <Fact>
    Public Sub AFourCharacterFormatCodeGoesWithTheNextRead()
        ' The code 6200 has four characters, so the read sends MICRFmtCode=6200 followed by a line
        ' break.
        Assert.Contains("MICRFmtCode=6200" & vbCrLf, OptionsAfterConfiguring("6200"))
    End Sub

    <Fact>
    Public Sub AFormatCodeOfAnotherLengthIsLeftOut()
        ' The code 620 has three characters, so no MICRFmtCode line is sent.
        Assert.DoesNotContain("MICRFmtCode", OptionsAfterConfiguring("620"))
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersionAndOkClosesIt()
        ' Called with no names, NewDevices makes an empty device list but still clears the image
        ' folders.
        NewDevices()
        WithWindow(Sub(window)
                       Dim about As Global.MDXDemo.About = Nothing
                       Dim shown As String() = Nothing
                       Dim answer As New DialogAnswer(Sub(dialog)
                                                          about = dialog
                                                          shown = {about.lblName.Text, about.lblVersion.Text}
                                                          about.btnOK.PerformClick()
                                                      End Sub)
                       window.AboutToolStripMenuItem.PerformClick()
                       ' My.Application.Info describes the running exe: the program, or here the test runner.
                       Assert.Equal({window.Text, "Version " & Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString()}, shown)
                       ' OK has closed the dialog.
                       Assert.False(about.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SendShowsTheDevicesReply()
        NewDevices("EXCELLA_1")
        WithWindow(Sub(window)
                       Connect(window, "EXCELLA_1")
                       window.TextBox1.Text = "DeviceStatus"
                       ' SEND sends the text of TextBox1 and shows the reply, a DeviceStatus
                       ' section holding State=ONLINE, in TextBox2 and again in Label13.
                       window.Button1.PerformClick()
                       Assert.StartsWith("[DeviceStatus]" & vbCrLf & "State=ONLINE" & vbCrLf, window.TextBox2.Text)
                       Assert.Equal(window.TextBox2.Text, window.Label13.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub DownInTheEmptyListShowsNothing()
        NewDevices()
        WithWindow(Sub(window)
                       ' The key as the list hands it on, through its KeyDown event.
                       GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window.ListBox1, {New KeyEventArgs(Keys.Down)})
                       Assert.Null(window.PictureBox1.ImageLocation)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResizingFitsThePictureBoxesToTheGroupBox()
        NewDevices()
        WithWindow(Sub(window)
                       Dim before As Integer = window.GroupBox2.Height
                       window.Size = New Drawing.Size(window.Width + 100, window.Height + 100)
                       Application.DoEvents()
                       ' The group box takes up all 100 added pixels of height.
                       Assert.Equal(before + 100, window.GroupBox2.Height)
                       ' The VB / operator gives a Double, and rounding to even turns it into an
                       ' Integer. For example, a height of 301 gives 150.5 - 10 = 140.5, which
                       ' rounds to 140.
                       Dim half As Integer = window.GroupBox2.Height / 2 - 10
                       ' Both boxes sit 15 pixels narrower than the group box.
                       Assert.Equal({window.GroupBox2.Width - 15, window.GroupBox2.Width - 15}, {window.PictureBox1.Width, window.PictureBox2.Width})
                       ' A box that would overlap the next one, or run past the group box, is trimmed.
                       Assert.InRange(window.PictureBox1.Height, half - 16, half)
                       Assert.InRange(window.PictureBox2.Height, half - 10, half)
                   End Sub)
    End Sub
End Class
