' Stand-in for the IE WebBrowser ActiveX control: one form control of the page. Its state (value,
' checked, selected option, disabled) is kept in the parsed page, so a submit sends what was set.
Imports HtmlAgilityPack

Public Class HtmlElementObject
    Private ReadOnly owner As HtmlDocumentObject
    Private ReadOnly node As HtmlNode

    Friend Sub New(ByVal owner As HtmlDocumentObject, ByVal node As HtmlNode)
        Me.owner = owner
        Me.node = node
    End Sub

    Friend ReadOnly Property InputType As String
        Get
            If node.Name = "button" Then Return node.GetAttributeValue("type", "submit").ToLower()
            If node.Name <> "input" Then Return node.Name
            Return node.GetAttributeValue("type", "text").ToLower()
        End Get
    End Property

    Friend ReadOnly Property IsButton As Boolean
        Get
            Select Case InputType
                Case "submit", "button", "reset", "image"
                    Return node.Name = "input" OrElse node.Name = "button"
            End Select
            Return False
        End Get
    End Property

    Friend ReadOnly Property IsSubmit As Boolean
        Get
            Return FormObject.IsControl(node) AndAlso (InputType = "submit" OrElse InputType = "image")
        End Get
    End Property

    Private Function Options() As List(Of HtmlNode)
        Return node.Descendants("option").ToList()
    End Function

    Private Shared Function OptionValue(ByVal o As HtmlNode) As String
        Return HtmlEntity.DeEntitize(o.GetAttributeValue("value", o.InnerText))
    End Function

    Public Property value As Object
        Get
            Select Case node.Name
                Case "select"
                    Dim i As Integer = selectedindex
                    Return If(i < 0, "", OptionValue(Options()(i)))
                Case "textarea"
                    Return HtmlEntity.DeEntitize(node.InnerHtml)
            End Select
            Dim d As String = If(InputType = "checkbox" OrElse InputType = "radio", "on", "")
            Return HtmlEntity.DeEntitize(node.GetAttributeValue("value", d))
        End Get
        Set(ByVal v As Object)
            Dim s As String = CStr(v)
            Select Case node.Name
                Case "select"
                    selectedindex = Options().FindIndex(Function(o) OptionValue(o) = s)
                Case "textarea"
                    node.InnerHtml = HtmlEntity.Entitize(s)
                Case Else
                    node.SetAttributeValue("value", HtmlEntity.Entitize(s))
            End Select
        End Set
    End Property

    Public Property checked As Boolean
        Get
            Return node.Attributes.Contains("checked")
        End Get
        Set(ByVal v As Boolean)
            If v AndAlso InputType = "radio" Then
                Dim form As HtmlNode = node.Ancestors("form").FirstOrDefault()
                Dim scope As HtmlNode = If(form, owner.Doc.DocumentNode)
                Dim name As String = node.GetAttributeValue("name", "")
                For Each other As HtmlNode In scope.Descendants("input")
                    If other.GetAttributeValue("name", "") = name Then other.Attributes.Remove("checked")
                Next
            End If
            SetFlag("checked", v)
        End Set
    End Property

    Public Property disabled As Boolean
        Get
            Return node.Attributes.Contains("disabled")
        End Get
        Set(ByVal v As Boolean)
            SetFlag("disabled", v)
        End Set
    End Property

    Public Property selectedindex As Integer
        Get
            Dim opts As List(Of HtmlNode) = Options()
            Dim i As Integer = opts.FindIndex(Function(o) o.Attributes.Contains("selected"))
            If i < 0 AndAlso opts.Count > 0 Then i = 0
            Return i
        End Get
        Set(ByVal v As Integer)
            Dim opts As List(Of HtmlNode) = Options()
            For i As Integer = 0 To opts.Count - 1
                If i = v Then
                    opts(i).SetAttributeValue("selected", "selected")
                Else
                    opts(i).Attributes.Remove("selected")
                End If
            Next
        End Set
    End Property

    Public ReadOnly Property length As Integer
        Get
            Return Options().Count
        End Get
    End Property

    Private Sub SetFlag(ByVal attr As String, ByVal v As Boolean)
        If v Then
            node.SetAttributeValue(attr, attr)
        Else
            node.Attributes.Remove(attr)
        End If
    End Sub

    ''' <summary>Typed keys go into this element from now on.</summary>
    Public Sub focus()
        owner.Browser.FocusedElement = Me
        owner.Browser.Focus()
    End Sub

    ''' <summary>
    ''' Sets a checkbox or radio button; a submit button sends its form. A disabled control does
    ''' nothing.
    ''' </summary>
    Public Sub click()
        If disabled Then Return
        If InputType = "checkbox" OrElse InputType = "radio" Then
            ' The box is always set here, so a checked checkbox stays checked; a browser toggles
            ' it instead. No onclick script runs for any click.
            checked = True
        ElseIf IsSubmit Then
            Dim form As HtmlNode = node.Ancestors("form").FirstOrDefault()
            If form IsNot Nothing Then
                Call New FormObject(owner, form).Submit(node)
            End If
        End If
    End Sub
End Class
