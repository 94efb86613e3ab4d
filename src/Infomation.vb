' Provides file and folder helpers, a file checksum, and a reader for a plain-text settings file,
' all as module procedures that keep no state between calls. CopyFolder calls CopyFile and itself,
' so a whole tree is copied and existing files are overwritten. GetMD5File returns a hex digest
' for comparing two files. GetPathFromFile and GetStringFile each read the whole settings file
' into memory and scan it line by line for a section header.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Infomation
    Public Sub CreateFolder(ByVal pPath As String)
        If Not Directory.Exists(pPath) Then Directory.CreateDirectory(pPath)
    End Sub
    Public Sub DeleteFolder(ByVal pPath As String)
        ' Removes the folder together with all files and subfolders inside it.
        If My.Computer.FileSystem.DirectoryExists(pPath) Then My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub
    Public Sub CopyFile(ByVal pSourceFile As String, ByVal pDestFile As String)
        File.Copy(pSourceFile, pDestFile, True)
    End Sub
    Public Sub DeleteFile(ByVal pPath As String)
        If File.Exists(pPath) Then File.Delete(pPath)
    End Sub
    ''' <summary>
    ''' Creates the destination first so the copies have a target, then recurses into each
    ''' subfolder, mirroring the source tree under the destination.
    ''' </summary>
    Public Sub CopyFolder(ByVal pSourceFolder As String, ByVal pDestFolder As String)
        If Not Directory.Exists(pDestFolder) Then Directory.CreateDirectory(pDestFolder)
        Dim file As String
        For Each file In Directory.GetFiles(pSourceFolder)
            Dim dest As String = Path.Combine(pDestFolder, Path.GetFileName(file))
            CopyFile(file, dest)
        Next
        Dim folder As String
        For Each folder In Directory.GetDirectories(pSourceFolder)
            Dim dest As String = Path.Combine(pDestFolder, Path.GetFileName(folder))
            CopyFolder(folder, dest)
        Next
    End Sub
    Public Function GetMD5File(ByVal filePath As String)
        Dim md5 As Security.Cryptography.MD5CryptoServiceProvider = New Security.Cryptography.MD5CryptoServiceProvider
        Dim fs As IO.FileStream
        ' FileShare.Read lets other processes keep reading the file while it is hashed.
        fs = New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 8192)
        md5.ComputeHash(fs)
        fs.Close()
        Dim hash() As Byte = md5.Hash
        Dim sb As New StringBuilder()
        Dim b As Byte
        ' Each of the 16 digest bytes becomes two uppercase hex digits, giving a 32-character
        ' string.
        For Each b In hash
            sb.Append(String.Format("{0:X2}", b))
        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' The caller passes the bare section name, and the brackets are added here, so "Files" matches
    ''' the line "[Files]" exactly, with case and spacing counting. Lines "[Files]", "a.dll",
    ''' "b.exe", "" give a.dll and b.exe. If the header is absent, an empty list is returned.
    ''' </summary>
    Public Function GetPathFromFile(ByVal File As String, ByVal Group As String) As ArrayList
        Dim reValue As ArrayList = Nothing
        Dim i As Integer
        Dim str() As String
        Dim Found As Boolean
        Dim GroupName As String
        reValue = New ArrayList
        str = IO.File.ReadAllLines(File)
        GroupName = "[" + Group + "]"
        Found = False
        For i = 0 To str.Length - 1
            ' This test comes before the header check, so the header line itself is never
            ' collected. Collection stops at the first blank line or the next "[" line.
            If Found = True Then
                If str(i).Trim = "" Then
                    Exit For
                Else
                    If Left(str(i), 1) = "[" Then
                        Exit For
                    Else
                        reValue.Add(str(i))
                    End If
                End If
            End If
            If str(i) = GroupName Then
                Found = True
            End If
        Next
        Return reValue
    End Function
    ''' <summary>
    ''' Here Group is compared with the whole line as given, so the caller includes the brackets.
    ''' After the header, the search runs on into later sections until a line starting with Key is
    ''' found, and returns "" if none is.
    ''' </summary>
    Public Function GetStringFile(ByVal File As String, ByVal Group As String, ByVal Key As String) As String
        Dim reValue As String = ""
        Dim i As Integer
        Dim str() As String
        Dim Found As Boolean
        str = IO.File.ReadAllLines(File)
        Found = False
        For i = 0 To str.Length - 1
            If str(i) = Group Then
                Found = True
            End If
            If Found Then
                If Left(str(i), Len(Key)) = Key Then
                    ' This skips Key and one separator character: with Key "Version" and the
                    ' line "Version=1.2", the result is Mid(line, 7+2) = "1.2".
                    reValue = Mid(str(i), Len(Key) + 2)
                    Exit For
                End If
            End If
        Next
        Return reValue
    End Function
End Module
