' The main form. The program folder is the current directory, so every local path is relative;
' Path in its AutoUpdate.ini names the update folder, whose AutoUpdate.ini lists the files.
Public Class main
    Private UpdatePath As String

    Private Sub main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CheckUpdate()
    End Sub

    ' Lists each file that is missing here or differs from the update folder's copy.
    Private Sub CheckUpdate()
        lstFiles.Items.Clear()
        btnUpdate.Enabled = False
        UpdatePath = GetStringFile("AutoUpdate.ini", "[Update]", "Path")
        Dim ServerIni As String = IO.Path.Combine(UpdatePath, "AutoUpdate.ini")
        If Not IO.File.Exists(ServerIni) Then
            lblVersion.Text = "Update folder not found: " + UpdatePath
            Exit Sub
        End If
        lblVersion.Text = "Version " + GetStringFile("AutoUpdate.ini", "[Update]", "Version") + ", update " + GetStringFile(ServerIni, "[Update]", "Version")
        Dim f As String
        For Each f In GetPathFromFile(ServerIni, "Files")
            If Not IO.File.Exists(f) OrElse GetMD5File(f) <> GetMD5File(IO.Path.Combine(UpdatePath, f)) Then lstFiles.Items.Add(f)
        Next
        btnUpdate.Enabled = lstFiles.Items.Count > 0
    End Sub

    ' Gathers the listed files in the folder Update, copies it over the program folder, then
    ' records the new Version by taking the update folder's AutoUpdate.ini.
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
        CreateFolder("Update")
        Dim f As String
        For Each f In lstFiles.Items
            CreateFolder(IO.Path.GetDirectoryName(IO.Path.Combine("Update", f)))
            CopyFile(IO.Path.Combine(UpdatePath, f), IO.Path.Combine("Update", f))
        Next
        CopyFolder("Update", ".")
        DeleteFolder("Update")
        CopyFile(IO.Path.Combine(UpdatePath, "AutoUpdate.ini"), "AutoUpdate.ini")
        CheckUpdate()
    End Sub
End Class
