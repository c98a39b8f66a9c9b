' Shows a dialog whose button opens a modal NewAccountForm with the stored URL when the add-user
' option is checked, then closes this form.
Namespace SetupLibrary
Public Class RegistForm

    Private mUrl As String = "http://localhost:8080//WaterMelon/Publik/User/CreateNewAccountCommitFromForm.do"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    Public Sub New(ByVal url As String)
        Me.New()
        ' Overrides the default URL after the designer setup runs.
        mUrl = url
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim f As Form
        If (Me.RadioButtonAddUser.Checked) Then
            Me.Hide()
            f = New NewAccountForm(mUrl)
            f.ShowDialog()
            f.Dispose()
        End If
        ' Runs on every click, so the form closes whether or not the dialog was shown.
        Me.Close()
    End Sub

    Private Sub RegistForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
