Imports System.Configuration.Install
Imports System.Xml.Linq
Imports Microsoft.Win32

' The installers run through the example's host code, as `Example.exe install|uninstall` runs them.
Public Class InstallerTests

    Private Const PrinterName As String = "ValsaRa Picture Printer"
    Private ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Private Shared Function PrinterListed() As Boolean
        ' Asks the system's installed printer list, so the check sees what the installer actually
        ' registered.
        Return System.Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String).Contains(PrinterName)
    End Function

    Private Function InstallPrinter() As String
        Dim dir As String = NewFolder() & "/"
        ' The empty .inf file is the one thing InstallWithoutThePrinterFileFails leaves out; with
        ' it the install succeeds, and without it the install throws InstallException.
        File.WriteAllText(Path.Combine(dir, "valsara_picture.inf"), "")
        ' DIR keeps its trailing slash and REMOTEURL is passed on unchanged, so the URL element of
        ' the written config.xml must equal it.
        Program.RunInstallers("install", Path.Combine(Bin, "App.dll"), {"DIR=" & dir, "REMOTEURL=http://Upload.Example/Peach"})
        Return dir
    End Function

    <Fact>
    Public Sub InstallAddsThePrinterAndWritesTheConfig()
        Dim dir As String = InstallPrinter()
        Assert.True(PrinterListed())
        ' config.xml is written into DIR; its element names are the property names that
        ' GlobalConfig.saveConfig serializes.
        Dim root As XElement = XDocument.Load(Path.Combine(dir, "config.xml")).Root
        Assert.Equal("http://Upload.Example/Peach", root.Element("URL").Value)
        Assert.Equal("bmp", root.Element("PrintStyle").Value)
    End Sub

    <Fact>
    Public Sub InstallWithoutThePrinterFileFails()
        ' Starts with the printer uninstalled; the new DIR holds no .inf file, so the install must
        ' throw.
        Program.RunInstallers("uninstall", Path.Combine(Bin, "App.dll"), {})
        Assert.Throws(Of InstallException)(
            Sub() Program.RunInstallers("install", Path.Combine(Bin, "App.dll"), {"DIR=" & NewFolder() & "/", "REMOTEURL=x"}))
    End Sub

    <Fact>
    Public Sub UninstallRemovesThePrinter()
        InstallPrinter()
        Program.RunInstallers("uninstall", Path.Combine(Bin, "App.dll"), {})
        Assert.False(PrinterListed())
    End Sub

    ' A TARGETDIR holding the wizard's templates; backslashes name subfolders under MONO_IOMAP.
    Private Function InstallWizard() As String
        ' The paths below are built by plain concatenation, so dir must keep its trailing
        ' backslash.
        Dim dir As String = NewFolder() & "\wiz\"
        Directory.CreateDirectory(dir & "Scripts/1033")
        ' A trailing underscore marks a template; the install writes the file without the
        ' underscore, with [TARGETDIR] replaced.
        File.WriteAllText(dir & "MachPluginWizard.vsz_", "Param=""ABSOLUTE_PATH = [TARGETDIR]""")
        File.WriteAllText(dir & "Scripts/1033/default.js_", "var dir = '[TARGETDIR]';")
        File.WriteAllText(dir & "MachPluginWizard.ico", "ico")
        File.WriteAllText(dir & "MachPluginWizard.vsdir", "vsdir")
        Program.RunInstallers("install", Path.Combine(Bin, "Installer1.dll"), {"TARGETDIR=" & dir})
        Return dir
    End Function

    Private Shared Sub AssertWizardCopied(ByVal wizards As String)
        For Each suffix As String In {".ico", ".vsdir", ".vsz"}
            Assert.True(File.Exists(Path.Combine(wizards, "MachPluginWizard" & suffix)), wizards & suffix)
        Next
    End Sub

    <Fact>
    Public Sub WizardGoesToEachVisualStudioFolder()
        Dim locations() As String = {NewFolder(), NewFolder()}
        ' Both keys are set at once inside the nested WithKey calls, so the installer sees a
        ' Visual Studio location and a VC Express location, and the wizard files must appear under
        ' each one's Wizards folder.
        WithKey(Registry.CurrentUser, "Software\Microsoft\VisualStudio\9.0",
            Sub(vs) WithKey(Registry.CurrentUser, "Software\Microsoft\VCExpress\9.0",
                Sub(vc)
                    vs.SetValue("VisualStudioLocation", locations(0))
                    vc.SetValue("VisualStudioLocation", locations(1))
                    Dim dir As String = InstallWizard()
                    ' TARGETDIR without its last backslash; for example "...\wiz\" becomes
                    ' "...\wiz", which is the text that replaces [TARGETDIR].
                    Dim location As String = dir.Substring(0, dir.Length - 1)
                    Assert.Equal("Param=""ABSOLUTE_PATH = " & location & """", File.ReadAllText(dir & "MachPluginWizard.vsz").Trim())
                    ' In the script each backslash is doubled for JavaScript; for example C:\a\wiz
                    ' becomes C:\\a\\wiz.
                    Assert.Equal("var dir = '" & location.Replace("\", "\\") & "';", File.ReadAllText(dir & "Scripts/1033/default.js").Trim())
                    AssertWizardCopied(Path.Combine(locations(0), "Wizards"))
                    AssertWizardCopied(Path.Combine(locations(1), "Wizards"))
                End Sub))
    End Sub

    <Fact>
    Public Sub WizardGoesToDocumentsWithoutVisualStudio()
        Dim wizards As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Wizards")
        ' Only a Wizards folder that this test created is deleted afterwards, so an existing one
        ' is kept.
        Dim made As Boolean = Not Directory.Exists(wizards)
        InstallWizard()
        AssertWizardCopied(wizards)
        If made Then Directory.Delete(wizards, True)
    End Sub

End Class
