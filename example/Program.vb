Imports System.Collections
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Reflection
Imports System.Windows.Forms
Imports SetupLibrary

' The example: plays the installer host's part for the installer classes, and opens the registration dialog.
'   install <assembly> [KEY=value ...]
'   uninstall <assembly> [KEY=value ...]
'   regist [url]
Public Module Program

    Public Function Main(ByVal args() As String) As Integer
        Try
            If args(0) = "regist" Then
                Application.Run(If(args.Length > 1, New RegistForm(args(1)), New RegistForm()))
            Else
                RunInstallers(args(0), args(1), args.Skip(2).ToArray())
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    ' For each public Installer type marked RunInstaller(True): creates it, gives it a Context whose
    ' Parameters hold each KEY=value exactly as given, and calls Install or Uninstall.
    Public Sub RunInstallers(ByVal action As String, ByVal assemblyPath As String, ByVal params() As String)
        For Each t As Type In Assembly.LoadFrom(assemblyPath).GetExportedTypes()
            Dim marked As RunInstallerAttribute = Attribute.GetCustomAttribute(t, GetType(RunInstallerAttribute))
            If Not GetType(Installer).IsAssignableFrom(t) OrElse marked Is Nothing OrElse Not marked.RunInstaller Then
                Continue For
            End If
            Dim inst As Installer = Activator.CreateInstance(t)
            inst.Context = New InstallContext()
            For Each p As String In params
                Dim i As Integer = p.IndexOf("="c)
                inst.Context.Parameters(p.Substring(0, i)) = p.Substring(i + 1)
            Next
            If action = "uninstall" Then
                inst.Uninstall(New Hashtable())
            Else
                inst.Install(New Hashtable())
            End If
        Next
    End Sub

End Module
