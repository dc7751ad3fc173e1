' Stand-in for RoboSharp: it does robocopy's work (walk, compare, copy, purge) in managed code.
' It is not the real RoboSharp library. This file: RoboCommand, its events and the copy engine.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports RoboSharp.EventArgObjects
Imports RoboSharp.Interfaces

Namespace RoboSharp

    ''' <summary>One robocopy job. Its events are raised on the worker thread that runs it.</summary>
    Public Class RoboCommand

        Public Property Name As String = ""
        Public Property CopyOptions As New CopyOptions()
        Public Property RetryOptions As New RetryOptions()
        Public Property LoggingOptions As New LoggingOptions()

        Public Event OnCommandError(sender As Object, e As CommandErrorEventArgs)
        Public Event OnError(sender As Object, e As ErrorEventArgs)
        Public Event OnCommandCompleted(sender As Object, e As RoboCommandCompletedEventArgs)
        Public Event OnFileProcessed(sender As Object, e As FileProcessedEventArgs)
        Public Event OnCopyProgressChanged(sender As Object, e As CopyProgressEventArgs)
        Public Event OnProgressEstimatorCreated(sender As Object, e As ProgressEstimatorCreatedEventArgs)

        Private _running As Integer
        Private ReadOnly _stopSignal As New ManualResetEventSlim(False)

        ''' <summary>Ends the running copy or list: the current file stops between chunks and its partial copy is deleted.</summary>
        Public Sub [Stop]()
            ' This stub only sets a signal, which is checked before each entry, after each 1 MiB
            ' chunk and during retry waits. RoboSharp ends a run by killing the robocopy process
            ' it started.
            _stopSignal.Set()
        End Sub

        Friend Sub ResetStop()
            _stopSignal.Reset()
        End Sub

#Region "Run state"
        Private Const ChunkSize As Integer = 1048576
        Private _listOnly, _recurse, _includeEmpty, _purge, _fatal, _otherErrors As Boolean
        Private _depth As Integer
        Private _filters As Regex()
        Private _names As StringComparer
        Private _res As RoboCopyResults
        Private _errors As List(Of ErrorEventArgs)
        Private _estimator As ProgressEstimator
        Private _hasFilesMemo As Dictionary(Of String, Boolean)
        Private _buffer As Byte()

        Private ReadOnly Property Stopping As Boolean
            Get
                Return _stopSignal.IsSet
            End Get
        End Property

        Private Enum CopyOutcome
            Copied
            Failed
            Cancelled
        End Enum
#End Region

        ''' <summary>Runs the command synchronously on the calling thread. The caller resets the stop signal.</summary>
        Friend Function Execute(listOnly As Boolean) As RoboCopyResults
            ' This stub walks, compares and copies in managed code on the calling thread.
            ' RoboSharp starts robocopy.exe as a child process and builds its results from that
            ' process's output.
            If Interlocked.CompareExchange(_running, 1, 0) <> 0 Then Throw New InvalidOperationException("The command is already running.")
            Dim r As New RoboCopyResults() With {.StartTime = DateTime.Now}
            Try
                _res = r
                _listOnly = listOnly
                _fatal = False : _otherErrors = False
                _errors = New List(Of ErrorEventArgs)
                _hasFilesMemo = New Dictionary(Of String, Boolean)
                Try
                    Run()
                Catch ex As Exception
                    _fatal = True
                    RaiseEvent OnCommandError(Me, New CommandErrorEventArgs("ERROR : " & ex.Message))
                End Try
                r.EndTime = DateTime.Now
                Dim f = r.FilesStatistic, d = r.DirectoriesStatistic
                Dim code As Integer = 0
                If f.Copied > 0 Then code = code Or 1
                If f.Extras > 0 OrElse d.Extras > 0 Then code = code Or 2
                If f.Mismatch > 0 OrElse d.Mismatch > 0 Then code = code Or 4
                If f.Failed > 0 OrElse d.Failed > 0 OrElse _otherErrors Then code = code Or 8
                If _fatal Then code = code Or 16
                r.Status = New RoboCopyExitStatus(code, Stopping)
                r.RoboCopyErrors = _errors.ToArray()
                r.SpeedStatistic = SpeedStatistic.Compute(r.BytesTransferred, r.EndTime - r.StartTime)
            Finally
                _buffer = Nothing
                _estimator = Nothing
                Interlocked.Exchange(_running, 0)
            End Try
            RaiseEvent OnCommandCompleted(Me, New RoboCommandCompletedEventArgs(r))
            Return r
        End Function

        Private Sub Run()
            Dim src As String = NormalizePath(CopyOptions.Source)
            Dim dst As String = NormalizePath(CopyOptions.Destination)
            If src = "" OrElse Not Directory.Exists(src) Then
                _fatal = True
                Dim msg As String = "ERROR : Source directory does not exist: " & If(src = "", "(none given)", src)
                RaiseEvent OnCommandError(Me, New CommandErrorEventArgs(msg))
                Return
            End If
            If dst = "" OrElse File.Exists(dst) Then
                _fatal = True
                Dim msg As String = "ERROR : Invalid destination directory: " & If(dst = "", "(none given)", dst)
                RaiseEvent OnCommandError(Me, New CommandErrorEventArgs(msg))
                Return
            End If

            _purge = CopyOptions.Mirror OrElse CopyOptions.Purge
            _includeEmpty = CopyOptions.Mirror OrElse CopyOptions.CopySubdirectoriesIncludingEmpty
            _recurse = _includeEmpty OrElse CopyOptions.CopySubdirectories
            _depth = Math.Max(0, CopyOptions.Depth)
            _names = If(Path.DirectorySeparatorChar = "\"c, StringComparer.OrdinalIgnoreCase, StringComparer.Ordinal)
            _filters = BuildFilters(CopyOptions.FileFilter)
            If Not _listOnly Then _buffer = New Byte(ChunkSize - 1) {}

            _estimator = New ProgressEstimator(_res)
            RaiseEvent OnProgressEstimatorCreated(Me, New ProgressEstimatorCreatedEventArgs(_estimator))
            ProcessDir(New DirectoryInfo(src), dst, 1)
        End Sub

#Region "Tree walk"
        Private Sub ProcessDir(src As DirectoryInfo, dst As String, level As Integer)
            If Stopping Then Return
            Dim d = _res.DirectoriesStatistic
            Dim allFiles As FileInfo(), srcFiles As FileInfo(), srcDirs As DirectoryInfo()
            Try
                allFiles = src.GetFiles()
                srcFiles = allFiles.Where(Function(x) Matches(x.Name)).OrderBy(Function(x) x.Name, StringComparer.Ordinal).ToArray()
                srcDirs = src.GetDirectories().OrderBy(Function(x) x.Name, StringComparer.Ordinal).ToArray()
            Catch ex As Exception
                d.Total += 1 : d.Failed += 1
                ReportError(src.FullName, ex, "Scanning Source Directory")
                _estimator.Update()
                Return
            End Try

            Dim dirName As String = WithSeparator(src.FullName)
            d.Total += 1
            If File.Exists(dst) Then
                d.Mismatch += 1
                Dim mm As New ProcessedFileInfo(FileClassType.NewDir, "*Mismatch", dirName, srcFiles.Length)
                RaiseEvent OnFileProcessed(Me, New FileProcessedEventArgs(mm))
                _estimator.Update()
                Return
            End If

            Dim dstExists As Boolean = Directory.Exists(dst)
            Dim dirInfo As New ProcessedFileInfo(FileClassType.NewDir, If(dstExists, "Existing Dir", "New Dir"), dirName, srcFiles.Length)
            RaiseEvent OnFileProcessed(Me, New FileProcessedEventArgs(dirInfo))
            If dstExists Then
                d.Skipped += 1
            ElseIf _listOnly Then
                d.Copied += 1
            Else
                Try
                    Directory.CreateDirectory(dst)
                    d.Copied += 1
                Catch ex As Exception
                    d.Failed += 1
                    ReportError(dst, ex, "Creating Destination Directory")
                End Try
            End If
            _estimator.Update()

            ' Destination entries (only when the folder is there; in list-only it may not be).
            Dim dstFiles As New Dictionary(Of String, FileInfo)(_names)
            Dim dstDirs As New Dictionary(Of String, DirectoryInfo)(_names)
            If dstExists Then
                Try
                    Dim di As New DirectoryInfo(dst)
                    For Each x In di.GetFiles() : dstFiles(x.Name) = x : Next
                    For Each x In di.GetDirectories() : dstDirs(x.Name) = x : Next
                Catch ex As Exception
                    _otherErrors = True
                    ReportError(dst, ex, "Scanning Destination Directory")
                End Try
            End If
            Dim srcNames As New HashSet(Of String)(_names)
            For Each x In allFiles : srcNames.Add(x.Name) : Next
            For Each x In srcDirs : srcNames.Add(x.Name) : Next

            For Each x In dstFiles.Values.OrderBy(Function(v) v.Name, StringComparer.Ordinal)
                If Stopping Then Return
                If Not srcNames.Contains(x.Name) AndAlso Matches(x.Name) Then ExtraFile(x)
            Next

            For Each f In srcFiles
                If Stopping Then Return
                ProcessFile(f, dst, dstFiles, dstDirs, dirInfo)
            Next

            If Not _recurse OrElse (_depth > 0 AndAlso level >= _depth) Then Return
            For Each x In dstDirs.Values.OrderBy(Function(v) v.Name, StringComparer.Ordinal)
                If Stopping Then Return
                If Not srcNames.Contains(x.Name) Then ExtraDir(x)
            Next
            For Each sd In srcDirs
                If Stopping Then Return
                ' Reparse-point subdirectories, such as junctions and directory symlinks, are
                ' skipped here. Robocopy by default follows junctions unless /XJ is given.
                If IsLink(sd) Then Continue For
                If Not _includeEmpty AndAlso Not HasFiles(sd, level + 1) Then Continue For
                ProcessDir(sd, Path.Combine(dst, sd.Name), level + 1)
            Next
        End Sub

        Private Sub ProcessFile(src As FileInfo, dstDir As String, dstFiles As Dictionary(Of String, FileInfo),
                                dstDirs As Dictionary(Of String, DirectoryInfo), dirInfo As ProcessedFileInfo)
            Dim f = _res.FilesStatistic, b = _res.BytesStatistic
            Dim size As Long = src.Length
            f.Total += 1 : b.Total += size

            Dim cls As String
            Dim existing As FileInfo = Nothing
            If dstDirs.ContainsKey(src.Name) Then
                cls = "*Mismatch"
            ElseIf dstFiles.TryGetValue(src.Name, existing) Then
                Dim diff As Double = (src.LastWriteTimeUtc - existing.LastWriteTimeUtc).TotalMilliseconds
                If Math.Abs(diff) < 10 Then
                    cls = If(size = existing.Length, "same", "Changed")
                Else
                    cls = If(diff > 0, "Newer", "Older")
                End If
            Else
                cls = "New File"
            End If

            Dim info As New ProcessedFileInfo(FileClassType.File, cls, src.Name, size)
            RaiseEvent OnFileProcessed(Me, New FileProcessedEventArgs(info))
            If cls = "*Mismatch" Then
                f.Mismatch += 1 : b.Mismatch += size
            ElseIf cls = "same" Then
                f.Skipped += 1 : b.Skipped += size
            ElseIf _listOnly Then
                f.Copied += 1 : b.Copied += size
            Else
                Select Case CopyWithRetry(src, Path.Combine(dstDir, src.Name), info, dirInfo)
                    Case CopyOutcome.Copied
                        f.Copied += 1 : b.Copied += size
                    Case CopyOutcome.Failed
                        f.Failed += 1 : b.Failed += size
                End Select
            End If
            _estimator.Update()
        End Sub

        Private Sub ExtraFile(x As FileInfo)
            _res.FilesStatistic.Extras += 1
            _res.BytesStatistic.Extras += x.Length
            RaiseEvent OnFileProcessed(Me, New FileProcessedEventArgs(New ProcessedFileInfo(FileClassType.File, "*EXTRA File", x.Name, x.Length)))
            If _purge AndAlso Not _listOnly Then
                Try
                    ClearReadOnly(x.FullName)
                    x.Delete()
                Catch ex As Exception
                    _otherErrors = True
                    ReportError(x.FullName, ex, "Deleting Extra File")
                End Try
            End If
            _estimator.Update()
        End Sub

        Private Sub ExtraDir(x As DirectoryInfo)
            _res.DirectoriesStatistic.Extras += 1
            Dim count As Long = 0
            Try
                If Not IsLink(x) Then count = x.GetFiles().Length
            Catch
            End Try
            RaiseEvent OnFileProcessed(Me, New FileProcessedEventArgs(New ProcessedFileInfo(FileClassType.NewDir, "*EXTRA Dir", WithSeparator(x.FullName), count)))
            If _purge AndAlso Not _listOnly Then
                Try
                    DeleteTree(x.FullName)
                Catch ex As Exception
                    _otherErrors = True
                    ReportError(x.FullName, ex, "Deleting Extra Directory")
                End Try
            End If
            _estimator.Update()
        End Sub

        ''' <summary>For /S: does this folder, within the depth limit, hold any file that passes the filter?</summary>
        Private Function HasFiles(dir As DirectoryInfo, level As Integer) As Boolean
            Dim known As Boolean
            If _hasFilesMemo.TryGetValue(dir.FullName, known) Then Return known
            Dim result As Boolean = False
            Try
                If dir.EnumerateFiles().Any(Function(x) Matches(x.Name)) Then
                    result = True
                ElseIf _depth = 0 OrElse level < _depth Then
                    result = dir.EnumerateDirectories().Any(Function(x) Not IsLink(x) AndAlso HasFiles(x, level + 1))
                End If
            Catch
                result = True ' let the walk meet and report the error
            End Try
            _hasFilesMemo(dir.FullName) = result
            Return result
        End Function
#End Region

#Region "Copying"
        Private Function CopyWithRetry(src As FileInfo, dst As String, info As ProcessedFileInfo, dirInfo As ProcessedFileInfo) As CopyOutcome
            Dim retries As Integer = Math.Max(0, RetryOptions.RetryCount)
            For attempt As Integer = 0 To retries
                If Stopping Then Return CopyOutcome.Cancelled
                Try
                    Return If(CopyOnce(src, dst, info, dirInfo), CopyOutcome.Copied, CopyOutcome.Cancelled)
                Catch ex As Exception
                    ReportError(src.FullName, ex, "Copying File")
                End Try
                If attempt < retries Then
                    Dim waitMs As Integer = CInt(Math.Min(Integer.MaxValue, Math.Max(0L, CLng(RetryOptions.RetryWaitTime) * 1000L)))
                    If _stopSignal.Wait(waitMs) Then Return CopyOutcome.Cancelled
                End If
            Next
            Return CopyOutcome.Failed
        End Function

        ''' <summary>Copies in 1 MiB chunks; returns False when stopped (the partial file is deleted).</summary>
        Private Function CopyOnce(src As FileInfo, dst As String, info As ProcessedFileInfo, dirInfo As ProcessedFileInfo) As Boolean
            If File.Exists(dst) Then ClearReadOnly(dst)
            Using input As New FileStream(src.FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete, 65536)
                Dim total As Long = input.Length
                Dim output As FileStream = Nothing
                Try
                    output = New FileStream(dst, FileMode.Create, FileAccess.Write, FileShare.None, 65536)
                    RaiseEvent OnCopyProgressChanged(Me, New CopyProgressEventArgs(If(total = 0, 100.0, 0.0), info, dirInfo))
                    Dim done As Long = 0
                    Do
                        Dim n As Integer = input.Read(_buffer, 0, _buffer.Length)
                        If n <= 0 Then Exit Do
                        output.Write(_buffer, 0, n)
                        done += n
                        _res.BytesTransferred += n
                        RaiseEvent OnCopyProgressChanged(Me, New CopyProgressEventArgs(If(total = 0, 100.0, Math.Min(100.0, done * 100.0 / total)), info, dirInfo))
                        If Stopping Then
                            output.Dispose() : output = Nothing
                            TryDelete(dst)
                            Return False
                        End If
                    Loop
                    output.Dispose() : output = Nothing
                    ' This stub copies only the file data and the last-write time, so attributes
                    ' are not carried over. Robocopy's default /COPY:DAT copies data, attributes
                    ' and timestamps.
                    File.SetLastWriteTimeUtc(dst, src.LastWriteTimeUtc)
                    Return True
                Catch
                    If output IsNot Nothing Then
                        Try : output.Dispose() : Catch : End Try
                        TryDelete(dst)
                    End If
                    Throw
                End Try
            End Using
        End Function

        Private Sub ReportError(path As String, ex As Exception, action As String)
            Dim hr As Integer = ex.HResult
            Dim code As Integer = If((hr And &HFFFF0000) = &H80070000, hr And &HFFFF, hr)
            Dim line As String = String.Format("{0:yyyy/MM/dd HH:mm:ss} ERROR {1} (0x{2:X8}) {3} {4} : {5}",
                                               DateTime.Now, code, hr, action, path, ex.Message)
            Dim e As New ErrorEventArgs(line, path, hr, ex.Message)
            _errors.Add(e)
            RaiseEvent OnError(Me, e)
        End Sub
#End Region

#Region "Helpers"
        Private Function Matches(fileName As String) As Boolean
            If _filters Is Nothing Then Return True
            For Each r In _filters
                If r.IsMatch(fileName) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Windows-style wildcards, case-insensitive; Nothing means every file.</summary>
        Private Shared Function BuildFilters(filter As IEnumerable(Of String)) As Regex()
            If filter Is Nothing Then Return Nothing
            Dim list As New List(Of Regex)
            For Each raw In filter
                Dim p As String = If(raw, "").Trim().Trim(""""c)
                If p = "" Then Continue For
                If p = "*" OrElse p = "*.*" Then Return Nothing
                Dim rx As String = "^" & Regex.Escape(p).Replace("\*", ".*").Replace("\?", ".") & "$"
                list.Add(New Regex(rx, RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant))
            Next
            Return If(list.Count = 0, Nothing, list.ToArray())
        End Function

        ''' <summary>Reads a path written with backslashes as this machine's path; trims quotes and trailing separators.</summary>
        Friend Shared Function NormalizePath(p As String) As String
            If String.IsNullOrWhiteSpace(p) Then Return ""
            Dim s As String = p.Trim().Trim(""""c)
            If Path.DirectorySeparatorChar = "/"c Then s = s.Replace("\"c, "/"c)
            If s = "" Then Return ""
            s = Path.GetFullPath(s)
            Dim root As String = If(Path.GetPathRoot(s), "")
            While s.Length > root.Length AndAlso (s.EndsWith(Path.DirectorySeparatorChar) OrElse s.EndsWith(Path.AltDirectorySeparatorChar))
                s = s.Substring(0, s.Length - 1)
            End While
            Return s
        End Function

        Private Shared Function WithSeparator(p As String) As String
            Return If(p.EndsWith(Path.DirectorySeparatorChar), p, p & Path.DirectorySeparatorChar)
        End Function

        Private Shared Function IsLink(d As FileSystemInfo) As Boolean
            Try
                Return (d.Attributes And FileAttributes.ReparsePoint) = FileAttributes.ReparsePoint
            Catch
                Return False
            End Try
        End Function

        Private Shared Sub ClearReadOnly(p As String)
            Dim a As FileAttributes = File.GetAttributes(p)
            If (a And FileAttributes.ReadOnly) <> 0 Then File.SetAttributes(p, a And Not FileAttributes.ReadOnly)
        End Sub

        Private Shared Sub TryDelete(p As String)
            Try
                File.Delete(p)
            Catch
            End Try
        End Sub

        ''' <summary>Deletes a folder tree without following links inside it (a link is removed, not its target).</summary>
        Private Shared Sub DeleteTree(p As String)
            Dim di As New DirectoryInfo(p)
            If IsLink(di) Then
                Try
                    File.Delete(p)
                Catch
                    Directory.Delete(p, False)
                End Try
                Return
            End If
            For Each f In di.GetFiles()
                ClearReadOnly(f.FullName)
                f.Delete()
            Next
            For Each sd In di.GetDirectories()
                DeleteTree(sd.FullName)
            Next
            Directory.Delete(p, False)
        End Sub
#End Region

        ''' <summary>Hands out the run's counts, as they stand, to ValuesUpdated handlers.</summary>
        Private Class ProgressEstimator
            Implements IProgressEstimator

            Private ReadOnly _r As RoboCopyResults

            Public Event ValuesUpdated(sender As Object, e As IProgressEstimatorUpdateEventArgs) Implements IProgressEstimator.ValuesUpdated

            Public Sub New(r As RoboCopyResults)
                _r = r
            End Sub

            Public Sub Update()
                RaiseEvent ValuesUpdated(Me, New IProgressEstimatorUpdateEventArgs(_r.FilesStatistic.Clone(), _r.DirectoriesStatistic.Clone(), _r.BytesStatistic.Clone()))
            End Sub
        End Class

    End Class

End Namespace
