Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace DCAdmin

    ''' <summary>
    ''' 管理サーバー（DCAdmin）のWebサービスのクライアントプロキシ（SOAP 1.1, document/literal）
    ''' </summary>
    <WebServiceBinding(Name:="ACTDCADMINSoap", [Namespace]:=ACTDCADMIN.ServiceNamespace)>
    Public Class ACTDCADMIN
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Used for the binding, for each SOAPAction (this namespace followed by the method name),
        ''' and for the request and response wrapper namespaces.
        ''' </summary>
        Public Const ServiceNamespace As String = "http://tempuri.org/"

        ''' <summary>
        ''' ユーザー情報（計算範囲・地点数の上限と計算間隔）を取得する
        ''' </summary>
        <SoapDocumentMethod(ServiceNamespace & "GetUserInformation2", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetUserInformation2(environ As Environ, ByRef userInfo As UserInformation2) As Boolean
            ' Invoke serializes the array, in order, as the wrapped request elements. It returns
            ' the response parts: the method's return value first, then each ByRef parameter in
            ' order.
            Dim results = Invoke("GetUserInformation2", New Object() {environ, userInfo})
            ' The caller's variable is replaced by the deserialized object, not updated in place.
            ' The value passed in is sent to the server as well.
            userInfo = CType(results(1), UserInformation2)
            ' A False from the server is returned as is, while transport and SOAP faults surface
            ' as exceptions from Invoke.
            Return CBool(results(0))
        End Function

        ''' <summary>
        ''' 利用可能な道路データの一覧を取得する
        ''' </summary>
        <SoapDocumentMethod(ServiceNamespace & "GetUsableNWInfos", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetUsableNWInfos(environ As Environ, ByRef nwInfos As NWInfo()) As Boolean
            Dim results = Invoke("GetUsableNWInfos", New Object() {environ, nwInfos})
            ' Replaced by the array taken from the response.
            nwInfos = CType(results(1), NWInfo())
            Return CBool(results(0))
        End Function

        ''' <summary>
        ''' 道路データを計算できる距離計算サーバーの Host, Port, WSURL を environ に取得する
        ''' </summary>
        <SoapDocumentMethod(ServiceNamespace & "GetUsableDCServer", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetUsableDCServer(ByRef environ As Environ, nwInfo As NWInfo) As Boolean
            ' environ goes out with the account and comes back as a new object holding the Host,
            ' Port and WSURL given by the server. The caller then reads them from its own
            ' variable.
            Dim results = Invoke("GetUsableDCServer", New Object() {environ, nwInfo})
            environ = CType(results(1), Environ)
            Return CBool(results(0))
        End Function
    End Class

    ''' <summary>
    ''' 接続情報（UUID はパスワード）
    ''' </summary>
    Public Class Environ
        ''' <summary>
        ''' XmlSerializer writes these public fields as one element each.
        ''' </summary>
        Public UserID As String
        Public UUID As String
        Public Host As String
        ''' <summary>
        ''' An Integer, so an omitted element deserializes as 0.
        ''' </summary>
        Public Port As Integer
        Public WSURL As String
    End Class

    ''' <summary>
    ''' 道路データ
    ''' </summary>
    Public Class NWInfo
        ''' <summary>
        ''' Field for field the same as DCService.NWInfo, but a distinct type, so one cannot be
        ''' passed where the other is expected.
        ''' </summary>
        Public NWID As Integer
        Public Note As String
    End Class

    ''' <summary>
    ''' ユーザー情報（-1 は上限なし）
    ''' </summary>
    Public Class UserInformation2
        ''' <summary>計算範囲の時間の上限（0.1秒単位）</summary>
        Public CalcAreaMaxTime As Integer
        ''' <summary>計算範囲の距離の上限（m単位）</summary>
        Public CalcAreaMaxDist As Integer
        ''' <summary>1回の計算で送れる地点数の上限</summary>
        Public CalcAreaMaxLocs As Integer
        ''' <summary>次の計算までの間隔（秒）</summary>
        Public CalcInterval As Integer
    End Class

End Namespace
