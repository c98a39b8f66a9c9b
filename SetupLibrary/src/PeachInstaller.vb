Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports Plum

Namespace SetupLibrary
''' <summary>
''' RunInstaller(True) lets installer tooling find this class and call its Install and Uninstall
''' overrides.
''' </summary>
<RunInstaller(True)> _
Public Class PeachInstaller
    Inherits System.Configuration.Install.Installer

#Region "定数/変数"

    Private Const PrinterParam As String = "PRINTER"
    ''' <summary>
    ''' Keys read from Context.Parameters, which the installer fills from its command-line
    ''' arguments: DIR is the install folder and REMOTEURL becomes the stored URL.
    ''' </summary>
    Private Const URLParam As String = "REMOTEURL"
    Private Const TargetParam As String = "DIR"

    Private Const PrinterParamGS As String = "GS"
    Private Const PrinterParamBMP As String = "BMP"

    ''' <summary>
    ''' printui arguments for rundll32: /q suppresses messages, /dl deletes a local printer and /n
    ''' names it.
    ''' </summary>
    Private Const DeletePrinter As String = " printui.dll,PrintUIEntry /q /dl /n ""ValsaRa Picture Printer"""

    ''' <summary>
    ''' printui arguments that install a printer from an inf file: /b is the printer name, /r the
    ''' port and /m the model; InstallPeachWord appends the quoted inf path after /f.
    ''' </summary>
    Private Const CreatePrinter As String = _
        " printui.dll,PrintUIEntry /if /b ""ValsaRa Picture Printer"" " & _
        "/r ""LPT1:"" /m ""ValsaRa Picture Printer 1.5""  /f "

    ''' <summary>
    ''' CasPol arguments: quiet, machine-level policy, a code group added under Internet_Zone with
    ''' site membership and FullTrust, and a name for that group.
    ''' </summary>
    Private Const SecurityArgs As String = "-q -m -ag Internet_Zone -site client.valsara.example FullTrust -n ValsaRa"
    ''' <summary>
    ''' Relative path that SetupSecurity combines with the windir folder.
    ''' </summary>
    Private Const CasPol As String = "Microsoft.NET\Framework\v2.0.50727\CasPol.exe"

#End Region

#Region "コンストラクタ"

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows Form Designer generated code"

    ''' <summary> 
    ''' デザイナのサポートに必要なメソッドです。 
    ''' このメソッドの内容をコード エディタで変更しないでください。 
    ''' </summary> 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Public Sub New()

        MyBase.New()

        ' この呼び出しは、Windows コンポーネント デザインナで必要です。 
        InitializeComponent()

    End Sub

#End Region

#Region "メンバ"

    ''' <summary>
    ''' Order matters here: the printer is recreated before CheckPrinters verifies it, and the
    ''' config path is set just before saving. Any exception from RunProcess or CheckPrinters leaves
    ''' Install before saveConfig, so no config file is written.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)

        MyBase.Install(stateSaver)

        Dim gconf As GlobalConfig = GlobalConfig.generate(True)

        Dim instDir As String = Context.Parameters(PeachInstaller.TargetParam)
        
        InstallPeachWord(instDir)

        ' Runs after the printer creation, so a missing printer is caught here even when rundll32
        ' itself reported success.
        CheckPrinters(gconf.PSPPath, gconf.BMPPrinter)

        Dim url As String = Context.Parameters(PeachInstaller.URLParam)

        gconf.URL = url

        ' The print style is always forced to bmp, whatever the loaded config held.
        gconf.PrintStyle = GlobalConfig.PrintStyleEnum.bmp

        SetupSecurity(instDir)

        gconf.ConfigFilePath = System.IO.Path.Combine(instDir, "config.xml")

        gconf.saveConfig()

    End Sub

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)

        MyBase.Uninstall(savedState)

        ' Nothing as the folder keeps RunProcess from changing the current directory.
        DoDeletePrinter(Nothing)

    End Sub

    Private Sub InstallPeachWord(ByVal targetdir As String)

        Dim sysPath As String = Environment.GetEnvironmentVariable("windir")
        Dim cmdPath As String = Path.Combine(sysPath, "system32")
        Dim rundllPath As String = Path.Combine(cmdPath, "rundll32.exe")

        ' Deleting any printer with the same name first lets a reinstall create it again from
        ' scratch.
        RunProcess(targetdir, rundllPath, DeletePrinter)

        ' The inf path is wrapped in quotes so that a folder with spaces stays a single argument.
        RunProcess(targetdir, rundllPath, CreatePrinter & """" & Path.Combine(targetdir, "valsara_picture.inf") & """")

    End Sub


    Private Sub DoDeletePrinter(ByVal targetdir As String)

        Dim sysPath As String = Environment.GetEnvironmentVariable("windir")
        Dim cmdPath As String = Path.Combine(sysPath, "system32")
        Dim rundllPath As String = Path.Combine(cmdPath, "rundll32.exe")

        RunProcess(targetdir, rundllPath, DeletePrinter)

    End Sub

    Private Sub SetupSecurity(ByVal targetdir As String)

        Dim sysPath As String = Environment.GetEnvironmentVariable("windir")

        Dim caspolpath As String = Path.Combine(sysPath, CasPol)

        RunProcess(targetdir, caspolpath, SecurityArgs)

    End Sub

    ''' <summary>
    ''' Switches to targetdir only when it is not Nothing and restores the previous current
    ''' directory in Finally, even when the process fails.
    ''' </summary>
    Private Sub RunProcess(ByVal targetdir As String, ByVal procName As String, ByVal args As String)
        Dim currdir As String = System.IO.Directory.GetCurrentDirectory()
        If Not targetdir Is Nothing Then
            System.IO.Directory.SetCurrentDirectory(targetdir)
        End If

        Try
            Using proc As Process = System.Diagnostics.Process.Start(procName, args)

                With proc
                    .WaitForExit()
                    If Not .ExitCode.Equals(0) Then
                        ' Any nonzero exit code becomes a plain exception with no message, which
                        ' ends the calling install step.
                        Throw New Exception()
                    End If
                End With
            End Using
        Finally
            System.IO.Directory.SetCurrentDirectory(currdir)
        End Try

    End Sub

    ''' <summary>
    ''' Reuses an executable that searchGS already finds; otherwise it downloads gstmp.zip to the
    ''' temp folder, extracts it there and runs setup from that folder. Each failed step becomes an
    ''' InstallException with its own message.
    ''' </summary>
    Private Function installGS() As String

        Dim extDir As String = IO.Path.GetTempPath()
        Dim gss As New GSSetup
        Dim guessPath As String = gss.searchGS
        If Not guessPath = Nothing Then
            Return guessPath
        End If

        Dim fullPath As String = System.IO.Path.Combine(extDir, "gstmp.zip")

        If Not gss.download(fullPath) Then
            Throw New InstallException("GhostScriptのダウンロードに失敗しました。")
        End If

        If Not gss.decompressZIP(fullPath, extDir) Then
            Throw New InstallException("GhostScriptの解凍に失敗しました。")
        End If

        If gss.install(extDir) Then
            Return gss.InstalledPath
        Else
            Throw New InstallException("GhostScriptのインストールに失敗しました。")
        End If

    End Function


    Private Sub CheckPrinters(ByVal gsp As String, ByVal bmpp As String)

        Dim bmpPrinter As Boolean = False

        Dim printer As String

        For Each printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters

            ' This is a substring match, so any installed printer whose name contains bmpp counts
            ' as present.
            If printer.Contains(bmpp) Then
                bmpPrinter = True
            End If

        Next

        If Not bmpPrinter Then
            ' Thrown only when no installed printer matched.
            Throw New InstallException("プリンタが正しくインストールされていません。もう一度インストールしてください。")
        End If
    End Sub

#End Region

End Class
End Namespace
