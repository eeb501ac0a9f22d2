''' <summary>
''' Process Configuration dialog. SetOptions and CheckProcessThread in Form1 read txtFMT, and send
''' it as the MICR format code when it holds four characters.
''' </summary>
Public Class ProcessConfig

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
