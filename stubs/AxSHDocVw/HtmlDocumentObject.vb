' Stand-in for the IE WebBrowser ActiveX control: the page's document, forms and elements as
' AucBrowser reaches them late-bound (forms, elements, body.innerhtml / innertext,
' getElementById, value, checked, selectedindex, disabled, length, focus, click).
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports HtmlAgilityPack

Public Class HtmlDocumentObject
    Friend ReadOnly Browser As AxWebBrowser
    Friend ReadOnly Doc As New HtmlDocument
    Friend ReadOnly Enc As Encoding
    Private ReadOnly source As String

    Shared Sub New()
        ' Without this the parser leaves a form's controls outside the form node.
        HtmlNode.ElementsFlags.Remove("form")
    End Sub

    Friend Sub New(ByVal browser As AxWebBrowser, ByVal html As String, ByVal enc As Encoding)
        Me.Browser = browser
        Me.Enc = enc
        source = html
        Doc.LoadHtml(html)
    End Sub

    Public ReadOnly Property forms As FormsCollection
        Get
            Return New FormsCollection(Me)
        End Get
    End Property

    Public ReadOnly Property body As BodyObject
        Get
            Return New BodyObject(Me)
        End Get
    End Property

    Public Function getElementById(ByVal id As String) As HtmlElementObject
        Dim node As HtmlNode = Doc.GetElementbyId(id)
        If node Is Nothing Then Return Nothing
        Return New HtmlElementObject(Me, node)
    End Function

    Friend Function SubmitButtons() As List(Of HtmlElementObject)
        Dim list As New List(Of HtmlElementObject)
        For Each node As HtmlNode In Doc.DocumentNode.Descendants()
            Dim el As New HtmlElementObject(Me, node)
            If el.IsSubmit Then list.Add(el)
        Next
        Return list
    End Function

    Public Class BodyObject
        Private ReadOnly owner As HtmlDocumentObject

        Friend Sub New(ByVal owner As HtmlDocumentObject)
            Me.owner = owner
        End Sub

        ''' <summary>The page's own source between the body tags, unchanged.</summary>
        Public ReadOnly Property innerhtml As String
            Get
                ' Gives the page's source exactly as it was received, so values set through
                ' elements never show up here. IE's innerHTML differs: it is built from the
                ' document's current state.
                Dim m As Match = Regex.Match(owner.source, "<body[^>]*>(.*)</body>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Return If(m.Success, m.Groups(1).Value, owner.source)
            End Get
        End Property

        Public ReadOnly Property innertext As String
            Get
                Dim node As HtmlNode = If(owner.Doc.DocumentNode.SelectSingleNode("//body"), owner.Doc.DocumentNode)
                Return HtmlEntity.DeEntitize(node.InnerText)
            End Get
        End Property
    End Class
End Class

Public Class FormsCollection
    Private ReadOnly owner As HtmlDocumentObject
    Private ReadOnly nodes As List(Of HtmlNode)

    Friend Sub New(ByVal owner As HtmlDocumentObject)
        Me.owner = owner
        nodes = owner.Doc.DocumentNode.Descendants("form").ToList()
    End Sub

    ''' <summary>A form by its index, or by its name.</summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As FormObject
        Get
            If TypeOf key Is String Then
                Dim node As HtmlNode = nodes.FirstOrDefault(Function(n) n.GetAttributeValue("name", "") = CStr(key))
                Return If(node Is Nothing, Nothing, New FormObject(owner, node))
            End If
            Return New FormObject(owner, nodes(CInt(key)))
        End Get
    End Property
End Class

Public Class FormObject
    Private ReadOnly owner As HtmlDocumentObject
    Private ReadOnly node As HtmlNode

    Friend Sub New(ByVal owner As HtmlDocumentObject, ByVal node As HtmlNode)
        Me.owner = owner
        Me.node = node
    End Sub

    Friend Shared Function IsControl(ByVal n As HtmlNode) As Boolean
        Select Case n.Name
            Case "input", "select", "textarea", "button"
                Return True
        End Select
        Return False
    End Function

    Friend Function Controls() As List(Of HtmlNode)
        Return node.Descendants().Where(AddressOf IsControl).ToList()
    End Function

    Public ReadOnly Property elements As ElementsCollection
        Get
            Return New ElementsCollection(owner, Controls())
        End Get
    End Property

    ''' <summary>
    ''' Sends the form as a browser does: the pressed button's name=value, no disabled controls,
    ''' no unchecked boxes; multipart forms send each file input's file.
    ''' </summary>
    Friend Sub Submit(ByVal button As HtmlNode)
        Dim action As String = button.GetAttributeValue("formaction", node.GetAttributeValue("action", ""))
        Dim url As String = New Uri(New Uri(owner.Browser.LocationURL), HtmlEntity.DeEntitize(action)).AbsoluteUri
        Dim method As String = node.GetAttributeValue("method", "get").ToUpper()
        Dim multipart As Boolean = node.GetAttributeValue("enctype", "").ToLower() = "multipart/form-data"
        Dim fields As New List(Of KeyValuePair(Of String, String))
        Dim files As New List(Of KeyValuePair(Of String, String))
        For Each n As HtmlNode In Controls()
            Dim el As New HtmlElementObject(owner, n)
            Dim name As String = n.GetAttributeValue("name", "")
            If name = "" OrElse el.disabled Then Continue For
            If el.IsButton Then
                ' An image button sends name=value here. Browsers instead send the point that was
                ' clicked, as name.x and name.y.
                If n Is button Then fields.Add(New KeyValuePair(Of String, String)(name, CStr(el.value)))
            ElseIf el.InputType = "checkbox" OrElse el.InputType = "radio" Then
                If el.checked Then fields.Add(New KeyValuePair(Of String, String)(name, CStr(el.value)))
            ElseIf el.InputType = "file" AndAlso multipart Then
                files.Add(New KeyValuePair(Of String, String)(name, CStr(el.value)))
            Else
                ' A select with no options is sent as "name=" here, but browsers leave out a
                ' select that has no selected option.
                fields.Add(New KeyValuePair(Of String, String)(name, CStr(el.value)))
            End If
        Next
        If multipart AndAlso method = "POST" Then
            Dim boundary As String = "----stand-in" & DateTime.Now.Ticks.ToString()
            Dim ms As New MemoryStream
            Dim write = Sub(s As String)
                            Dim b As Byte() = owner.Enc.GetBytes(s)
                            ms.Write(b, 0, b.Length)
                        End Sub
            For Each f In fields
                write("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & f.Key & """" & vbCrLf & vbCrLf & f.Value & vbCrLf)
            Next
            For Each f In files
                Dim content As Byte() = If(f.Value <> "" AndAlso File.Exists(f.Value), File.ReadAllBytes(f.Value), New Byte() {})
                ' Every file part is labelled application/octet-stream here, whereas browsers send
                ' the file's own type when they can tell it.
                write("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & f.Key & """; filename=""" & Path.GetFileName(f.Value) & """" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
                ms.Write(content, 0, content.Length)
                write(vbCrLf)
            Next
            write("--" & boundary & "--" & vbCrLf)
            owner.Browser.Load(url, "POST", "multipart/form-data; boundary=" & boundary, ms.ToArray())
        Else
            Dim query As String = String.Join("&", fields.Select(Function(f) System.Web.HttpUtility.UrlEncode(f.Key, owner.Enc) & "=" & System.Web.HttpUtility.UrlEncode(f.Value, owner.Enc)))
            If method = "POST" Then
                owner.Browser.Load(url, "POST", "application/x-www-form-urlencoded", Encoding.ASCII.GetBytes(query))
            Else
                owner.Browser.Load(url.Split("?"c)(0) & "?" & query, "GET", Nothing, Nothing)
            End If
        End If
    End Sub
End Class

Public Class ElementsCollection
    Private ReadOnly owner As HtmlDocumentObject
    Private ReadOnly nodes As List(Of HtmlNode)

    Friend Sub New(ByVal owner As HtmlDocumentObject, ByVal nodes As List(Of HtmlNode))
        Me.owner = owner
        Me.nodes = nodes
    End Sub

    Public ReadOnly Property length As Integer
        Get
            Return nodes.Count
        End Get
    End Property

    ''' <summary>
    ''' An element by its index in document order, or by its name: a group of the same kind when
    ''' several controls share the name, Nothing when none has it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As Object
        Get
            If TypeOf key Is String Then
                Dim named As List(Of HtmlNode) = nodes.Where(Function(n) n.GetAttributeValue("name", "") = CStr(key)).ToList()
                If named.Count = 0 Then Return Nothing
                If named.Count = 1 Then Return New HtmlElementObject(owner, named(0))
                Return New ElementsCollection(owner, named)
            End If
            Return New HtmlElementObject(owner, nodes(CInt(key)))
        End Get
    End Property
End Class
