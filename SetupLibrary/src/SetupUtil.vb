Imports Microsoft.VisualBasic.FileIO
Imports java.io
Imports java.util.zip

Namespace SetupLibrary

Public Class SetupUtil
    Public Shared Sub download(ByVal url As String, ByVal dest As String)
        ' Anonymous credentials, no progress UI, a 500 ms timeout, and any existing dest is
        ' overwritten.
        My.Computer.Network.DownloadFile(url, dest, "anonymous", "", False, 500, True)
    End Sub

    Public Shared Sub decompressZIP(ByVal path As String, ByVal extDir As String)

        ' A null or empty extDir means the current directory; it is made absolute so isInside
        ' compares against a fixed root.
        Dim baseDir As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(extDir), ".", extDir))
        Dim fis As New FileInputStream(path)
        Dim zis As New ZipInputStream(fis)

        Try
            Do
                Dim entry As ZipEntry = zis.getNextEntry()
                If entry Is Nothing Then
                    Exit Do
                End If
                If entry.isDirectory() Then
                    'ディレクトリは処理しなくて済むらしい
                Else
                    Dim f As String = entry.getName()
                    f = System.IO.Path.GetFileName(f)
                    ' Entry "a/b/c.txt" with extDir "out" gives extDirTemp "out\a\b" and extPath
                    ' "out\a\b\c.txt".
                    Dim extDirTemp As String = System.IO.Path.Combine(extDir, System.IO.Path.GetDirectoryName(entry.getName()))
                    Dim extPath As String = System.IO.Path.Combine(extDirTemp, f)
                    ' An entry such as "../x.txt" resolves above baseDir and aborts the whole
                    ' extraction with an IOException.
                    If Not isInside(baseDir, extDirTemp) OrElse Not isInside(baseDir, extPath) Then
                        Throw New System.IO.IOException("Entry is outside the target directory: " & entry.getName())
                    End If
                    System.IO.Directory.CreateDirectory(extDirTemp)

                    Dim fos As New FileOutputStream(extPath)

                    Try
                        Dim buffer(8191) As SByte
                        Do
                            ' Reading stops at the end of the current entry, not the archive, so
                            ' each entry fills only its own file.
                            Dim size As Integer = zis.read(buffer, 0, buffer.Length)
                            If size <= 0 Then
                                Exit Do
                            End If
                            fos.write(buffer, 0, size)

                        Loop
                    Finally
                        fos.close()
                    End Try
                End If
            Loop
        Catch e As Exception
            Throw e
        Finally
            zis.close()
            fis.close()
        End Try

    End Sub

    Private Shared Function isInside(ByVal baseDir As String, ByVal target As String) As Boolean
        Dim seps() As Char = {System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar}
        ' Both sides end in a separator so "C:\out" does not match "C:\output"; the comparison
        ' ignores case.
        Dim b As String = baseDir.TrimEnd(seps) & System.IO.Path.DirectorySeparatorChar
        Dim full As String = System.IO.Path.GetFullPath(target).TrimEnd(seps) & System.IO.Path.DirectorySeparatorChar
        Return full.StartsWith(b, StringComparison.OrdinalIgnoreCase)
    End Function

    '戻り値：終了コード
    Public Shared Function execute(ByVal dir As String, ByVal exeFile As String) As Integer
        Dim pi As System.Diagnostics.ProcessStartInfo =
                    New System.Diagnostics.ProcessStartInfo()
        pi.WorkingDirectory = dir
        ' The executable is resolved inside dir, which is also its working directory.
        pi.FileName = System.IO.Path.Combine(dir, exeFile)
        Using myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(pi)
            ' Blocks the caller until the child process ends.
            myProcess.WaitForExit()
            '         myProcessの　ExitCodeプロパティに終了コードが設定される
            Return myProcess.ExitCode
        End Using
    End Function

End Class
End Namespace
