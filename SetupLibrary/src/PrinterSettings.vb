Namespace SetupLibrary
Public Class PrinterSettings

    ''' <summary>
    ''' Flag bit in ControlFlags that marks a descriptor as carrying a DACL, plus the Win32 ACE type
    ''' values for allow (0) and deny (1).
    ''' </summary>
    Private Const SE_DACL_PRESENT As Integer = 4
    Private Const ACCESS_ALLOWED_ACE_TYPE As Integer = 0
    Private Const ACCESS_DENIED_ACE_TYPE As Integer = 1

    ''' <summary>
    ''' Queries WMI Win32_Printer for the named printer and asks each match for its security
    ''' descriptor. A nonzero WMI status returns Nothing at once; when a DACL is present, its ACEs
    ''' are walked by type.
    ''' </summary>
    Public Shared Function GetSecurityDescriptor()
        Dim objWMIService, colInstalledPrinters, objPrinter, objSecurityDescriptor
        Dim returnValue As Integer
        Dim controlFlags, oDACL, oACE

        Const name = "ValsaRa Picture Printer"
        Dim strComputer As String = "."

        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate, (Security)}!\\" _
                          & strComputer & "\root\cimv2")

        objWMIService = GetObject("winmgmts:")

        ' The printer name is joined straight into the WQL filter, so the match is on the exact
        ' name.
        colInstalledPrinters = objWMIService.ExecQuery _
            ("Select * from Win32_Printer Where Name = '" & name & "'")

        For Each objPrinter In colInstalledPrinters

            ' The descriptor comes back through the argument, and the return value is a WMI status
            ' code where 0 means success.
            returnValue = objPrinter.GetSecurityDescriptor(objSecurityDescriptor)

            If Not returnValue = 0 Then
                Return Nothing
            End If

            controlFlags = objSecurityDescriptor.ControlFlags

            ' A bitwise And against the flag bit; a nonzero result means the DACL is present.
            If controlFlags And SE_DACL_PRESENT Then
                oDACL = objSecurityDescriptor.DACL
                For Each oACE In oDACL
                    If oACE.AceType = ACCESS_ALLOWED_ACE_TYPE Then
                    ElseIf oACE.AceType = ACCESS_DENIED_ACE_TYPE Then
                    End If
                Next
            End If
        Next
    End Function


End Class
End Namespace
