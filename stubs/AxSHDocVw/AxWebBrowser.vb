' Stand-in for the IE WebBrowser ActiveX control (AxSHDocVw.AxWebBrowser), which cannot be had
' here. It loads pages over HTTP with System.Net (default proxy, cookies kept, redirects followed),
' parses them with HtmlAgilityPack, offers the late-bound Document members that AucBrowser uses,
' shows the page's text with one button per submit button, and takes typed keys into the element
' last given focus().
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class DWebBrowserEvents2_DocumentCompleteEvent
    Public pDisp As Object
    Public URL As Object

    Public Sub New(ByVal pDisp As Object, ByVal URL As Object)
        Me.pDisp = pDisp
        Me.URL = URL
    End Sub
End Class

Public Class AxWebBrowser
    Inherits Control
    Implements ISupportInitialize

    Public Event DocumentComplete(ByVal sender As Object, ByVal e As DWebBrowserEvents2_DocumentCompleteEvent)
    Public Event DownloadBegin(ByVal sender As Object, ByVal e As EventArgs)

    Private ReadOnly cookies As New CookieContainer
    Private WithEvents completeTimer As New Timer
    Private ReadOnly pageText As New TextBox
    Private ReadOnly buttonBar As New FlowLayoutPanel
    Private pLocation As String = ""
    Private pDocument As HtmlDocumentObject
    Friend FocusedElement As HtmlElementObject

    Public Sub New()
        SetStyle(ControlStyles.Selectable, True)
        completeTimer.Interval = 1
        pageText.Multiline = True
        pageText.ReadOnly = True
        pageText.TabStop = False
        pageText.ScrollBars = ScrollBars.Vertical
        pageText.Dock = DockStyle.Fill
        buttonBar.Dock = DockStyle.Top
        buttonBar.AutoSize = True
        Controls.Add(pageText)
        Controls.Add(buttonBar)
    End Sub

    ''' <summary>Kept for the designer; the stand-in has no ActiveX state.</summary>
    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public ReadOnly Property LocationURL As String
        Get
            Return pLocation
        End Get
    End Property

    Public ReadOnly Property Document As Object
        Get
            Return pDocument
        End Get
    End Property

    Public Sub Navigate2(ByVal URL As Object)
        Load(CStr(URL), "GET", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Loads a page at once; DocumentComplete follows from the message loop, after the caller
    ''' has returned. A load that fails shows its error at an address no site serves.
    ''' </summary>
    Friend Sub Load(ByVal url As String, ByVal method As String, ByVal contentType As String, ByVal body As Byte())
        RaiseEvent DownloadBegin(Me, EventArgs.Empty)
        Dim html As String
        Dim enc As Encoding = Encoding.UTF8
        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            req.CookieContainer = cookies
            ' The site closes every connection after its answer, so none is kept for the next request.
            req.KeepAlive = False
            req.AllowAutoRedirect = True
            req.Method = method
            If body IsNot Nothing Then
                req.ContentType = contentType
                req.ContentLength = body.Length
                Using s As Stream = req.GetRequestStream()
                    s.Write(body, 0, body.Length)
                End Using
            End If
            Dim res As HttpWebResponse
            Try
                res = CType(req.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                res = CType(ex.Response, HttpWebResponse)
            End Try
            Dim bytes As Byte()
            Using ms As New MemoryStream, rs As Stream = res.GetResponseStream()
                rs.CopyTo(ms)
                bytes = ms.ToArray()
            End Using
            Dim charset As Match = Regex.Match(res.ContentType & " " & Encoding.ASCII.GetString(bytes), "charset=[""']?([\w-]+)", RegexOptions.IgnoreCase)
            If charset.Success Then enc = Encoding.GetEncoding(charset.Groups(1).Value)
            html = enc.GetString(bytes)
            pLocation = res.ResponseUri.AbsoluteUri
            res.Close()
        Catch ex As Exception
            html = "<html><body>" & WebUtility.HtmlEncode(ex.Message) & "</body></html>"
            pLocation = "about:neterror"
        End Try
        pDocument = New HtmlDocumentObject(Me, html, enc)
        FocusedElement = Nothing
        ShowPage()
        completeTimer.Start()
    End Sub

    Private Sub ShowPage()
        pageText.Text = Regex.Replace(CStr(pDocument.body.innertext), "\r?\n", vbCrLf)
        buttonBar.Controls.Clear()
        For Each el As HtmlElementObject In pDocument.SubmitButtons()
            Dim b As New Button
            b.Text = CStr(el.value)
            b.AutoSize = True
            Dim target As HtmlElementObject = el
            AddHandler b.Click, Sub() target.click()
            buttonBar.Controls.Add(b)
        Next
    End Sub

    Private Sub completeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles completeTimer.Tick
        completeTimer.Stop()
        RaiseEvent DocumentComplete(Me, New DWebBrowserEvents2_DocumentCompleteEvent(Me, pLocation))
    End Sub

    ''' <summary>Typed characters go into the element last given focus().</summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If FocusedElement IsNot Nothing Then
            Dim v As String = CStr(FocusedElement.value)
            If e.KeyChar = ControlChars.Back Then
                If v.Length > 0 Then FocusedElement.value = v.Substring(0, v.Length - 1)
            ElseIf Not Char.IsControl(e.KeyChar) Then
                FocusedElement.value = v & e.KeyChar
            End If
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
