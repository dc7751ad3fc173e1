' Shared by the stand-ins for Windows commands and for the updater program: the record file.
Imports System.IO

Friend Module Record
    ''' <summary>$STUB_RECORD when set, else &lt;temp&gt;/stub-commands.log.</summary>
    Friend ReadOnly Property RecordFile As String
        Get
            Dim p = Environment.GetEnvironmentVariable("STUB_RECORD")
            Return If(String.IsNullOrEmpty(p), Path.Combine(Path.GetTempPath(), "stub-commands.log"), p)
        End Get
    End Property

    ''' <summary>Appends "name arg1 arg2 ..." as one line; a failure is reported on stderr only.</summary>
    Friend Sub AppendRecord(name As String, args As String())
        Try
            File.AppendAllText(RecordFile, String.Join(" ", {name}.Concat(args)) & Environment.NewLine)
        Catch ex As Exception
            Console.Error.WriteLine(name & ": could not write record file " & RecordFile & ": " & ex.Message)
        End Try
    End Sub
End Module
