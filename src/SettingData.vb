' Holds the application's settings as one shared, lazily created instance and stores part of them
' as XML in the user's application-data folder. XmlSerializer works on public read/write
' properties. The flags, TimeDelay, BinaryCompSize, ResultFilePath, SpecifyResultFilePath and mail
' settings are therefore stored, while properties marked XmlIgnore (the two path lists, SourcePath
' and DestPath) live only in memory. LoadFromXmlFile replaces the whole instance, so a reference
' taken from Instance before loading still points at the old object.
Imports System.Xml.Serialization
Imports System.IO


<Serializable()> _
Public Class SettingData

    'チェック対象ディレクトリ/ファイルパスを保存しておくクラスをセットする
    'Form(frmChkTgtDirectory)のListPathに代入するため

    <XmlIgnore()> _
    Private mDirectoryPath1 As New List(Of String)
    ''' <summary>
    ''' Path lists for the first and second side of a comparison; Result prints every entry in the
    ''' report header. They start empty and are not written to the settings file.
    ''' </summary>
    <XmlIgnore()> _
    Private mDirectoryPath2 As New List(Of String)

    ''' <summary>
    ''' Path that Result.WriteResultInfo writes the report to.
    ''' </summary>
    <XmlElement("ResultFilePath")> _
    Private mResultFilePath As String
    <XmlElement("CheckDateTime")> _
    Private mCheckDateTime As Boolean
    <XmlElement("CheckSize")> _
    Private mCheckSize As Boolean
    <XmlElement("CheckBinComp")> _
    Private mCheckBinComp As Boolean
    <XmlElement("CheckAllBin")> _
    Private mCheckAllBin As Boolean
    <XmlElement("CheckAllHash")> _
    Private mCheckAllHash As Boolean
    <XmlElement("CheckBinAndHash")> _
    Private mCheckBinAndHash As Boolean
    ''' <summary>
    ''' Allowed time difference in seconds for the date check; the report header prints it followed
    ''' by "seconds".
    ''' </summary>
    <XmlElement("TimeDelay")> _
    Private mTimeDelay As Integer
    ''' <summary>
    ''' Size figure that the report header prints with "M" in the BinaryAndHash mode line.
    ''' </summary>
    <XmlElement("BinaryCompSize")> _
    Private mBinaryCompSize As Integer
    <XmlIgnore()> _
    Private mDestPath As String
    <XmlIgnore()> _
    Private mSourcePath As New List(Of String)
    <XmlElement("DoOverWrite")> _
    Private mDoOverWrite As Boolean
    <XmlElement("DoCopyAndComp")> _
    Private mDoCopyAndComp As Boolean
    <XmlElement("SendMail")> _
    Private mSendMail As Boolean
    <XmlElement("MailAddress")> _
    Private mMailAddress As String

    ''' <summary>
    ''' Has no serialization attribute, yet its public property is still written to the XML file.
    ''' </summary>
    Private mSpecifyResultFilePath As Boolean

    ''' <summary>
    ''' Shared, so XmlSerializer never writes it; only instance members go into the file.
    ''' </summary>
    <NonSerialized()> _
    Private Shared _instance As SettingData

    <XmlIgnore()> _
    Public Property SourcePath() As List(Of String)
        Get
            Return mSourcePath
        End Get
        Set(ByVal value As List(Of String))
            mSourcePath = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Directorypath1() As List(Of String)
        Get
            Return mDirectoryPath1
        End Get
        Set(ByVal value As List(Of String))
            mDirectoryPath1 = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Directorypath2() As List(Of String)
        Get
            Return mDirectoryPath2
        End Get
        Set(ByVal value As List(Of String))
            mDirectoryPath2 = value
        End Set
    End Property

    Public Property CheckDateTime() As Boolean
        Get
            Return mCheckDateTime
        End Get
        Set(ByVal value As Boolean)
            mCheckDateTime = value
        End Set
    End Property

    Public Property CheckSize() As Boolean
        Get
            Return mCheckSize
        End Get
        Set(ByVal value As Boolean)
            mCheckSize = value
        End Set
    End Property

    Public Property CheckBinComp() As Boolean
        Get
            Return mCheckBinComp
        End Get
        Set(ByVal value As Boolean)
            mCheckBinComp = value
        End Set
    End Property

    Public Property CheckAllBin() As Boolean
        Get
            Return mCheckAllBin
        End Get
        Set(ByVal value As Boolean)
            mCheckAllBin = value
        End Set
    End Property

    Public Property CheckAllHash() As Boolean
        Get
            Return mCheckAllHash
        End Get
        Set(ByVal value As Boolean)
            mCheckAllHash = value
        End Set
    End Property

    Public Property CheckBinAndHash() As Boolean
        Get
            Return mCheckBinAndHash
        End Get
        Set(ByVal value As Boolean)
            mCheckBinAndHash = value
        End Set
    End Property

    Public Property TimeDelay() As Integer
        Get
            Return mTimeDelay
        End Get
        Set(ByVal value As Integer)
            mTimeDelay = value
        End Set
    End Property

    Public Property BinaryCompSize() As Integer
        Get
            Return mBinaryCompSize
        End Get
        Set(ByVal value As Integer)
            mBinaryCompSize = value
        End Set
    End Property

    Public Property SpecifyResultFilePath() As Boolean
        Get
            Return mSpecifyResultFilePath
        End Get
        Set(ByVal value As Boolean)
            mSpecifyResultFilePath = value
        End Set
    End Property

    Public Property ResultFilePath() As String
        Get
            Return mResultFilePath
        End Get
        Set(ByVal value As String)
            mResultFilePath = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DestPath() As String
        Get
            Return mDestPath
        End Get
        Set(ByVal value As String)
            mDestPath = value
        End Set
    End Property

    Public Property DoOverWrite() As Boolean
        Get
            Return mDoOverWrite
        End Get
        Set(ByVal value As Boolean)
            mDoOverWrite = value
        End Set
    End Property

    Public Property DoCopyAndComp() As Boolean
        Get
            Return mDoCopyAndComp
        End Get
        Set(ByVal value As Boolean)
            mDoCopyAndComp = value
        End Set
    End Property

    Public Property SendMail() As Boolean
        Get
            Return mSendMail
        End Get
        Set(ByVal value As Boolean)
            mSendMail = value
        End Set
    End Property

    Public Property MailAddress() As String
        Get
            Return mMailAddress
        End Get
        Set(ByVal value As String)
            mMailAddress = value
        End Set
    End Property

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Creates an empty settings object on first access; LoadFromXmlFile replaces it through the
    ''' setter.
    ''' </summary>
    <XmlIgnore()> _
    Public Shared Property Instance() As SettingData
        Get
            If _instance Is Nothing Then
                _instance = New SettingData()
            End If
            Return _instance
        End Get
        Set(ByVal value As SettingData)
            _instance = value
        End Set
    End Property

    ''' <summary>
    ''' Deserializes the settings file and makes it the shared instance. A missing file, unreadable
    ''' XML or any other exception returns False and leaves the current instance as it was. The
    ''' loaded object's path lists start empty because they are not in the file.
    ''' </summary>
    Public Shared Function LoadFromXmlFile() As Boolean
        Dim targetXmlPath As String = GetSettingPath()
        Try
            Using rfs As New FileStream(targetXmlPath, FileMode.Open, FileAccess.Read)
                Dim serial As New XmlSerializer(GetType(SettingData))
                Dim obj As Object = serial.Deserialize(rfs)
                Instance = CType(obj, SettingData)
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes the current shared instance, replacing any existing file (FileMode.Create). Any
    ''' exception returns False.
    ''' </summary>
    Public Shared Function SaveToXmlFile() As Boolean

        Dim targetXmlPath As String = GetSettingPath()
        Try

            Using wfs As New FileStream(targetXmlPath, FileMode.Create, FileAccess.Write)
                Dim serial As New XmlSerializer(GetType(SettingData))
                serial.Serialize(wfs, Instance)
            End Using

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Load and save both use this one location: Library.UserAppDataPath followed by a backslash
    ''' and the fixed file name.
    ''' </summary>
    Private Shared Function GetSettingPath() As String
        Return Library.UserAppDataPath & "\" & "CTU.config"
    End Function

End Class
