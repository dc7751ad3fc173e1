Imports Backup_Assist

''' <summary>
''' What the main window shows right after it opens: the sources found in the home folder, the
''' user's and machine's names, mounted drives and the version.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensTheSelectionPageWithThisMachinesSourcesAndDrives()
        ' Music has no folder here, so its box is disabled, while Documents and Pictures are
        ' enabled.
        ResetHome("Documents", "Pictures")
        Dim drive As String = MountDrive("/bk")
        RunOnUiThread(Sub()
                          Dim window As Form1 = OpenMainWindow()
                          Assert.Same(window.XtraTabPage_Selection, window.XtraTabControl1.SelectedTabPage)
                          Assert.True(window.cbDocuments.Enabled And window.cbPictures.Enabled)
                          Assert.False(window.cbMusic.Enabled)
                          ' Each source's super tip names its folder's full location.
                          Assert.Contains("Location: " & Path.Combine(Home, "Pictures"), TipOf(window.cbPictures))
                          Assert.Equal(Environment.UserName, window.tbUserName.Text)
                          Assert.Equal(Environment.MachineName, window.tbComputerName.Text)
                          Assert.Contains(drive, window.cbDestination.Properties.Items.Cast(Of Object).Select(Function(item) item.ToString()))
                          Dim version As Version = GetType(Form1).Assembly.GetName().Version
                          ' The version label shows only the major, minor and build numbers; the
                          ' revision is left out.
                          Assert.Equal($"v{version.Major}.{version.Minor}.{version.Build}", window.lblVersion.Text)

                          window.XtraTabControl1.SelectedTabPage = window.XtraTabPage_AnalyzeBackup
                          window.XtraTabControl1.SelectedTabPage = window.XtraTabPage_Finished
                          ' The Analyze and Finished pages cannot be reached by selecting them,
                          ' and the control turns back to Selection.
                          Assert.Same(window.XtraTabPage_Selection, window.XtraTabControl1.SelectedTabPage)
                      End Sub)
    End Sub

    Public Shared Function TipOf(source As Control) As String
        ' The super tip is read late-bound through Object, and its items' texts are joined with
        ' line feeds.
        Return String.Join(vbLf, CType(CType(source, Object).SuperTip.Items, IEnumerable).Cast(Of Object).Select(Function(item) CStr(item.Text)))
    End Function

End Class
