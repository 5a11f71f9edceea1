' Stand-in for the vendor's licence and order (billing) server at www.quatevia.example/interaction_pws/,
' which can't be had here. It always refuses and answers unpaid: it issues no trial code, confirms
' no code and sends no registration code. It takes the program's requests as an HTTP proxy receives
' them (the whole URL in the request line), on 127.0.0.1 at the port given on its command line, and
' prints one line for each request: the page and its parameters.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module VendorServer

    Sub Main(ByVal args As String())
        Console.WriteLine("Vendor server stand-in listening on 127.0.0.1:" & Start(CInt(args(0))))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts serving on a background thread and returns the port (0 takes a free one).
    ''' </summary>
    Public Function Start(ByVal port As Integer) As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Thread(Sub() Serve(listener)) With {.IsBackground = True}
        t.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Sub Serve(ByVal listener As TcpListener)
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop
                Dim url As New Uri(requestLine.Split(" "c)(1))
                Dim page As String = Path.GetFileNameWithoutExtension(url.AbsolutePath)
                Dim params As New Dictionary(Of String, String)
                For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
                    Dim i As Integer = pair.IndexOf("="c)
                    If i > 0 Then params(pair.Substring(0, i)) = Uri.UnescapeDataString(pair.Substring(i + 1))
                Next
                Console.WriteLine(page & " " & String.Join(" ", params.Select(Function(p) p.Key & "=" & p.Value)))
                Dim answer As String = Reply(page, params)
                Dim body As Byte() = Encoding.UTF8.GetBytes(If(answer, "Not found"))
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & If(answer Is Nothing, "404 Not Found", "200 OK") & vbCrLf &
                    "Content-Type: text/plain; charset=utf-8" & vbCrLf & "Content-Length: " & body.Length & vbCrLf &
                    "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' The answer to a page, made from the request's own parameters; Nothing for an unknown page.
    ''' </summary>
    Private Function Reply(ByVal page As String, ByVal params As Dictionary(Of String, String)) As String
        Dim param As Func(Of String, String) = Function(name) If(params.ContainsKey(name), params(name), "")
        Select Case page
            Case "GenerateSn4Trial"
                Return "No trial code is issued for " & param("Email") & "."
            Case "GenerateSn4Purch"
                Return "No payment was received from " & param("Email") & " for a period of " & param("Period") &
                       " days, so no registration code was sent."
            Case "CheckSn4Purch", "CheckSn4Trial", "CheckTrialPeriod", "DecrOnlineCnt4Trial"
                Return "The code " & param("Sn") & " is refused."
            Case Else
                Return Nothing
        End Select
    End Function

End Module
