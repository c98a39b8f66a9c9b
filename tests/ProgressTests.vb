Imports SetupLibrary

' The progress window, DiagExe, GSSetup and the WMI test form.
Public Class ProgressTests

    ''' <summary>
    ''' Records whether the form called cancel, so the test can see that the Cancel button reached
    ''' its callback.
    ''' </summary>
    Private Class Callback
        Implements ProgressBarForm.ProgressCallbackInterface
        Public Cancelled As Boolean

        Public Sub cancel() Implements ProgressBarForm.ProgressCallbackInterface.cancel
            Cancelled = True
        End Sub
    End Class

    Public Class Target
        Public Got As String

        ''' <summary>
        ''' Got joins both arguments with a space, so "given default" shows that the optional
        ''' parameter took its default.
        ''' </summary>
        Public Sub Record(ByVal first As String, Optional ByVal second As String = "default")
            Got = first & " " & second
        End Sub
    End Class

    Private Shared Function StartProgress() As ProgressBarForm
        Dim pb As ProgressBarForm = ProgressBarForm.generate()
        pb.start()
        Return pb
    End Function

    <Fact>
    Public Sub StartShowsTheWindowOnItsOwnThreadAndCancelCloses()
        Dim cb As New Callback()
        ' generate returns the same shared form that StartProgress then starts, so the properties
        ' set here belong to the window that opens.
        Dim pb As ProgressBarForm = ProgressBarForm.generate()
        pb.Title = "ダウンロード中"
        pb.Description = "ダウンロードしています"
        pb.EnableCancel = True
        pb.Callback = cb
        StartProgress()
        ' The window runs on a thread of its own, so the clicks below go through Invoke.
        Assert.True(pb.InvokeRequired)
        Assert.Equal("ダウンロード中", pb.Text)
        Assert.Equal("ダウンロードしています", Find(Of Label)(pb, "Label1").Text)
        pb.Invoke(New MethodInvoker(AddressOf Find(Of Button)(pb, "Cancel").PerformClick))
        Assert.True(cb.Cancelled)
        ' The close happens on the form's thread, so the test waits for it rather than checking at
        ' once.
        WaitFor(Function() Not pb.Visible)
        pb.finish()
        ' After finish, generate builds a new form instead of returning the disposed one.
        Assert.NotSame(pb, ProgressBarForm.generate())
    End Sub

    <Fact>
    Public Sub FinishDisposesTheWindow()
        Dim pb As ProgressBarForm = StartProgress()
        pb.finish()
        Assert.True(pb.IsDisposed)
        Assert.NotSame(pb, ProgressBarForm.generate())
    End Sub

    <Fact>
    Public Sub ExecHidesTheWindowAndShowsItAgain()
        Dim pb As ProgressBarForm = StartProgress()
        Dim t As New Target()
        ' exec finds Record by name and fills the missing second argument with its Optional
        ' default.
        DiagExe.exec(t, "Record", "given")
        Assert.Equal("given default", t.Got)
        ' The progress window is visible again once exec returns.
        Assert.True(pb.Visible)

        Dim dialog As New Form()
        ' Setting DialogResult as soon as the dialog is shown closes it, so exec returns Yes
        ' without waiting for a user.
        AddHandler dialog.Shown, Sub() dialog.DialogResult = DialogResult.Yes
        Assert.Equal(DialogResult.Yes, DiagExe.exec(dialog))
        Assert.True(pb.Visible)
        pb.finish()
    End Sub

    <Fact>
    Public Sub GhostScriptUnzipsAndFailsToDownloadWithoutAMirror()
        Dim gss As New GSSetup()
        Dim dir As String = NewFolder()
        ' The entry bin/gswin32c.exe keeps its folder under dir.
        Assert.True(gss.decompressZIP(SetupUtilTests.MakeZip("bin/gswin32c.exe"), dir))
        Assert.True(File.Exists(Path.Combine(dir, "bin/gswin32c.exe")))
        ' download gives False instead of throwing when no mirror answers.
        Assert.False(gss.download(Path.Combine(dir, "gs.zip")))
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' Walks the control tree recursively, so controls nested inside containers of the file
        ' dialog are found too.
        Return c.Controls.Cast(Of Control).SelectMany(Function(child) {child}.Concat(Descendants(child)))
    End Function

    <Fact>
    Public Sub GhostScriptInstallAsksWhereItIs()
        Dim dir As String = NewFolder()
        Script(dir, "setupgs.exe", "exit 0")
        Dim gs As String = Script(NewFolder(), "gswin32c.exe", "exit 0")
        Dim gss As New GSSetup()
        ' Closes any message box, and in the dialog asking where gswin32c.exe is, types the
        ' script's path and clicks Open.
        Using Answering(Sub(f)
                            If IsMessageBox(f) Then f.Close()
                            If f.Text = "gswin32c.exeの場所を指定してください" Then
                                ' The editable combo box is the file-name field; the dialog's
                                ' other combo boxes are drop-down lists.
                                Descendants(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = gs
                                Descendants(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                            End If
                        End Sub)
            Assert.True(gss.install(dir))
        End Using
        ' InstalledPath is the path chosen in the dialog.
        Assert.Equal(gs, gss.InstalledPath)

        Script(dir, "setupgs.exe", "exit 1")
        ' A setup program that exits with 1 makes install return False.
        Assert.False(gss.install(dir))
    End Sub

    <Fact>
    Public Sub TestFormReadsThePrintersSecurityDescriptor()
        ' The trailing newline keeps the name as one whole line, so a line-by-line reader matches
        ' it exactly.
        File.AppendAllText(Printers, "ValsaRa Picture Printer" & vbLf)
        Dim f As New TestForm()
        f.Show()
        ' Nothing is asserted; the test passes if the click completes without throwing.
        Find(Of Button)(f, "Button1").PerformClick()
        f.Close()
    End Sub

End Class
