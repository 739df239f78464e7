' A stand-in, for this machine, for the admin server (DCAdmin) and the distance calculation web
' service (DCWS): one program that answers both over HTTP on http://localhost/ (port 80), reading and
' writing the same SOAP 1.1 document/literal messages as the program's proxies. It holds one
' account's limits and a few road networks of its own, and computes great-circle distances in place
' of a road-network routing server.
Imports System.Globalization
Imports System.Net
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Serves both services from one HttpListener loop, handling one request at a time. Each request's
''' path picks a new admin or calculation service object, and any other path gets status 404. Answer
''' takes the first element inside the SOAP Body as the name of a public method on that object. It
''' builds serializers for that method's request and response by reflection from its parameters, so
''' the response element holds a Result member followed by every ByRef parameter in declaration
''' order, read back from the argument array after Invoke. Any exception thrown while answering is
''' written to standard error and turns into status 500.
''' </summary>
Module DCStub
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const DCWSPath As String = "/DCWS/ACTDCWS.asmx"

    Sub Main()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://localhost/")
        listener.Start()
        Console.WriteLine("DCStub: " & CalcSettings.DefaultAdminUrl & " and http://localhost" & DCWSPath)
        Do
            Dim context = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine(ex)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' Reads the method's wrapper element from the SOAP body, calls the service's method of that name
    ''' with its parts, and writes the return value and the ByRef parameters back.
    ''' </summary>
    Private Sub Answer(context As HttpListenerContext)
        Dim service As Object
        Dim serviceNamespace As String
        Select Case context.Request.Url.AbsolutePath
            Case New Uri(CalcSettings.DefaultAdminUrl).AbsolutePath
                service = New AdminService(context.Request.Url)
                serviceNamespace = DCAdmin.ACTDCADMIN.ServiceNamespace
            Case DCWSPath
                service = New DCWSService
                serviceNamespace = DCService.ACTDCWS.ServiceNamespace
            Case Else
                context.Response.StatusCode = 404
                Return
        End Select

        Using reader = XmlReader.Create(context.Request.InputStream)
            reader.ReadToFollowing("Body", SoapNamespace)
            reader.ReadStartElement()
            reader.MoveToContent()
            Dim method = service.GetType.GetMethod(reader.LocalName)
            Dim parameters = method.GetParameters
            Dim importer As New XmlReflectionImporter(serviceNamespace)
            Dim request = importer.ImportMembersMapping(method.Name, serviceNamespace,
                parameters.Select(Function(p) Member(p.Name, p.ParameterType)).ToArray, True)
            Dim byRefs = parameters.Where(Function(p) p.ParameterType.IsByRef).ToArray
            Dim response = importer.ImportMembersMapping(method.Name & "Response", serviceNamespace,
                {Member(method.Name & "Result", method.ReturnType)}.Concat(byRefs.Select(Function(p) Member(p.Name, p.ParameterType))).ToArray, True)
            Dim serializers = XmlSerializer.FromMappings({request, response})

            Dim args = CType(serializers(0).Deserialize(reader), Object())
            Dim result = method.Invoke(service, args)
            Dim values = {result}.Concat(byRefs.Select(Function(p) args(p.Position))).ToArray

            context.Response.ContentType = "text/xml; charset=utf-8"
            Using writer = XmlWriter.Create(context.Response.OutputStream)
                writer.WriteStartElement("soap", "Envelope", SoapNamespace)
                writer.WriteStartElement("Body", SoapNamespace)
                serializers(1).Serialize(writer, values)
                writer.WriteEndElement()
                writer.WriteEndElement()
            End Using
        End Using
    End Sub

    Private Function Member(name As String, type As Type) As XmlReflectionMember
        Return New XmlReflectionMember With {.MemberName = name, .MemberType = If(type.IsByRef, type.GetElementType, type)}
    End Function

    ''' <summary>
    ''' The admin service: one account, whatever its user ID and password.
    ''' </summary>
    Private Class AdminService
        Private ReadOnly requestUrl_ As Uri

        Public Sub New(requestUrl As Uri)
            requestUrl_ = requestUrl
        End Sub

        Public Function GetUserInformation2(environ As DCAdmin.Environ, ByRef userInfo As DCAdmin.UserInformation2) As Boolean
            userInfo = New DCAdmin.UserInformation2 With {
                .CalcAreaMaxTime = 72000,
                .CalcAreaMaxDist = 100000,
                .CalcAreaMaxLocs = DCWSService.MaxLocs,
                .CalcInterval = 10}
            Return True
        End Function

        Public Function GetUsableNWInfos(environ As DCAdmin.Environ, ByRef nwInfos As DCAdmin.NWInfo()) As Boolean
            nwInfos = {New DCAdmin.NWInfo With {.NWID = 2024, .Note = "全国道路ネットワーク 2024年版"},
                       New DCAdmin.NWInfo With {.NWID = 2025, .Note = "全国道路ネットワーク 2025年版"},
                       New DCAdmin.NWInfo With {.NWID = 9001, .Note = "試験用道路ネットワーク"}}
            Return True
        End Function

        ''' <summary>
        ''' Hands out this stand-in's own DCWS, on the host and port that the request came to.
        ''' </summary>
        Public Function GetUsableDCServer(ByRef environ As DCAdmin.Environ, nwInfo As DCAdmin.NWInfo) As Boolean
            environ.Host = requestUrl_.Host
            environ.Port = requestUrl_.Port
            environ.WSURL = requestUrl_.GetLeftPart(UriPartial.Authority) & DCWSPath
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The distance calculation web service: great-circle distances from the start point, and times
    ''' at a fixed speed.
    ''' </summary>
    Private Class DCWSService
        Public Const MaxLocs As Integer = 3
        Private Const TooManyLocs As Integer = 1
        Private Const BadCoordinate As Integer = 2
        Private Const EarthRadiusMetres As Double = 6371000
        Private Const MetresPerSecond As Double = 30000 / 3600

        Private Shared ReadOnly Messages As New Dictionary(Of Integer, String) From {
            {TooManyLocs, "計算地点数が上限を超えています。"},
            {BadCoordinate, "座標を解釈できません。"}}

        Public Function CalcOneWay3(environ As DCService.Environ, param As DCService.COW3Param, ByRef locs As DCService.Loc(), ByRef nwInfo As DCService.NWInfo) As Integer
            If locs.Length > MaxLocs Then
                Return TooManyLocs
            End If
            Dim start = param.StartPnt
            If Not IsCoordinate(start.Lon, start.Lat) OrElse Not locs.All(Function(l) IsCoordinate(l.Lon, l.Lat)) Then
                Return BadCoordinate
            End If

            For Each point In locs
                Dim dist = GreatCircleMetres(Parse(start.Lon), Parse(start.Lat), Parse(point.Lon), Parse(point.Lat))
                Dim time = dist / MetresPerSecond * 10
                Dim reached = If(param.AreaKind = Act.Dcws.AreaKind.Time, time, dist) <= param.AreaRange
                point.Time = If(reached, CInt(time), -1)
                point.Dist = If(reached, CInt(dist), -1)
            Next
            Return 0
        End Function

        Public Function GetDCWSMessage(environ As DCService.Environ, code As Integer) As String
            Return Messages(code)
        End Function

        Private Shared Function IsCoordinate(lon As String, lat As String) As Boolean
            Dim value As Double
            Return Double.TryParse(lon, NumberStyles.Float, CultureInfo.InvariantCulture, value) AndAlso
                   Double.TryParse(lat, NumberStyles.Float, CultureInfo.InvariantCulture, value)
        End Function

        Private Shared Function Parse(value As String) As Double
            Return Double.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture) * Math.PI / 180
        End Function

        Private Shared Function GreatCircleMetres(lon1 As Double, lat1 As Double, lon2 As Double, lat2 As Double) As Double
            Dim a = Math.Sin((lat2 - lat1) / 2) ^ 2 + Math.Cos(lat1) * Math.Cos(lat2) * Math.Sin((lon2 - lon1) / 2) ^ 2
            Return 2 * EarthRadiusMetres * Math.Asin(Math.Sqrt(a))
        End Function
    End Class
End Module
