''' <summary>
''' Counts how many EUC-JP bytes remain under Max each time the text changes, keeps that number in
''' pCount for Count, Over and an optional label, and sets the box yellow with CharOverEvent when
''' the limit is passed. While enabled and within the limit, it raises CharZeroEvent for blank text
''' and CharUnderEvent otherwise. The overridden Text getter returns an empty string while
''' InitMesflag is set and, with Narrow on, turns full-width alphanumerics and spaces into
''' half-width ones, so both settings change what is counted; the first OnEnter clears the flag and
''' the text.
''' </summary>
Public Class CountTextBox : Inherits TextBox
    Public Event CharOverEvent(ByVal sender As Object, ByVal e As EventArgs)
    Public Event CharZeroEvent(ByVal sender As Object, ByVal e As EventArgs)
    Public Event CharUnderEvent(ByVal sender As Object, ByVal e As EventArgs)
    Private pCount As Int32
    Public Max As Int32

    Private lbl As Control
    Private Button As Button
    Public InitMesflag As Boolean = True

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Dim cnt As Int32
        Dim oEnc As System.Text.Encoding
        oEnc = System.Text.Encoding.GetEncoding("euc-jp")
        ' Me.Text goes through the overridden getter, so the narrowed text is counted, or an empty
        ' string while InitMesflag is set. In EUC-JP an ASCII letter takes one byte and most
        ' full-width characters two, so with Max 40, twenty full-width characters leave 0 and a
        ' twenty-first gives -2.
        cnt = Max - oEnc.GetByteCount(Me.Text)
        pCount = cnt
        If cnt < 0 Then
            Me.BackColor = Color.Yellow
            RaiseEvent CharOverEvent(Me, New System.EventArgs)
        ElseIf cnt <= Max Then
            ' A disabled box keeps its color and raises neither event.
            If Me.Enabled = True Then
                Me.BackColor = SystemColors.Window
                If Me.Text.Trim = "" Then
                    RaiseEvent CharZeroEvent(Me, New System.EventArgs)
                Else
                    RaiseEvent CharUnderEvent(Me, New System.EventArgs)
                End If
            End If
        Else
            RaiseEvent CharZeroEvent(Me, New System.EventArgs)
        End If
        If Not lbl Is Nothing Then
            lbl.Text = pCount
        End If
        MyBase.OnTextChanged(e)
    End Sub
    Public ReadOnly Property Count() As Int32
        Get
            Return pCount
        End Get
    End Property
    Public ReadOnly Property Over() As Boolean
        Get
            Return pCount < 0
        End Get
    End Property
    Public WriteOnly Property Label() As Label
        Set(ByVal Value As Label)
            lbl = Value
        End Set
    End Property
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' The flag is cleared before Text is set, so from then on the getter returns the real
        ' text.
        If Me.InitMesflag = True Then
            InitMesflag = False
            Text = ""
            If lbl IsNot Nothing Then
                lbl.Visible = True
            End If
        End If
        MyBase.OnEnter(e)
    End Sub
    Public WriteOnly Property BackColorEnabled() As Boolean
        Set(ByVal Value As Boolean)
            Me.Enabled = Value
            If Value = True Then
                ' Uses the count from the most recent OnTextChanged, so the color matches the last
                ' check.
                If pCount < 0 Then
                    Me.BackColor = Color.Yellow
                Else
                    Me.BackColor = SystemColors.Window
                End If
            Else
                Me.BackColor = SystemColors.Control
            End If
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            If Me.InitMesflag = True Then Return ""
            If Me.Narrow = True Then

                Dim sb As New System.Text.StringBuilder(MyBase.Text)
                Dim i As Integer
                For i = 0 To sb.Length - 1
                    If (sb.Chars(i) >= "０"c And sb.Chars(i) <= "ｚ"c) _
                        Or sb.Chars(i) = "　"c Then
                        sb.Chars(i) = CChar( _
                            StrConv(sb.Chars(i), VbStrConv.Narrow))
                    End If
                Next

                Return sb.ToString()
            Else
                Return MyBase.Text
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
        End Set
    End Property

    '全角の英数字・記号と全角スペースを半角に変換するか
    Private pNarrow As Boolean
    Public Property Narrow() As Boolean
        Get
            Return pNarrow
        End Get
        Set(ByVal Value As Boolean)
            pNarrow = Value
            ' Recounts at once, because switching narrowing changes the byte count of the same
            ' text.
            OnTextChanged(New System.EventArgs)
        End Set
    End Property

End Class
