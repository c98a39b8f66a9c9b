' Test form whose Button1 click calls PrinterSettings.GetSecurityDescriptor.
Namespace SetupLibrary
Public Class TestForm

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PrinterSettings.GetSecurityDescriptor()
    End Sub
End Class
End Namespace
