' Stand-in for the web sites that the program talks to: the shops (front page and search page), the
' share and collect pages of the sites, and their other pages. It listens on 127.0.0.1 only, at the
' port given as its argument, and answers as an HTTP proxy for every host, so the program reaches it
' through http_proxy. Its data is sites.txt beside it. Each share or collect that arrives is written
' to standard output as one line: the site, then each field as name=value, split by tabs.
Module Sites

    Private ReadOnly Shops As New Dictionary(Of String, String)
    Private ReadOnly Items As New List(Of String())
    Private ReadOnly SharePages As New Dictionary(Of String, String())
    Private ReadOnly SiteHosts As New HashSet(Of String)

    Sub Main(args As String())
        Console.OutputEncoding = New UTF8Encoding(False)
        For Each line As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sites.txt"))
            Dim fields As String() = line.Split(ControlChars.Tab)
            Select Case fields(0)
                Case "shop"
                    Shops(fields(1)) = fields(2)
                Case "item"
                    Items.Add(fields)
                Case "share"
                    SharePages(fields(1)) = fields
                    SiteHosts.Add(fields(1).Split("/"c)(0))
                Case "site"
                    SiteHosts.Add(fields(1))
            End Select
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client))
            worker.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim request As String() = ReadLine(stream).Split(" "c)
                If request.Length < 3 Then Return
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim header As String = ReadLine(stream)
                Do While header <> ""
                    headers(header.Split(":"c)(0).Trim()) = header.Substring(header.IndexOf(":"c) + 1).Trim()
                    header = ReadLine(stream)
                Loop
                Dim body(If(headers.ContainsKey("Content-Length"), Integer.Parse(headers("Content-Length")), 0) - 1) As Byte
                Dim read As Integer = 0
                Do While read < body.Length
                    read += stream.Read(body, read, body.Length - read)
                Loop
                Dim target As New Uri(If(request(1).StartsWith("/"), "http://" & headers("Host") & request(1), request(1)))
                Dim status As String = "200 OK"
                Dim charset As String = "utf-8"
                Dim page As String = Answer(request(0), target, Encoding.UTF8.GetString(body), status, charset)
                Dim bytes As Byte() = Encoding.GetEncoding(charset).GetBytes(page)
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/html; charset=" & charset & vbCrLf &
                                                            "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(bytes, 0, bytes.Length)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    Private Function ReadLine(stream As NetworkStream) As String
        Dim line As New List(Of Byte)
        Dim one As Integer = stream.ReadByte()
        Do Until one < 0 OrElse one = 10
            If one <> 13 Then line.Add(CByte(one))
            one = stream.ReadByte()
        Loop
        Return Encoding.UTF8.GetString(line.ToArray())
    End Function

    ''' <summary>The page for one request; status and charset are set where they differ from 200 and UTF-8.</summary>
    Private Function Answer(method As String, target As Uri, body As String, ByRef status As String, ByRef charset As String) As String
        Dim host As String = target.Host
        Dim place As String = host & target.AbsolutePath
        If Shops.ContainsKey(host) Then
            If target.AbsolutePath = "/search.htm" Then Return SearchPage(host, Fields(target.Query.TrimStart("?"c)))
            charset = "gb2312"
            Return Html("首页-" & Shops(host) & "-淘宝网", "<a href=""/search.htm"">" & Shops(host) & "</a>")
        End If
        If SharePages.ContainsKey(place) Then
            Dim site As String = SharePages(place)(2)
            If method = "POST" Then
                Console.WriteLine(site & ControlChars.Tab & String.Join(ControlChars.Tab, Fields(body).Select(Function(field) field.Key & "=" & field.Value)))
                Return Html(site, "已发送")
            End If
            Dim hidden As String = String.Concat(Fields(target.Query.TrimStart("?"c)).Select(Function(field) "<input type=""hidden"" name=""" & Escape(field.Key) & """ value=""" & Escape(field.Value) & """>"))
            Return Html(site, "<form method=""post"" action="""">" & SharePages(place)(3) & hidden & "</form>")
        End If
        If SiteHosts.Contains(host) Then Return Html(host, place)
        status = "404 Not Found"
        Return Html("404", place)
    End Function

    ''' <summary>The shop's items in the order that orderType names, in the markup of a shop's search page.</summary>
    Private Function SearchPage(host As String, query As List(Of KeyValuePair(Of String, String))) As String
        Dim order As String = query.Where(Function(field) field.Key = "orderType").Select(Function(field) field.Value).FirstOrDefault()
        Dim found As IEnumerable(Of String()) = Items.Where(Function(item) item(1) = host)
        Select Case order
            Case "hotsell_desc" : found = found.OrderByDescending(Function(item) Integer.Parse(item(6)))
            Case "newOn_desc" : found = found.OrderByDescending(Function(item) item(7))
            Case "price_asc" : found = found.OrderBy(Function(item) Decimal.Parse(item(4)))
            Case "price_desc" : found = found.OrderByDescending(Function(item) Decimal.Parse(item(4)))
            Case "coefp_desc" : found = found.OrderByDescending(Function(item) Integer.Parse(item(8)))
            Case "hotkeep_desc" : found = found.OrderByDescending(Function(item) Integer.Parse(item(9)))
        End Select
        Return Html(Shops(host), String.Concat(found.Select(Function(item) "<dl class=""item"" data-id=""" & item(2) & """><dt class=""photo""><img alt=""" & Escape(item(3)) &
            """ src=""" & item(5) & "_240x240.jpg""></dt><dd class=""detail""><div class=""cprice-area""><span class=""c-price"">" & item(4) & "</span></div></dd></dl>")))
    End Function

    ''' <summary>The fields of a query or form body, decoded as UTF-8.</summary>
    Private Function Fields(query As String) As List(Of KeyValuePair(Of String, String))
        Return query.Split("&"c).Where(Function(pair) pair <> "").Select(Function(pair) pair.Split(New Char() {"="c}, 2)).
            Select(Function(pair) New KeyValuePair(Of String, String)(Uri.UnescapeDataString(pair(0)), Uri.UnescapeDataString(If(pair.Length > 1, pair(1), "")))).ToList()
    End Function

    Private Function Html(title As String, content As String) As String
        Return "<html><head><title>" & Escape(title) & "</title></head><body>" & content & "</body></html>"
    End Function

    ''' <summary>Markup for text: only &amp;, &lt;, &gt; and the quote are escaped (WebUtility would escape every CJK letter).</summary>
    Private Function Escape(text As String) As String
        Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function
End Module
