' Stand-in for the online services the program talks to, which this machine cannot reach: the QRZ
' XML service (xmldata.qrz.com), the QRZ lookup web page (www.qrz.com/db/CALL), the HamQTH XML
' service (www.hamqth.com), the station pictures and the update site's version file. One small HTTP
' server on 127.0.0.1 that also acts as the HTTP proxy (http_proxy=http://127.0.0.1:PORT), so the
' program's URLs stay as they are; it answers by host and path from the data files in its data
' folder: users.txt, stations.txt and LookupsVer.txt. Sessions issued at login expire after
' STANDIN_SESSION_SECONDS (default 3600) and are valid only with the service that issued them.
' Usage: Server.exe PORT DATAFOLDER
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security
Imports System.Text

Module Server

    Private DataFolder As String
    Private ReadOnly Sessions As New Dictionary(Of String, Date)
    Private SessionLife As TimeSpan

    Sub Main(args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8642)
        DataFolder = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        SessionLife = TimeSpan.FromSeconds(CDbl(If(Environment.GetEnvironmentVariable("STANDIN_SESSION_SECONDS"), "3600")))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Stand-in services on 127.0.0.1:" & port & ", data in " & DataFolder)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Try
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim request() As String = reader.ReadLine().Split(" "c)
                Dim host As String = ""
                Dim line As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(line)
                    If line.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = line.Substring(5).Trim()
                    line = reader.ReadLine()
                Loop
                Dim status As String = "200 OK", type As String = "text/html; charset=utf-8"
                Dim body() As Byte
                If request(0) <> "GET" Then
                    status = "501 Not Implemented"
                    body = Encoding.UTF8.GetBytes("Only plain http GET is served here.")
                Else
                    Dim url As New Uri(If(request(1).StartsWith("/"), "http://" & host & request(1), request(1)))
                    body = Answer(url, status, type)
                End If
                Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf &
                                                   "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>The query's parameters, split on both "&amp;" and ";" (QRZ uses ";").</summary>
    Private Function Query(url As Uri) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair In url.Query.TrimStart("?"c).Split({"&"c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts = pair.Split({"="c}, 2)
            result(Uri.UnescapeDataString(parts(0))) = If(parts.Length > 1, WebUtility.UrlDecode(parts(1)), "")
        Next
        Return result
    End Function

    Private Function Answer(url As Uri, ByRef status As String, ByRef type As String) As Byte()
        Dim q = Query(url)
        Dim host = url.Host.ToLowerInvariant()
        Dim page = url.AbsolutePath.ToLowerInvariant()
        ' Any path under /pics/ on any host gets a freshly drawn PNG of the file name, even for a
        ' call that is not in stations.txt, where a real picture host would have no such file.
        If page.StartsWith("/pics/") Then
            type = "image/png"
            Return Picture(Path.GetFileNameWithoutExtension(page).ToUpperInvariant())
        End If
        Dim text As String = Nothing
        Select Case True
            Case host = "xmldata.qrz.com"
                type = "text/xml"
                text = QrzXml(q)
            Case host = "www.qrz.com" AndAlso page.StartsWith("/db/")
                text = QrzPage(url.Segments.Last().ToUpperInvariant())
            Case host = "www.qrz.com" AndAlso page = "/"
                text = "<html><head><title>QRZ stand-in</title></head><body><h1>Callsign lookup</h1><p>Open /db/CALL to look a call up.</p></body></html>"
            Case host = "www.hamqth.com" AndAlso page = "/xml.php"
                type = "text/xml"
                text = HamQthXml(q)
            Case host = "www.hamqth.com" AndAlso page = "/xml_bio.php"
                text = If(SessionError("hamqth", q("id")) = "", BioPage(q("callsign").ToUpperInvariant()), "Session does not exist or expired")
            Case host = "www.lookups-updates.example" AndAlso page = "/files/lookupsver.txt"
                type = "text/plain"
                text = File.ReadAllText(Path.Combine(DataFolder, "LookupsVer.txt")).Trim()
        End Select
        If text Is Nothing Then
            status = "404 Not Found"
            text = "Not found: " & url.ToString()
        End If
        Return Encoding.UTF8.GetBytes(text)
    End Function

    ' ---- data ----

    Private Function Users() As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each line In File.ReadAllLines(Path.Combine(DataFolder, "users.txt"))
            Dim parts = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length = 2 AndAlso Not line.StartsWith("#") Then result(parts(0)) = parts(1)
        Next
        Return result
    End Function

    ''' <summary>The station's fields from stations.txt, or Nothing when the call is not there.</summary>
    Private Function Station(callsign As String) As Dictionary(Of String, String)
        Dim current As Dictionary(Of String, String) = Nothing
        For Each raw In File.ReadAllLines(Path.Combine(DataFolder, "stations.txt"))
            Dim line = raw.Trim()
            If line.StartsWith("[") Then
                If current IsNot Nothing Then Exit For
                If String.Equals(line.Trim("["c, "]"c), callsign, StringComparison.OrdinalIgnoreCase) Then
                    current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {{"call", callsign.ToUpperInvariant()}}
                End If
            ElseIf current IsNot Nothing AndAlso line.Contains("=") Then
                current(line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1)
            End If
        Next
        Return current
    End Function

    Private Function Field(st As Dictionary(Of String, String), name As String) As String
        Dim value As String = Nothing
        Return If(st.TryGetValue(name, value), value, "")
    End Function

    Private Function PictureUrl(st As Dictionary(Of String, String), host As String) As String
        Return If(Field(st, "image") = "Y", "http://" & host & "/pics/" & st("call").ToLowerInvariant() & ".png", "")
    End Function

    ' ---- sessions ----

    Private Function NewSession(service As String, user As String, password As String) As String
        Dim known As String = Nothing
        If Not Users().TryGetValue(If(user, ""), known) OrElse known <> password Then Return Nothing
        Dim key = Guid.NewGuid().ToString("N")
        SyncLock Sessions
            Sessions(service & ":" & key) = Date.UtcNow + SessionLife
        End SyncLock
        Return key
    End Function

    ''' <summary>"" for a live session of this service, else "invalid" or "expired".</summary>
    Private Function SessionError(service As String, key As String) As String
        Dim expires As Date
        SyncLock Sessions
            If key Is Nothing OrElse Not Sessions.TryGetValue(service & ":" & key, expires) Then Return "invalid"
        End SyncLock
        Return If(expires > Date.UtcNow, "", "expired")
    End Function

    Private Function Xml(name As String, value As String) As String
        Return If(value = "", "", "<" & name & ">" & SecurityElement.Escape(value) & "</" & name & ">")
    End Function

    ' ---- QRZ XML service ----

    Private ReadOnly QrzFields() As String = {"call", "aliases", "fname", "name", "nickname", "addr1", "addr2", "state", "zip",
        "country", "lat", "lon", "grid", "county", "class", "codes", "qslmgr", "email", "url", "u_views", "efdate", "expdate",
        "p_call", "trustee", "AreaCode", "TimeZone", "GMTOffset", "DST", "iota", "eqsl", "mqsl", "lotw", "cqzone", "ituzone"}

    Private Function QrzXml(q As Dictionary(Of String, String)) As String
        Dim session As String
        Dim record As String = ""
        If q.ContainsKey("username") Then
            Dim key = NewSession("qrz", q("username"), If(q.ContainsKey("password"), q("password"), ""))
            session = If(key Is Nothing, Xml("Error", "Username/password incorrect"),
                         Xml("Key", key) & Xml("Count", "0") & Xml("SubExp", "non-subscriber") & Xml("Message", "Stand-in service: data is for testing"))
        Else
            Dim key = If(q.ContainsKey("s"), q("s"), "")
            Select Case SessionError("qrz", key)
                Case "invalid"
                    session = Xml("Error", "Invalid session key")
                Case "expired"
                    session = Xml("Error", "Session Timeout")
                Case Else
                    session = Xml("Key", key) & Xml("SubExp", "non-subscriber")
                    If q.ContainsKey("html") Then Return BioPage(q("html").ToUpperInvariant())
                    Dim callsign = If(q.ContainsKey("callsign"), q("callsign").ToUpperInvariant(), "")
                    Dim st = Station(callsign)
                    If st Is Nothing Then
                        session &= Xml("Error", "Not found: " & callsign)
                    Else
                        record = "<Callsign>" & String.Concat(QrzFields.Select(Function(f) Xml(f, Field(st, f)))) &
                                 Xml("bio", If(Field(st, "bio") = "", "0", CStr(Field(st, "bio").Length))) &
                                 Xml("image", PictureUrl(st, "xmldata.qrz.com")) & "</Callsign>"
                    End If
            End Select
        End If
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<QRZDatabase version=""1.34"">" & record &
               "<Session>" & session & Xml("GMTime", Date.UtcNow.ToString("R")) & "</Session></QRZDatabase>"
    End Function

    Private Function BioPage(callsign As String) As String
        Dim st = Station(callsign)
        Dim bio = If(st Is Nothing, "", Field(st, "bio"))
        If bio = "" Then bio = "No biography for " & callsign & "."
        Return "<html><head><title>" & callsign & " biography</title></head><body><h2>" & callsign & "</h2><p>" &
               WebUtility.HtmlEncode(bio) & "</p></body></html>"
    End Function

    ' ---- QRZ lookup web page, laid out for QRZ.ProcessHTTPString ----

    Private Function QrzPage(callsign As String) As String
        Dim st = Station(callsign)
        If st Is Nothing Then
            Return "<html><body><p>Search for " & callsign & " produced no results.</p></body></html>"
        End If
        Dim nick = Field(st, "nickname")
        Dim name = If(nick = "",
            "<span style=""font-weight:bold"">" & Field(st, "fname") & " " & Field(st, "name") & "</span>",
            "<span style=""font-weight: bold;"">" & Field(st, "fname") & " <span style=""font-weight:bold"">""" & nick & """</span> " & Field(st, "name") & "</span>")
        Dim city = If(Field(st, "state") = "", Field(st, "addr2"), Field(st, "addr2") & ", " & Field(st, "state") & " " & Field(st, "zip"))
        Dim yesNo = Function(f As String) If(Field(st, f) = "1", "Yes", If(Field(st, f) = "0", "No", "Unknown")) & " <span style=""color:gray"">?</span>"
        Dim row = Function(label As String, cls As String, value As String) "<tr><td class=""dh"">" & label & "</td><td class=""" & cls & """>" & value & "</td></tr>" & vbLf
        Dim web = If(Field(st, "url") = "", "", "<a href=""" & Field(st, "url") & """ target=""_blank"">" & Field(st, "url") & "</a>")
        Return "<html><head><title>" & callsign & "</title></head><body>" & vbLf &
            "<!-- begin calldata -->" & vbLf &
            "<p class=""m0""><span id=""csign"">," & st("call") & "</span><br>" & name &
            "<span class=""ml1""></span><br>" & Field(st, "addr1") & "<br>" & city & "<br>" & Field(st, "country") & "</p>" & vbLf &
            "<p class=""mt05"">Lookups: " & Field(st, "u_views") & "</p>" & vbLf &
            "<!-- end calldata -->" & vbLf &
            "<!-- begin detail --><table>" & vbLf &
            row("Lookups", "di", Field(st, "u_views")) &
            row("Class", "di", Field(st, "class") & "<b style=""margin-left:10px""></b>") &
            If(Field(st, "p_call") = "", "", row("Previous", "di", Field(st, "p_call"))) &
            row("US County", "di", Field(st, "county")) &
            row("Grid Square", "di", Field(st, "grid")) &
            row("Latitude", "di", Field(st, "lat") & " <span class=""dms"">deg</span>") &
            row("Longitude", "di", Field(st, "lon") & " <span class=""dms"">deg</span>") &
            If(web = "", "", row("Web Page", "di", web)) &
            row("QSL Info", "dw", Field(st, "qslmgr")) &
            row("IOTA", "dw", Field(st, "iota") & " <span style=""color:gray"">?</span>") &
            row("QSL by Mail?", "dw", yesNo("mqsl")) &
            row("Uses LOTW?", "dw", yesNo("lotw")) &
            row("QSL by eQSL?", "dw", yesNo("eqsl")) &
            "</table><!-- end detail -->" & vbLf & "</body></html>"
    End Function

    ' ---- HamQTH XML service ----

    Private Function HamQthXml(q As Dictionary(Of String, String)) As String
        Dim inner As String
        If q.ContainsKey("u") Then
            Dim key = NewSession("hamqth", q("u"), If(q.ContainsKey("p"), q("p"), ""))
            inner = "<session>" & If(key Is Nothing, Xml("error", "Wrong user name or password"), Xml("session_id", key)) & "</session>"
        ElseIf SessionError("hamqth", If(q.ContainsKey("id"), q("id"), "")) <> "" Then
            inner = "<session>" & Xml("error", "Session does not exist or expired") & "</session>"
        Else
            Dim st = Station(If(q.ContainsKey("callsign"), q("callsign"), ""))
            If st Is Nothing Then
                inner = "<session>" & Xml("error", "Callsign not found") & "</session>"
            Else
                Dim flag = Function(f As String) If(Field(st, f) = "1", "Y", If(Field(st, f) = "0", "N", "?"))
                inner = "<search>" & Xml("callsign", st("call")) & Xml("nick", Field(st, "nickname")) &
                    Xml("adr_name", Trim(Field(st, "fname") & " " & Field(st, "name"))) & Xml("adr_street1", Field(st, "addr1")) &
                    Xml("adr_city", Field(st, "addr2")) & Xml("adr_zip", Field(st, "zip")) & Xml("country", Field(st, "country")) &
                    Xml("us_state", Field(st, "state")) & Xml("us_county", Field(st, "county")) & Xml("grid", Field(st, "grid")) &
                    Xml("latitude", Field(st, "lat")) & Xml("longitude", Field(st, "lon")) & Xml("email", Field(st, "email")) &
                    Xml("web", Field(st, "url")) & Xml("qsl_via", Field(st, "qslmgr")) & Xml("iota", Field(st, "iota")) &
                    Xml("qsl", flag("mqsl")) & Xml("lotw", flag("lotw")) & Xml("eqsl", flag("eqsl")) &
                    Xml("lic_year", Left(Field(st, "efdate"), 4)) & Xml("utc_offset", Field(st, "GMTOffset")) &
                    Xml("cq", Field(st, "cqzone")) & Xml("itu", Field(st, "ituzone")) &
                    Xml("picture", PictureUrl(st, "www.hamqth.com")) & "</search>"
            End If
        End If
        Return "<?xml version=""1.0""?>" & vbLf & "<HamQTH version=""2.8"">" & inner & "</HamQTH>"
    End Function

    ' ---- pictures ----

    ''' <summary>A small PNG with the call written on it.</summary>
    Private Function Picture(callsign As String) As Byte()
        Using bmp As New Bitmap(240, 160), g = Graphics.FromImage(bmp), font As New Font(FontFamily.GenericSansSerif, 28, FontStyle.Bold), ms As New MemoryStream()
            g.Clear(Color.FromArgb(70, 110, 160))
            g.DrawString(callsign, font, Brushes.White, 16, 56)
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

End Module
