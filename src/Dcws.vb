Namespace Act.Dcws

    ''' <summary>
    ''' 計算範囲の種別
    ''' </summary>
    Public Enum AreaKind
        ''' <summary>時間（0.1秒単位）</summary>
        Time
        ''' <summary>距離（m単位）</summary>
        Dist
    End Enum

    ''' <summary>
    ''' 計算範囲の方向
    ''' </summary>
    Public Enum AreaDirection
        ''' <summary>到達圏（スタート地点から各地点へ）</summary>
        Outflow
        ''' <summary>流入圏（各地点からスタート地点へ）</summary>
        Inflow
    End Enum

End Namespace
