' Stand-in for the Visual J# library's java.io and java.util.zip, which no registry serves: only what
' SetupUtil.decompressZIP calls, handing the work on to System.IO.Compression.
Imports System.IO.Compression

Namespace java.io

Public Class FileInputStream
    Friend mStream As System.IO.Stream

    Public Sub New(ByVal path As String)
        mStream = System.IO.File.OpenRead(path)
    End Sub

    Public Sub close()
        mStream.Close()
    End Sub
End Class

Public Class FileOutputStream
    Private mStream As System.IO.Stream

    Public Sub New(ByVal path As String)
        mStream = System.IO.File.Create(path)
    End Sub

    Public Sub write(ByVal buffer() As SByte, ByVal offset As Integer, ByVal length As Integer)
        Dim bytes(length - 1) As Byte
        System.Buffer.BlockCopy(buffer, offset, bytes, 0, length)
        mStream.Write(bytes, 0, length)
    End Sub

    Public Sub close()
        mStream.Close()
    End Sub
End Class

End Namespace

Namespace java.util.zip

Public Class ZipEntry
    Private mName As String

    Friend Sub New(ByVal name As String)
        mName = name
    End Sub

    Public Function getName() As String
        Return mName
    End Function

    Public Function isDirectory() As Boolean
        Return mName.EndsWith("/")
    End Function
End Class

Public Class ZipInputStream
    Private mArchive As ZipArchive
    Private mEntries As IEnumerator(Of ZipArchiveEntry)
    Private mEntryStream As System.IO.Stream

    Public Sub New(ByVal input As java.io.FileInputStream)
        ' Opened with leaveOpen True, so close here leaves the FileInputStream open until its own
        ' close; java.util.zip.ZipInputStream.close also closes the stream it wraps.
        mArchive = New ZipArchive(input.mStream, ZipArchiveMode.Read, True)
        mEntries = mArchive.Entries.GetEnumerator()
    End Sub

    ' Nothing after the last entry.
    Public Function getNextEntry() As ZipEntry
        If mEntryStream IsNot Nothing Then
            mEntryStream.Close()
            mEntryStream = Nothing
        End If
        If Not mEntries.MoveNext() Then
            Return Nothing
        End If
        mEntryStream = mEntries.Current.Open()
        Return New ZipEntry(mEntries.Current.FullName)
    End Function

    ' -1 at the end of the current entry.
    Public Function read(ByVal buffer() As SByte, ByVal offset As Integer, ByVal length As Integer) As Integer
        Dim bytes(length - 1) As Byte
        Dim size As Integer = mEntryStream.Read(bytes, 0, length)
        ' A request for zero bytes also gives -1 here, where Java's read gives 0.
        If size = 0 Then
            Return -1
        End If
        System.Buffer.BlockCopy(bytes, 0, buffer, offset, size)
        Return size
    End Function

    Public Sub close()
        mArchive.Dispose()
    End Sub
End Class

End Namespace
