' Holds process-wide settings in one shared object reached through Instance. Setting UserName or
' LastUpdateVersion raises ValueChanged with the key name and new value, so a listener can store
' them. ResultDatSavePath raises it both when set and when its getter fills in a default. The
' boolean and thumbnail settings raise nothing. TestParts stays Nothing until SetTestPartSettings
' deserializes an XML list of TestPart into it.
Imports System.Xml

Public Class SettingUtility
    Public Enum ThumbnailNumberModes
        Large = 1
        Small = 2
    End Enum

    ''' <summary>
    ''' Created when the class is first used; the private constructor keeps this the only instance.
    ''' </summary>
    Private Shared _instance As New SettingUtility
    Public Shared ReadOnly Property Instance As SettingUtility
        Get
            Return _instance
        End Get
    End Property

    Private Sub New()
    End Sub

    Private _settingsButton_Visible As Boolean
    Public Property SettingsButton_Visible As Boolean
        Get
            Return _settingsButton_Visible
        End Get
        Set(value As Boolean)
            _settingsButton_Visible = value
        End Set
    End Property

    Private _resultDatSavePath As String
    Public Property ResultDatSavePath As String
        Get
            ' A blank or empty path falls back to the data folder. The fallback is stored and
            ' announced, so the first read can itself raise ValueChanged.
            If String.IsNullOrWhiteSpace(_resultDatSavePath) Then
                _resultDatSavePath = FileUtility.DataPath.FullName
                RaiseEvent ValueChanged("ResultDatSavePath", _resultDatSavePath)
            End If
            Return _resultDatSavePath
        End Get
        Set(value As String)
            _resultDatSavePath = value
            RaiseEvent ValueChanged("ResultDatSavePath", value)
        End Set
    End Property

    Private _userName As String
    Public Property UserName As String
        Get
            Return _userName
        End Get
        Set(value As String)
            _userName = value
            RaiseEvent ValueChanged("UserName", value)
        End Set
    End Property


    Private _lastUpdateVersion As String
    Public Property LastUpdateVersion As String
        Get
            Return _lastUpdateVersion
        End Get
        Set(value As String)
            _lastUpdateVersion = value
            RaiseEvent ValueChanged("LastUpdateVersion", value)
        End Set
    End Property

    ''' <summary>
    ''' The program's UseStoreApp setting, copied in at startup; like SettingsButton_Visible, it raises no ValueChanged.
    ''' </summary>
    Private _useStoreApp As Boolean
    Public Property UseStoreApp As Boolean
        Get
            Return _useStoreApp
        End Get
        Set(value As Boolean)
            _useStoreApp = value
        End Set
    End Property

    ''' <summary>
    ''' Large is the default until the setting is assigned.
    ''' </summary>
    Private _thumbnailNumberMode As ThumbnailNumberModes = ThumbnailNumberModes.Large
    Public Property ThumbnailNumberMode As ThumbnailNumberModes
        Get
            Return _thumbnailNumberMode
        End Get
        Set(value As ThumbnailNumberModes)
            _thumbnailNumberMode = value
        End Set
    End Property


    ''' <summary>
    ''' The key is the property name, and the value is passed as a string.
    ''' </summary>
    Public Event ValueChanged(key As String, value As String)

    ''' <summary>
    ''' Nothing until SetTestPartSettings runs. TestParts hands out this same list, so edits made by
    ''' callers change the held settings.
    ''' </summary>
    Private _testParts As List(Of PartSettings.TestPart)
    Public ReadOnly Property TestParts As List(Of PartSettings.TestPart)
        Get
            Return _testParts
        End Get
    End Property

    ''' <summary>
    ''' Replaces the whole list. The XML must have the root that XmlSerializer writes for List(Of
    ''' TestPart); otherwise Deserialize throws InvalidOperationException and the previous list
    ''' stays in place.
    ''' </summary>
    Public Sub SetTestPartSettings(settings As String)
        Using sr As New System.IO.StringReader(settings)
            ' XmlSerializerオブジェクトを作成
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(List(Of PartSettings.TestPart)))
            ' 読み込んで逆シリアル化する
            Me._testParts = DirectCast(serializer.Deserialize(sr), List(Of PartSettings.TestPart))
        End Using
    End Sub

End Class
