''' <summary>
''' At start Form1 lists the laid-out devices sorted by name, whatever order they were made in, and
''' selects the last one. It also shows a count of 0 and creates the three image folders that
''' NewDevices removed.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartListsTheDevicesInNameOrderWithTheLastSelected()
        NewDevices("STX_1", "EXCELLA_1", "MDX_1")
        WithWindow(Sub(window)
                       Assert.Equal({"EXCELLA_1", "MDX_1", "STX_1"}, ListedDevices(window))
                       Assert.Equal(2, window.ComboBox1.SelectedIndex)
                       Assert.Equal("0", window.txtCheckCount.Text)
                       Assert.All(ImageFolders, Sub(folder) Assert.True(IO.Directory.Exists(ImageFolder(folder)), folder))
                   End Sub)
    End Sub
End Class
