Imports System.Reflection
Imports Backup_Assist
Imports Exceptionless

''' <summary>
''' Unhandled errors reach the error dialog and the kept reports through the program's OnSubmittingEvent.
''' </summary>
Public Class ErrorReportTests

    Private ReadOnly Reports As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Exceptionless", "reports")

    Private Function KeptReports() As String()
        Return If(Directory.Exists(Reports), Directory.GetFiles(Reports), {})
    End Function

    <Fact>
    Public Sub AnErrorInTheProgramShowsTheErrorFormAndKeepsTheReportWithTheUsersWords()
        ' Only a Documents folder is made, so the window starts with one source it can tick.
        ResetHome("Documents")
        Dim title As String = Nothing, details As String = Nothing
        ' The PATH is kept here so that the Finally block can put it back even when the UI steps
        ' fail, because RunOnUiThread rethrows their failure on this thread.
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' Without the explorer.exe stand-in on PATH, Donate fails in the program's own handler.
        Environment.SetEnvironmentVariable("PATH", "/usr/bin:/bin")
        Try
            RunOnUiThread(Sub()
                              Dim window As Form1 = OpenMainWindow()
                              window.XtraTabControl1.SelectedTabPage = window.XtraTabPage_About
                              ' The answer reads the form's title and details, fills in the user's
                              ' email and description, and then returns whether OK was found and
                              ' pressed, so the dialog is handled once.
                              Using AnswerDialogs(Function(dialog)
                                                      Dim errorForm As XtraUserControl_Error = Controls(Of XtraUserControl_Error)(dialog).Single()
                                                      title = errorForm.LabelControl1.Text
                                                      details = errorForm.tbErrorDetails.Text
                                                      errorForm.tbEmail.EditValue = "user@example.com"
                                                      errorForm.tbDescription.EditValue = "Pressed Donate"
                                                      Return Press(dialog, "OK")
                                                  End Function)
                                  WaitFor(Function() window.btnDonate.Visible)
                                  ' MouseClick posts mouse messages through the message loop, so
                                  ' the exception from Donate reaches the program's
                                  ' unhandled-error path rather than coming back to this call.
                                  MouseClick(window.btnDonate)
                                  ' The dialog has to be answered with OK before the report file
                                  ' appears, so waiting for exactly one file also makes sure the
                                  ' title and details were read.
                                  WaitFor(Function() KeptReports().Length = 1)
                              End Using
                          End Sub)
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        ' The expected title is the assembly's AssemblyTitle with " Error" added after it.
        Assert.Equal(GetType(Form1).Assembly.GetCustomAttribute(Of AssemblyTitleAttribute)().Title & " Error", title)
        Assert.StartsWith("System.ComponentModel.Win32Exception: '", details)
        Dim report As String = File.ReadAllText(KeptReports().Single())
        ' The kept report must hold the words typed into the form and the exception type, together
        ' with settings such as the default Incremental backup type, the machine name and the
        ' destination path.
        For Each expected As String In {"user@example.com", "Pressed Donate", "System.ComponentModel.Win32Exception", "SelectedBackupType: Incremental", "ComputerName: " & Environment.MachineName, "destinationpath"}
            Assert.Contains(expected, report)
        Next
    End Sub

    <Fact>
    Public Sub AnErrorOutsideTheProgramsCodeIsDroppedWithoutFormOrReport()
        ResetHome("Documents")
        Dim dialogs As Integer = 0, unhandled As Integer = 0
        ' Every submitted event marked as an unhandled error is counted, including errors the
        ' program then drops.
        Dim count As EventHandler(Of EventSubmittingEventArgs) = Sub(sender, e) If e.IsUnhandledError Then unhandled += 1
        RunOnUiThread(Sub()
                          Dim window As Form1 = OpenMainWindow()
                          AddHandler ExceptionlessClient.Default.SubmittingEvent, count
                          Dim outside As New Button With {.Text = "Outside"}
                          ' The throw comes from the test's own handler, so the error is not in
                          ' the program's code.
                          AddHandler outside.Click, Sub() Throw New InvalidOperationException("not the program's")
                          window.XtraTabPage_Selection.Controls.Add(outside)
                          outside.BringToFront()
                          Using AnswerDialogs(Function(dialog)
                                                  dialogs += 1
                                                  Return Press(dialog, "OK")
                                              End Function)
                              MouseClick(outside)
                              ' The client has to see the error first; the extra second that
                              ' follows gives any late dialog or report time to appear before the
                              ' asserts run.
                              WaitFor(Function() unhandled = 1)
                              Dim until As DateTime = DateTime.Now.AddSeconds(1)
                              WaitFor(Function() DateTime.Now > until)
                          End Using
                      End Sub)
        ' The handler is removed because ExceptionlessClient.Default is shared by every test that
        ' runs after this one.
        RemoveHandler ExceptionlessClient.Default.SubmittingEvent, count
        Assert.Equal(0, dialogs)
        Assert.Empty(KeptReports())
    End Sub

End Class
