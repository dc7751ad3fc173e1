' Stand-in for the program's separate updater program (updater.exe), written from the program's calls
' only. There is no update server: it records "updater <args>" in the record file, then with /silent
' exits at once, otherwise shows a small window saying so until it is closed.
Module Updater
    <STAThread>
    Sub Main(args As String())
        AppendRecord("updater", args)
        If args.Any(Function(a) a.Equals("/silent", StringComparison.OrdinalIgnoreCase)) Then Return
        Application.EnableVisualStyles()
        Dim form As New Form With {.Text = "Updater", .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False,
                                   .MinimizeBox = False, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(360, 110)}
        Dim close As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(270, 72)}
        AddHandler close.Click, Sub() form.Close()
        form.Controls.Add(New Label With {.Text = "No update server is configured on this machine, so no update can be checked.",
                                          .Location = New Point(12, 12), .Size = New Size(336, 48)})
        form.Controls.Add(close)
        form.AcceptButton = close
        form.CancelButton = close
        Application.Run(form)
    End Sub
End Module
