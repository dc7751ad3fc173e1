' Stand-ins for the Windows commands reg, bcdedit, shutdown and explorer.exe, written from the
' program's calls only. Usage: WindowsCommands <name> <arguments...>. Each one records
' "<name> <arguments>" in the record file (see Record.vb), does or reports its job and exits 0;
' bad arguments print usage to stderr and exit 1.
Imports System.IO

Module Program
    Function Main(argv As String()) As Integer
        If argv.Length = 0 Then Return Usage("WindowsCommands <reg|bcdedit|shutdown|explorer.exe> <arguments...>")
        Dim name = argv(0), args = argv.Skip(1).ToArray()
        AppendRecord(name, args)
        Try
            Select Case name.ToLowerInvariant()
                Case "reg", "reg.exe"
                    ' reg export <key> <file> [/y]
                    If args.Length < 3 OrElse args.Length > 4 OrElse Not args(0).Equals("export", StringComparison.OrdinalIgnoreCase) OrElse
                       (args.Length = 4 AndAlso Not args(3).Equals("/y", StringComparison.OrdinalIgnoreCase)) Then
                        Return Usage("reg export <key> <file> [/y]")
                    End If
                    If File.Exists(args(2)) AndAlso args.Length = 3 Then Return Usage("reg: " & args(2) & " exists; add /y to overwrite")
                    File.WriteAllLines(args(2), {"Windows Registry Editor Version 5.00", "", "[" & args(1) & "]",
                        "; Placeholder export written by a stand-in for reg: there is no registry on this machine.", ""})
                Case "bcdedit", "bcdedit.exe"
                    If args.Length <> 2 OrElse Not args(0).Equals("/export", StringComparison.OrdinalIgnoreCase) Then Return Usage("bcdedit /export <file>")
                    File.WriteAllText(args(1), "Placeholder BCD store written by a stand-in for bcdedit /export: there is no boot configuration on this machine." & Environment.NewLine)
                Case "shutdown", "shutdown.exe"
                    If args.Length = 0 Then Return Usage("shutdown <options>, e.g. shutdown -s -t 120")
                    Console.WriteLine("shutdown: would shut down with " & String.Join(" ", args))
                Case "explorer.exe", "explorer"
                    If args.Length = 0 Then Return Usage("explorer.exe <folder or URL>")
                    Console.WriteLine("explorer.exe: would open " & String.Join(" ", args))
                Case Else
                    Return Usage("unknown command " & name & "; known: reg, bcdedit, shutdown, explorer.exe")
            End Select
        Catch ex As Exception
            Console.Error.WriteLine(name & ": " & ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    Private Function Usage(text As String) As Integer
        Console.Error.WriteLine("usage: " & text)
        Return 1
    End Function
End Module
