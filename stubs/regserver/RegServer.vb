' Plain stand-in for the sign-up service that NewAccountForm posts to: not the real service. It listens at
' http://localhost:8080/ or at the prefix given on its command line. For a POST of the form fields it
' records the account and answers 200; for an account it already holds it answers 400.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net

Public Module RegServer

    ' The form fields of every POST, in the order received.
    Public ReadOnly Posts As New List(Of NameValueCollection)

    Public Sub Main(ByVal args() As String)
        Serve(If(args.Length > 0, args(0), "http://localhost:8080/"))
    End Sub

    Public Sub Serve(ByVal prefix As String)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim accounts As New HashSet(Of String)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            If context.Request.HttpMethod <> "POST" Then
                context.Response.StatusCode = 405
            Else
                Dim fields As NameValueCollection = Web.HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
                SyncLock Posts
                    Posts.Add(fields)
                End SyncLock
                context.Response.StatusCode = If(accounts.Add(fields("account")), 200, 400)
            End If
            context.Response.Close()
        Loop
    End Sub

End Module
