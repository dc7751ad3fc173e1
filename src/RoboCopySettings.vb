' Holds one set of file-copy options as properties that a property grid can show and edit. Each
' property carries a category, a display name and a description that opens with the command-line
' switch it stands for. Switches that exclude each other share private Reset helpers: each setter
' in a group clears every field in the group before storing its own value, so the last setter
' called wins and assigning False leaves the whole group off. Inter-packet gap and EFS raw mode
' instead clear each other directly in their setters. The two last-access dates are shown as
' nullable Date values but stored in hidden yyyyMMdd strings that are parsed on every read.
Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' Properties with backing fields and a Reset helper keep at most one flag true per group. The
''' auto-properties are independent of each other and store whatever is assigned, with no range
''' checks.
''' </summary>
Public Class RoboCopySettings

#Region "Copy"

    ''' <summary>
    ''' Typed Object with no initializer, so it holds Nothing until something assigns it. The class
    ''' puts no constraint on what kind of value is stored here.
    ''' </summary>
    <Category("Copy"),
     [ReadOnly](False),
     Description(vbLf & "Specifies the file or files to be copied." & vbLf &
                 "Wildcard characters (* or ?) are supported." & vbLf &
                 "If you don't specify this parameter, *.* is used as the default value." & vbLf & vbLf &
                 "Type value in box and press tab or enter to add, click X to remove value."),
     DisplayName("File Filter")>
    Public Property FileFilter As Object

    ''' <summary>
    ''' Forms an exclusive group with _CopySubdirectoriesIncludingEmpty through
    ''' ResetCopySubdirectories.
    ''' </summary>
    Private _CopySubdirectories As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/S" & vbLf & vbLf &
                    "Copies subdirectories." & vbLf & vbLf &
                    "Note that this option excludes empty directories."),
     DisplayName("Copy Subdirectories")>
    Public Property CopySubdirectories As Boolean
        Get
            Return _CopySubdirectories
        End Get
        Set(value As Boolean)
            ' Clearing both fields first keeps /S and /E from both being true. With the defaults
            ' (S False, E True), setting CopySubdirectories = True leaves S True and E False.
            ' Setting it to False instead leaves both False, so the default /E is turned off too.
            ResetCopySubdirectories()
            _CopySubdirectories = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, so /E is the only subdirectory option that is on in a new instance.
    ''' </summary>
    Private _CopySubdirectoriesIncludingEmpty As Boolean = True

    <Category("Copy"),
     [ReadOnly](False),
     Description("/E" & vbLf & vbLf &
                    "Copies subdirectories." & vbLf & vbLf &
                    "Note that this option includes empty directories."),
     DisplayName("Copy Subdirectories Including Empty")>
    Public Property CopySubdirectoriesIncludingEmpty As Boolean
        Get
            Return _CopySubdirectoriesIncludingEmpty
        End Get
        Set(value As Boolean)
            ' Same reset as the /S setter. Turning /E on turns /S off, and assigning False turns
            ' both off.
            ResetCopySubdirectories()
            _CopySubdirectoriesIncludingEmpty = value
        End Set
    End Property

    ''' <summary>
    ''' Shared by both subdirectory setters. It writes the backing fields rather than the
    ''' properties, so it never re-enters a setter.
    ''' </summary>
    Private Sub ResetCopySubdirectories()
        _CopySubdirectories = False
        _CopySubdirectoriesIncludingEmpty = False
    End Sub

    ''' <summary>
    ''' Stores any Integer as given; zero means no depth limit, per its description.
    ''' </summary>
    <Category("Copy"),
     [ReadOnly](False),
     Description("/LEV:N" & vbLf & vbLf &
                        "Copies only the top N levels of the source directory tree." & vbLf & vbLf &
                        "The default is zero which does not limit the depth."),
     DisplayName("Depth")>
    Public Property Depth As Integer = 0

    ''' <summary>
    ''' First of three exclusive fields for /Z, /B and /ZB, which all start False and are reset
    ''' together by ResetRestartBackupModes.
    ''' </summary>
    Private _EnableRestartMode As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/Z" & vbLf & vbLf &
                    "Copies files in Restart mode."),
     DisplayName("Enable Restart Mode")>
    Public Property EnableRestartMode As Boolean
        Get
            Return _EnableRestartMode
        End Get
        Set(value As Boolean)
            ' Clearing all three modes before the assignment means at most one of /Z, /B and /ZB
            ' is on after any of their setters runs.
            ResetRestartBackupModes()
            _EnableRestartMode = value
        End Set
    End Property

    Private _EnableBackupMode As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/B" & vbLf & vbLf &
                    "Copies files in Backup mode."),
     DisplayName("Enable Backup Mode")>
    Public Property EnableBackupMode As Boolean
        Get
            Return _EnableBackupMode
        End Get
        Set(value As Boolean)
            ' Example: with EnableRestartMode True, setting EnableBackupMode = True leaves only
            ' Backup mode on.
            ResetRestartBackupModes()
            _EnableBackupMode = value
        End Set
    End Property

    Private _EnableRestartModeWithBackupFallback As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/ZB" & vbLf & vbLf &
                    "Uses Restart mode. If access is denied, this option then uses Backup mode."),
     DisplayName("Enable Restart Mode with Backup Fallback")>
    Public Property EnableRestartModeWithBackupFallback As Boolean
        Get
            Return _EnableRestartModeWithBackupFallback
        End Get
        Set(value As Boolean)
            ResetRestartBackupModes()
            _EnableRestartModeWithBackupFallback = value
        End Set
    End Property

    ''' <summary>
    ''' Runs at the start of each of the three mode setters, before the new value is stored.
    ''' Reversing that order would wipe out the value just assigned.
    ''' </summary>
    Private Sub ResetRestartBackupModes()
        _EnableRestartMode = False
        _EnableBackupMode = False
        _EnableRestartModeWithBackupFallback = False
    End Sub

    ''' <summary>
    ''' /COPYALL, /SEC and /NOCOPY form an exclusive group through ResetCopyFlags. The CopyFlags
    ''' string sits outside that group and keeps its value when any of them is set.
    ''' </summary>
    Private _CopyAll As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/COPYALL" & vbLf & vbLf &
                    "Copies all file information." & vbLf & vbLf &
                    "Equivalent to /COPY:DATSOU"),
     DisplayName("Copy All")>
    Public Property CopyAll As Boolean
        Get
            Return _CopyAll
        End Get
        Set(value As Boolean)
            ' Example: with CopyFilesWithSecurity True, setting CopyAll = True leaves CopyAll True
            ' and CopyFilesWithSecurity False.
            ResetCopyFlags()
            _CopyAll = value
        End Set
    End Property

    Private _CopyFilesWithSecurity As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/SEC" & vbLf & vbLf &
                    "Copy files with Security." & vbLf & vbLf &
                    "Equivalent to /COPY:DATS"),
     DisplayName("Copy Files With Security")>
    Public Property CopyFilesWithSecurity As Boolean
        Get
            Return _CopyFilesWithSecurity
        End Get
        Set(value As Boolean)
            ResetCopyFlags()
            _CopyFilesWithSecurity = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a comma-separated list of letters starting as "D,A,T"; the description writes the
    ''' same default without commas as DAT. The property stores any string without checking the
    ''' letters.
    ''' </summary>
    <Category("Copy"),
     [ReadOnly](False),
     Description("/COPY:copyflags" & vbLf & vbLf &
                    "Specifies the file properties to be copied." & vbLf & vbLf &
                    "The following are the valid values for this option: D = Data, A = Attributes, T = Time stamps, S = NTFS access control list (ACL), O = Owner information, U = Auditing information. The default is DAT." & vbLf & vbLf &
                    "Select values from drop down menu, click X to remove value."),
     DisplayName("Copy Flags")>
    Public Property CopyFlags As String = "D,A,T"

    Private _RemoveFileInformation As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/NOCOPY" & vbLf & vbLf &
                    "Copies no file information."),
     DisplayName("Remove File Information")>
    Public Property RemoveFileInformation As Boolean
        Get
            Return _RemoveFileInformation
        End Get
        Set(value As Boolean)
            ' Setting /NOCOPY clears /COPYALL and /SEC, but it leaves the CopyFlags string
            ' unchanged.
            ResetCopyFlags()
            _RemoveFileInformation = value
        End Set
    End Property

    ''' <summary>
    ''' Clears only the three Boolean copy-information fields. CopyFlags and DirectoryCopyFlags are
    ''' left as they are.
    ''' </summary>
    Private Sub ResetCopyFlags()
        _CopyAll = False
        _CopyFilesWithSecurity = False
        _RemoveFileInformation = False
    End Sub

    ''' <summary>
    ''' /MIR and /PURGE form an exclusive pair. Setting Mirror touches only _Mirror and _Purge; the
    ''' subdirectory fields keep their own values.
    ''' </summary>
    Private _Mirror As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/MIR" & vbLf & vbLf &
                    "Mirrors a directory tree." & vbLf & vbLf &
                    "Equivalent to Copy Subdirectories Including Empty plus Purge."),
     DisplayName("Mirror")>
    Public Property Mirror As Boolean
        Get
            Return _Mirror
        End Get
        Set(value As Boolean)
            ' Because the reset runs first, Mirror = True leaves Purge False, and a later Purge =
            ' True clears Mirror again.
            ResetPurgeMirrorFlags()
            _Mirror = value
        End Set
    End Property

    Private _Purge As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/PURGE" & vbLf & vbLf &
                    "Deletes destination files and directories that no longer exist in the source." & vbLf & vbLf &
                    "N.B Be careful with this option!"),
     DisplayName("Purge")>
    Public Property Purge As Boolean
        Get
            Return _Purge
        End Get
        Set(value As Boolean)
            ResetPurgeMirrorFlags()
            _Purge = value
        End Set
    End Property

    Private Sub ResetPurgeMirrorFlags()
        _Mirror = False
        _Purge = False
    End Sub

    ''' <summary>
    ''' /MOV and /MOVE form an exclusive pair through ResetMovMoveFlags, and both start False.
    ''' </summary>
    Private _MoveFiles As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/MOV" & vbLf & vbLf &
                    "Move files (delete from source after copying)"),
     DisplayName("Move Files")>
    Public Property MoveFiles As Boolean
        Get
            Return _MoveFiles
        End Get
        Set(value As Boolean)
            ' Turning /MOV on clears /MOVE, and assigning False leaves neither set.
            ResetMovMoveFlags()
            _MoveFiles = value
        End Set
    End Property

    Private _MoveFilesAndDirectories As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/MOVE" & vbLf & vbLf &
                    "Move files and directories (delete from source after copying)"),
     DisplayName("Move Files and Directories")>
    Public Property MoveFilesAndDirectories As Boolean
        Get
            Return _MoveFilesAndDirectories
        End Get
        Set(value As Boolean)
            ResetMovMoveFlags()
            _MoveFilesAndDirectories = value
        End Set
    End Property

    ''' <summary>
    ''' Writes both backing fields directly and is called before each of the two move setters stores
    ''' its value.
    ''' </summary>
    Private Sub ResetMovMoveFlags()
        _MoveFiles = False
        _MoveFilesAndDirectories = False
    End Sub

    ''' <summary>
    ''' Uses the same comma-separated letter form as CopyFlags and starts as "D,A".
    ''' DoNotCopyDirectoryInfo is an independent Boolean, so setting it does not change this string.
    ''' </summary>
    <Category("Copy"),
     [ReadOnly](False),
     Description("/DCOPY: CopyFlags" & vbLf & vbLf &
                    "Defines what to copy for directories." & vbLf & vbLf &
                    "Options are D = Data, A = Attributes, and T = Timestamps. The default is DA." & vbLf & vbLf &
                    "Select values from drop down menu, click X to remove value."),
     DisplayName("Directory Copy Flags")>
    Public Property DirectoryCopyFlags As String = "D,A"

    <Category("Copy"),
     [ReadOnly](False),
     Description("/NODCOPY" & vbLf & vbLf &
                    "Copies no directory information."),
     DisplayName("Do Not Copy Directory Info")>
    Public Property DoNotCopyDirectoryInfo As Boolean = False

    ''' <summary>
    ''' Excludes _EnableEFSRawMode, but unlike the Reset groups each setter clears only the other
    ''' field, and only in one direction.
    ''' </summary>
    Private _InterPacketGap As Integer = 0

    <Category("Copy"),
     [ReadOnly](False),
     Description("/IPG:N" & vbLf & vbLf &
                    "Specifies the inter-packet gap (in ms) to free bandwidth on slow lines (0 = disabled)"),
     DisplayName("Inter Packet Gap")>
    Public Property InterPacketGap As Integer
        Get
            Return _InterPacketGap
        End Get
        Set(value As Integer)
            _InterPacketGap = value
            ' Only a positive gap turns EFS raw mode off. Zero or a negative value is stored as
            ' given and leaves EFS raw mode as it was. Example: with EFS on, setting the gap to 50
            ' gives gap 50 and EFS off; setting the gap to 0 leaves EFS on.
            If _InterPacketGap > 0 Then
                If _EnableEFSRawMode Then
                    _EnableEFSRawMode = False
                End If
            End If
        End Set
    End Property

    <Category("Copy"),
     [ReadOnly](False),
     Description("/SL" & vbLf & vbLf &
                    "Follows the symbolic link and copies the target."),
     DisplayName("Copy Symbolic Link")>
    Public Property CopySymbolicLink As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/NOOFFLOAD" & vbLf & vbLf &
                    "Copy files without using the Windows Copy Offload mechanism."),
     DisplayName("Do Not Use Windows Copy Offload")>
    Public Property DoNotUseWindowsCopyOffload As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/J" & vbLf & vbLf &
                    "Copy using unbuffered I/O (recommended for large files)"),
     DisplayName("Use Unbuffered I/O")>
    Public Property UseUnbufferedIO As Boolean = False

    ''' <summary>
    ''' Declared after InterPacketGap but read by its setter; in VB the order in which fields are
    ''' declared does not affect this.
    ''' </summary>
    Private _EnableEFSRawMode As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/EFSRAW" & vbLf & vbLf &
                    "Copy any encrypted files using EFS RAW mode."),
     DisplayName("Enable EFS Raw Mode")>
    Public Property EnableEFSRawMode As Boolean
        Get
            Return _EnableEFSRawMode
        End Get
        Set(value As Boolean)
            _EnableEFSRawMode = value
            ' Turning EFS raw mode on forces the gap to 0, whether it was positive or negative;
            ' turning it off leaves the gap unchanged. Example: with a gap of 50, setting EFS True
            ' gives gap 0 and EFS True.
            If _EnableEFSRawMode Then
                If _InterPacketGap <> 0 Then
                    _InterPacketGap = 0
                End If
            End If
        End Set
    End Property

    <Category("Copy"),
     [ReadOnly](False),
     Description("/CREATE" & vbLf & vbLf &
                    "Creates a directory tree and zero-length files only."),
     DisplayName("Create Directory and File Tree")>
    Public Property CreateDirectoryAndFileTree As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/FAT" & vbLf & vbLf &
                    "Creates destination files by using 8.3 character-length FAT file names only."),
     DisplayName("Fat Files")>
    Public Property FatFiles As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/256" & vbLf & vbLf &
                    "Turns off support for very long paths (longer than 256 characters)"),
     DisplayName("Turn Long Path Support Off")>
    Public Property TurnLongPathSupportOff As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/SECFIX" & vbLf & vbLf &
                    "Fixes file security on all files, even skipped ones."),
     DisplayName("Fix File Security On All Files")>
    Public Property FixFileSecurityOnAllFiles As Boolean = False

    <Category("Copy"),
     [ReadOnly](False),
     Description("/TIMFIX" & vbLf & vbLf &
                    "Fixes file times on all files, even skipped ones."),
     DisplayName("Fix File Times On All Files")>
    Public Property FixFileTimesOnAllFiles As Boolean = False

    ''' <summary>
    ''' AddAttributes and RemoveAttributes both start as empty strings, meaning no attributes are
    ''' listed. Each stores whatever string it is given, independently of the other.
    ''' </summary>
    <Category("Copy"),
     [ReadOnly](False),
     Description("/A+:attributes" & vbLf & vbLf &
                    "Adds the specified attributes to copied files." & vbLf & vbLf &
                    "R = Read only, A = Archive, S = System, H = Hidden, C = Compressed" & vbLf &
                    "N = Not content indexed, E = Encrypted, T = Temporary" & vbLf & vbLf &
                    "Select values from drop down menu, click X to remove value."),
     DisplayName("Add Attributes")>
    Public Property AddAttributes As String = ""

    <Category("Copy"),
     [ReadOnly](False),
     Description("/A-:attributes" & vbLf & vbLf &
                    "Removes the specified attributes from copied files" & vbLf & vbLf &
                    "R = Read only, A = Archive, S = System, H = Hidden, C = Compressed" & vbLf &
                    "N = Not content indexed, E = Encrypted, T = Temporary" & vbLf & vbLf &
                    "Select values from drop down menu, click X to remove value."),
     DisplayName("Remove Attributes")>
    Public Property RemoveAttributes As String = ""

#End Region

#Region "Select"

    ''' <summary>
    ''' Like FileFilter, ExcludeFiles and ExcludeDirectories are typed Object with no initializer,
    ''' so both start as Nothing.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/XF ""my file.txt"",file1.txt file2.txt" & vbLf & vbLf &
                    "Excludes files that match the specified names or paths. Note that name can include wildcard characters (* and ?)" & vbLf & vbLf &
                    "Type value in box and press tab or enter to add, click X to remove value."),
     DisplayName("Exclude Files")>
    Public Property ExcludeFiles As Object

    <Category("Select"),
     [ReadOnly](False),
     Description("/XD ""my folder"",myfolder1 myfolder2" & vbLf & vbLf &
                    "Excludes directories that match the specified names and paths" & vbLf & vbLf &
                    "Type value in box and press tab or enter to add, click X to remove value."),
     DisplayName("Exclude Directories")>
    Public Property ExcludeDirectories As Object

    ''' <summary>
    ''' The Select Booleans from /XC through /IM are independent auto-properties. None of their
    ''' setters clears another, so any combination can be stored.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/XC" & vbLf & vbLf &
                    "Excludes changed files."),
     DisplayName("Exclude Changed")>
    Public Property ExcludeChanged As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/XN" & vbLf & vbLf &
                    "Excludes newer files."),
     DisplayName("Exclude Newer")>
    Public Property ExcludeNewer As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/XO" & vbLf & vbLf &
                    "Excludes older files."),
     DisplayName("Exclude Older")>
    Public Property ExcludeOlder As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/XX" & vbLf & vbLf &
                    "Excludes extra files and directories (present in destination but not source)"),
     DisplayName("Exclude Extra")>
    Public Property ExcludeExtra As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/XL" & vbLf & vbLf &
                    "Excludes lonely files and directories (present in source but not destination)"),
     DisplayName("Exclude Lonely")>
    Public Property ExcludeLonely As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/IS" & vbLf & vbLf &
                    "Include same, overwrite files even if they are already the same."),
     DisplayName("Include Same")>
    Public Property IncludeSame As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/IT" & vbLf & vbLf &
                    "Include tweaked files."),
     DisplayName("Include Tweaked")>
    Public Property IncludeTweaked As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/IM" & vbLf & vbLf &
                    "Include modified files."),
     DisplayName("Include Modified")>
    Public Property IncludeModified As Boolean = False

    ''' <summary>
    ''' File sizes are held as Integer, so the largest size that can be stored is 2,147,483,647
    ''' bytes. Both size limits start at zero.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/MIN:N" & vbLf & vbLf &
                    "Specifies the minimum file size (to exclude files smaller than N bytes)"),
     DisplayName("Minimum File Size")>
    Public Property MinFileSize As Integer = 0

    <Category("Select"),
     [ReadOnly](False),
     Description("/MAX:N" & vbLf & vbLf &
                    "Specifies the maximum file size (to exclude files bigger than N bytes)"),
     DisplayName("Maximum File Size")>
    Public Property MaxFileSize As Integer = 0

    ''' <summary>
    ''' Ages are whole numbers of days held as Integer, and both start at zero.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/MINAGE:N" & vbLf & vbLf &
                    "Specifies the maximum file age (to exclude files newer than N days)"),
     DisplayName("Minimum File Age")>
    Public Property MinFileAge As Integer = 0

    <Category("Select"),
     [ReadOnly](False),
     Description("/MAXAGE:N" & vbLf & vbLf &
                    "Specifies the maximum file age (to exclude files older than N days)"),
     DisplayName("Maximum File Age")>
    Public Property MaxFileAge As Integer = 0

    ''' <summary>
    ''' Hidden from the grid by Browsable(False). This string is the only storage for the minimum
    ''' last-access date; MinLastAccessDate reads it and writes it.
    ''' </summary>
    <Browsable(False)>
    Public Property MinLastAccessDate_String As String

    <Category("Select"),
     [ReadOnly](False),
     Description("/MINLAD:N" & vbLf & vbLf &
                    "Specifies the minimum last access date (excludes files used since N)" & vbLf & vbLf &
                    "N specifies a date in the format yyyyMMdd e.g. 20240215" & vbLf & vbLf &
                    "Use date selector to set date."),
     DisplayName("Minimum Last Access Date")>
    Public Property MinLastAccessDate As Date?
        Get
            ' Parses the string on every read. Nothing or an empty string gives Nothing. Any other
            ' text must be a valid date in exactly the yyyyMMdd form, or ParseExact throws a
            ' FormatException. Example: "20240215" reads back as 15 February 2024 at midnight.
            Return If(String.IsNullOrEmpty(MinLastAccessDate_String), CType(Nothing, Date?), Date.ParseExact(MinLastAccessDate_String, "yyyyMMdd", CultureInfo.InvariantCulture))
        End Get
        Set
            ' An empty value writes Nothing, so an unset date reads back as unset. The format
            ' drops the time of day, so 15 Feb 2024 14:30 reads back as 15 Feb 2024 00:00.
            ' InvariantCulture keeps the digits in the Gregorian calendar whatever the current
            ' culture is.
            MinLastAccessDate_String = If(Value.HasValue, Value.Value.ToString("yyyyMMdd", CultureInfo.InvariantCulture), Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Hidden backing text for MaxLastAccessDate, using the same yyyyMMdd rules as
    ''' MinLastAccessDate_String.
    ''' </summary>
    <Browsable(False)>
    Public Property MaxLastAccessDate_String As String

    <Category("Select"),
     [ReadOnly](False),
     Description("/MAXLAD:N" & vbLf & vbLf &
                    "Specifies the maximum last access date (excludes files unused since N)" & vbLf & vbLf &
                    "N specifies a date in the format yyyyMMdd e.g. 20220425" & vbLf & vbLf &
                    "Use date selector to set date."),
     DisplayName("Maximum Last Access Date")>
    Public Property MaxLastAccessDate As Date?
        Get
            ' As with the minimum date, an empty string gives Nothing and malformed text throws on
            ' read, not when the string is assigned.
            Return If(String.IsNullOrEmpty(MaxLastAccessDate_String), CType(Nothing, Date?), Date.ParseExact(MaxLastAccessDate_String, "yyyyMMdd", CultureInfo.InvariantCulture))
        End Get
        Set
            ' Assigning 25 April 2022 stores "20220425"; assigning Nothing clears the string.
            MaxLastAccessDate_String = If(Value.HasValue, Value.Value.ToString("yyyyMMdd", CultureInfo.InvariantCulture), Nothing)
        End Set
    End Property

    ''' <summary>
    ''' /A and /M form an exclusive pair through ResetArchiveFlags, and both start False.
    ''' </summary>
    Private _OnlyCopyArchiveFiles As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/A" & vbLf & vbLf &
                    "Copies only files for which the Archive attribute is set."),
     DisplayName("Only Copy Archive Files")>
    Public Property OnlyCopyArchiveFiles As Boolean
        Get
            Return _OnlyCopyArchiveFiles
        End Get
        Set(value As Boolean)
            ' Turning /A on clears /M, and assigning False to either property leaves both off.
            ResetArchiveFlags()
            _OnlyCopyArchiveFiles = value
        End Set
    End Property

    Private _OnlyCopyArchiveFilesAndResetArchiveFlag As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/M" & vbLf & vbLf &
                    "Copies only files for which the Archive attribute is set, and resets the Archive attribute."),
     DisplayName("Only Copy Archive Files And Reset Archive Flag")>
    Public Property OnlyCopyArchiveFilesAndResetArchiveFlag As Boolean
        Get
            Return _OnlyCopyArchiveFilesAndResetArchiveFlag
        End Get
        Set(value As Boolean)
            ResetArchiveFlags()
            _OnlyCopyArchiveFilesAndResetArchiveFlag = value
        End Set
    End Property

    Private Sub ResetArchiveFlags()
        _OnlyCopyArchiveFiles = False
        _OnlyCopyArchiveFilesAndResetArchiveFlag = False
    End Sub

    ''' <summary>
    ''' IncludeAttributes and ExcludeAttributes start empty and are stored independently. Their
    ''' descriptions list an O (Offline) letter that the A+ and A- lists do not.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/IA:attributes" & vbLf & vbLf &
                    "Includes only files for which any of the specified attributes are set." & vbLf & vbLf &
                    "R = Read only, A = Archive, S = System, H = Hidden, C = Compressed" & vbLf &
                    "N = Not content indexed, E = Encrypted, T = Temporary, O = Offline" & vbLf & vbLf &
                    "Select values from drop down menu, click X to remove value."),
     DisplayName("Include Attributes")>
    Public Property IncludeAttributes As String = ""

    <Category("Select"),
     [ReadOnly](False),
     Description("/XA:attributes" & vbLf & vbLf &
                    "Excludes files for which any of the specified attributes are set." & vbLf & vbLf &
                    "R = Read only, A = Archive, S = System, H = Hidden, C = Compressed" & vbLf &
                    "N = Not content indexed, E = Encrypted, T = Temporary, O = Offline" & vbLf & vbLf &
                    "Select values from drop down menu, click X to remove value."),
     DisplayName("Exclude Attributes")>
    Public Property ExcludeAttributes As String = ""

    ''' <summary>
    ''' UseFATFileTimes and CompensateForDSTDifference are plain independent flags with no effect on
    ''' other properties.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/FFT" & vbLf & vbLf &
                    "Assumes FAT file times (two-second precision)"),
     DisplayName("Use FAT File Times")>
    Public Property UseFATFileTimes As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/DST" & vbLf & vbLf &
                    "Compensates for one-hour DST time differences."),
     DisplayName("Compensate For DST Difference")>
    Public Property CompensateForDSTDifference As Boolean = False

    ''' <summary>
    ''' /XJ, /XJD and /XJF are separate Booleans. Setting one does not clear or imply the others.
    ''' </summary>
    <Category("Select"),
     [ReadOnly](False),
     Description("/XJ" & vbLf & vbLf &
                    "Excludes junction points, which are normally included by default."),
     DisplayName("Exclude Junction Points")>
    Public Property ExcludeJunctionPoints As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/XJD" & vbLf & vbLf &
                    "Excludes junction points for directories."),
     DisplayName("Excludes Junction Points For Directories")>
    Public Property ExcludeJunctionPointsForDirectories As Boolean = False

    <Category("Select"),
     [ReadOnly](False),
     Description("/XJF" & vbLf & vbLf &
                    "Excludes junction points for files."),
     DisplayName("Excludes Junction Points For Files")>
    Public Property ExcludeJunctionPointsForFiles As Boolean = False

#End Region

#Region "Retry"

    ''' <summary>
    ''' Starts at 2, matching the default stated in its description. Any Integer is stored without a
    ''' range check.
    ''' </summary>
    <Category("Retry"),
     [ReadOnly](False),
     Description("/R:N" & vbLf & vbLf &
                        "Specifies the number of retries N on failed copies (default is 2)"),
     DisplayName("Retry Count")>
    Public Property RetryCount As Integer = 2

    ''' <summary>
    ''' Measured in seconds and starts at 2; like RetryCount, it is not range-checked.
    ''' </summary>
    <Category("Retry"),
     [ReadOnly](False),
     Description("/W:N" & vbLf & vbLf &
                        "Specifies the wait time N in seconds between retries (default is 2)"),
     DisplayName("Retry Wait Time")>
    Public Property RetryWaitTime As Integer = 2

    <Category("Retry"),
     [ReadOnly](False),
     Description("/TBD" & vbLf & vbLf &
                        "Specifies that the system will wait for share names to be defined (retry error 67)"),
     DisplayName("Wait For Share names")>
    Public Property WaitForSharenames As Boolean = False

#End Region

#Region "Logging"

    ''' <summary>
    ''' ReadOnly(True) only stops editing in the property grid; the setter is still public and the
    ''' value starts True. The description says progress information depends on this switch.
    ''' </summary>
    <Category("Logging"),
     [ReadOnly](True),
     Description("/V" & vbLf & vbLf &
                    "Produce verbose output, showing skipped files." & vbLf & vbLf &
                    "This is needed for showing progress information so cannot be disabled."),
     DisplayName("Verbose Output")>
    Public Property VerboseOutput As Boolean = True

    <Category("Logging"),
     [ReadOnly](False),
     Description("/TS" & vbLf & vbLf &
                    "Includes source file time stamps in the output."),
     DisplayName("Include Source Timestamps")>
    Public Property IncludeSourceTimestamps As Boolean = False

    <Category("Logging"),
     [ReadOnly](False),
     Description("/FP" & vbLf & vbLf &
                    "Includes the full path names of the files in the output."),
     DisplayName("Include Full Path Names")>
    Public Property IncludeFullPathNames As Boolean = False

    ''' <summary>
    ''' The remaining logging flags start False and are independent of each other and of
    ''' VerboseOutput.
    ''' </summary>
    <Category("Logging"),
     [ReadOnly](False),
     Description("/X" & vbLf & vbLf &
                    "Reports all extra files, not just those that are selected."),
     DisplayName("Report Extra Files")>
    Public Property ReportExtraFiles As Boolean = False

#End Region

End Class
