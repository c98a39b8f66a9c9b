' Shows a modal dialog, or calls a public method looked up by name through reflection, with the
' form from ProgressBarForm.generate set invisible beforehand and visible again afterward; an
' exception skips the second setVisible call.
Namespace SetupLibrary
Public Class DiagExe
    Public Shared Function exec(ByVal form As Form) As DialogResult
        '生成
        Dim pbForm As ProgressBarForm = ProgressBarForm.generate()
        pbForm.setVisible(False)

        ' ShowDialog blocks until the dialog closes.
        Dim res As DialogResult = form.ShowDialog()

        '表示
        pbForm.setVisible(True)
        Return res
    End Function

    ''' <summary>
    ''' methodNameをコールする前に勝手に景色を生成する。
    ''' </summary>
    Public Shared Sub exec(ByVal obj As Object, ByVal methodName As String, ByVal ParamArray params() As Object)
        '生成
        Dim pbForm As ProgressBarForm = ProgressBarForm.generate()
        pbForm.setVisible(False)

        'オプショナルパラメータが渡されていなければSystem.Type.Missing
        Dim m As System.Reflection.MethodInfo = obj.GetType().GetMethod(methodName)
        ' Sized to the declared parameter count: three parameters and one argument give {arg,
        ' Missing, Missing}, and extra arguments are dropped.
        Dim ps(m.GetParameters().Length - 1) As Object
        For i As Integer = 0 To ps.Length - 1
            If i < params.Length Then
                ps(i) = params(i)
            Else
                ps(i) = System.Type.Missing
            End If
        Next

        m.Invoke(obj, ps)

        '表示
        pbForm.setVisible(True)
    End Sub
End Class
End Namespace
