Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Backup_Assist

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user would: the main window on a thread with a Windows Forms message loop,
''' dialogs answered from a timer that runs inside their modal loops, and drives mounted as root.
''' </summary>
Public Module Ui

    Public ReadOnly Home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)

    ''' <summary>
    ''' The one UI thread of the test run: Mono's Windows Forms marshals to the first thread that used it,
    ''' as the program has one UI thread too.
    ''' </summary>
    Private ReadOnly UiWork As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim thread As New Thread(Sub()
                                     SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                     For Each work As Action In UiWork.GetConsumingEnumerable()
                                         work()
                                     Next
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>
    ''' Runs the steps on the UI thread, closes the windows they opened and rethrows what failed there.
    ''' </summary>
    Public Sub RunOnUiThread(steps As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            UiWork.Add(Sub()
                           Try
                               steps()
                           Catch ex As Exception
                               failure = ExceptionDispatchInfo.Capture(ex)
                           End Try
                           For Each openForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                               openForm.Dispose()
                           Next
                           done.Set()
                       End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(4)) Then Throw New TimeoutException("The UI thread did not finish.")
        End Using
        failure?.Throw()
    End Sub

    ''' <summary>
    ''' Opens the main window as the program's start does.
    ''' </summary>
    Public Function OpenMainWindow() As Form1
        Dim mainWindow As New Form1()
        mainWindow.Show()
        Application.DoEvents()
        Return mainWindow
    End Function

    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 90)
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > deadline Then Throw New TimeoutException("Waited " & seconds & " s in vain.")
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Lets every dialog that opens be answered: answer gets the dialog and returns True once done with it.
    ''' </summary>
    Public Function AnswerDialogs(answer As Func(Of Form, Boolean)) As IDisposable
        Dim handled As New HashSet(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not TypeOf dialog Is Form1 AndAlso dialog.Visible AndAlso Not handled.Contains(dialog) AndAlso answer(dialog) Then handled.Add(dialog)
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' Answers every message box with OK and keeps its text.
    ''' </summary>
    Public Function AnswerMessages(messages As List(Of String)) As IDisposable
        Return AnswerDialogs(Function(dialog)
                                 messages.Add(TextOf(dialog))
                                 Return Press(dialog, "OK")
                             End Function)
    End Function

    Public Function Controls(Of T As Control)(root As Control) As IEnumerable(Of T)
        Dim found As New List(Of T)
        For Each child As Control In root.Controls
            If TypeOf child Is T Then found.Add(CType(child, T))
            found.AddRange(Controls(Of T)(child))
        Next
        Return found
    End Function

    Public Function TextOf(root As Control) As String
        Return root.Text & vbLf & String.Join(vbLf, Controls(Of Control)(root).Select(Function(c) c.Text))
    End Function

    Public Function Press(root As Control, buttonText As String) As Boolean
        Dim button As Button = Controls(Of Button)(root).FirstOrDefault(Function(b) b.Text = buttonText AndAlso b.Visible)
        If button Is Nothing Then Return False
        button.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Types into a path dialog's text box and presses OK.
    ''' </summary>
    Public Function AnswerPath(dialog As Form, path As String) As Boolean
        Controls(Of TextBox)(dialog).First().Text = path
        Return Press(dialog, "OK")
    End Function

    ''' <summary>
    ''' A private field or property of the window, such as a control the designer declares Private.
    ''' </summary>
    Public Function Member(Of T)(owner As Object, name As String) As T
        Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim prop As PropertyInfo = owner.GetType().GetProperty(name, Flags)
        Return CType(If(prop IsNot Nothing, prop.GetValue(owner), owner.GetType().GetField(name, Flags).GetValue(owner)), T)
    End Function

    ''' <summary>
    ''' A click as the user makes it; a label has no PerformClick, so its OnClick is called.
    ''' </summary>
    Public Sub Click(target As Control)
        If TypeOf target Is Button Then
            CType(target, Button).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>
    ''' A click that comes as mouse messages through the message loop, as the user's does, so that an
    ''' error in its handler is unhandled (PerformClick would hand it to the caller instead).
    ''' </summary>
    Public Sub MouseClick(target As Control)
        Dim windowsForms As Reflection.Assembly = GetType(Control).Assembly
        Dim message As Type = windowsForms.GetType("System.Windows.Forms.Msg")
        Dim postMessage As MethodInfo = windowsForms.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), message, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        Const ButtonDown As Integer = &H201, ButtonUp As Integer = &H202
        postMessage.Invoke(Nothing, {target.Handle, [Enum].ToObject(message, ButtonDown), New IntPtr(1), New IntPtr(5 << 16 Or 5)})
        postMessage.Invoke(Nothing, {target.Handle, [Enum].ToObject(message, ButtonUp), IntPtr.Zero, New IntPtr(5 << 16 Or 5)})
    End Sub

    Public Sub WriteFiles(folder As String, ParamArray names As String())
        For Each name As String In names
            Dim file As String = Path.Combine(folder, name)
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, "content of " & name)
        Next
    End Sub

    Public Function Run(fileName As String, arguments As String) As Integer
        Using command As Process = Process.Start(New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False})
            command.WaitForExit()
            Return command.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' A fresh folder mounted on a three-character mount point, which stands in for an external drive
    ''' "X:\"; with sizeMegabytes, a small ext4 image instead.
    ''' </summary>
    Public Function MountDrive(mountPoint As String, Optional sizeMegabytes As Integer = 0) As String
        UnmountDrive(mountPoint)
        Dim backing As String = Path.Combine(Path.GetTempPath(), "drives", mountPoint.Trim("/"c))
        If Directory.Exists(backing) Then Run("chattr", $"-R -i {backing}") : Directory.Delete(backing, True)
        Directory.CreateDirectory(mountPoint)
        If sizeMegabytes = 0 Then
            Directory.CreateDirectory(backing)
            Run("mount", $"--bind {backing} {mountPoint}")
        Else
            Run("truncate", $"-s {sizeMegabytes}M {backing}.img")
            Run("mkfs.ext4", $"-q -F {backing}.img")
            Run("mount", $"-o loop {backing}.img {mountPoint}")
        End If
        Return $"{mountPoint} - {mountPoint}"
    End Function

    Public Sub UnmountDrive(mountPoint As String)
        While Run("mountpoint", "-q " & mountPoint) = 0
            Run("umount", mountPoint)
        End While
    End Sub

    ''' <summary>
    ''' Empties the home folder, then makes the given folders in it.
    ''' </summary>
    Public Sub ResetHome(ParamArray folders As String())
        If Home <> Environment.GetEnvironmentVariable("TEST_HOME") Then Throw New InvalidOperationException("Run the tests with tests/run: they empty the home folder.")
        For Each entry As String In Directory.GetFileSystemEntries(Home)
            If Directory.Exists(entry) Then Directory.Delete(entry, True) Else File.Delete(entry)
        Next
        For Each folder As String In folders
            Directory.CreateDirectory(Path.Combine(Home, folder))
        Next
    End Sub

    Public Function Recorded() As String
        Dim record As String = Environment.GetEnvironmentVariable("STUB_RECORD")
        Return If(File.Exists(record), File.ReadAllText(record), "")
    End Function

End Module
