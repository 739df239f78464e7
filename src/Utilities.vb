' Shared helpers for building service connection data: switching a URL's scheme, and copying the
' admin Environ into the DCService and GCService Environ types. The private constructor keeps the
' class a static-only holder.
Imports DCAdmin = CyviVik.DCAdmin
Imports DCService = CyviVik.DCService
Imports GCService = CyviVik.GCService

''' <summary>
''' 静的関数を置き場として使用してください。
''' </summary>
Friend Class Utilities
    ' インスタンス化を抑止
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 指定されたURLのプロトコルを変換する
    ''' </summary>
    Public Shared Function ChangeProtocol(url As String,
                                          sslMode As Boolean) As String

        ' UriBuilder throws on a string it cannot parse, and a bare host such as "example.com" is
        ' taken as http.
        Dim builder = New UriBuilder(url)
        builder.Scheme = If(sslMode, "https", "http")
        ' Setting -1 drops any explicit port so the scheme's default applies, which stops a ":80"
        ' from staying on an https URL.
        builder.Port = -1

        Return builder.Uri.ToString()

    End Function

    ''' <summary>
    ''' DCServiceのEnvironオブジェクトを取得する。
    ''' </summary>
    Public Shared Function GetDCServiceEnviron(adminEnviron As DCAdmin.Environ) As DCService.Environ
        ' Copies field by field, and the same four values go into GCService's Environ below.
        Return New DCService.Environ() With {
                .UserID = adminEnviron.UserID,
                .UUID = adminEnviron.UUID,
                .Host = adminEnviron.Host,
                .Port = adminEnviron.Port
            }
    End Function

    ''' <summary>
    ''' GCServiceのEnvironオブジェクトを取得する
    ''' </summary>
    Public Shared Function GetGCServiceEnviron(adminEnviron As DCAdmin.Environ) As GCService.Environ
        Return New GCService.Environ() With {
                .UserID = adminEnviron.UserID,
                .UUID = adminEnviron.UUID,
                .Host = adminEnviron.Host,
                .Port = adminEnviron.Port
            }
    End Function
End Class
