Imports System.IO.Compression
Imports System.Net
Imports SetupLibrary

Public Class SetupUtilTests

    ' A zip in a new folder holding each name with its name as its content.
    Friend Shared Function MakeZip(ByVal ParamArray names() As String) As String
        Dim zip As String = Path.Combine(NewFolder(), "test.zip")
        Using archive As ZipArchive = ZipFile.Open(zip, ZipArchiveMode.Create)
            For Each name As String In names
                ' Each entry's content is its own name, so a file read back shows which entry it
                ' came from.
                Using w As New StreamWriter(archive.CreateEntry(name).Open())
                    w.Write(name)
                End Using
            Next
        End Using
        Return zip
    End Function

    <Fact>
    Public Sub DecompressZipExtractsNestedEntries()
        Dim target As String = NewFolder()
        ' decompressZIP skips the directory entry gs/bin/ and creates the file's parent folders
        ' from the file's own path.
        SetupUtil.decompressZIP(MakeZip("top.txt", "gs/bin/", "gs/bin/gswin32c.exe"), target)
        Assert.Equal("top.txt", File.ReadAllText(Path.Combine(target, "top.txt")))
        Assert.Equal("gs/bin/gswin32c.exe", File.ReadAllText(Path.Combine(target, "gs/bin/gswin32c.exe")))
    End Sub

    <Fact>
    Public Sub DecompressZipRefusesEntriesOutsideTheTarget()
        ' out does not exist yet, so ../name resolves into the new folder and not into a shared
        ' one.
        Dim target As String = Path.Combine(NewFolder(), "out")
        Dim name As String = Path.GetRandomFileName()
        Assert.Throws(Of IOException)(Sub() SetupUtil.decompressZIP(MakeZip("../" & name), target))
        ' The path check throws before anything is written, so no file appears beside target.
        Assert.False(File.Exists(Path.Combine(target, "..", name)))
    End Sub

    <Fact>
    Public Sub DownloadCopiesAServedFile()
        Dim prefix As String = "http://127.0.0.1:" & FreePort() & "/"
        ' A one-shot listener echoes the requested path, so the test checks both the URL that
        ' download used and the bytes it saved.
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Background(Sub()
                       Dim context As HttpListenerContext = listener.GetContext()
                       Dim body() As Byte = Text.Encoding.ASCII.GetBytes("served " & context.Request.Url.AbsolutePath)
                       context.Response.OutputStream.Write(body, 0, body.Length)
                       context.Response.Close()
                   End Sub)
        Dim dest As String = Path.Combine(NewFolder(), "gs.zip")
        SetupUtil.download(prefix & "gs.zip", dest)
        ' download has already returned, so stopping the listener here cannot cut the transfer
        ' short.
        listener.Stop()
        Assert.Equal("served /gs.zip", File.ReadAllText(dest))
    End Sub

    <Fact>
    Public Sub ExecuteReturnsTheExitCode()
        Dim dir As String = NewFolder()
        Script(dir, "setupgs.exe", "exit 3")
        ' execute waits for the process to exit and returns its exit code, here 3.
        Assert.Equal(3, SetupUtil.execute(dir, "setupgs.exe"))
    End Sub

End Class
