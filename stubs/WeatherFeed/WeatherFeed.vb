' Stand-in for the RSS weather feed that the program reads (forecastrss?p=<location>&u=f); the
' public service is gone and this machine has no network. It answers every request on 127.0.0.1
' with an RSS document whose forecast elements (attributes day, date, low, high, text, in that
' order) come from a data file that the user writes, one forecast a line, today's first:
'     location,day,date,low,high,text
' A location that the file does not name gets a feed without forecasts.
' Start: mono WeatherFeed.exe <port> <data file>. It takes requests made to it as a proxy (the
' program run with http_proxy=http://127.0.0.1:<port>) and plain ones alike.
Module WeatherFeed
    Sub Main(ByVal args() As String)
        Dim server As New WeatherFeedServer(args(1))
        server.Start(CInt(args(0)))
        Console.WriteLine("Weather feed on 127.0.0.1:" & args(0) & ", forecasts from " & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class WeatherFeedServer
    Private ReadOnly dataFile As String
    Private listener As Net.Sockets.TcpListener

    Public Sub New(ByVal dataFile As String)
        Me.dataFile = dataFile
    End Sub

    Public Sub Start(ByVal port As Integer)
        listener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
        listener.Start()
        Dim acceptThread As New Threading.Thread(AddressOf AcceptRequests)
        acceptThread.IsBackground = True
        acceptThread.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub AcceptRequests()
        Try
            Do
                Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                    Answer(client.GetStream())
                End Using
            Loop
        Catch ex As Net.Sockets.SocketException
            ' Stopped.
        End Try
    End Sub

    Private Sub Answer(ByVal stream As IO.Stream)
        Dim reader As New IO.StreamReader(stream, Text.Encoding.ASCII)
        Dim requestLine As String = reader.ReadLine()
        Do While reader.ReadLine() <> ""
        Loop
        Dim location As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(requestLine, "[?&]p=([^& ]*)")
        Dim body() As Byte = Text.Encoding.UTF8.GetBytes(Feed(Uri.UnescapeDataString(location.Groups(1).Value)))
        Dim header() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/xml" & vbCrLf & _
                                                             "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(header, 0, header.Length)
        stream.Write(body, 0, body.Length)
    End Sub

    ''' <summary>
    ''' The RSS document for a location, with its forecasts from the data file.
    ''' </summary>
    Public Function Feed(ByVal location As String) As String
        Dim item As New Xml.Linq.XElement("item", New Xml.Linq.XElement("title", "Forecast for " & location))
        For Each line As String In IO.File.ReadAllLines(dataFile)
            Dim fields() As String = line.Split(","c)
            If fields.Length = 6 AndAlso fields(0).Trim() = location Then
                item.Add(New Xml.Linq.XElement("forecast", New Xml.Linq.XAttribute("day", fields(1).Trim()), New Xml.Linq.XAttribute("date", fields(2).Trim()), _
                                               New Xml.Linq.XAttribute("low", fields(3).Trim()), New Xml.Linq.XAttribute("high", fields(4).Trim()), _
                                               New Xml.Linq.XAttribute("text", fields(5).Trim())))
            End If
        Next
        Return New Xml.Linq.XElement("rss", New Xml.Linq.XAttribute("version", "2.0"), _
                                     New Xml.Linq.XElement("channel", New Xml.Linq.XElement("title", "Weather"), item)).ToString()
    End Function
End Class
