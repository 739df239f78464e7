''' <summary>
''' 計算に使用する固定の設定値を保持するクラス
''' </summary>
Friend NotInheritable Class CalcSettings
    ' インスタンス化を抑止
    Private Sub New()
    End Sub

    ''' <summary>管理サーバーURLの既定値（このマシンで動く代替サーバーの管理サービス）</summary>
    Public Const DefaultAdminUrl As String = "http://localhost/DCAdmin/ACTDCADMIN.asmx"

    ''' <summary>計算に使用する道路データのNWIDのパターン（西暦年のNWID）</summary>
    Public Const NWIDPattern As String = "^20\d{2}$"

    ''' <summary>測地系（世界測地系）</summary>
    Public Const Datum As String = "WGS84"

    ''' <summary>座標の形式（CSVと同じ10進の度）</summary>
    Public Const CoordinateFormat As String = "Degree"

    ''' <summary>計算種別（時間優先）</summary>
    Public Const CalcKind As String = "Time"

    ''' <summary>移動手段（自動車）</summary>
    Public Const Transport As String = "Car"

    ''' <summary>高速道路の利用情報を出力するか否か</summary>
    Public Const HighwayOutput As Boolean = False

    ''' <summary>有料道路の料金情報を出力するか否か</summary>
    Public Const TollOutput As Boolean = False

    ''' <summary>SSL通信するか否か（計算のたびに管理サーバーURLから設定）</summary>
    Public Shared Property UseSsl As Boolean
End Class
