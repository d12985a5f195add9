Module Program

    ' The start: runs the default instance form1 as the main window, so that Dialog3 and Dialog4
    ' read and write the same form1 through My.Forms.
    <STAThread()> _
    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(form1)
    End Sub

End Module
