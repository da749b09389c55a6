' Stand-in for the three web services that SelectTZ asks and that no longer answer: the geocoder
' (maps.google.com/maps/geo) and the time-zone services of earthtools.org and geonames.org. It
' listens on 127.0.0.1 and takes the add-in's requests as proxy requests (http_proxy), whose
' target is the whole URL. Places come from gazetteer.csv beside it.
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module WebServices

    Public Class Place
        Public City, State, Country, Zone As String
        Public Latitude, Longitude As Double
    End Class

    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture

    Public Sub Main(ByVal args() As String)
        Dim port As Integer = Start(If(args.Length > 0, CInt(args(0)), 8642))
        Console.WriteLine("Web services stand-in on 127.0.0.1:" & port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Answers on 127.0.0.1:port in the background (0 takes a free port); returns the port.</summary>
    Public Function Start(ByVal port As Integer) As Integer
        Dim places As List(Of Place) = LoadGazetteer(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Place).Assembly.Location), "gazetteer.csv"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim server As New Thread(Sub()
                                     Do
                                         Using client As TcpClient = listener.AcceptTcpClient()
                                             Serve(client.GetStream(), places)
                                         End Using
                                     Loop
                                 End Sub) With {.IsBackground = True}
        server.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Public Function LoadGazetteer(ByVal path As String) As List(Of Place)
        Dim places As New List(Of Place)
        For Each line As String In IO.File.ReadAllLines(path)
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            Dim f() As String = line.Split(","c)
            places.Add(New Place With {.City = f(0), .State = f(1), .Country = f(2), .Latitude = Double.Parse(f(3), Invariant), .Longitude = Double.Parse(f(4), Invariant), .Zone = f(5)})
        Next
        Return places
    End Function

    Private Sub Serve(ByVal stream As IO.Stream, ByVal places As List(Of Place))
        Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
        Dim requestLine As String = reader.ReadLine()
        Do While reader.ReadLine() <> ""
        Loop
        Dim body As String = Nothing
        Dim target() As String = (requestLine & "  ").Split(" "c)
        Try
            body = Answer(New Uri(target(1)), places)
        Catch ex As FormatException
            ' Not a URL, or coordinates that aren't numbers: not found.
        End Try
        Dim content() As Byte = Encoding.UTF8.GetBytes(If(body, ""))
        Dim head As String = "HTTP/1.1 " & If(body Is Nothing, "404 Not Found", "200 OK") & vbCrLf &
                             "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                             "Content-Length: " & content.Length & vbCrLf &
                             "Connection: close" & vbCrLf & vbCrLf
        stream.Write(Encoding.ASCII.GetBytes(head), 0, head.Length)
        stream.Write(content, 0, content.Length)
    End Sub

    ''' <summary>The service's answer to a request, or Nothing for a URL that no service serves.</summary>
    Public Function Answer(ByVal url As Uri, ByVal places As List(Of Place)) As String
        Dim path() As String = url.AbsolutePath.Split("/"c)
        If url.Host = "maps.google.com" AndAlso url.AbsolutePath = "/maps/geo" Then
            Return Geocode(QueryValue(url, "q"), places)
        ElseIf url.Host = "www.earthtools.org" AndAlso path.Length = 4 AndAlso path(1) = "timezone" Then
            Return "<timezone><offset>" & StandardOffset(path(2), path(3), places) & "</offset></timezone>"
        ElseIf url.Host = "ws.geonames.org" AndAlso url.AbsolutePath = "/timezone" Then
            Return "<geonames><timezone><gmtOffset>" & StandardOffset(QueryValue(url, "lat"), QueryValue(url, "lng"), places) & "</gmtOffset></timezone></geonames>"
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' KML whose coordinates are "lon,lat,0" for the place "city,state,country" matched without
    ''' regard to case (the state only when given); no coordinates when it isn't found.
    ''' </summary>
    Private Function Geocode(ByVal query As String, ByVal places As List(Of Place)) As String
        Dim q() As String = (query & ",,").Split(","c).Select(Function(s) s.Trim()).ToArray()
        Dim place As Place = places.FirstOrDefault(Function(p) Same(p.City, q(0)) AndAlso Same(p.Country, q(2)) AndAlso (q(1) = "" OrElse Same(p.State, q(1))))
        Dim found As String = "<Status><code>602</code></Status>"
        If place IsNot Nothing Then found = "<Status><code>200</code></Status><Placemark><Point><coordinates>" & place.Longitude.ToString(Invariant) & "," & place.Latitude.ToString(Invariant) & ",0</coordinates></Point></Placemark>"
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><kml xmlns=""http://earth.google.com/kml/2.0""><Response><name>" & System.Security.SecurityElement.Escape(query) & "</name>" & found & "</Response></kml>"
    End Function

    ''' <summary>The standard UTC offset in hours of the zone of the place nearest to the coordinates.</summary>
    Private Function StandardOffset(ByVal latitude As String, ByVal longitude As String, ByVal places As List(Of Place)) As String
        Dim lat As Double = Double.Parse(latitude, Invariant), lon As Double = Double.Parse(longitude, Invariant)
        Dim nearest As Place = places.OrderBy(Function(p) (p.Latitude - lat) ^ 2 + (p.Longitude - lon) ^ 2).First()
        Return TimeZoneInfo.FindSystemTimeZoneById(nearest.Zone).BaseUtcOffset.TotalHours.ToString(Invariant)
    End Function

    Private Function QueryValue(ByVal url As Uri, ByVal name As String) As String
        For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
            Dim kv() As String = pair.Split(New Char() {"="c}, 2)
            If kv(0) = name AndAlso kv.Length = 2 Then Return Uri.UnescapeDataString(kv(1).Replace("+", " "))
        Next
        Return ""
    End Function

    Private Function Same(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

End Module
