' Keeps three most-recent-first history lists of up to 10 strings and shows the one chosen by
' ListIndex in the drop-down. Editing happens in a borderless TextBox laid over the combo inside a
' label, its length counted in EUC-JP bytes against a 30-byte limit; over the limit both turn
' yellow. Choosing a drop-down item copies it into that box, and AddItem records the current text
' in the active list.
Option Strict On

Imports System.Text

Public Class ListItemEventArgs
    Inherits EventArgs

    Public Itemdata As Object
End Class

Public Class ListsComboBox
    Inherits ComboBox

#Region "Public Property"
    Public Sub New()
        MyBase.New()

        Dim i As Integer
        For i = 0 To 2
            lists(i) = New ArrayList()
        Next

        Dim Lb As Label = New Label()
        Lb.Size = New Size(152, 20)
        Lb.Location = New Point(3, 3)
        Lb.BackColor = SystemColors.Window
        Lb.ImeMode = Windows.Forms.ImeMode.On

        Tb = New TextBox
        Tb.Size = New Size(152, 12)
        Tb.Location = New Point(1, 2)
        Tb.BorderStyle = BorderStyle.None
        AddHandler Tb.TextChanged, AddressOf OnTbTextChanged

        Lb.Controls.Add(Tb)

        Me.Controls.Add(Lb)

    End Sub
    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        ' The active list is copied and bound afresh on each drop-down, so AddItem changes show
        ' the next time it opens; an empty list binds a zero-length array.
        Dim content(lists(pListIndex).Count - 1) As String
        lists(pListIndex).CopyTo(content)
        Me.DataSource = content

        MyBase.OnDropDown(e)
    End Sub

    Public Sub AddItem()
        Dim pos As Integer
        Dim s As String = Tb.Text.Trim()
        If s = "" Then Exit Sub
        pos = lists(pListIndex).IndexOf(s)

        ' A new string goes to the front, dropping the last when Max items are held; an existing
        ' one moves to the front, so no duplicates build up. Example: with 10 entries, a new
        ' string removes index 9, then inserts at 0.
        If pos = -1 Then
            'ないとき
            If lists(pListIndex).Count = Max Then
                lists(pListIndex).RemoveAt(Max - 1)
            End If
            lists(pListIndex).Insert(0, s)
        Else
            'あるとき
            Dim str As String = CStr(lists(pListIndex).Item(pos))
            lists(pListIndex).RemoveAt(pos)
            lists(pListIndex).Insert(0, str)
        End If

    End Sub

    Private Sub OnTbTextChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim euc As Encoding = Encoding.GetEncoding("euc-jp")
        ' ASCII counts one byte and most kana and kanji two, so "abc" leaves 27 and 16 kanji leave
        ' -2, which turns the box yellow.
        Dim byteCharLeft As Integer = 30 - euc.GetByteCount(Tb.Text)

        If byteCharLeft < 0 Then
            Tb.BackColor = Color.Yellow
            Tb.Parent.BackColor = Color.Yellow
        Else
            Tb.BackColor = SystemColors.Window
            Tb.Parent.BackColor = SystemColors.Window
        End If

        CharLeft = byteCharLeft

        If Not Label Is Nothing Then
            Label.Text = CStr(byteCharLeft)
        End If

    End Sub

    Public ReadOnly Property CanGetStatus() As Boolean
        Get
            If CharLeft < 0 Then
                Return False
            ElseIf pListIndex = 2 And CharLeft = 30 Then
                'キーワードが入力されてない時
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Property ListIndex() As Integer
        Get
            Return pListIndex
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are ignored; a valid switch clears the selection and the text.
            If value >= 0 And value <= 2 Then
                pListIndex = value
            Else
                Exit Property
            End If

            Me.SelectedIndex = -1
            Tb.Text = ""
        End Set
    End Property

    Public Property StatusText() As String
        Get
            Return Tb.Text
        End Get
        Set(ByVal Value As String)
            Tb.Text = Value
        End Set
    End Property

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Arrow keys are swallowed so they cannot change the selection.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            e.Handled = True
        Else
            MyBase.OnKeyDown(e)
        End If
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As System.EventArgs)
        Tb.Text = CStr(Me.SelectedItem)
    End Sub

    Public Property ItemLists() As ArrayList()
        Get
            Return lists
        End Get
        Set(ByVal Value As ArrayList())
            ' The array is stored as given, not copied; it must hold three lists for ListIndex 0
            ' to 2.
            lists = Value
        End Set
    End Property

#End Region

#Region "Private Variant"
    Private lists(2) As ArrayList
    Private pListIndex As Integer = 0
    Private Const Max As Integer = 10
    Public Label As Control
    Private CharLeft As Integer
    Private Tb As TextBox
#End Region

End Class
