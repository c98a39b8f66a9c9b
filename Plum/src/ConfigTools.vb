Imports System.IO
Imports System.Security.AccessControl
Imports Microsoft.Win32

Public Class ConfigTools
    ''' <summary>
    ''' Creates the spool folder if needed, grants the Everyone group full control over it, then
    ''' stores that folder as the SpoolDirectory value of the printer's key under HKLM.
    ''' </summary>
    Public Shared Sub SetSpool(ByVal bmpp As String, ByVal spool As String)
        '保存場所チェック
        If (Not File.Exists(spool)) Then
            Directory.CreateDirectory(spool)
        End If
        'アクセス権限付与
        Dim acl As DirectorySecurity = Directory.GetAccessControl(spool)
        Dim rule As FileSystemAccessRule _
            = New FileSystemAccessRule( _
                "Everyone", _
                FileSystemRights.FullControl, _
                AccessControlType.Allow)
        ' The rule is added to the folder's existing ACL rather than replacing it.
        acl.AddAccessRule(rule)
        Directory.SetAccessControl(spool, acl)
        Dim reg As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Print\Printers\" & bmpp
        Dim r As RegistryKey = Registry.LocalMachine.OpenSubKey(reg, True)
        r.SetValue("SpoolDirectory", spool)
        r.Close()
    End Sub
    ''' <summary>
    ''' Checks the registry only when the application's version is 6.0; any other version returns
    ''' True unchecked.
    ''' </summary>
    Public Shared Function CheckSpool() As Boolean
        '印刷ジョブファイル保存場所設定
        Dim p As Version = My.Application.Info.Version
        Dim gc As GlobalConfig = GlobalConfig.generate()
        If p.Major = 6 AndAlso p.Minor = 0 Then
            Dim reg As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Print\Printers\" & gc.BMPPrinter
            Using r As RegistryKey = Registry.LocalMachine.OpenSubKey(reg)
                ' A missing printer key, or an absent SpoolDirectory value read as the empty
                ' default, means no spool folder is set.
                If r Is Nothing OrElse r.GetValue("SpoolDirectory", "").Equals("") Then
                    Return False
                End If
            End Using

        End If
        Return True
    End Function
End Class
