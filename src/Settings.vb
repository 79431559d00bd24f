''' <summary>
''' Keeps the program's stored options (language name, a position, an NTP server address, an alarm
''' time and the current mode) as properties that XmlSerializer reads and writes. SettingWrite
''' stores Me in Setting.xml and SettingRead loads it back, both resolving that relative name
''' against the current working directory.
''' </summary>
Public Class Settings


    Private _Lang As String
    Public Property Lang() As String
        Get
            Return Me._Lang
        End Get
        Set(ByVal Value As String)
            Me._Lang = Value
        End Set
    End Property

    Private _Position As Point
    Public Property Position() As Point
        Get
            Return Me._Position
        End Get
        Set(ByVal Value As Point)
            Me._Position = Value
        End Set
    End Property

    Private _NtpUrl As String
    Public Property NtpUrl() As String
        Get
            Return Me._NtpUrl
        End Get
        Set(ByVal Value As String)
            Me._NtpUrl = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until assigned, and a Settings read from a file without this element keeps it
    ''' Nothing.
    ''' </summary>
    Private _AlarmTime() As Integer
    Public Property AlarmTime() As Integer()
        Get
            Return Me._AlarmTime
        End Get
        Set(ByVal Value As Integer())
            Me._AlarmTime = Value
        End Set
    End Property

    Private _Mode As TSWMode
    Public Property Mode() As TSWMode
        Get
            Return Me._Mode
        End Get
        Set(ByVal Value As TSWMode)
            Me._Mode = Value
        End Set
    End Property


    ''' <summary>
    ''' Watch12hMode is the first member and therefore value 0, which is what Mode holds in a new or
    ''' unread Settings.
    ''' </summary>
    Public Enum TSWMode
        Watch12hMode
        Watch24hMode
        StopWatchMode
        InputAlarmMode
        AdjustTimeMode
    End Enum

    Public Sub SettingWrite()
        ' XmlSerializer オブジェクトの作成
        Dim xmlSer As _
            New System.Xml.Serialization.XmlSerializer(GetType(Settings))

        ' ファイルを開く
        Dim fs As New System.IO.FileStream( _
            "Setting.xml", System.IO.FileMode.Create)

        ' シリアル化し、XML ファイルに保存する
        ' シリアル化されたデータがファイルに保存される
        xmlSer.Serialize(fs, Me)

        ' ファイルを閉じる
        fs.Close()
    End Sub

    ''' <summary>
    ''' If Setting.xml is missing or unreadable, the bare Catch drops the error and a new Settings
    ''' comes back with Nothing strings, Position at 0,0 and Mode Watch12hMode.
    ''' </summary>
    Public Function SettingRead() As Settings
        ' XmlSerializerオブジェクトの作成
        Dim xmlSer As _
            New System.Xml.Serialization.XmlSerializer(GetType(Settings))

        ' 読み込む Settings オブジェクトの作成
        Dim st As Settings = New Settings()

        Try
            ' 読み込むファイルを開く
            Using fs As New System.IO.FileStream( _
                "Setting.xml", System.IO.FileMode.Open)

                ' XMLファイルから読み込み、逆シリアル化する
                st = DirectCast(xmlSer.Deserialize(fs), Settings)

                ' ファイルを閉じる
            End Using

        Catch
            ' もし例外が発生したら

        End Try
        Return st
    End Function


End Class
