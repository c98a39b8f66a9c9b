Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Xml.Linq
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports Plum

Public Class PlumTests

    <Fact>
    Public Sub CultureCodes()
        ' Japanese and DefaultValue both give an empty code; English and Korean give their
        ' two-letter codes.
        Assert.Equal("", CultureEnum.Tostring(CultureEnum.Culture.日本語))
        Assert.Equal("en", CultureEnum.Tostring(CultureEnum.Culture.English))
        Assert.Equal("ko", CultureEnum.Tostring(CultureEnum.Culture.Korean))
        Assert.Equal("", CultureEnum.Tostring(CultureEnum.Culture.DefaultValue))
    End Sub

    <Fact>
    Public Sub SaveConfigWritesTheSettingsAsXml()
        ' A fresh instance, so values set by other tests don't leak into the XML.
        Dim gc As GlobalConfig = GlobalConfig.generate(True)
        gc.URL = "http://Upload.Example/Path"
        gc.PrintStyle = GlobalConfig.PrintStyleEnum.bmp
        ' Points the write into a new folder instead of config.xml in the working directory.
        gc.ConfigFilePath = Path.Combine(NewFolder(), "config.xml")
        gc.saveConfig()

        Dim root As XElement = XDocument.Load(gc.ConfigFilePath).Root
        Assert.Equal("http://Upload.Example/Path", root.Element("URL").Value)
        Assert.Equal("bmp", root.Element("PrintStyle").Value)
        ' BMPPrinter is never set here, so this checks that the field default is serialized.
        Assert.Equal("ValsaRa Picture Printer", root.Element("BMPPrinter").Value)
    End Sub

    <Fact>
    Public Sub GenerateSharesOneInstanceUntilReset()
        Dim gc As GlobalConfig = GlobalConfig.generate(True)
        gc.URL = "changed"
        ' Without reset, generate returns the same object, so the URL change is seen through every
        ' later call.
        Assert.Same(gc, GlobalConfig.generate())
        ' A reset drops the change: the new instance has the default empty URL.
        Assert.Equal("", GlobalConfig.generate(True).URL)
    End Sub

    ' Only a program of version 6.0 checks the spool folder; the test host is another version.
    <Fact>
    Public Sub CheckSpoolPassesOutsideVersionSix()
        ' The printer's key under Print\Printers is named after BMPPrinter, which is the default
        ' name after a reset.
        Dim key As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Print\Printers\" & GlobalConfig.generate(True).BMPPrinter
        WithKey(Registry.LocalMachine, key, Sub(k)
                                                k.SetValue("SpoolDirectory", "")
                                                ' Even an empty SpoolDirectory passes, because the
                                                ' folder is not checked here.
                                                Assert.True(ConfigTools.CheckSpool())
                                            End Sub)
    End Sub

    ' My.Application.Info of Plum (this thread's) answers for a program of version 6.0 while check runs.
    Private Shared Sub AsVersionSix(ByVal check As Action)
        ' Reaches the Plum assembly's own My.Application through its MyProject type, since
        ' ConfigTools reads Plum's and not the test assembly's.
        Dim app As Object = GetType(ConfigTools).Assembly.GetType("Plum.My.MyProject") _
            .GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' Finds ApplicationBase's private AssemblyInfo field by its type rather than by its name.
        Dim info As FieldInfo = GetType(ApplicationBase).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance) _
            .First(Function(f) f.FieldType Is GetType(AssemblyInfo))
        Dim six As New AssemblyName("VersionSix") With {.Version = New Version(6, 0)}
        ' A dynamic assembly with version 6.0 gives an AssemblyInfo whose Version reads 6.0.
        info.SetValue(app, New AssemblyInfo(AppDomain.CurrentDomain.DefineDynamicAssembly(six, AssemblyBuilderAccess.Run)))
        Try
            check()
        Finally
            ' Cleared in Finally, so a failed check still undoes the swap for later tests.
            info.SetValue(app, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub CheckSpoolInVersionSixWantsTheSpoolFolderSet()
        Dim key As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Print\Printers\" & GlobalConfig.generate(True).BMPPrinter
        AsVersionSix(Sub()
                         ' Without the printer's registry key, version 6.0 fails the check.
                         Assert.False(ConfigTools.CheckSpool())
                         WithKey(Registry.LocalMachine, key, Sub(k)
                                                                 Assert.False(ConfigTools.CheckSpool())
                                                                 k.SetValue("SpoolDirectory", "")
                                                                 ' An empty SpoolDirectory still fails; only the
                                                                 ' non-empty value on the next line passes.
                                                                 Assert.False(ConfigTools.CheckSpool())
                                                                 k.SetValue("SpoolDirectory", "/var/spool/valsara")
                                                                 Assert.True(ConfigTools.CheckSpool())
                                                             End Sub)
                     End Sub)
    End Sub

End Class
