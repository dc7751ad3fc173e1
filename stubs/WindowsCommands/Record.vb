' Shared by the stand-ins for Windows commands and for the updater program: the record file.
Imports System.IO

Friend Module Record
    ' With O_APPEND each line lands whole, also when processes record at once.
    Private Declare Function open Lib "libc" (path As String, flags As Integer, mode As Integer) As Integer
    Private Declare Function write Lib "libc" (fd As Integer, bytes As Byte(), count As IntPtr) As IntPtr
    Private Declare Function close Lib "libc" (fd As Integer) As Integer

    ''' <summary>$STUB_RECORD when set, else &lt;temp&gt;/stub-commands.log.</summary>
    Friend ReadOnly Property RecordFile As String
        Get
            Dim p = Environment.GetEnvironmentVariable("STUB_RECORD")
            Return If(String.IsNullOrEmpty(p), Path.Combine(Path.GetTempPath(), "stub-commands.log"), p)
        End Get
    End Property

    ''' <summary>Appends "name arg1 arg2 ..." as one line; a failure is reported on stderr only.</summary>
    Friend Sub AppendRecord(name As String, args As String())
        Dim line = Text.Encoding.UTF8.GetBytes(String.Join(" ", {name}.Concat(args)) & Environment.NewLine)
        Dim fd = open(RecordFile, &H441, &O644) ' O_WRONLY Or O_CREAT Or O_APPEND
        If fd < 0 OrElse write(fd, line, New IntPtr(line.Length)).ToInt64() <> line.Length Then
            Console.Error.WriteLine(name & ": could not write record file " & RecordFile)
        End If
        If fd >= 0 Then close(fd)
    End Sub
End Module
