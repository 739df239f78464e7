' Stores the tool's user settings (credentials, admin URL, input and output paths, and area kind,
' range and direction) and persists them as XML with DataContractSerializer. Save writes the
' current instance to a UTF-8 file without a byte-order mark, and Load reads one back using the
' same serializer type, so only members marked DataMember round-trip. Password has no DataMember
' attribute, so it is not written to the file and is Nothing after Load. The shared paths place
' the settings file and the user's guide in the running executable's folder.
Imports System
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Runtime.Serialization

''' <summary>
''' 設定値を保持するクラス
''' </summary>
<DataContract()>
Friend Class UserSettings
    ''' <summary>
    ''' Evaluated once when the type is first used, from the running executable's path, so both
    ''' public paths below point into the program's own folder.
    ''' </summary>
    Private Shared ReadOnly AppPathDirectoryName As String = Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)
    Private Shared ReadOnly SettingFileName As String = "CalcOneWay.config"
    Private Shared ReadOnly UsersGuideFileName As String = "サンプルツール・ユーザーズガイド.pdf"

    Public Shared ReadOnly SettingFilePath As String = Path.Combine(AppPathDirectoryName, SettingFileName)
    Public Shared ReadOnly UsersGuideFilePath As String = Path.Combine(AppPathDirectoryName, UsersGuideFileName)

    ''' <summary>ユーザID</summary>
    Private _UserID As String
    ''' <summary>パスワード</summary>
    Private _Password As String
    ''' <summary> 管理サーバーのURL </summary>
    Private _AdminUrl As String
    ''' <summary> 入力ファイルパス </summary>
    Private _InputFilePath As String
    ''' <summary> 出力ファイルパス </summary>
    Private _OutputFilePath As String
    ''' <summary>エリア種別</summary>
    Private _AreaKind As Act.Dcws.AreaKind
    ''' <summary>エリア範囲</summary>
    Private _AreaRange As Integer
    ''' <summary>エリア方向</summary>
    Private _AreaDirection As Act.Dcws.AreaDirection

    ''' <summary>ユーザー名</summary>
    <DataMember()> _
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(ByVal Value As String)
            _UserID = Value
        End Set
    End Property

    ''' <summary>パスワード</summary>
    Public Property Password() As String
        Get
            ' Kept only in memory: without a DataMember attribute, Save skips this value and Load
            ' leaves it Nothing.
            Return _Password
        End Get
        Set(ByVal Value As String)
            _Password = Value
        End Set
    End Property

    ''' <summary> 管理サーバーのURL </summary>
    <DataMember()>
    Public Property AdminUrl As String
        Get
            Return _AdminUrl
        End Get
        Set(value As String)
            _AdminUrl = value
        End Set
    End Property

    ''' <summary> 入力ファイルパス </summary>
    <DataMember()>
    Public Property InputFilePath As String
        Get
            Return _InputFilePath
        End Get
        Set(value As String)
            _InputFilePath = value
        End Set
    End Property

    ''' <summary> 出力ファイルパス </summary>
    <DataMember()>
    Public Property OutputFilePath As String
        Get
            Return _OutputFilePath
        End Get
        Set(value As String)
            _OutputFilePath = value
        End Set
    End Property

    ''' <summary>エリア種別</summary>
    <DataMember()>
    Public Property AreaKind() As Act.Dcws.AreaKind
        Get
            Return _AreaKind
        End Get
        Set(value As Act.Dcws.AreaKind)
            _AreaKind = value
        End Set
    End Property

    ''' <summary>エリア範囲</summary>
    <DataMember()>
    Public Property AreaRange() As Integer
        Get
            ' Stored as given with no range check, and a file lacking this element loads it as 0.
            Return _AreaRange
        End Get
        Set(value As Integer)
            _AreaRange = value
        End Set
    End Property

    ''' <summary>エリア方向</summary>
    <DataMember()>
    Public Property AreaDirection() As Act.Dcws.AreaDirection
        Get
            Return _AreaDirection
        End Get
        Set(value As Act.Dcws.AreaDirection)
            _AreaDirection = value
        End Set
    End Property

    ''' <summary>
    ''' 設定ファイルの保存
    ''' 成功した場合は <c>True</c>、失敗した場合は <c>False</c> を返します。
    ''' </summary>
    Public Function Save(filePath As String) As Boolean
        ' A blank or whitespace-only path throws instead of returning False, so callers must
        ' handle both an exception and a False result.
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentNullException("filePath")
        End If

        ' Only the parent folder is checked, and a bare file name with no folder part also fails
        ' this check and throws.
        If Directory.Exists(Path.GetDirectoryName(filePath)) = False Then
            Throw New DirectoryNotFoundException(filePath + "は存在しません")
        End If

        Try
            ' Passing False for append overwrites any existing file, and UTF8Encoding(False)
            ' writes no byte-order mark.
            Using sw As StreamWriter = New StreamWriter(filePath, False, New UTF8Encoding(False))
                Using w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sw)
                    Dim serializer As DataContractSerializer = New Runtime.Serialization.DataContractSerializer(GetType(UserSettings))
                    ' The nested Using blocks flush the XmlWriter before the StreamWriter closes,
                    ' and any exception raised here becomes a False return.
                    serializer.WriteObject(w, Me)
                End Using
            End Using
        Catch
            ' Any failure while opening, serializing or closing is reduced to False, and the
            ' exception detail is dropped.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 設定ファイルの読み込み
    ''' </summary>
    Public Shared Function Load(filePath As String) As UserSettings
        ' Uses the same blank-path rule as Save, but a missing file is not checked up front; it
        ' raises an exception that the Catch below absorbs.
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentNullException("filePath")
        End If

        Dim setting As UserSettings = Nothing
        Try
            ' Reads as UTF-8 to match Save, and StreamReader still honors a byte-order mark if the
            ' file has one.
            Using sr As StreamReader = New StreamReader(filePath, New UTF8Encoding(False))
                Using r As System.Xml.XmlReader = System.Xml.XmlReader.Create(sr)
                    Dim serializer As DataContractSerializer = New Runtime.Serialization.DataContractSerializer(GetType(UserSettings))
                    ' DataContractSerializer does not run the constructor, so members absent from
                    ' the file keep their type defaults, and XML whose root is not a UserSettings
                    ' throws and is caught.
                    setting = DirectCast(serializer.ReadObject(r), UserSettings)
                End Using
            End Using
        Catch
            ' 例外が発生した場合は，とりあえずNothingのまま返す
        End Try

        ' Nothing means the file was missing, unreadable or not valid settings XML, so callers
        ' must check for it before use.
        Return setting
    End Function
End Class
