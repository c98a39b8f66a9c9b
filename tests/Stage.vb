Imports System.Net
Imports Microsoft.Win32
Imports System.Threading

' Forms and the process-wide current folder and environment are shared: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What the tests share: the stand-ins' environment, fresh folders, a loopback web server, and the answers
' to the message boxes and file dialogs that the code shows.
Public Module Stage

    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    Public ReadOnly Printers As String = Path.Combine(NewFolder(), "printers")

    Sub New()
        Environment.SetEnvironmentVariable("windir", Path.Combine(Root, "stubs/windir"))
        Environment.SetEnvironmentVariable("STUB_PRINTERS", Printers)
    End Sub

    Public Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ' Writes a shell script with its run bit.
    Public Function Script(ByVal dir As String, ByVal name As String, ByVal body As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, "#!/bin/sh" & vbLf & body & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & p).WaitForExit()
        Return p
    End Function

    ' A free port on 127.0.0.1.
    Public Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' Runs serve on a background thread.
    Public Sub Background(ByVal serve As ThreadStart)
        Dim t As New Thread(serve)
        t.IsBackground = True
        t.Start()
    End Sub

    ' Until it is disposed, hands every open form to answer, also inside the modal loops of the code.
    Public Function Answering(ByVal answer As Action(Of Form)) As Windows.Forms.Timer
        Dim timer As New Windows.Forms.Timer()
        timer.Interval = 200
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       answer(f)
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    Public Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    ' Waits up to ten seconds for condition.
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        For i As Integer = 1 To 100
            If condition() Then Return
            Thread.Sleep(100)
        Next
        Assert.True(condition())
    End Sub

    ' Runs action with the key made under root, then removes every key that this made.
    Public Sub WithKey(ByVal root As RegistryKey, ByVal path As String, ByVal action As Action(Of RegistryKey))
        Dim parts() As String = path.Split("\"c)
        Dim kept As Integer = 0
        While kept < parts.Length AndAlso root.OpenSubKey(String.Join("\", parts, 0, kept + 1)) IsNot Nothing
            kept += 1
        End While
        Try
            action(root.CreateSubKey(path))
        Finally
            If kept < parts.Length Then root.DeleteSubKeyTree(String.Join("\", parts, 0, kept + 1))
        End Try
    End Sub

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

End Module
