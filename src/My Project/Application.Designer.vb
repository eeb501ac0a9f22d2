Namespace My

    ''' <summary>
    ''' The application framework starts the program with Form1 as its main window.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MDXDemo.Form1
        End Sub
    End Class
End Namespace
