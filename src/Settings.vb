Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' 在庫マネージャーの設定（strDataPath の設定ファイルにバイナリ形式で保存する）
''' </summary>
<Serializable()> _
Public Class Settings
    ' 設定ファイルの形式が変わったときに変更するソフトウェアID
    Public Const CurrentSoftwareID As Integer = 1

    ''' <summary>
    ''' Created with the field defaults, so Instance can be used before any settings file has been
    ''' loaded.
    ''' </summary>
    Private Shared _Instance As New Settings

    ''' <summary>
    ''' Serialized along with the other public fields, so a loaded file keeps the ID it was written
    ''' with; CurrentSoftwareID only sets the default for new instances.
    ''' </summary>
    Public SoftwareID As Integer = CurrentSoftwareID
    Public DefaultUserName As String = ""
    Public AutoGoodsCD As Integer = 0
    Public AutoWorkNo As Integer = 0
    Public PrintKind As Integer = Drawing.Printing.PaperKind.A4
    Public PrintLandscape As Boolean = False
    Public PrintLeftMargin As Integer = 100
    Public PrintRightMargin As Integer = 100
    Public PrintTopMargin As Integer = 100
    Public PrintBottomMargin As Integer = 100
    Public PortName As String = ""

    Public Shared Property Instance() As Settings
        Get
            Return _Instance
        End Get
        Set(ByVal Value As Settings)
            ' Assigning Nothing stores a fresh default Settings, so Instance never returns
            ' Nothing.
            If Value Is Nothing Then Value = New Settings
            _Instance = Value
        End Set
    End Property

    ''' <summary>
    ''' 設定ファイルのパスを返す
    ''' </summary>
    Public Shared Function GetSettingPath() As String
        Return Path.Combine(strDataPath, "Settings.config")
    End Function

    ''' <summary>
    ''' 現在の設定を設定ファイルに書き込む
    ''' </summary>
    Public Shared Sub SaveToBinaryFile()
        ' FileMode.Create truncates an existing file, so each save rewrites the whole file from
        ' the current Instance.
        Using fs As New FileStream(GetSettingPath, FileMode.Create, FileAccess.Write)
            Dim bf As New BinaryFormatter
            bf.Serialize(fs, Instance)
        End Using
    End Sub

    ''' <summary>
    ''' 設定ファイルから設定を読み込む
    ''' </summary>
    Public Shared Sub LoadFromBinaryFile()
        ' FileMode.Open throws when the file is absent. Instance is replaced only after
        ' Deserialize succeeds, so a failed read leaves the current settings in place.
        Using fs As New FileStream(GetSettingPath, FileMode.Open, FileAccess.Read)
            Dim bf As New BinaryFormatter
            Instance = CType(bf.Deserialize(fs), Settings)
        End Using
    End Sub
End Class
