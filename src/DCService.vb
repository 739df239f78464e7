Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace DCService

    ''' <summary>
    ''' 距離計算Webサービス（DCWS）のクライアントプロキシ（SOAP 1.1, document/literal）
    ''' </summary>
    <WebServiceBinding(Name:="ACTDCWSSoap", [Namespace]:=ACTDCWS.ServiceNamespace)>
    Public Class ACTDCWS
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Same namespace as the admin service. Each SOAPAction below is this namespace followed by
        ''' the method name.
        ''' </summary>
        Public Const ServiceNamespace As String = "http://tempuri.org/"

        ''' <summary>
        ''' スタート地点から各地点への時間と距離を locs に計算する（0 は成功）
        ''' </summary>
        <SoapDocumentMethod(ServiceNamespace & "CalcOneWay3", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CalcOneWay3(environ As Environ, param As COW3Param, ByRef locs As Loc(), ByRef nwInfo As NWInfo) As Integer
            ' locs goes out with the coordinates to compute. On return it is replaced by the
            ' server's array with Time and Dist filled in.
            Dim results = Invoke("CalcOneWay3", New Object() {environ, param, locs, nwInfo})
            locs = CType(results(1), Loc())
            nwInfo = CType(results(2), NWInfo)
            ' results(0) is the return code. results(1) and results(2) follow the ByRef parameters
            ' in declaration order.
            Return CInt(results(0))
        End Function

        ''' <summary>
        ''' 戻り値のコードのメッセージを取得する
        ''' </summary>
        <SoapDocumentMethod(ServiceNamespace & "GetDCWSMessage", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetDCWSMessage(environ As Environ, code As Integer) As String
            ' There are no ByRef parameters, so element 0 of the response parts is the whole
            ' answer.
            Return CStr(Invoke("GetDCWSMessage", New Object() {environ, code})(0))
        End Function
    End Class

    ''' <summary>
    ''' 接続情報
    ''' </summary>
    Public Class Environ
        ''' <summary>
        ''' A separate type from DCAdmin.Environ and lacking WSURL, so values from the admin calls
        ''' must be copied over field by field.
        ''' </summary>
        Public UserID As String
        Public UUID As String
        Public Host As String
        Public Port As Integer
    End Class

    ''' <summary>
    ''' 地点（10進の度）
    ''' </summary>
    Public Class NodePnt
        ''' <summary>
        ''' Kept as text, so CSV values can be sent unchanged and the server does the parsing.
        ''' </summary>
        Public Lon As String
        Public Lat As String
    End Class

    ''' <summary>
    ''' 計算する地点と、その時間（0.1秒単位）と距離（m単位）。到達できない地点は -1
    ''' </summary>
    Public Class Loc
        Public Lon As String
        Public Lat As String
        ''' <summary>
        ''' Tenths of a second: 13343 means 1334.3 seconds.
        ''' </summary>
        Public Time As Integer
        Public Dist As Integer
    End Class

    ''' <summary>
    ''' 片道計算のパラメータ
    ''' </summary>
    Public Class COW3Param
        ''' <summary>
        ''' These string settings are not checked here; the server interprets them.
        ''' </summary>
        Public Datum As String
        Public CoordinateFormat As String
        Public CalcKind As String
        Public StartPnt As NodePnt
        ''' <summary>
        ''' XmlSerializer writes enum members by name, so Time or Dist is what goes on the wire.
        ''' </summary>
        Public AreaKind As Act.Dcws.AreaKind
        Public Transport As String
        ''' <summary>計算範囲（AreaKind の単位）</summary>
        Public AreaRange As Integer
        ''' <summary>
        ''' Also sent by name, Outflow or Inflow.
        ''' </summary>
        Public AreaDirection As Act.Dcws.AreaDirection
        Public HighwayOutput As Boolean
        Public TollOutput As Boolean
    End Class

    ''' <summary>
    ''' 道路データ
    ''' </summary>
    Public Class NWInfo
        ''' <summary>
        ''' Field for field the same as DCAdmin.NWInfo, but a different type.
        ''' </summary>
        Public NWID As Integer
        Public Note As String
    End Class

End Namespace
