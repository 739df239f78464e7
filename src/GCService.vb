Namespace GCService

    ''' <summary>
    ''' データキャッシュストレージ（GCService）の接続情報
    ''' </summary>
    Public Class Environ
        ''' <summary>
        ''' Same fields as DCService.Environ, yet a distinct type.
        ''' </summary>
        Public UserID As String
        Public UUID As String
        Public Host As String
        Public Port As Integer
    End Class

End Namespace
