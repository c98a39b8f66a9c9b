Imports System.IO
Imports System.Windows.Forms

Namespace SetupLibrary
Public Class GSSetup

#Region "定数/変数"

    ''' <summary>
    ''' Mirror addresses that download tries in array order; the first one whose download completes
    ''' without an exception is the only one used.
    ''' </summary>
    Private mUrl() As String = {"http://www.ring.gr.jp/pub/text/TeX/ptex-win32/gs/gs854w32full-gpl.zip", _
                            "ftp://ftp.u-aizu.ac.jp/pub/tex/ptex-win32/gs/gs854w32full-gpl.zip", _
                            "ftp://akagi.ms.u-tokyo.ac.jp/pub/TeX/win32-gs/gs854w32full-gpl.zip"}

    Private mExeFile As String = "setupgs.exe"

    Private mBinFile As String = "gswin32c.exe"

    ''' <summary>
    ''' Fixed candidate locations for the console executable, checked by searchGS in array order so
    ''' that the first existing file wins.
    ''' </summary>
    Private mBinPath() As String = {"C:\gs\gs8.54\bin\" & mBinFile, _
                                    "C:\Program Files\gs\gs8.54\bin\" & mBinFile}

    ''' <summary>
    ''' Stays Nothing until install succeeds, and is then filled either by searchGS or by the file
    ''' the user picked in the dialog.
    ''' </summary>
    Private mInstalledPath As String

#End Region


#Region "メンバ"

    ''' <summary>
    ''' Returns True as soon as one SetupUtil.download call finishes without throwing, and False if
    ''' every mirror throws. The Finally block always closes the progress form through staticFinish,
    ''' which also clears the shared instance so the next generate builds a fresh form.
    ''' </summary>
    Public Function download(ByVal destPath As String) As Boolean

        Dim pbfForm As ProgressBarForm = ProgressBarForm.generate()
        pbfForm.Description = "GhostScriptをダウンロードしています"
        pbfForm.Title = "ダウンロード中"
        download = False

        Try
            pbfForm.start()

            For Each url As String In mUrl

                Try
                    SetupUtil.download(url, destPath)
                Catch ex As Exception
                    ' A failing mirror is skipped instead of ending the whole download, so only
                    ' the last mirror's failure makes the result False.
                    Continue For
                End Try

                download = True
                Exit For

            Next
        Catch ex As Exception

        Finally
            ProgressBarForm.staticFinish()
        End Try
    End Function

    ''' <summary>
    ''' Any exception from the extraction becomes a False result and its details are dropped, but
    ''' the progress form is still closed in Finally.
    ''' </summary>
    Public Function decompressZIP(ByVal path As String, ByVal extDir As String) As Boolean

        Dim pbfForm As ProgressBarForm = ProgressBarForm.generate()
        pbfForm.Description = "GhostScriptを解凍しています"
        pbfForm.Title = "解凍中"

        Try
            pbfForm.start()
            SetupUtil.decompressZIP(path, extDir)
        Catch ex As Exception
            Return False
        Finally
            ProgressBarForm.staticFinish()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing when none of the candidates exists, which install treats as the signal to
    ''' ask the user.
    ''' </summary>
    Public Function searchGS() As String
        Dim gsPath As String
        For Each gsPath In mBinPath
            If File.Exists(gsPath) Then Return gsPath
        Next gsPath

        Return Nothing

    End Function

    Public Function install(ByVal dirPath As String) As Boolean

        ' A nonzero result from running the setup executable skips the search and returns False at
        ' the end.
        If SetupUtil.execute(dirPath, mExeFile) = 0 Then
            mInstalledPath = searchGS()

            If mInstalledPath <> Nothing Then
                Return True
            End If

            Dim ofDialog As New OpenFileDialog

            ofDialog.Title = mBinFile & "の場所を指定してください"

            ' Keeps asking until the user picks a file named exactly mBinFile or cancels the
            ' dialog; picking a file with another name simply repeats the message and the dialog.
            While True
                MsgBox("ファイル " & mBinFile & " が見つかりません。場所を指定してください")

                If ofDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Only the file name is compared, and the comparison is case-sensitive, so the
                    ' folder can be anywhere.
                    If Path.GetFileName(ofDialog.FileName) = mBinFile Then
                        mInstalledPath = ofDialog.FileName
                        Return True
                    End If
                Else
                    Return False
                End If
            End While

        End If

        Return False
    End Function

#End Region

#Region "プロパティ"

    Public ReadOnly Property InstalledPath() As String
        Get
            Return mInstalledPath
        End Get
    End Property

#End Region


End Class
End Namespace
