' Stand-in for WMI, whose moniker binding (GetObject("winmgmts:...")) does not exist off Windows: built into
' App only when not building on Windows, where this module's GetObject takes precedence over
' Interaction.GetObject inside Namespace SetupLibrary. Win32_Printer queries are answered from the stand-in
' printer list, the file that the environment variable STUB_PRINTERS names (one printer a line).
Imports System.IO

Namespace SetupLibrary

Public Module WmiStandIn
    Public Function GetObject(ByVal pathName As String) As Object
        Return New WmiService()
    End Function
End Module

Public Class WmiService
    ' "Select * from Win32_Printer Where Name = '...'": the printers of that name in the list.
    Public Function ExecQuery(ByVal query As String) As Object
        Dim name As String = query.Split("'"c)(1)
        Dim list As String = Environment.GetEnvironmentVariable("STUB_PRINTERS")
        Dim printers As New List(Of WmiPrinter)
        If list IsNot Nothing AndAlso File.Exists(list) Then
            For Each line As String In File.ReadAllLines(list)
                If line = name Then printers.Add(New WmiPrinter())
            Next
        End If
        Return printers
    End Function
End Class

Public Class WmiPrinter
    Public Function GetSecurityDescriptor(ByRef descriptor As Object) As Integer
        descriptor = New WmiSecurityDescriptor()
        Return 0
    End Function
End Class

Public Class WmiSecurityDescriptor
    ' SE_DACL_PRESENT; the DACL allows one trustee and denies one.
    Public ControlFlags As Integer = 4
    Public DACL() As WmiAce = {New WmiAce(0), New WmiAce(1)}
End Class

Public Class WmiAce
    Public AceType As Integer

    Public Sub New(ByVal type As Integer)
        AceType = type
    End Sub
End Class

End Namespace
