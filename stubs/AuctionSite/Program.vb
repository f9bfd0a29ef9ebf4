' Replacement of the auction site that AucBrowser drives and frmCategoryView reads: an HTTP proxy
' on 127.0.0.1 that answers for the site's hosts, computing every page from its state and the
' request. Start: AuctionSite.exe DATAFILE [PORT]; point the programs at it with
' http_proxy=http://127.0.0.1:PORT.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Request
    Public Method As String
    Public Url As Uri
    Public Query As NameValueCollection
    Public Form As New NameValueCollection
    Public Files As New Dictionary(Of String, Byte())
End Class

Public Class Response
    Public Status As String = "200 OK"
    Public ContentType As String = "text/html; charset=EUC-JP"
    Public Location As String
    Public Body As Byte() = New Byte() {}
End Class

Public Class Program
    Public Shared ReadOnly Enc As Encoding = Encoding.GetEncoding("euc-jp")

    Public Shared Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("usage: AuctionSite.exe DATAFILE [PORT]")
            Environment.Exit(2)
        End If
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 18080)
        Start(args(0), port)
        Console.WriteLine("auction site on 127.0.0.1:" & port & ", data " & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves the site on a background thread until the process ends.</summary>
    Public Shared Function Start(ByVal dataFile As String, ByVal port As Integer) As Site
        Dim site As New Site(dataFile)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Thread(Sub()
                                Do
                                    Dim client As TcpClient = listener.AcceptTcpClient()
                                    ThreadPool.QueueUserWorkItem(Sub() Serve(site, client))
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
        Return site
    End Function

    Private Shared Function ReadLine(ByVal s As Stream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then bytes.Add(CByte(b))
        Loop
        Return Encoding.ASCII.GetString(bytes.ToArray())
    End Function

    Private Shared Sub Serve(ByVal site As Site, ByVal client As TcpClient)
        Using client
            Dim s As NetworkStream = client.GetStream()
            Dim first As String = ReadLine(s)
            Dim parts As String() = first.Split(" "c)
            If parts.Length < 3 Then Return
            Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Do
                Dim h As String = ReadLine(s)
                If h = "" Then Exit Do
                Dim i As Integer = h.IndexOf(":"c)
                If i > 0 Then headers(h.Substring(0, i).Trim()) = h.Substring(i + 1).Trim()
            Loop
            Dim target As String = parts(1)
            If target.StartsWith("/") Then target = "http://" & headers("Host") & target
            Dim req As New Request
            req.Method = parts(0).ToUpper()
            req.Url = New Uri(target)
            req.Query = System.Web.HttpUtility.ParseQueryString(req.Url.Query, Enc)
            If headers.ContainsKey("Expect") Then
                Dim cont As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                s.Write(cont, 0, cont.Length)
            End If
            ' Only a body announced by Content-Length is read. A chunked body, which HTTP/1.1
            ' servers must accept, is left unread here and the form stays empty.
            If headers.ContainsKey("Content-Length") Then
                Dim body(CInt(headers("Content-Length")) - 1) As Byte
                Dim read As Integer = 0
                While read < body.Length
                    Dim n As Integer = s.Read(body, read, body.Length - read)
                    If n <= 0 Then Exit While
                    read += n
                End While
                Dim ct As String = If(headers.ContainsKey("Content-Type"), headers("Content-Type"), "")
                If ct.StartsWith("multipart/form-data") Then
                    ReadMultipart(req, body, ct.Substring(ct.IndexOf("boundary=") + 9))
                Else
                    req.Form = System.Web.HttpUtility.ParseQueryString(Encoding.ASCII.GetString(body), Enc)
                End If
            End If
            Dim res As Response
            Try
                res = site.Handle(req)
            Catch ex As Exception
                res = New Response With {.Status = "500 Internal Server Error", .Body = Enc.GetBytes(ex.ToString())}
            End Try
            Dim head As New StringBuilder
            head.Append("HTTP/1.1 " & res.Status & vbCrLf)
            head.Append("Content-Type: " & res.ContentType & vbCrLf)
            If res.Location IsNot Nothing Then head.Append("Location: " & res.Location & vbCrLf)
            head.Append("Content-Length: " & res.Body.Length & vbCrLf)
            head.Append("Connection: close" & vbCrLf & vbCrLf)
            Dim hb As Byte() = Encoding.ASCII.GetBytes(head.ToString())
            s.Write(hb, 0, hb.Length)
            s.Write(res.Body, 0, res.Body.Length)
            s.Flush()
        End Using
    End Sub

    Private Shared Function IndexOf(ByVal data As Byte(), ByVal pattern As Byte(), ByVal start As Integer) As Integer
        For i As Integer = start To data.Length - pattern.Length
            Dim j As Integer = 0
            While j < pattern.Length AndAlso data(i + j) = pattern(j)
                j += 1
            End While
            If j = pattern.Length Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Splits a multipart/form-data body into form fields and uploaded files.</summary>
    Private Shared Sub ReadMultipart(ByVal req As Request, ByVal body As Byte(), ByVal boundary As String)
        Dim mark As Byte() = Encoding.ASCII.GetBytes("--" & boundary.Trim(""""c))
        Dim crlf2 As Byte() = Encoding.ASCII.GetBytes(vbCrLf & vbCrLf)
        Dim pos As Integer = IndexOf(body, mark, 0)
        While pos >= 0
            Dim start As Integer = pos + mark.Length + 2
            Dim nxt As Integer = IndexOf(body, mark, start)
            If nxt < 0 Then Exit While
            Dim headEnd As Integer = IndexOf(body, crlf2, start)
            Dim head As String = Enc.GetString(body, start, headEnd - start)
            Dim content(nxt - 2 - (headEnd + 4) - 1) As Byte
            Array.Copy(body, headEnd + 4, content, 0, content.Length)
            Dim name As String = Text.RegularExpressions.Regex.Match(head, "name=""([^""]*)""").Groups(1).Value
            If head.Contains("filename=") Then
                req.Files(name) = content
            Else
                req.Form.Add(name, Enc.GetString(content))
            End If
            pos = nxt
        End While
    End Sub
End Class
