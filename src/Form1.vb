Option Explicit On

Imports System.Threading


''' <summary>
''' Main window of the check reader demo. Every device call goes through ExcellaFunctions, using the
''' name that Button2_Click stores in ExcellaFunctions.ExcellaDeviceName. Most reads run on the UI
''' thread: MDXTimer polls MDX devices, and a click on Button3 reads EXC and STX devices. The
''' class-level StringBuilders and sizes below are scratch buffers shared by all these paths. Each
''' method re-creates them before use, and a later call overwrites whatever an earlier one left.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Highest check number that displayTimer waits for. Button3_Click sets it to 1000, and
    ''' MDXTimer_Tick and CheckProcessThread replace it after a read.
    ''' </summary>
    Public finalCount As Integer
    Dim trdDisplayImage As Thread
    Dim trdProcessCheck As Thread
    Dim currentThread As Thread
    ''' <summary>
    ''' Front image path. displayTimer_Tick builds it, and ThreadProcessCheck rebuilds it and sets
    ''' it to Nothing, so the timer and a background thread both write this field.
    ''' </summary>
    Dim frontImagePath As String
    ''' <summary>
    ''' Back image path, shared between displayTimer_Tick and ThreadProcessCheck in the same way as
    ''' frontImagePath.
    ''' </summary>
    Dim backImagePath As String
    ''' <summary>
    ''' Signature that AddToList uses to re-invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub LabelDelegate(ByVal fileName As String)
    Dim MEM_COMMIT As UInteger = &H1000
    Dim PAGE_READWRITE As UInteger = &H4
    Dim MEM_RELEASE As UInteger = &H8000


    Dim sFirmware As System.Text.StringBuilder
    ''' <summary>
    ''' Device family that Button2_Click picks from the connected name: 1 for EXC, 2 for STX, 3 for
    ''' MDX. It stays 0 before any connect, and then no family-specific branch runs.
    ''' </summary>
    Dim iDeviceType As Integer
    ''' <summary>
    ''' These four arrays are parallel and are indexed by the image-type settings, 0 to 5. Index 1,
    ''' for example, asks for a JPG file in GRAY8 at 200X200 with JPEG compression, and index 5 asks
    ''' for a TIF in BW with GROUP4. A setting outside 0 to 5 throws IndexOutOfRangeException when
    ''' the options are built.
    ''' </summary>
    Dim fileType() As String = {"JPG", "JPG", "BMP", "BMP", "TIF", "TIF"}
    Dim imageColor() As String = {"GRAY8", "GRAY8", "GRAY8", "GRAY8", "BW", "BW"}
    Dim resolution() As String = {"100X100", "200X200", "100X100", "200X200", "200X200", "200X200"}
    Dim compression() As String = {"JPEG", "JPEG", "NONE", "NONE", "NONE", "GROUP4"}
    ''' <summary>
    ''' Read mode of the STX path. CheckProcessThread sets it to CHECK, MSR or ID from the radio
    ''' buttons before branching on it.
    ''' </summary>
    Dim readType As String = "CHECK"


    ''' <summary>
    ''' Scratch buffer for single values read back from the device or parsed from the document info.
    ''' It is replaced by a new StringBuilder before almost every call.
    ''' </summary>
    Dim mtValue As System.Text.StringBuilder
    ''' <summary>
    ''' Options text built by SetOptions, SetUpMSROptions or CheckProcessThread and passed as a
    ''' string to MTMICRProcessCheck.
    ''' </summary>
    Dim mtOptions As System.Text.StringBuilder
    ''' <summary>
    ''' Document info returned by MTMICRProcessCheck. FinishProcess, FinishMSRProcess and
    ''' FinishIDProcess parse their values out of it.
    ''' </summary>
    Dim mtDocInfo As System.Text.StringBuilder

    ''' <summary>
    ''' Capacity values passed with the buffers. Each one is set to match its new StringBuilder
    ''' before the call that fills it.
    ''' </summary>
    Dim mtOptionsBuffSize As Long
    Dim mtDocInfoBuffSize As Long
    ''' <summary>
    ''' Result of the last device call on the timer and finish paths. checkState also writes it, so
    ''' calling checkState replaces any code a caller still needed.
    ''' </summary>
    Dim ReturnCode As Integer
    Dim mtValueSize As Long
    Dim ImageSize As Integer
    ''' <summary>
    ''' Byte buffer re-dimensioned to the reported size of each image and written to disk unchanged.
    ''' </summary>
    Dim image As Byte()
    ''' <summary>
    ''' File name taken from the image URL and used as the suffix of the saved image name.
    ''' </summary>
    Dim strCheckName As String = Nothing

    Public Delegate Sub UpdatePicBox()
    Dim myDelegate As UpdatePicBox
    ''' <summary>
    ''' Per-family output folders under the application folder. CreateFolders makes them, and the
    ''' reset handlers delete images from the one that matches iDeviceType.
    ''' </summary>
    Dim MDXPath As String = Application.StartupPath & "\MDXImage"
    Dim EXCPath As String = Application.StartupPath & "\EXCImage"
    Dim STXPath As String = Application.StartupPath & "\STXImage"
    ''' <summary>
    ''' Number of the next FRONT/BACK pair that displayTimer looks for. It starts at 1, and
    ''' Button3_Click resets it.
    ''' </summary>
    Public picNum As Integer = 1
    Dim speedUPImageArray() As String
    ''' <summary>
    ''' Toggle for Timer1_Tick: True means the next tick closes the device, False means it reopens
    ''' it.
    ''' </summary>
    Dim flag As Boolean = True


    'Part of Initialization

    Private Function findDevices() As Long
        ' Asks the driver for device names by index, starting at 1, until MTMICRGetDevice returns
        ' 6. Each name is added to ComboBox1 and the last one is selected. With three devices the
        ' loop ends with index 4, SelectedIndex becomes 2 (the third entry) and 4 is returned.
        ' With no devices, index is 1 and SelectedIndex -1 leaves nothing selected.
        Dim index As Integer = 0
        Dim deviceName As String
        Dim rCode As Integer = 0
        index = 0
        ComboBox1.Items.Clear()
        While rCode <> 6
            index = index + 1
            ' The name starts as a 64-space string so the call has room to write the device name
            ' into it.
            deviceName = Space(64)
            rCode = ExcellaFunctions.MTMICRGetDevice(index, deviceName)
            If rCode <> 6 Then
                ComboBox1.Items.Add(deviceName)
            End If
        End While
        ' index is one past the last device that answered, so index - 2 is the zero-based position
        ' of the last name added.
        ComboBox1.SelectedIndex = index - 2
        Return index
    End Function

    'End of Initialization

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click


        ' Closes the connected device. An exception from the close is written to the console, and
        ' the label then reflects rCode.
        Dim rCode As Long = 0
        Try
            rCode = ExcellaFunctions.MTMICRCloseDevice(ExcellaFunctions.ExcellaDeviceName)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        If rCode = 0 Then
            Label1.Text = "Disconnected"
        Else
            Label1.Text = "Failed to disconnect"
        End If

    End Sub

    ''' <summary>
    ''' Each tick alternately closes and reopens the connected device and shows the new state in
    ''' Label13, using flag to remember which call comes next.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If flag = True Then
            ExcellaFunctions.MTMICRCloseDevice(ExcellaFunctions.ExcellaDeviceName)
            Label13.Text = "Closed"
            flag = False
        Else
            ExcellaFunctions.MTMICROpenDevice(ExcellaFunctions.ExcellaDeviceName)
            Label13.Text = "Open"
            flag = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the device named in ComboBox1. On a zero result it sets iDeviceType from text in the
    ''' name and shows only the controls that family uses. A non-zero code goes to a message box and
    ''' nothing else changes.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click


        Dim rCode As Long = 0
        ' The name is stored in the shared ExcellaFunctions field, and every later device call in
        ' the form reads it from there.
        ExcellaFunctions.ExcellaDeviceName = ComboBox1.Text
        rCode = ExcellaFunctions.MTMICROpenDevice(ExcellaFunctions.ExcellaDeviceName)
        Threading.Thread.Sleep(600)

        If rCode = 0 Then
            Label1.Visible = True
            Label1.Text = "Connected"
            Label1.BackColor = Color.Cyan
            ResetCountToolStripMenuItem.Enabled = True
            Button3.Enabled = True
            btnReset.Enabled = True
            ' The tests run in order, so a name containing both EXC and STX is treated as EXC. A
            ' name with none of the three substrings still connects but leaves iDeviceType
            ' unchanged.
            If ExcellaFunctions.ExcellaDeviceName.Contains("EXC") Then
                iDeviceType = 1
                rbCheck.Visible = False
                rbMSR.Visible = False
                rbID.Visible = False
                ' EXC devices use the All, 1-Check and Manual choices that CheckProcessThread
                ' branches on, instead of the STX Check/MSR/ID choices.
                rbAllChk.Visible = True
                rbSingleChk.Visible = True
                rbManualChk.Visible = True
                rbAllChk.Checked = True
            ElseIf ExcellaFunctions.ExcellaDeviceName.Contains("STX") Then
                iDeviceType = 2
                rbCheck.Checked = True
                rbCheck.Visible = True
                rbMSR.Visible = True
                rbID.Visible = True
                ListBox1.Visible = False
            ElseIf ExcellaFunctions.ExcellaDeviceName.Contains("MDX") Then
                iDeviceType = 3
                ' For MDX devices, MDXTimer polls the device status every 250 ms and does the
                ' reads, which is why the process button is hidden for them.
                MDXTimer.Enabled = True
                MDXTimer.Interval = 250
                Button3.Visible = False
                rbCheck.Visible = False
                rbMSR.Visible = False
                rbID.Visible = False
                ListBox1.Visible = False
                Timer1.Interval = 200
            End If

        Else
            MsgBox("Error Connecting: " & rCode)
        End If

    End Sub
    ''' <summary>
    ''' Target of myDelegate, which Form1_Load creates. The body is empty.
    ''' </summary>
    Public Sub UpdatePicBoxMethod()
    End Sub

    ''' <summary>
    ''' Polls the application folder for FRONTn and BACKn image files, where n is picNum and the
    ''' extensions come from the front and back image-type settings. When both files exist it starts
    ''' a thread to show them and moves to the next number. It disables itself once picNum passes
    ''' finalCount. Example: with finalCount 3 and JPG types, finding FRONT3.JPG and BACK3.JPG
    ''' raises picNum to 4, which equals finalCount + 1 and stops the timer.
    ''' </summary>
    Private Sub displayTimer_Tick(sender As System.Object, e As System.EventArgs) Handles displayTimer.Tick

        Label15.Text = picNum.ToString
        frontImagePath = Application.StartupPath & "\FRONT" & picNum & "." & fileType(My.Settings.iFrontImageType)

        backImagePath = Application.StartupPath & "\BACK" & picNum & "." & fileType(My.Settings.iBackImageType)

        If IO.File.Exists(frontImagePath) And IO.File.Exists(backImagePath) Then
            trdProcessCheck = New Thread(AddressOf ThreadProcessCheck)
            ' The number is passed as the thread argument because picNum is incremented right
            ' after this, possibly before the thread runs.
            trdProcessCheck.Start(picNum)
            picNum = picNum + 1
            Label15.Text = picNum.ToString
        End If
        If picNum = finalCount + 1 Then
            displayTimer.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Background worker that displayTimer_Tick starts for one check number. It rebuilds the two
    ''' paths, points the picture boxes at them, logs the front path through AddToList and then
    ''' sleeps. It writes the shared path fields, so a timer tick running at the same moment
    ''' can find them replaced or set to Nothing.
    ''' </summary>
    Private Sub ThreadProcessCheck(ByVal checkNumber As Object)

        Dim iTime As Long = My.Settings.iTiming
        Dim picNum As Integer
        ' Val turns the boxed number back into a value. The local picNum hides the field of the
        ' same name.
        picNum = Val(checkNumber)
        frontImagePath = Application.StartupPath & "\FRONT" & picNum & "." & fileType(My.Settings.iFrontImageType)

        backImagePath = Application.StartupPath & "\BACK" & picNum & "." & fileType(My.Settings.iBackImageType)


        If IO.File.Exists(frontImagePath) And IO.File.Exists(backImagePath) Then
            PictureBox1.ImageLocation = frontImagePath
            ' AddToList is used for the list because it marshals the update onto the UI thread.
            Me.AddToList(frontImagePath)
            PictureBox2.ImageLocation = backImagePath
            frontImagePath = Nothing
            backImagePath = Nothing
            Application.DoEvents()
            ' The sleep pauses this worker thread, not the timer, for the iTiming setting in
            ' milliseconds.
            System.Threading.Thread.Sleep(iTime)
        End If

    End Sub


    ''' <summary>
    ''' Adds a file path to ListBox1 and scrolls to it. When called from a background thread, it
    ''' re-invokes itself on the UI thread through Invoke. It skips empty names and swallows any
    ''' exception from the invoke, such as one raised while the form is closing.
    ''' </summary>
    Private Sub AddToList(ByVal fileName As String)
        If (Me.InvokeRequired) Then
            Dim d As New LabelDelegate(AddressOf AddToList)

            Try

                ' In a String comparison, Nothing and an empty string compare equal, so both are
                ' skipped here.
                If fileName <> Nothing Then
                    Me.Invoke(d, New Object() {fileName})
                End If
            Catch ex As Exception
            End Try

        Else
            ListBox1.Items.Add(fileName)
            ' Setting TopIndex to the last item keeps the newest entry in view.
            ListBox1.TopIndex = ListBox1.Items.Count - 1
        End If
    End Sub


    ''' <summary>
    ''' Builds a fresh options buffer for a check read on the MDX timer path. It sets HTTP transfer,
    ''' E13B MICR reading, no endorsement and the feed mode for the device family, then adds one
    ''' block of image settings per requested image. The image count is iNumImages + 1, so a setting
    ''' of 1 requests two images and fills index 1 (front) and index 2 (back). Each call overwrites
    ''' ReturnCode, so only the last call's result remains.
    ''' </summary>
    Private Sub SetOptions()
        mtOptions = New System.Text.StringBuilder(4096)
        mtOptionsBuffSize = 4096
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "Application", "Transfer", "HTTP", mtOptionsBuffSize)
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "Application", "DocUnits", "ENGLISH", mtOptionsBuffSize)
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "ReadMICR", "E13B", mtOptionsBuffSize)
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "Endorse", "NO", mtOptionsBuffSize)
        ' The MICR format code from the configuration form is added only when it is exactly four
        ' characters long; otherwise the option is left out.
        If Len(ProcessConfig.txtFMT.Text) = 4 Then
            ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "MICRFmtCode", ProcessConfig.txtFMT.Text, mtOptionsBuffSize)
        End If

        ' STX devices are fed by hand; every other family uses the auto feeder.
        If iDeviceType = 2 Then
            ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "MANUAL", mtOptionsBuffSize)
        Else
            ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "AUTOFEED", mtOptionsBuffSize)
        End If

        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DblPickDet", "NO", mtOptionsBuffSize)
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "RespondEarly", "NO", mtOptionsBuffSize)
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "MICROptions", "Quality", "90", mtOptionsBuffSize)
        ' The setting stores the image count minus one, so 0 means one image.
        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ImageOptions", "Number", (My.Settings.iNumImages + 1).ToString, mtOptionsBuffSize)

        If (My.Settings.iNumImages + 1) >= 1 Then





            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 1, imageColor(My.Settings.iFrontImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 1, resolution(My.Settings.iFrontImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 1, compression(My.Settings.iFrontImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 1, fileType(My.Settings.iFrontImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 1, "FRONT", mtOptionsBuffSize)
        End If
        If (My.Settings.iNumImages + 1) >= 2 Then
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 2, imageColor(My.Settings.iBackImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 2, resolution(My.Settings.iBackImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 2, compression(My.Settings.iBackImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 2, fileType(My.Settings.iBackImageType), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 2, "BACK", mtOptionsBuffSize)
        End If

        ' Image 3 is a second front and image 4 a second back, each with its own type setting.
        ' Four is the highest count handled: a larger count still gets blocks 1 to 3 but not block
        ' 4.
        If (My.Settings.iNumImages + 1) >= 3 Then


            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 3, imageColor(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 3, resolution(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 3, compression(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 3, fileType(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 3, "FRONT", mtOptionsBuffSize)
        End If

        If (My.Settings.iNumImages + 1) = 4 Then


            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 4, imageColor(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 4, resolution(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 4, compression(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 4, fileType(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 4, "BACK", mtOptionsBuffSize)
        End If

    End Sub

    ''' <summary>
    ''' Runs on each MDXTimer tick for MDX devices and reads the device state. For CHECKREADY it
    ''' builds check options, processes the document, shows the MICR fields, then downloads, saves
    ''' and displays each image. For MSRREADY it reads the card tracks onto the MSR tab. Any other
    ''' state, including ONLINE or an empty state after a failed query, does nothing. The timer
    ''' fires on the UI thread, so a whole read blocks the window until it finishes.
    ''' </summary>
    Private Sub MDXTimer_Tick(sender As System.Object, e As System.EventArgs) Handles MDXTimer.Tick
        mtValueSize = 1028
        mtValue = New System.Text.StringBuilder(1028)
        Dim sState As System.Text.StringBuilder = New System.Text.StringBuilder(128)

        mtValueSize = 1028
        mtValue = New System.Text.StringBuilder(1028)

        ReturnCode = ExcellaFunctions.MTMICRQueryInfo(ExcellaFunctions.ExcellaDeviceName, "DeviceStatus", mtValue, mtValueSize)
        If ReturnCode = 0 Then
            ' The state is parsed only when the status query succeeded. Otherwise sState stays
            ' empty and none of the branches below match.
            ReturnCode = ExcellaFunctions.MTMICRGetValue(mtValue.ToString, "DeviceStatus", "State", sState, mtValueSize)
        End If

        If sState.ToString <> "ONLINE" Then
            If sState.ToString = "CHECKREADY" Then
                TabControl1.SelectedIndex = 0
                SetOptions()

                mtDocInfoBuffSize = 4096
                mtDocInfo = New System.Text.StringBuilder(4096)


                ' SetOptions has just rebuilt mtOptions. The document info comes back in
                ' mtDocInfo, which has room for 4096 characters.
                ReturnCode = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString(), mtDocInfo, mtDocInfoBuffSize)
                If ReturnCode = 0 Then


                    mtValueSize = 4096
                    mtValue = New System.Text.StringBuilder(4096)


                    TextBox2.Text = mtDocInfo.ToString()

                    ' The count is kept as text. Adding 1 converts it to a number and back, so "7"
                    ' becomes "8", and the new value prefixes the saved file names.
                    txtCheckCount.Text += 1
                    Label4.Text = ""
                    Label5.Text = ""
                    Label6.Text = ""
                    Label7.Text = ""

                    mtValue = New System.Text.StringBuilder(4096)
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRRaw", mtValue, mtValueSize)
                    Label4.Text = "MICRRAW: " & mtValue.ToString()

                    mtValue = New System.Text.StringBuilder(4096)
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRTransit", mtValue, mtValueSize)
                    Label5.Text = "MICRTransit: " & mtValue.ToString()

                    mtValue = New System.Text.StringBuilder(4096)

                    ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRAcct", mtValue, mtValueSize)
                    Label6.Text = "MICRAcct: " & mtValue.ToString()


                    mtValue = New System.Text.StringBuilder(4096)
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRSerNum", mtValue, mtValueSize)
                    Label7.Text = "MICRSerNum: " & mtValue.ToString()

                    Dim i As Integer
                    ' Images are fetched by index 1 to iNumImages + 1, matching the blocks that
                    ' SetOptions set.
                    For i = 1 To (My.Settings.iNumImages + 1)
                        mtValueSize = 1024
                        mtValue = New System.Text.StringBuilder(1024)

                        ReturnCode = ExcellaFunctions.MTMICRGetIndexValue(mtDocInfo.ToString(), "ImageInfo", "ImageSize", i, mtValue, mtValueSize)
                        If ReturnCode = 0 Then
                            ' The size text is converted to Boolean, so a size of "0" skips the
                            ' image and any other number continues.
                            If mtValue.ToString() Then
                                ImageSize = Val(mtValue.ToString())
                                ' ReDim to ImageSize - 1 gives an array of exactly ImageSize
                                ' bytes; for 40960 the indexes run 0 to 40959.
                                ReDim image(ImageSize - 1)

                                mtValueSize = 1024
                                ' mtValue is reused for the URL, so the size text is gone after
                                ' this call; ImageSize already holds it.
                                ReturnCode = ExcellaFunctions.MTMICRGetIndexValue(mtDocInfo.ToString(), "ImageInfo", "ImageURL", i, mtValue, mtValueSize)
                                strCheckName = mtValue.ToString
                                strCheckName = strCheckName.Substring(8)

                                ReturnCode = ExcellaFunctions.MTMICRGetImage(ExcellaFunctions.ExcellaDeviceName, mtValue.ToString(), image, ImageSize)
                                CreateFolders()
                                If ReturnCode = 0 Then
                                    ' As in FinishProcess, the URL without its first eight
                                    ' characters follows the count.
                                    Dim sSavePath As String = MDXPath & "\" & txtCheckCount.Text & "_" & strCheckName
                                    System.IO.File.WriteAllBytes(sSavePath, image)

                                    ' Odd images (fronts) go to the upper box and even images
                                    ' (backs) to the lower. With four images, the third and fourth
                                    ' replace the first two.
                                    If i Mod 2 <> 0 Then
                                        PictureBox1.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(image))
                                    Else
                                        PictureBox2.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(image))
                                    End If
                                End If
                            End If
                        End If
                    Next i

                ElseIf ReturnCode.ToString.Length > 2 Then

                    ' When the read returns a non-zero code longer than two characters, finalCount
                    ' takes its last two characters: a code of 1234 gives "34", which converts to
                    ' 34. A non-zero code of one or two characters sets finalCount to the current
                    ' picNum instead.
                    finalCount = ReturnCode.ToString.Substring(ReturnCode.ToString.Length - 2)
                Else
                    finalCount = picNum
                End If
            ElseIf sState.ToString = "MSRREADY" Then
                Me.PictureBox1.Image = Nothing
                Me.PictureBox2.Image = Nothing
                TabControl1.SelectedIndex = 1
                ' For MDX, SetUpMSROptions leaves out the transfer, units and timeout options, so
                ' only the MSR feed option is sent.
                SetUpMSROptions()


                mtDocInfoBuffSize = 4096
                mtDocInfo = New System.Text.StringBuilder(4096)

                ReturnCode = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)
                If ReturnCode = 0 Then
                    TextBox2.Text = mtDocInfo.ToString
                    Label4.Text = ""
                    Label5.Text = ""
                    Label6.Text = ""
                    Label7.Text = ""
                    mtValue = New System.Text.StringBuilder(4096)
                    ' mtValueSize is not reset before these reads, so they pass whatever size the
                    ' earlier calls in this tick left in it.
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "TrackData1", mtValue, mtValueSize)
                    If ReturnCode = 0 Then
                        txtTrack1.Text = mtValue.ToString
                    End If
                    mtValue = New System.Text.StringBuilder(4096)
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "TrackData2", mtValue, mtValueSize)
                    If ReturnCode = 0 Then
                        txtTrack2.Text = mtValue.ToString
                    End If


                    mtValue = New System.Text.StringBuilder(4096)
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "TrackData3", mtValue, mtValueSize)
                    If ReturnCode = 0 Then
                        txtTrack3.Text = mtValue.ToString
                    End If


                    mtValue = New System.Text.StringBuilder(4096)
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "MPData", mtValue, mtValueSize)
                    If ReturnCode = 0 Then
                        txtMPData.Text = mtValue.ToString
                    End If
                    mtValue = New System.Text.StringBuilder(4096)

                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "MPStatus", mtValue, mtValueSize)
                    If ReturnCode = 0 Then
                        txtMPStatus.Text = mtValue.ToString
                    End If
                End If
            End If
        End If
        ' Every tick ends with a full garbage collection and a 100 ms pause, whether or not a
        ' document was read.
        GC.Collect()
        System.Threading.Thread.Sleep(100)

    End Sub
    

    ''' <summary>
    ''' Builds options for a magnetic stripe read. The MSR feed option is always set; non-MDX
    ''' families also get HTTP transfer, English units and a 10000 feed timeout.
    ''' </summary>
    Private Sub SetUpMSROptions()
        mtOptions = New System.Text.StringBuilder(4096)
        mtOptionsBuffSize = 4096

        If iDeviceType <> 3 Then
            ' MDX does not have this option and errors back
            ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "Application", "Transfer", "HTTP", mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "Application", "DocUnits", "ENGLISH", mtOptionsBuffSize)
            ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeedTimeout", "10000", mtOptionsBuffSize)
        End If


        ReturnCode = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "MSR", mtOptionsBuffSize)
    End Sub

    ''' <summary>
    ''' Runs on the caller's thread, because Button3_Click calls it directly. It builds the check
    ''' options, then branches on iDeviceType and the selected radio button to read checks, a stripe
    ''' or an ID card. Each successful check read is counted in txtCheckCount, and the document info
    ''' goes to FinishProcess, FinishMSRProcess or FinishIDProcess. checkState and the finish methods
    ''' share mtValue and ReturnCode, so the order here matters: process, finish, then query the
    ''' state again, which lets each document be parsed before the next status query.
    ''' </summary>
    Private Sub CheckProcessThread()

        Dim ret As Integer

        mtOptions = New System.Text.StringBuilder(4096)
        mtOptionsBuffSize = 4096

        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "Application", "Transfer", "HTTP", mtOptionsBuffSize)
        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "Application", "DocUnits", "ENGLISH", mtOptionsBuffSize)
        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "ReadMICR", "E13B", mtOptionsBuffSize)
        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "Endorse", "NO", mtOptionsBuffSize)
        If Len(ProcessConfig.txtFMT.Text) = 4 Then
            ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "MICRFmtCode", ProcessConfig.txtFMT.Text, mtOptionsBuffSize)
        End If

        ' Manual feed is used for STX devices and for the EXC Manual choice; All Checks and
        ' 1-Check use the auto feeder.
        If iDeviceType = 2 Or rbManualChk.Checked Then
            ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "MANUAL", mtOptionsBuffSize)
        Else
            ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "AUTOFEED", mtOptionsBuffSize)
        End If

        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DblPickDet", "NO", mtOptionsBuffSize)
        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "RespondEarly", "NO", mtOptionsBuffSize)
        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "MICROptions", "Quality", "90", mtOptionsBuffSize)
        ' The image blocks below mirror those in SetOptions, so image setting changes belong in
        ' both places.
        ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ImageOptions", "Number", CStr(My.Settings.iNumImages + 1), mtOptionsBuffSize)


        If (My.Settings.iNumImages + 1) >= 1 Then

            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 1, imageColor(My.Settings.iFrontImageType), mtOptionsBuffSize)

            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 1, resolution(My.Settings.iFrontImageType), mtOptionsBuffSize)


            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 1, compression(My.Settings.iFrontImageType), mtOptionsBuffSize)

            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 1, fileType(My.Settings.iFrontImageType), mtOptionsBuffSize)

            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 1, "FRONT", mtOptionsBuffSize)

        End If
        If (My.Settings.iNumImages + 1) >= 2 Then
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 2, imageColor(My.Settings.iBackImageType), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 2, resolution(My.Settings.iBackImageType), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 2, compression(My.Settings.iBackImageType), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 2, fileType(My.Settings.iBackImageType), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 2, "BACK", mtOptionsBuffSize)
        End If


        If (My.Settings.iNumImages + 1) >= 3 Then
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 3, imageColor(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 3, resolution(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 3, compression(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 3, fileType(My.Settings.iFrontImageType2), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 3, "FRONT", mtOptionsBuffSize)
        End If

        If (My.Settings.iNumImages + 1) = 4 Then

            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 4, imageColor(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 4, resolution(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 4, compression(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 4, fileType(My.Settings.iBackImageType3), mtOptionsBuffSize)
            ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 4, "BACK", mtOptionsBuffSize)
        End If


        mtDocInfoBuffSize = 4096
        mtDocInfo = New System.Text.StringBuilder(4096)

        'Check if document present
        Dim docState As String
        ' checkState(iDeviceType) reads the auto feeder for EXC, the manual feeder for STX and the
        ' ID feeder for MDX. Only the EXC branch below uses this first result.
        docState = checkState(iDeviceType)
        If iDeviceType = 1 Then
            If rbAllChk.Checked Then
                ' Automation process
                Do While docState = "DOCPRESENT"
                    TabControl1.SelectedIndex = 0


                    ' Reads documents while the auto feeder reports DOCPRESENT, querying the state
                    ' again after each one. An empty or different state, such as after a failed
                    ' status query, ends the loop.
                    ret = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)
                    If ret = 0 Then
                        FinishProcess()
                    End If
                    docState = checkState(1)
                Loop

            ElseIf rbManualChk.Checked Then

                ' Waits for a check in the manual feeder, calling DoEvents so the form keeps
                ' repainting. The loop reads checkState(2), the manual feeder state, and has no
                ' time limit; it ends when the status query fails, as it does once the window has
                ' closed the device.
                Do While docState <> "DOCPRESENT" And docState <> ""
                    Application.DoEvents()

                    docState = checkState(2)
                Loop
                TabControl1.SelectedIndex = 0


                ret = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)


                If ret = 0 Then
                    FinishProcess()
                End If
            ElseIf rbSingleChk.Checked Then

                ' Perform 1 Check read
                TabControl1.SelectedIndex = 0


                ' One read from the auto feeder, without checking the feeder state first.
                ret = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)


                If ret = 0 Then
                    FinishProcess()
                End If

            End If



        ElseIf iDeviceType = 2 Then
            If rbCheck.Checked Then
                readType = "CHECK"
                docState = checkState(1)
                ' Panel1 holds the ID card picture. Hiding it lets the check picture boxes show.
                Me.Panel1.Visible = False

            ElseIf rbMSR.Checked Then
                readType = "MSR"
                docState = checkState(2)
                Me.Panel1.Visible = False
            Else
                readType = "ID"
                docState = checkState(3)
            End If
            If readType = "CHECK" Then
                'Perform read


                ret = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)


                If ret = 0 Then
                    FinishProcess()


                    ' Inside this branch ret is 0, so its text is one character long and
                    ' finalCount becomes picNum + 1.
                    If ret.ToString.Length > 2 Then

                        finalCount = ret.ToString.Substring(ret.ToString.Length - 2)
                    Else
                        finalCount = picNum + 1
                    End If
                End If

            ElseIf readType = "MSR" Then
                'Perform read

                mtOptionsBuffSize = 4096
                ' The MSR read replaces the check options with a new buffer that holds only the
                ' MSR feed mode and a 10000 feed timeout.
                mtOptions = New System.Text.StringBuilder(1028)

                ExcellaFunctions.MTMICRSetTimeout(10000)
                mtDocInfoBuffSize = 4096
                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "MSR", mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeedTimeout", "10000", mtOptionsBuffSize)




                ret = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)


                ' FinishMSRProcess runs whatever ret is, so the track boxes are cleared and refilled
                ' from whatever document info came back.
                FinishMSRProcess()


            ElseIf readType = "ID" Then

                ' Waits for a card in the ID feeder in the same way as the manual check loop.
                Do While docState <> "DOCPRESENT" And docState <> ""
                    Application.DoEvents()
                    docState = checkState(3)
                Loop

                mtOptionsBuffSize = 4096
                ' ID scans use their own options: no MICR reading, ID feed, the INTERNAL_7
                ' sequence, and a single image whose color, resolution, compression and file type
                ' come from the front image setting.
                mtOptions = New System.Text.StringBuilder(4096)
                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeedTimeout", 10000, mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "ReadMICR", "NO", mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "DocFeed", "ID", mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ProcessOptions", "Sequence", "INTERNAL_7", mtOptionsBuffSize)

                ret = ExcellaFunctions.MTMICRSetValue(mtOptions, "ImageOptions", "Number", "1", mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageColor", 1, imageColor(My.Settings.iFrontImageType), mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Resolution", 1, resolution(My.Settings.iFrontImageType), mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "Compression", 1, compression(My.Settings.iFrontImageType), mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "FileType", 1, fileType(My.Settings.iFrontImageType), mtOptionsBuffSize)
                ret = ExcellaFunctions.MTMICRSetIndexValue(mtOptions, "ImageOptions", "ImageSide", 1, "BACK", mtOptionsBuffSize)

                mtDocInfo = New System.Text.StringBuilder(4096)


                ret = ExcellaFunctions.MTMICRProcessCheck(ExcellaFunctions.ExcellaDeviceName, mtOptions.ToString, mtDocInfo, mtDocInfoBuffSize)


                If ret = 0 Then
                    FinishIDProcess()


                End If

            End If
        End If
        GC.Collect()
    End Sub


    ''' <summary>
    ''' Clears the five MSR boxes and fills each from the MSRInfo section of mtDocInfo when its
    ''' lookup returns 0, then switches to the MSR tab. A field whose lookup fails stays empty, so a
    ''' failed read leaves all five blank.
    ''' </summary>
    Private Sub FinishMSRProcess()


        Panel1.Visible = False
        txtTrack1.Text = ""
        txtTrack2.Text = ""
        txtTrack3.Text = ""
        txtMPData.Text = ""
        txtMPStatus.Text = ""


        mtValue = New System.Text.StringBuilder(4096)
        ' mtValueSize is not set in this method, so the size passed is whatever the previous call
        ' left in the shared field.
        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "TrackData1", mtValue, mtValueSize)
        If ReturnCode = 0 Then
            txtTrack1.Text = mtValue.ToString
        End If


        mtValue = New System.Text.StringBuilder(4096)
        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "TrackData2", mtValue, mtValueSize)
        If ReturnCode = 0 Then
            txtTrack2.Text = mtValue.ToString
        End If


        mtValue = New System.Text.StringBuilder(4096)
        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "TrackData3", mtValue, mtValueSize)
        If ReturnCode = 0 Then
            txtTrack3.Text = mtValue.ToString
        End If


        mtValue = New System.Text.StringBuilder(4096)
        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "MPData", mtValue, mtValueSize)
        If ReturnCode = 0 Then
            txtMPData.Text = mtValue.ToString
        End If


        mtValue = New System.Text.StringBuilder(4096)
        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "MSRInfo", "MPStatus", mtValue, mtValueSize)
        If ReturnCode = 0 Then
            txtMPStatus.Text = mtValue.ToString
        End If

        TabControl1.SelectedIndex = 1
    End Sub


    ''' <summary>
    ''' Queries the device status and returns the state of one feeder: 1 reads AutoFeeder, 2
    ''' ManualFeeder, 3 IDFeeder. If the status query fails, or feeder is any other number, the
    ''' empty sState is returned. Callers compare the result with DOCPRESENT. As a side effect it
    ''' replaces mtValue, mtValueSize and ReturnCode, which the read paths also use.
    ''' </summary>
    Private Function checkState(ByVal feeder As Integer) As String


        Dim sState As System.Text.StringBuilder = New System.Text.StringBuilder(128)
        mtValueSize = 1028


        mtValue = New System.Text.StringBuilder(1028)

        ReturnCode = ExcellaFunctions.MTMICRQueryInfo(ExcellaFunctions.ExcellaDeviceName, "DeviceStatus", mtValue, mtValueSize)


        If ReturnCode = 0 Then
            Select Case feeder
                Case 1 'Excella
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtValue.ToString, "DeviceStatus", "AutoFeeder", sState, mtValueSize)
                Case 2
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtValue.ToString, "DeviceStatus", "ManualFeeder", sState, mtValueSize)
                Case 3
                    ReturnCode = ExcellaFunctions.MTMICRGetValue(mtValue.ToString, "DeviceStatus", "IDFeeder", sState, mtValueSize)
            End Select
        End If

        Return sState.ToString
    End Function


    ''' <summary>
    ''' Handles a finished ID scan. It reads the command's own return code from mtDocInfo. When that
    ''' code is 0, it downloads each image, saves it to the EXC or STX folder under the check count
    ''' and shows it in PictureBox4 inside Panel1. Otherwise the return message and code go to a
    ''' message box. The loop runs to iNumImages + 1 although the ID options ask for one image, and
    ''' each image found replaces the previous one in the box.
    ''' </summary>
    Private Sub FinishIDProcess()
        Dim i As Integer
        mtValueSize = 4096
        mtValue = New System.Text.StringBuilder(4096)

        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "CommandStatus", "ReturnCode", mtValue, mtValueSize)
        ' Success is decided by the code inside the document info, not by the call's result. CInt
        ' throws if that text is empty or not a number.
        ReturnCode = CInt(mtValue.ToString)
        If ReturnCode = 0 Then

            Label4.Text = ""
            Label5.Text = ""
            Label6.Text = ""
            Label7.Text = ""

            Label4.Text = "ID SCAN"
            Panel1.Visible = True
            For i = 1 To (My.Settings.iNumImages + 1)
                mtValueSize = 1024
                mtValue = New System.Text.StringBuilder(1024)

                ReturnCode = ExcellaFunctions.MTMICRGetIndexValue(mtDocInfo.ToString(), "ImageInfo", "ImageSize", i, mtValue, mtValueSize)
                If ReturnCode = 0 Then
                    If mtValue.ToString() Then
                        ImageSize = Val(mtValue.ToString())
                        ReDim image(ImageSize - 1)


                        mtValueSize = 1024
                        ReturnCode = ExcellaFunctions.MTMICRGetIndexValue(mtDocInfo.ToString(), "ImageInfo", "ImageURL", i, mtValue, mtValueSize)
                        strCheckName = mtValue.ToString
                        ' The first eight characters of the URL are dropped, and the rest of the
                        ' URL text becomes the file name.
                        strCheckName = strCheckName.Substring(8)

                        ' mtValue still holds the full URL here, and that is what MTMICRGetImage
                        ' receives.
                        ReturnCode = ExcellaFunctions.MTMICRGetImage(ExcellaFunctions.ExcellaDeviceName, mtValue.ToString(), image, ImageSize)
                        CreateFolders()
                        If ReturnCode = 0 Then
                            Dim sSavePath As String
                            If iDeviceType = 1 Then
                                sSavePath = EXCPath & "\" & txtCheckCount.Text & "_" & strCheckName
                            Else
                                sSavePath = STXPath & "\" & txtCheckCount.Text & "_" & strCheckName
                            End If
                            System.IO.File.WriteAllBytes(sSavePath, image)

                            PictureBox4.ImageLocation = sSavePath
                            ' The picture box is sized to the panel minus margins, then painted,
                            ' and the message queue is pumped so the card shows while this method
                            ' is still running.
                            PictureBox4.Height = Panel1.Height - 10
                            PictureBox4.Width = Panel1.Width - 15
                            PictureBox4.Update()
                            Application.DoEvents()

                        End If
                    End If
                End If
            Next i

        Else
            mtValueSize = 4096
            mtValue = New System.Text.StringBuilder(4096)
            ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "CommandStatus", "ReturnMsg", mtValue, mtValueSize)
            MsgBox(mtValue.ToString & vbCrLf & "Error Code: " & ReturnCode, , "Error")
        End If
    End Sub
    ''' <summary>
    ''' Handles a finished check read and checks the return code stored in mtDocInfo. On 0 it counts
    ''' the check in txtCheckCount and clears and fills the four MICR labels. Then, for each
    ''' requested image, it reads the size and URL, downloads the image into image, saves it under
    ''' the count and URL name and shows the first two. On a non-zero code it shows the return
    ''' message and code instead.
    ''' </summary>
    Private Sub FinishProcess()
        Dim i As Integer

        ' The ID panel covers the check picture boxes, so it is hidden first.
        Panel1.Visible = False

        mtValueSize = 4096
        mtValue = New System.Text.StringBuilder(4096)
        ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "CommandStatus", "ReturnCode", mtValue, mtValueSize)
        ReturnCode = CInt(mtValue.ToString)
        If ReturnCode = 0 Then
            txtCheckCount.Text += 1

            Label4.Text = ""
            Label5.Text = ""
            Label6.Text = ""
            Label7.Text = ""

            mtValue = New System.Text.StringBuilder(4096)
            ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRRaw", mtValue, mtValueSize)
            Label4.Text = "MICRRAW: " & mtValue.ToString()

            mtValue = New System.Text.StringBuilder(4096)
            ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRTransit", mtValue, mtValueSize)
            Label5.Text = "MICRTransit: " & mtValue.ToString()

            mtValue = New System.Text.StringBuilder(4096)

            ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRAcct", mtValue, mtValueSize)
            Label6.Text = "MICRAcct: " & mtValue.ToString()


            mtValue = New System.Text.StringBuilder(4096)
            ReturnCode = ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "DocInfo", "MICRSerNum", mtValue, mtValueSize)
            Label7.Text = "MICRSerNum: " & mtValue.ToString()

            For i = 1 To (My.Settings.iNumImages + 1)
                mtValueSize = 1024
                mtValue = New System.Text.StringBuilder(1024)

                ReturnCode = ExcellaFunctions.MTMICRGetIndexValue(mtDocInfo.ToString(), "ImageInfo", "ImageSize", i, mtValue, mtValueSize)
                If ReturnCode = 0 Then
                    If mtValue.ToString() Then
                        ImageSize = Val(mtValue.ToString())
                        ReDim image(ImageSize - 1)


                        mtValueSize = 1024
                        ReturnCode = ExcellaFunctions.MTMICRGetIndexValue(mtDocInfo.ToString(), "ImageInfo", "ImageURL", i, mtValue, mtValueSize)
                        strCheckName = mtValue.ToString
                        strCheckName = strCheckName.Substring(8)

                        ReturnCode = ExcellaFunctions.MTMICRGetImage(ExcellaFunctions.ExcellaDeviceName, mtValue.ToString(), image, ImageSize)
                        CreateFolders()
                        If ReturnCode = 0 Then
                            Dim sSavePath As String
                            If iDeviceType = 1 Then
                                ' EXC images go to EXCImage; every other family goes to STXImage.
                                sSavePath = EXCPath & "\" & txtCheckCount.Text & "_" & strCheckName
                            Else
                                sSavePath = STXPath & "\" & txtCheckCount.Text & "_" & strCheckName
                            End If
                            System.IO.File.WriteAllBytes(sSavePath, image)

                            ' Only images 1 and 2 are shown, 1 in the upper box and 2 in the
                            ' lower; images 3 and 4 are saved but not displayed.
                            If i < 3 Then
                                If i Mod 2 <> 0 Then
                                    PictureBox1.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(image))
                                Else
                                    PictureBox2.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(image))
                                End If
                                ' Update and DoEvents repaint the boxes at once. The read runs on
                                ' the UI thread, so otherwise the screen would not change until it
                                ' ends.
                                PictureBox1.Update()
                                PictureBox2.Update()
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            Next i

        Else
            mtValueSize = 4096
            mtValue = New System.Text.StringBuilder(4096)
            ExcellaFunctions.MTMICRGetValue(mtDocInfo.ToString(), "CommandStatus", "ReturnMsg", mtValue, mtValueSize)
            MsgBox(mtValue.ToString & vbCrLf & "Error Code: " & ReturnCode, , "Error")
        End If
    End Sub

    ''' <summary>
    ''' No Handles clause ties this to a control, and the body is empty.
    ''' </summary>
    Private Sub btnMSR_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Starts a check read for EXC or STX devices. It clears the previous results, resets picNum
    ''' and finalCount, deletes image and text files from the application folder and checks the auto
    ''' feeder. It then runs CheckProcessThread with the Connect and Process buttons disabled.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        Dim ret As Integer
        Dim status As System.Text.StringBuilder
        Dim statusSize As Long
        Dim autoFeeder As System.Text.StringBuilder
        Dim autoFeederSize As Long
        Dim fileName As String
        Dim manualFeederState As String = Nothing
        Dim autoFeederState As String = Nothing
        ListBox1.Items.Clear()

        Label4.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        Label7.Text = ""

        PictureBox1.Image = Nothing
        PictureBox2.Image = Nothing
        Application.DoEvents()
        picNum = 1
        finalCount = 1000

        ' EndsWith compares case-sensitively, so only upper-case .JPG, .TIF and .BMP files and
        ' lower-case .txt files match. GetFiles lists only the top folder, so the image subfolders
        ' are not touched.
        For Each fileName In System.IO.Directory.GetFiles(Application.StartupPath)
            If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                System.IO.File.Delete(fileName)
            End If
        Next

        statusSize = 4096
        autoFeederSize = 1028
        status = New System.Text.StringBuilder(4096)
        autoFeeder = New System.Text.StringBuilder(1028)

        ' The status text is read into status and the AutoFeeder value is parsed from it into
        ' autoFeeder. autoFeederState is set only when that parse succeeds.
        ret = ExcellaFunctions.MTMICRQueryInfo(ExcellaFunctions.ExcellaDeviceName, "DeviceStatus", status, statusSize)

        ret = ExcellaFunctions.MTMICRGetValue(status.ToString(), "DeviceStatus", "AutoFeeder", autoFeeder, autoFeederSize)
        If ret = 0 Then
            autoFeederState = autoFeeder.ToString
        End If

        manualFeederState = checkState(2)

        trdProcessCheck = New Threading.Thread(AddressOf CheckProcessThread)

        ' A read starts if the auto feeder has a document, the Manual choice is selected, or the
        ' device is not EXC. For STX and MDX the feeder test is not used.
        If autoFeederState = "DOCPRESENT" Or rbManualChk.Checked Or iDeviceType > 1 Then
            ' When a single image is requested, the back box loses its border.
            If My.Settings.iNumImages + 1 < 2 Then
                Me.PictureBox2.BorderStyle = BorderStyle.None
            Else
                Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
            End If
            ' enableControls(False) disables the buttons and True re-enables them, so they stay
            ' disabled for the whole synchronous read.
            enableControls(False)
            CheckProcessThread()
            enableControls(True)
        Else
            MsgBox("No Checks Present")
        End If
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Sets the Enabled state of the Connect and Process buttons to the argument, so False disables
    ''' them.
    ''' </summary>
    Private Sub enableControls(ByVal enable As Boolean)
        Button2.Enabled = enable
        Button3.Enabled = enable
    End Sub

    ''' <summary>
    ''' Lists the devices the same way findDevices does and selects the last one. It also zeroes the
    ''' check count and creates the image folders.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim index As Integer = 0
        Dim deviceName As String
        Dim rCode As Integer = 0
        index = 0
        myDelegate = New UpdatePicBox(AddressOf UpdatePicBoxMethod)

        txtCheckCount.Text = 0
        ComboBox1.Items.Clear()
        While rCode <> 6
            index = index + 1
            deviceName = Space(64)
            rCode = ExcellaFunctions.MTMICRGetDevice(index, deviceName)
            If rCode <> 6 Then
                ComboBox1.Items.Add(deviceName)

            End If

        End While


        ComboBox1.SelectedIndex = index - 2
        CreateFolders()
        Application.DoEvents()


    End Sub
    ''' <summary>
    ''' Creates the MDX, EXC and STX image folders under the application folder when they are
    ''' missing. It runs at load and before each image save, so a folder deleted while the program
    ''' runs is made again.
    ''' </summary>
    Private Sub CreateFolders()
       
        If Not IO.Directory.Exists(MDXPath) Then
            IO.Directory.CreateDirectory(MDXPath)
        End If
        If Not IO.Directory.Exists(EXCPath) Then
            IO.Directory.CreateDirectory(EXCPath)
        End If
        If Not IO.Directory.Exists(STXPath) Then
            IO.Directory.CreateDirectory(STXPath)
        End If

    End Sub

    ''' <summary>
    ''' Aborts the worker threads and closes the device; the program ends as its main window closes.
    ''' Any exception from Abort, such as the one raised while a thread field is still Nothing, is
    ''' swallowed so the device is still closed.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim ret As Long
        Try
            trdProcessCheck.Abort()
            trdDisplayImage.Abort()
        Catch ex As Exception
        End Try

        ret = ExcellaFunctions.MTMICRCloseDevice(ExcellaFunctions.ExcellaDeviceName)
    End Sub
    ''' <summary>
    ''' Shows the clicked front image and derives its back image from the file name. It takes the
    ''' last 11 characters. If they contain a backslash, the number has one digit and the last 5
    ''' characters are kept; otherwise the last 6. Example: ...\FRONT1.JPG gives "\FRONT1.JPG", then
    ''' "1.JPG", so BACK1.JPG in the application folder is shown; FRONT12.JPG gives "12.JPG" and
    ''' BACK12.JPG. This holds for one- and two-digit numbers with three-letter extensions.
    ''' </summary>
    Private Sub ListBox1_Click(sender As System.Object, e As System.EventArgs) Handles ListBox1.Click

        If ListBox1.Items.Count > 0 Then
            Dim sPicPath As String = ListBox1.SelectedItem.ToString
            If IO.File.Exists(sPicPath) Then
                PictureBox1.ImageLocation = ListBox1.SelectedItem.ToString

                Dim file2 As String = Application.StartupPath & "\"
                Dim file1 As String = ListBox1.SelectedItem.ToString
                file1 = file1.Substring(file1.Length - 11, 11)

                If file1.Contains("\") Then
                    file1 = file1.Substring(file1.Length - 5, 5)
                Else
                    file1 = file1.Substring(file1.Length - 6, 6)
                End If
                file2 = file2 & "BACK" & file1
                PictureBox2.ImageLocation = file2
            End If

        
        End If
    End Sub

    ''' <summary>
    ''' Closes the device and stops MDX polling before exiting.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ExcellaFunctions.MTMICRCloseDevice(ExcellaFunctions.ExcellaDeviceName)
        MDXTimer.Enabled = False
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Shows the ProcessConfig form modally. SetOptions and CheckProcessThread later read its
    ''' txtFMT text.
    ''' </summary>
    Private Sub ProcessConfigurationToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProcessConfigurationToolStripMenuItem.Click
        ProcessConfig.ShowDialog()
    End Sub

    ''' <summary>
    ''' The Up and Down keys repeat the front-to-back path derivation of ListBox1_Click for the
    ''' selected item.
    ''' </summary>
    Private Sub ListBox1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown
        If e.KeyValue = Keys.Down Or e.KeyValue = Keys.Up Then
            If ListBox1.SelectedItem IsNot Nothing AndAlso IO.File.Exists(ListBox1.SelectedItem.ToString) Then
                PictureBox1.ImageLocation = ListBox1.SelectedItem.ToString
                Dim file2 As String = Application.StartupPath & "\"
                Dim file1 As String = ListBox1.SelectedItem.ToString
                file1 = file1.Substring(file1.Length - 11, 11)

                If file1.Contains("\") Then
                    file1 = file1.Substring(file1.Length - 5, 5)
                Else
                    file1 = file1.Substring(file1.Length - 6, 6)
                End If
                file2 = file2 & "BACK" & file1
                PictureBox2.ImageLocation = file2
            End If
        End If
        
    End Sub

    ''' <summary>
    ''' Shows the About form modally.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        About.ShowDialog()
    End Sub

  
    ''' <summary>
    ''' Zeroes the count first, then, only if the user confirms, deletes images from the folder of
    ''' the connected family. The count is reset even on Cancel. With no connected family
    ''' (iDeviceType 0), no files are deleted.
    ''' </summary>
    Private Sub ResetCountToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ResetCountToolStripMenuItem.Click
        Dim fileName As String

        txtCheckCount.Text = 0

        If MsgBox("Delete previously scanned images ?", MsgBoxStyle.OkCancel, "Delete Images") = MsgBoxResult.Ok Then
            Select Case iDeviceType
                Case 1
                    For Each fileName In System.IO.Directory.GetFiles(EXCPath)
                        If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                            System.IO.File.Delete(fileName)
                        End If
                    Next
                Case 2
                    For Each fileName In System.IO.Directory.GetFiles(STXPath)
                        If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                            System.IO.File.Delete(fileName)
                        End If
                    Next
                Case 3
                    For Each fileName In System.IO.Directory.GetFiles(MDXPath)
                        If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                            System.IO.File.Delete(fileName)
                        End If
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Works like the Reset Count menu item: the count is zeroed before the prompt, and only the
    ''' connected family's folder is cleared on OK.
    ''' </summary>
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        Dim fileName As String

        txtCheckCount.Text = 0

        If MsgBox("Delete previously scanned images ?", MsgBoxStyle.OkCancel, "Delete all Images?") = MsgBoxResult.Ok Then
            Select Case iDeviceType
                Case 1
                    For Each fileName In System.IO.Directory.GetFiles(EXCPath)
                        If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                            System.IO.File.Delete(fileName)
                        End If
                    Next
                Case 2
                    For Each fileName In System.IO.Directory.GetFiles(STXPath)
                        If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                            System.IO.File.Delete(fileName)
                        End If
                    Next
                Case 3
                    For Each fileName In System.IO.Directory.GetFiles(MDXPath)
                        If fileName.EndsWith(".JPG") Or fileName.EndsWith(".txt") Or fileName.EndsWith(".TIF") Or fileName.EndsWith(".BMP") Then
                            System.IO.File.Delete(fileName)
                        End If
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Splits the group box height between the two picture boxes, then trims them if they overlap
    ''' or run past the bottom. At the designed size of 322, each box gets 322 / 2 - 10 = 151.
    ''' PictureBox1 then ends at 19 + 151 = 170, above 172, so it stays; PictureBox2 ends at 172 +
    ''' 151 = 323, past 322, so it drops to 141. The Double from the division is rounded when
    ''' assigned to Height.
    ''' </summary>
    Private Sub GroupBox2_Resize(sender As System.Object, e As System.EventArgs) Handles GroupBox2.Resize
        PictureBox1.Height = GroupBox2.Height / 2 - 10
        PictureBox1.Width = GroupBox2.Width - 15


        PictureBox2.Height = GroupBox2.Height / 2 - 10
        PictureBox2.Width = GroupBox2.Width - 15
        If PictureBox1.Location.Y + PictureBox1.Height >= PictureBox2.Location.Y Then
            PictureBox1.Height -= 16
        End If
        If (PictureBox2.Location.Y + PictureBox2.Height) >= GroupBox2.Height Then
            PictureBox2.Height -= 10
        End If


    End Sub


    ''' <summary>
    ''' With an EXC device, a switch to tab 1 is cancelled, which keeps the view on the Check Data
    ''' tab.
    ''' </summary>
    Private Sub TabControl1_Selecting(sender As System.Object, e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        If iDeviceType = 1 And e.TabPageIndex = 1 Then
            e.Cancel = True
        End If
    
    End Sub

    ''' <summary>
    ''' Sends the text in TextBox1 as a raw command and shows the device's reply in TextBox2 and
    ''' Label13. responseSize holds the reply buffer's capacity, 1028, and is passed along with the
    ''' buffer.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim ret As Long
        Dim responseSize As Integer = 1028
        Dim Response As System.Text.StringBuilder = New System.Text.StringBuilder(responseSize)

        ret = ExcellaFunctions.MTMICRSendCommand(ExcellaFunctions.ExcellaDeviceName, TextBox1.Text, Response, responseSize)
        TextBox2.Text = Response.ToString
        Label13.Text = Response.ToString
    End Sub
End Class
