''' <summary>
''' Maps each Culture value to a culture-name string: English gives "en" and Korean gives "ko",
''' while 日本語, DefaultValue and anything else give an empty string.
''' </summary>
Public Class CultureEnum
    Public Enum Culture
        日本語
        English
        Korean
        DefaultValue
    End Enum

    Public Shared Function Tostring(ByVal c As Culture) As String
        Select Case c
            Case Culture.日本語
                Return ""
            Case Culture.English
                Return "en"
            Case Culture.Korean
                Return "ko"
            Case Else
                Return ""
        End Select
    End Function
End Class
