' Holds one user's login details and admin server address, and records when a calculation and a
' cache storage access last happened. The URL getter passes the stored address through
' Utilities.ChangeProtocol with the SSL flag, so callers get http or https with the scheme's
' default port, whatever was originally entered. GetAdminEnviron packs the user ID and password
' into an admin service Environ, which Utilities can then copy into the other services' Environ
' types. The two timestamps keep Date's default value until their Update methods are called.
Imports CyviVik.DCAdmin

''' <summary>
''' ユーザー情報を保持するクラス
''' </summary>
Friend Class User
    Private userID_ As String
    Private password_ As String
    Private adminUrl_ As String
    Private sslMode_ As Boolean
    ''' <summary>
    ''' Stays at Date's default value until UpdateLastDCTime runs, so a zero-like date means no
    ''' calculation has been recorded yet.
    ''' </summary>
    Private lastDCTime_ As Date
    Private lastGCTime_ As Date

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="userID">ユーザーID</param>
    ''' <param name="password">パスワード</param>
    ''' <param name="adminUrl">管理サーバーURL</param>
    ''' <param name="sslMode">SSLモード(SSL通信するか否か)</param>
    Public Sub New(userID As String,
                   password As String,
                   adminUrl As String,
                   sslMode As Boolean)
        userID_ = userID
        password_ = password
        adminUrl_ = adminUrl
        sslMode_ = sslMode
    End Sub

    ''' <summary>
    ''' ユーザーID
    ''' </summary>
    Public ReadOnly Property UserID As String
        Get
            Return userID_
        End Get
    End Property

    ''' <summary>
    ''' パスワード
    ''' </summary>
    Public ReadOnly Property Password As String
        Get
            Return password_
        End Get
    End Property

    ''' <summary>
    ''' 管理サーバーのURL
    ''' </summary>
    Public ReadOnly Property AdminUrl As String
        Get
            Return Utilities.ChangeProtocol(adminUrl_, SslMode)
        End Get
    End Property

    ''' <summary>
    ''' SSLモード
    ''' </summary>
    Public ReadOnly Property SslMode As Boolean
        Get
            Return sslMode_
        End Get
    End Property

    ''' <summary>
    ''' 最終計算実行時刻
    ''' </summary>
    Public ReadOnly Property LastDCTime As Date
        Get
            Return lastDCTime_
        End Get
    End Property

    ''' <summary>
    ''' 最終データキャッシュストレージアクセス時刻
    ''' </summary>
    Public ReadOnly Property LastGCTime As Date
        Get
            Return lastGCTime_
        End Get
    End Property

    ''' <summary>
    ''' ネットワーク環境－システム情報[クライアント用]
    ''' </summary>
    Public Property NWInfo As DCAdmin.NWInfo

    ''' <summary>
    ''' システム数量～関係を管理するためのユーザー情報
    ''' </summary>
    Public Property UserInfo As DCAdmin.UserInformation2


    ''' <summary>
    ''' DCAdminサービスのEnvironオブジェクトを取得する
    ''' </summary>
    Public Function GetAdminEnviron() As DCAdmin.Environ

        ' The password is placed in the UUID field, and Host and Port are not set here, so the
        ' DCService and GCService copies made by Utilities carry whatever those fields hold by
        ' default.
        Return New DCAdmin.Environ() With {
                .UserID = UserID,
                .UUID = Password
            }

    End Function

    ''' <summary>
    ''' 最終計算実行時刻を更新する
    ''' </summary>
    Public Sub UpdateLastDCTime()
        ' Uses local time from DateTime.Now, not UTC.
        lastDCTime_ = DateTime.Now
    End Sub

    ''' <summary>
    ''' 最終データキャッシュストレージアクセス時刻を更新する
    ''' </summary>
    Public Sub UpdateLastGCTime()
        lastGCTime_ = DateTime.Now
    End Sub

End Class
