''' <summary>
''' Exercises the shared helper functions against scratch files in a temp folder: how
''' GetPathFromFile reads a section's list, how GetStringFile looks up a key, the digest format from
''' GetMD5File, and the recursive copy and removal done by CopyFolder and DeleteFolder. Ini is the
''' common setup; it writes the given lines to one file under Root and returns its path. Each test
''' gets a new instance and therefore its own random Root.
''' </summary>
Public Class InfomationTests
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>
    ''' Every call rewrites the same t.ini, so each Assert line below reads only the lines it just
    ''' passed.
    ''' </summary>
    Private Function Ini(ByVal ParamArray lines() As String) As String
        Directory.CreateDirectory(Root)
        Dim name = Path.Combine(Root, "t.ini")
        File.WriteAllLines(name, lines)
        Return name
    End Function

    <Fact>
    Public Sub GetPathFromFileStopsAtBlankOrNextSection()
        ' The list ends at the first blank line or at the next section header, and a file with no
        ' matching section gives no entries.
        Assert.Equal({"a.dll"}, GetPathFromFile(Ini("[Files]", "a.dll", "", "b.exe"), "Files").Cast(Of String)())
        Assert.Equal({"a.dll"}, GetPathFromFile(Ini("[Files]", "a.dll", "[Other]", "b.exe"), "Files").Cast(Of String)())
        Assert.Empty(GetPathFromFile(Ini("[Other]", "a.dll"), "Files"))
    End Sub

    <Fact>
    Public Sub GetStringFileRunsIntoLaterSections()
        ' The Version line before [Update] is skipped, but the lookup carries on past [More], so
        ' it returns 1.2.
        Dim name = Ini("Version=0.9", "[Update]", "Path=x", "[More]", "Version=1.2")
        Assert.Equal("1.2", GetStringFile(name, "[Update]", "Version"))
        Assert.Equal("", GetStringFile(name, "[Update]", "Missing"))
    End Sub

    <Fact>
    Public Sub GetMD5FileGivesTheHexDigest()
        ' Called with no lines only to get a path; the file is then overwritten with the three
        ' bytes abc.
        Dim name = Ini()
        File.WriteAllText(name, "abc")
        ' The digest is uppercase hex with no separators.
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", GetMD5File(name))
    End Sub

    <Fact>
    Public Sub CopyFolderMirrorsAndOverwritesThenDeleteFolderRemoves()
        Dim source = Path.Combine(Root, "from"), dest = Path.Combine(Root, "to")
        Directory.CreateDirectory(Path.Combine(source, "sub"))
        Directory.CreateDirectory(dest)
        File.WriteAllText(Path.Combine(source, "a.txt"), "new")
        File.WriteAllText(Path.Combine(source, "sub", "b.txt"), "b")
        File.WriteAllText(Path.Combine(dest, "a.txt"), "old")
        ' The destination has no sub folder yet, so CopyFolder must create subfolders as well as
        ' overwrite a.txt.
        CopyFolder(source, dest)
        Assert.Equal("new", File.ReadAllText(Path.Combine(dest, "a.txt")))
        Assert.Equal("b", File.ReadAllText(Path.Combine(dest, "sub", "b.txt")))
        DeleteFolder(source)
        Assert.False(Directory.Exists(source))
    End Sub
End Class
