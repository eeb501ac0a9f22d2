''' <summary>
''' Runs the main window as the program makes it, on devices of the driver stand-in that a test
''' lays out in a folder of its own, and answers its dialogs as a user would.
''' </summary>
Friend Module Harness
    Friend ReadOnly ImageFolders() As String = {"MDXImage", "EXCImage", "STXImage"}

    ''' <summary>
    ''' Lays out a device folder with the named devices, points MTMICR_DEVICES at it and removes
    ''' the image folders that an earlier test left. Returns the folder.
    ''' </summary>
    Function NewDevices(ParamArray names() As String) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "devices-" & Guid.NewGuid().ToString("N"))
        For Each name As String In names
            IO.Directory.CreateDirectory(IO.Path.Combine(folder, name))
        Next
        Environment.SetEnvironmentVariable("MTMICR_DEVICES", folder)
        For Each name As String In ImageFolders
            If IO.Directory.Exists(ImageFolder(name)) Then IO.Directory.Delete(ImageFolder(name), True)
        Next
        Global.MDXDemo.ExcellaFunctions.MTMICRSetTimeout(0)
        Return folder
    End Function

    ''' <summary>The four MICR labels of the Check Data tab.</summary>
    Function Read(window As Global.MDXDemo.Form1) As String()
        Return {window.Label4.Text, window.Label5.Text, window.Label6.Text, window.Label7.Text}
    End Function

    Function ImageFolder(name As String) As String
        Return IO.Path.Combine(Application.StartupPath, name)
    End Function

    Function SavedImages(name As String) As String()
        Return IO.Directory.GetFiles(ImageFolder(name)).Select(Function(file) IO.Path.GetFileName(file)).OrderBy(Function(file) file).ToArray()
    End Function

    ''' <summary>
    ''' Lays out EXCELLA_1 with two checks in its AutoFeeder.
    ''' </summary>
    Sub ExcWithTwoChecks()
        Dim devices As String = NewDevices("EXCELLA_1")
        PutDocument(devices, "EXCELLA_1/AutoFeeder", "check1", "T021000021T 123456789U 1001", "FRONT", "BACK")
        PutDocument(devices, "EXCELLA_1/AutoFeeder", "check2", "U004417U T011000015T 5551D23U", "FRONT", "BACK")
    End Sub

    ''' <summary>
    ''' Puts a document into a feeder: NAME.txt holding text, and a blank image for each side.
    ''' </summary>
    Sub PutDocument(devices As String, feeder As String, name As String, text As String, ParamArray sides() As String)
        Dim folder As String = IO.Path.Combine(devices, feeder)
        IO.Directory.CreateDirectory(folder)
        For Each side As String In sides
            Using image As New Drawing.Bitmap(8, 4)
                image.Save(IO.Path.Combine(folder, name & "_" & side & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        IO.File.WriteAllText(IO.Path.Combine(folder, name & ".txt"), text)
    End Sub

    ''' <summary>
    ''' Runs body on a UI thread of its own with the main window made and shown as the program
    ''' makes it, its My.Forms default instance, then closes the window.
    ''' </summary>
    Sub WithWindow(body As Action(Of Global.MDXDemo.Form1))
        OnUiThread(Sub()
                       Dim window As Global.MDXDemo.Form1 = Global.MDXDemo.My.MyProject.Forms.Form1
                       window.Show()
                       Application.DoEvents()
                       Try
                           body(window)
                       Finally
                           window.Close()
                       End Try
                   End Sub)
    End Sub

    ''' <summary>
    ''' Runs body on a thread of its own, as the program's UI thread, and rethrows its failure.
    ''' </summary>
    Sub OnUiThread(body As Action)
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(Sub()
                                           Try
                                               ' A fault in a handler fails the test instead of opening Mono's error dialog.
                                               Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                                               body()
                                           Catch ex As Exception
                                               failure = ex
                                           End Try
                                       End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' The names in the device list as it shows them: the driver writes each into a 64-space
    ''' string and ends it with a NUL.
    ''' </summary>
    Function ListedDevices(window As Global.MDXDemo.Form1) As String()
        Return window.ComboBox1.Items.Cast(Of Object)().Select(Function(item) item.ToString().Split(ChrW(0))(0)).ToArray()
    End Function

    ''' <summary>
    ''' Picks the device in the list, or types its name when the list lacks it, and clicks CONNECT.
    ''' </summary>
    Sub Connect(window As Global.MDXDemo.Form1, device As String)
        window.ComboBox1.SelectedIndex = Array.IndexOf(ListedDevices(window), device)
        If window.ComboBox1.SelectedIndex < 0 Then window.ComboBox1.Text = device
        window.Button2.PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks PROCCESS CHECK with the feeder empty and closes the window 300 ms into the wait.
    ''' Should the wait outlast the window, the device is opened again and a document dropped into
    ''' the feeder 5 s on, so that the read takes it instead of hanging the test.
    ''' </summary>
    Sub CloseWhileWaiting(window As Global.MDXDemo.Form1, devices As String, feeder As String)
        Dim closer As New Timer With {.Interval = 300}
        AddHandler closer.Tick, Sub()
                                    closer.Stop()
                                    window.Close()
                                End Sub
        closer.Start()
        Using fallback As New Threading.Timer(Sub(state)
                                                  Global.MDXDemo.ExcellaFunctions.MTMICROpenDevice(Global.MDXDemo.ExcellaFunctions.ExcellaDeviceName)
                                                  PutDocument(devices, feeder, "late", "T021000021T 1U 1", "FRONT", "BACK")
                                              End Sub, Nothing, 5000, Threading.Timeout.Infinite)
            window.Button3.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the window's messages flowing until condition holds or the time runs out.
    ''' </summary>
    Function PumpUntil(condition As Func(Of Boolean), milliseconds As Integer) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If clock.ElapsedMilliseconds > milliseconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Answers the next modal dialog, a message box or a form, from a timer started before the
    ''' click that opens it.
    ''' </summary>
    Friend Class DialogAnswer
        Private WithEvents Clock As New Timer With {.Interval = 50}
        Private ReadOnly Answer As Action(Of Form)
        ''' <summary>The text of the message box that was answered, or Nothing.</summary>
        Friend Message As String

        Sub New(answer As Action(Of Form))
            Me.Answer = answer
            Clock.Start()
        End Sub

        Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
            For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                If dialog.Modal Then
                    Clock.Stop()
                    ' Mono's message box keeps its text in this field.
                    Dim text As Reflection.FieldInfo = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If text IsNot Nothing Then Message = text.GetValue(dialog)
                    Answer(dialog)
                    Return
                End If
            Next
        End Sub
    End Class

    Function AnswerMessage(result As DialogResult) As DialogAnswer
        Return New DialogAnswer(Sub(dialog) dialog.DialogResult = result)
    End Function
End Module
