Imports System.IO

''' <summary>
''' Finds where the user's folders and the programs' data that the wizard can back up are kept.
''' </summary>
Public Module GetPaths

    ''' <summary>
    ''' An empty path means the folder was not found. The mail, browser and Sage paths are filled in by
    ''' Form1_Load once it has found their data.
    ''' </summary>
    Public Class Paths
        Public DocumentsPath As String
        Public PicturesPath As String
        Public MusicPath As String
        Public VideosPath As String
        Public DesktopPath As String
        Public DownloadsPath As String
        Public IEFavoritesPath As String
        Public LoggedOnUser As String
        Public AppData As String
        Public AppDataRoaming As String
        Public GoogleBookmarksPath As String
        Public EdgeFavoritesPath As String
        Public emClientPath As String
        Public WindowsLiveMailPath As String
        Public OutlookPath As String
        Public SageAccountsPath As String
    End Class

    Public Function GetAllPaths() As Paths
        Return New Paths With {
            .DocumentsPath = GetKnownFolderPath(KnownFolder.Documents),
            .PicturesPath = GetKnownFolderPath(KnownFolder.Pictures),
            .MusicPath = GetKnownFolderPath(KnownFolder.Music),
            .VideosPath = GetKnownFolderPath(KnownFolder.Videos),
            .DesktopPath = GetKnownFolderPath(KnownFolder.Desktop),
            .DownloadsPath = GetKnownFolderPath(KnownFolder.Downloads),
            .IEFavoritesPath = GetKnownFolderPath(KnownFolder.Favorites),
            .LoggedOnUser = Environment.UserName,
            .AppData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            .AppDataRoaming = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)}
    End Function

    ''' <summary>
    ''' The folder of that name under the user's profile, or "" when it does not exist.
    ''' </summary>
    Public Function GetKnownFolderPath(folder As KnownFolder) As String
        Dim folderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), folder.ToString())
        Return If(Directory.Exists(folderPath), folderPath, "")
    End Function

End Module
