' Implements a Windows Forms dialog that collects new-account details, checks them, posts them to
' a server URL and reports the outcome. Button1_Click copies the text boxes and the user-type
' radio button into a RegistInfo record. InputInfoController.CheckAll then validates that record
' and recolours the form's field labels. Only if every check passes does
' RegisterController.DoResultEvent post the record and turn the server's reply into a
' RegistResult, which the click handler shows to the user. The URL given to the form's constructor
' is stored in mUrl and handed to both controllers.
Imports System.Net.WebClient
Imports System.Collections.Specialized
Imports System.Net


Namespace SetupLibrary
Public Class NewAccountForm

    ''' <summary>
    ''' Cast to Integer, these values become the userTypeOrdinal field that is posted, so Normal is
    ''' sent as "2" and Trial as "3". Renumbering them changes what the server receives.
    ''' </summary>
    Public Enum UserType
        Normal = 2
        Trial = 3
    End Enum
    ''' <summary>
    ''' Holds the raw text-box values unchanged. Nothing is trimmed, so a value of a single space
    ''' counts as filled in every check.
    ''' </summary>
    Private Class RegistInfo

        Private _mail As String
        Private _pass As String
        Private _repass As String
        Private _famname As String
        Private _kanafamname As String
        Private _name As String
        Private _kananame As String
        Private _userType As UserType

        ''' <summary>
        ''' The arguments are stored in order; passagain is the confirmation password that
        ''' PasswordCheck compares with pass.
        ''' </summary>
        Public Sub New(ByVal mail As String, ByVal pass As String, ByVal passagain As String, _
                       ByVal familyName As String, ByVal kanafamilyName As String, _
                       ByVal firstName As String, ByVal kanaFirstName As String, ByVal typeOfUser As UserType)

            _mail = mail
            _pass = pass
            _repass = passagain
            _famname = familyName
            _kanafamname = kanafamilyName
            _name = firstName
            _kananame = kanaFirstName
            _userType = typeOfUser

        End Sub


        Public Property TypeOfUser() As UserType
            Get
                Return _userType
            End Get
            Set(ByVal value As UserType)
                _userType = value
            End Set
        End Property
        Public Property Mail() As String
            Get
                Return _mail
            End Get
            Set(ByVal value As String)
                _mail = value
            End Set
        End Property

        Public Property Pass() As String
            Get
                Return _pass
            End Get
            Set(ByVal value As String)
                _pass = value
            End Set
        End Property

        Public Property RePass() As String
            Get
                Return _repass
            End Get
            Set(ByVal value As String)
                _repass = value
            End Set
        End Property

        Public Property FamilyName() As String
            Get
                Return _famname
            End Get
            Set(ByVal value As String)
                _famname = value
            End Set
        End Property

        Public Property KanaFamilyName() As String
            Get
                Return _kanafamname
            End Get
            Set(ByVal value As String)
                _kanafamname = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property KanaName() As String
            Get
                Return _kananame
            End Get
            Set(ByVal value As String)
                _kananame = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Reads a RegistInfo and writes pass or fail colours straight onto the owning form's Label8 to
    ''' Label14, so it needs the form's controls to exist.
    ''' </summary>
    Private Class InputInfoController

        Private form As NewAccountForm
        Private RegInfo As RegistInfo
        Private mUrl As String

        Public Sub New(ByVal f As NewAccountForm, ByVal r As RegistInfo, ByVal url As String)

            mUrl = url
            form = f
            RegInfo = r

        End Sub

        ''' <summary>
        ''' Returns True only when all six checks pass. Each check also resets its own label to grey
        ''' (120,120,120) when it passes, so a retry clears any red left from an earlier attempt.
        ''' </summary>
        Public Function CheckAll() As Boolean

            ' VB And evaluates all six checks rather than stopping at the first failure, so every
            ' failing field's label turns red in a single pass.
            If MailFormCheck() And PasswordCheck() And FamilyNameCheck() And KanaFamilyNameCheck() And NameCheck() And KanaNameCheck() Then Return True
            Return False

        End Function

        Private Function MailFormCheck() As Boolean

            ' Only emptiness is tested; any non-empty text is accepted as the mail address.
            If RegInfo.Mail = "" Then
                'MailフォームEmpty
                form.Label8.ForeColor = Color.Red
                Return False
            Else
                form.Label8.ForeColor = Color.FromArgb(120, 120, 120)
                Return True
            End If

        End Function

        Private Function PasswordCheck() As Boolean

            ' Passes only when both entries match and are non-empty. For example, "abc"/"abc"
            ' passes, ""/"" fails, and "abc"/"abd" fails and turns both password labels red.
            If RegInfo.Pass = RegInfo.RePass And RegInfo.Pass <> "" And RegInfo.RePass <> "" Then
                form.Label9.ForeColor = Color.FromArgb(120, 120, 120)
                form.Label10.ForeColor = Color.FromArgb(120, 120, 120)
                Return True
            Else
                form.Label9.ForeColor = Color.Red
                form.Label10.ForeColor = Color.Red
                Return False
            End If

        End Function

        Private Function FamilyNameCheck() As Boolean

            If RegInfo.FamilyName <> "" Then
                form.Label11.ForeColor = Color.FromArgb(120, 120, 120)
                Return True
            Else
                form.Label11.ForeColor = Color.Red
                Return False
            End If

        End Function

        Private Function KanaFamilyNameCheck() As Boolean

            If RegInfo.KanaFamilyName <> "" Then
                form.Label12.ForeColor = Color.FromArgb(120, 120, 120)
                Return True
            Else
                form.Label12.ForeColor = Color.Red
                Return False
            End If

        End Function

        Private Function NameCheck() As Boolean

            If RegInfo.Name <> "" Then
                form.Label13.ForeColor = Color.FromArgb(120, 120, 120)
                Return True
            Else
                form.Label13.ForeColor = Color.Red
                Return False
            End If

        End Function

        Private Function KanaNameCheck() As Boolean

            If RegInfo.KanaName <> "" Then
                form.Label14.ForeColor = Color.FromArgb(120, 120, 120)
                Return True
            Else
                form.Label14.ForeColor = Color.Red
                Return False
            End If

        End Function

        ''' <summary>
        ''' Lets the click handler pass this same record on to RegisterController.
        ''' </summary>
        Public Property RegistInfo() As RegistInfo
            Get
                Return RegInfo
            End Get
            Set(ByVal value As RegistInfo)
                RegInfo = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Success means the post completed, AlreadyExist means the server answered HTTP 400, and
    ''' Failure covers any other web error.
    ''' </summary>
    Public Enum RegistResult
        Success
        AlreadyExist
        Failure
    End Enum

    Private Class RegisterController

        Private _info As RegistInfo
        Private _result As RegistResult
        Private _url As String


        ''' <summary>
        ''' The value in r is only a starting point; DoResultEvent replaces it on success and on any
        ''' WebException.
        ''' </summary>
        Sub New(ByVal ri As RegistInfo, ByVal r As RegistResult, ByVal url As String)

            _info = ri
            _result = r
            _url = url

        End Sub

        ''' <summary>
        ''' UploadValues sends the fields as a form-encoded POST and ignores the response body.
        ''' Finishing without an exception gives Success, an HTTP 400 response gives AlreadyExist,
        ''' and any other WebException gives Failure. Only WebException is caught here, so other
        ''' exceptions reach the caller.
        ''' </summary>
        Public Sub DoResultEvent()

            Dim cl As New System.Net.WebClient
            Dim nvc As New System.Collections.Specialized.NameValueCollection
            With _info
                nvc.Add("account", .Mail)
                nvc.Add("passwd", .Pass)
                nvc.Add("passwdConfirm", .RePass)
                nvc.Add("familyName", .FamilyName)
                nvc.Add("familyNameKana", .KanaFamilyName)
                nvc.Add("firstName", .Name)
                nvc.Add("firstNameKana", .KanaName)
                nvc.Add("userTypeOrdinal", CType(.TypeOfUser, Integer).ToString)
            End With
            Try
                cl.UploadValues(_url, nvc)
                Result = RegistResult.Success
            Catch e As System.Net.WebException
                ' e.Response is Nothing when no HTTP reply arrived, for example a connection
                ' failure, so the TryCast result is tested before reading StatusCode.
                Dim res As HttpWebResponse = TryCast(e.Response, HttpWebResponse)
                If res IsNot Nothing AndAlso res.StatusCode = HttpStatusCode.BadRequest Then
                    Result = RegistResult.AlreadyExist
                Else
                    Result = RegistResult.Failure
                End If

            End Try
            cl.Dispose()
        End Sub

        Public Property Result() As RegistResult
            Get
                Return _result
            End Get
            Set(ByVal value As RegistResult)
                _result = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Set only by the URL constructor; the parameterless constructor leaves it Nothing.
    ''' </summary>
    Private mUrl As String

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Chains to New() so InitializeComponent builds the controls before the URL is stored.
    ''' </summary>
    Public Sub New(ByVal url As String)
        Me.New()
        mUrl = url
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Any state other than the Normal button being checked counts as Trial.
        Dim type As UserType

        If RadioButtonNormal.Checked Then
            type = UserType.Normal
        Else
            type = UserType.Trial
        End If

        Dim rInfo As RegistInfo = _
        New RegistInfo(TextBoxAddr.Text, _
                       TextBoxPass.Text, TextBoxPassR.Text, _
                       TextBoxFamily.Text, TextBoxFamilyKana.Text, _
                       TextBoxFirstName.Text, _
                       TextBoxFirstNameKana.Text, type)

        ' A new controller is built on each click, so label colours always reflect the current
        ' text.
        Dim iic As InputInfoController = New InputInfoController(Me, rInfo, mUrl)

        ' The post runs synchronously on the UI thread, so the form stays unresponsive until the
        ' server replies or the request fails.
        If iic.CheckAll() Then

            Dim c As New RegisterController(iic.RegistInfo, RegistResult.AlreadyExist, mUrl)
            c.DoResultEvent()
            ' On success the user is told and the dialog closes.
            If c.Result = RegistResult.Success Then
                MsgBox("登録が完了しました")

                Me.Close()

            ElseIf c.Result = RegistResult.AlreadyExist Then
                'already exist user
                MsgBox("そのアカウントは既に存在しています" & vbCrLf & _
                "パスワードを忘れた場合はフォームに表示されているリンクからパスワードの再通知をしてください")
                ' On AlreadyExist the link is relabelled and enabled so the user can reach the
                ' password-reminder page through LinkLabel1_LinkClicked, and the form stays open.
                LinkLabel1.Text = "パスワードの再通知"
                LinkLabel1.Enabled = True
            ElseIf c.Result = RegistResult.Failure Then
                ' On any other failure the form stays open with the input intact, so the user can
                ' try again.
                MsgBox("エラーが発生し登録ができませんでした。http://www.registration.example/ から登録してください。")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Closes the dialog without validating or sending anything.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens a fixed page in the default browser through the shell.
        System.Diagnostics.Process.Start("http://asp.registration.example/WaterMelon/Publik/User/InformPasswd.do")
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when Trial becomes checked and when it is unchecked. Choosing
    ''' Trial fills the four name boxes with fixed text so the name checks pass, and disables
    ''' GroupBoxCost. Switching back clears those boxes, including anything the user had typed.
    ''' </summary>
    Private Sub RadioButtonTrial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTrial.CheckedChanged
        If RadioButtonTrial.Checked Then
            GroupBoxCost.Enabled = False
            TextBoxFamily.Text = "ユーザー"
            TextBoxFamilyKana.Text = "ユーザー"
            TextBoxFirstName.Text = "トライアル"
            TextBoxFirstNameKana.Text = "トライアル"
        Else
            GroupBoxCost.Enabled = True
            TextBoxFamily.Text = ""
            TextBoxFamilyKana.Text = ""
            TextBoxFirstName.Text = ""
            TextBoxFirstNameKana.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The handler is empty; entering the group box has no effect.
    ''' </summary>
    Private Sub GroupBoxCost_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxCost.Enter

    End Sub
End Class
End Namespace
