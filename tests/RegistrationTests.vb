Imports SetupLibrary

' NewAccountForm against the stand-in registration server on 127.0.0.1; the tests close its message boxes.
Public Class RegistrationTests

    ''' <summary>
    ''' Shared, so every test in the class posts to one server whose account set lasts across tests.
    ''' </summary>
    Private Shared ReadOnly Url As String = StartServer()

    Private Shared Function StartServer() As String
        ' The server answers a POST to any path under the prefix, so the path added below is
        ' accepted as it is.
        Dim prefix As String = "http://127.0.0.1:" & FreePort() & "/"
        Background(Sub() RegServer.Serve(prefix))
        Return prefix & "WaterMelon/Publik/User/CreateNewAccountCommitFromForm.do"
    End Function

    ' Fills the form and clicks the register button, closing each message box.
    Private Shared Sub Register(ByVal f As NewAccountForm, ByVal mail As String, ByVal pass As String, ByVal passAgain As String,
                                Optional ByVal familyKana As String = "ヤマダ", Optional ByVal firstKana As String = "ハナコ")
        f.Show()
        Find(Of TextBox)(f, "TextBoxAddr").Text = mail
        Find(Of TextBox)(f, "TextBoxPass").Text = pass
        Find(Of TextBox)(f, "TextBoxPassR").Text = passAgain
        Find(Of TextBox)(f, "TextBoxFamily").Text = "山田"
        Find(Of TextBox)(f, "TextBoxFamilyKana").Text = familyKana
        Find(Of TextBox)(f, "TextBoxFirstName").Text = "花子"
        Find(Of TextBox)(f, "TextBoxFirstNameKana").Text = firstKana
        ' Only the click runs in the Answering scope, which closes each message box the form
        ' raises so that PerformClick can return.
        Using Answering(Sub(m) If IsMessageBox(m) Then m.Close())
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
    End Sub

    Private Shared Function PostCount() As Integer
        ' Takes the same lock that the server thread takes when it adds a post.
        SyncLock RegServer.Posts
            Return RegServer.Posts.Count
        End SyncLock
    End Function

    <Fact>
    Public Sub BadFieldsTurnTheirHintsRedAndPostNothing()
        ' The count is compared before and after, because other tests post to the same server.
        Dim posts As Integer = PostCount()
        Dim f As New NewAccountForm(Url)
        ' An empty address and passwords that don't match fail validation: Label8 to Label10 turn
        ' red and nothing is posted.
        Register(f, "", "secret", "other")
        For Each label As String In {"Label8", "Label9", "Label10"}
            Assert.Equal(Drawing.Color.Red, Find(Of Label)(f, label).ForeColor)
        Next
        Assert.Equal(posts, PostCount())

        ' A valid address and matching passwords, but empty kana names, still post nothing and
        ' turn Label12 and Label14 red.
        Register(f, "kana@example.com", "secret", "secret", "", "")
        Assert.Equal(posts, PostCount())
        For Each label As String In {"Label12", "Label14"}
            Assert.Equal(Drawing.Color.Red, Find(Of Label)(f, label).ForeColor)
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub NewAccountIsPostedThenAnExistingOneEnablesTheReminder()
        ' A random address, so the first POST is a new account even though the server's account
        ' set outlives each test.
        Dim mail As String = Path.GetRandomFileName() & "@example.com"
        Dim f As New NewAccountForm(Url)
        Register(f, mail, "secret", "secret")
        ' A 200 answer closes and disposes the form.
        Assert.True(f.IsDisposed)
        Dim posted As Specialized.NameValueCollection = RegServer.Posts.Last()
        Assert.Equal(mail, posted("account"))
        ' With the account type left at its default, the form posts userTypeOrdinal as "2".
        Assert.Equal("2", posted("userTypeOrdinal"))

        f = New NewAccountForm(Url)
        ' The same address again gets 400, which keeps the form open and enables the reminder link
        ' LinkLabel1.
        Register(f, mail, "secret", "secret")
        Assert.False(f.IsDisposed)
        Assert.True(Find(Of LinkLabel)(f, "LinkLabel1").Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub FailedPostKeepsTheFormOpen()
        ' No server listens on this port, so the post fails outright; the form stays open, but
        ' unlike after a 400 the reminder link stays disabled.
        Dim f As New NewAccountForm("http://127.0.0.1:" & FreePort() & "/")
        Register(f, "nobody@example.com", "secret", "secret")
        Assert.False(f.IsDisposed)
        Assert.False(Find(Of LinkLabel)(f, "LinkLabel1").Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub TrialFillsTheNamesAndNormalClearsThem()
        Dim f As New NewAccountForm(Url)
        ' Choosing the trial fills in fixed names and disables the cost group; switching back to
        ' normal clears the names and enables the group again.
        Find(Of RadioButton)(f, "RadioButtonTrial").Checked = True
        Assert.Equal("ユーザー", Find(Of TextBox)(f, "TextBoxFamily").Text)
        Assert.Equal("トライアル", Find(Of TextBox)(f, "TextBoxFirstNameKana").Text)
        Assert.False(Find(Of GroupBox)(f, "GroupBoxCost").Enabled)
        Find(Of RadioButton)(f, "RadioButtonNormal").Checked = True
        Assert.Equal("", Find(Of TextBox)(f, "TextBoxFamily").Text)
        Assert.True(Find(Of GroupBox)(f, "GroupBoxCost").Enabled)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub NotNowClosesWithoutTheAccountForm()
        Dim opened As Boolean = False
        Dim f As New RegistForm(Url)
        f.Show()
        ' With RadioButton2 checked, Button1 closes the form without opening NewAccountForm.
        Find(Of RadioButton)(f, "RadioButton2").Checked = True
        Using Answering(Sub(m)
                            If TypeOf m Is NewAccountForm Then
                                opened = True
                                m.Close()
                            End If
                        End Sub)
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.False(opened)
        Assert.True(f.IsDisposed)
    End Sub

End Class
