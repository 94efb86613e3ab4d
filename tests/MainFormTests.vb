' The form reads its settings from the current directory, which all tests share: keep them here.
Public Class MainFormTests
    ''' <summary>
    ''' The test's random folder becomes the current directory.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        ' server/lang is created up front so the server copy of lang/new.txt can be written.
        Directory.CreateDirectory(Path.Combine(Root, "server", "lang"))
        Directory.SetCurrentDirectory(Root)
    End Sub

    Private Function Start(ByVal UpdatePath As String) As main
        ' Show raises Load, which runs CheckUpdate, so the list and label are filled by the time
        ' Start returns.
        File.WriteAllText("AutoUpdate.ini", "[Update]" & vbLf & "Path=" & UpdatePath & vbLf & "Version=1.0" & vbLf)
        Dim form As New main()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub ListsAndUpdatesChangedFiles()
        File.WriteAllText("server/AutoUpdate.ini", "[Update]" & vbLf & "Version=1.1" & vbLf & vbLf & "[Files]" & vbLf & "same.txt" & vbLf & "changed.txt" & vbLf & "lang/new.txt" & vbLf)
        For Each name In {"same.txt", "changed.txt", "lang/new.txt"}
            File.WriteAllText(Path.Combine("server", name), "new " & name)
        Next
        ' same.txt matches the server copy and is not listed; changed.txt differs, and
        ' lang/new.txt is missing locally.
        File.WriteAllText("same.txt", "new same.txt")
        File.WriteAllText("changed.txt", "old")
        Dim form = Start("server")
        Assert.Equal({"changed.txt", "lang/new.txt"}, form.lstFiles.Items.Cast(Of String)())
        form.btnUpdate.PerformClick()
        Assert.Equal("new changed.txt", File.ReadAllText("changed.txt"))
        Assert.Equal("new lang/new.txt", File.ReadAllText("lang/new.txt"))
        Assert.False(Directory.Exists("Update"))
        ' Version 1.1 comes from the server AutoUpdate.ini copied over the local one.
        Assert.Equal("1.1", GetStringFile("AutoUpdate.ini", "[Update]", "Version"))
        ' The click reruns CheckUpdate; now every file matches, so the list is empty and the
        ' button is disabled.
        Assert.Empty(form.lstFiles.Items)
        Assert.False(form.btnUpdate.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub MissingUpdateFolderIsReported()
        ' The folder "nowhere" has no AutoUpdate.ini, so CheckUpdate stops early with the button
        ' still disabled.
        Dim form = Start("nowhere")
        Assert.Contains("not found: nowhere", form.lblVersion.Text)
        Assert.False(form.btnUpdate.Enabled)
        form.Close()
    End Sub
End Class
