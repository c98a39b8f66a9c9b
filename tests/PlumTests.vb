Imports System.Xml.Linq
Imports Microsoft.Win32
Imports Plum

Public Class PlumTests

    <Fact>
    Public Sub CultureCodes()
        Assert.Equal("", CultureEnum.Tostring(CultureEnum.Culture.日本語))
        Assert.Equal("en", CultureEnum.Tostring(CultureEnum.Culture.English))
        Assert.Equal("ko", CultureEnum.Tostring(CultureEnum.Culture.Korean))
        Assert.Equal("", CultureEnum.Tostring(CultureEnum.Culture.DefaultValue))
    End Sub

    <Fact>
    Public Sub SaveConfigWritesTheSettingsAsXml()
        Dim gc As GlobalConfig = GlobalConfig.generate(True)
        gc.URL = "http://Upload.Example/Path"
        gc.PrintStyle = GlobalConfig.PrintStyleEnum.bmp
        gc.ConfigFilePath = Path.Combine(NewFolder(), "config.xml")
        gc.saveConfig()

        Dim root As XElement = XDocument.Load(gc.ConfigFilePath).Root
        Assert.Equal("http://Upload.Example/Path", root.Element("URL").Value)
        Assert.Equal("bmp", root.Element("PrintStyle").Value)
        Assert.Equal("ValsaRa Picture Printer", root.Element("BMPPrinter").Value)
    End Sub

    <Fact>
    Public Sub GenerateSharesOneInstanceUntilReset()
        Dim gc As GlobalConfig = GlobalConfig.generate(True)
        gc.URL = "changed"
        Assert.Same(gc, GlobalConfig.generate())
        Assert.Equal("", GlobalConfig.generate(True).URL)
    End Sub

    ' Only a program of version 6.0 checks the spool folder; the test host is another version.
    <Fact>
    Public Sub CheckSpoolPassesOutsideVersionSix()
        Dim key As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Print\Printers\" & GlobalConfig.generate(True).BMPPrinter
        WithKey(Registry.LocalMachine, key, Sub(k)
                                                k.SetValue("SpoolDirectory", "")
                                                Assert.True(ConfigTools.CheckSpool())
                                            End Sub)
    End Sub

End Class
