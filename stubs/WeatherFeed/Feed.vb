' Stand-in for the weather feed server, which can't be reached from here: an HTTP proxy that
' answers forecastrss from locations.txt and every condition icon with a blank GIF.
Imports <xmlns:yweather="http://xml.weather.yahoo.com/ns/rss/1.0">
Public Module Feed

    ' Serves on 127.0.0.1 at port (0: a free one) in the background and returns the port.
    Public Function Start(port As Integer) As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim worker As New Threading.Thread(Sub()
                                               Do
                                                   Using client = listener.AcceptTcpClient()
                                                       Serve(client.GetStream())
                                                   End Using
                                               Loop
                                           End Sub)
        worker.IsBackground = True
        worker.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port

    End Function

    Sub Main(args As String())
        Start(If(args.Length > 0, CInt(args(0)), 8716))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)

    End Sub

    Private Sub Serve(stream As NetworkStream)
        Dim reader As New StreamReader(stream)
        Dim target As String = reader.ReadLine().Split(" "c)(1)
        Dim host As String = "localhost"
        Dim line As String = reader.ReadLine()
        Do While line <> ""
            If line.ToLower().StartsWith("host:") Then host = line.Substring(5).Trim()
            line = reader.ReadLine()
        Loop
        ' A proxy gets the absolute URL, a server the path alone.
        Dim url As New Uri(New Uri("http://" & host), target)
        Dim body As Byte() = Nothing
        If url.AbsolutePath.EndsWith("/forecastrss") Then
            body = Forecast(Query(url, "p"), Query(url, "u"), url.Authority)
        ElseIf RegularExpressions.Regex.IsMatch(url.AbsolutePath, "/\d+\.gif$") Then
            ' Every numbered GIF path gets the same blank white 52×52 image here, whatever the
            ' code, while the real feed serves a distinct picture for each condition.
            Using icon As New Bitmap(52, 52), g = Graphics.FromImage(icon), gif As New MemoryStream()
                g.Clear(Color.White)
                icon.Save(gif, Imaging.ImageFormat.Gif)
                body = gif.ToArray()
            End Using
        End If
        Dim head As String = If(body Is Nothing, "404 Not Found", "200 OK") & vbCrLf & "Content-Length: " &
            If(body Is Nothing, 0, body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
        Dim answer As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & head)
        stream.Write(answer, 0, answer.Length)
        If body IsNot Nothing Then stream.Write(body, 0, body.Length)

    End Sub

    Private Function Query(url As Uri, name As String) As String
        Dim m = RegularExpressions.Regex.Match(url.Query, "[?&]" & name & "=([^&]*)")
        Return Uri.UnescapeDataString(m.Groups(1).Value)

    End Function

    Private Function Forecast(code As String, unit As String, host As String) As Byte()
        For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "locations.txt"))
            Dim f As String() = line.Split("|"c)
            If f(0) <> code Then Continue For
            Dim low As Integer = CInt(f(4)), high As Integer = CInt(f(5)), wind As Integer = CInt(f(6))
            If unit = "c" Then
                low = CInt((low - 32) / 1.8) : high = CInt((high - 32) / 1.8) : wind = CInt(wind * 1.609344)
            End If
            Dim rss = <rss version="2.0"><channel>
                          <title>Weather - <%= f(1) %></title>
                          <yweather:wind speed=<%= wind %>/>
                          <yweather:astronomy sunrise=<%= f(7) %> sunset=<%= f(8) %>/>
                          <item>
                              <description><%= New XCData("<img src=""http://" & host & "/" & f(2) & ".gif""/><br/>" & f(3)) %></description>
                              <yweather:forecast day=<%= Date.Today.ToString("ddd", Globalization.CultureInfo.InvariantCulture) %>
                                  low=<%= low %> high=<%= high %> text=<%= f(3) %> code=<%= f(2) %>/>
                          </item>
                      </channel></rss>
            Return Encoding.UTF8.GetBytes(rss.ToString())
        Next
        Return Nothing

    End Function

End Module
