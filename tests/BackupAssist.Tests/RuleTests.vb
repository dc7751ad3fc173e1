Imports System.ComponentModel
Imports Backup_Assist

''' <summary>
''' The rules the backup run rests on: the exclusive RoboCopy option groups and the progress rows.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub EachOptionGroupKeepsAtMostOneOptionOn()
        Dim settings As New RoboCopySettings()
        ' A new settings object starts with CopySubdirectoriesIncludingEmpty on.
        Assert.True(settings.CopySubdirectoriesIncludingEmpty)
        settings.Purge = True
        ' Turning Mirror on turns Purge off, because both belong to one group.
        settings.Mirror = True
        Assert.False(settings.Purge)
        settings.CopySubdirectories = True
        Assert.False(settings.CopySubdirectoriesIncludingEmpty)
        settings.CopySubdirectories = False
        ' Turning the only option off leaves the group with no option on, so a group keeps at most
        ' one option on and may keep none.
        Assert.False(settings.CopySubdirectories Or settings.CopySubdirectoriesIncludingEmpty)
        settings.InterPacketGap = 5
        ' EFS raw mode and the inter-packet gap share a group, so turning raw mode on sets the gap
        ' back from 5 to 0.
        settings.EnableEFSRawMode = True
        Assert.Equal(0, settings.InterPacketGap)
    End Sub

    <Fact>
    Public Sub AProgressRowCapsItsPercentAndTellsOnlyOfRealChanges()
        Dim row As New ProgressData()
        Dim changes As New List(Of String)
        AddHandler CType(row, INotifyPropertyChanged).PropertyChanged, Sub(sender, e) changes.Add(e.PropertyName)
        row.Percent = 130
        row.Percent = 100
        row.Copied = 3
        Assert.Equal(100, row.Percent)
        ' The 130 is capped at 100, and setting 100 again raises nothing, so only one Percent
        ' change and one Copied change are recorded.
        Assert.Equal({"Percent", "Copied"}, changes)
    End Sub

End Class
