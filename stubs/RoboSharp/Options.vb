' Stand-in for RoboSharp: it does robocopy's work (walk, compare, copy, purge) in managed code.
' It is not the real RoboSharp library. This file: the options of a RoboCommand.
Namespace RoboSharp

    Public Class CopyOptions
        ''' <summary>Source folder; backslashes are read as this machine's separator.</summary>
        Public Property Source As String = ""
        Public Property Destination As String = ""
        ''' <summary>File names or wildcards (* and ?); empty or Nothing means all files ("*.*").</summary>
        Public Property FileFilter As IEnumerable(Of String)
        ''' <summary>/S: subdirectories, but not empty ones.</summary>
        Public Property CopySubdirectories As Boolean
        ''' <summary>/E: subdirectories including empty ones.</summary>
        Public Property CopySubdirectoriesIncludingEmpty As Boolean
        ''' <summary>/LEV:n: levels of the source tree to walk (1 = top folder only); 0 = unlimited.</summary>
        Public Property Depth As Integer
        ''' <summary>/MIR: /E plus /PURGE.</summary>
        Public Property Mirror As Boolean
        ''' <summary>/PURGE: delete destination files and directories that no longer exist in the source.</summary>
        Public Property Purge As Boolean
    End Class

    Public Class RetryOptions
        ''' <summary>Extra attempts after a failed file copy (this stand-in defaults to 0, not robocopy's 1,000,000).</summary>
        Public Property RetryCount As Integer
        ''' <summary>Seconds between attempts (default 30); the wait ends early on Stop.</summary>
        Public Property RetryWaitTime As Integer = 30
    End Class

    Public Class LoggingOptions
        ''' <summary>/V: accepted; every entry is reported through OnFileProcessed anyway.</summary>
        Public Property VerboseOutput As Boolean
    End Class

End Namespace
