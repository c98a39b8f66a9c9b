Imports System.IO
Imports System.Xml.Serialization

Public Class GlobalConfig

#Region "定数/変数"

    Public Enum PrintStyleEnum
        bmp
    End Enum

    ''' <summary>
    ''' Shared instance that generate hands out; a reset replaces it with a new object, so a caller
    ''' still holding the old one keeps the old values.
    ''' </summary>
    Private Shared singleton As GlobalConfig

    Private mBMPPrinter As String = "ValsaRa Picture Printer"
    Private mPSPPath As String = ""
    Private mURL As String = ""
    Private mPrintStyle As PrintStyleEnum = PrintStyleEnum.bmp
    ''' <summary>
    ''' A relative path, so saveConfig writes into the process's current directory unless
    ''' ConfigFilePath is set first.
    ''' </summary>
    Private mConfigFilePath As String = "config.xml"

#End Region

#Region "メンバ"

    ''' <summary>
    ''' 共有の設定を返す。reset が True なら既定値で作り直す。
    ''' </summary>
    Public Shared Function generate(Optional ByVal reset As Boolean = False) As GlobalConfig

        ' A reset starts again from the field defaults: BMPPrinter "ValsaRa Picture Printer", URL
        ' empty, PrintStyle bmp.
        If reset OrElse IsNothing(singleton) Then
            singleton = New GlobalConfig
        End If

        Return singleton
    End Function

    Public Sub saveConfig()

        ' StreamWriter creates or overwrites the file, and throws if the folder does not exist.
        Using sw As New StreamWriter(mConfigFilePath)
            ' XmlSerializer writes each public read/write property as an element of that name,
            ' ConfigFilePath included, and writes PrintStyle by its enum name, "bmp".
            Dim xs As New XmlSerializer(GetType(GlobalConfig))
            xs.Serialize(sw, Me)
        End Using

    End Sub

#End Region

#Region "プロパティ"

    Public Property BMPPrinter() As String
        Get
            Return mBMPPrinter
        End Get
        Set(ByVal value As String)
            mBMPPrinter = value
        End Set
    End Property

    Public Property PSPPath() As String
        Get
            Return mPSPPath
        End Get
        Set(ByVal value As String)
            mPSPPath = value
        End Set
    End Property

    Public Property URL() As String
        Get
            Return mURL
        End Get
        Set(ByVal value As String)
            mURL = value
        End Set
    End Property

    Public Property PrintStyle() As PrintStyleEnum
        Get
            Return mPrintStyle
        End Get
        Set(ByVal value As PrintStyleEnum)
            mPrintStyle = value
        End Set
    End Property

    Public Property ConfigFilePath() As String
        Get
            Return mConfigFilePath
        End Get
        Set(ByVal value As String)
            mConfigFilePath = value
        End Set
    End Property

#End Region

End Class
