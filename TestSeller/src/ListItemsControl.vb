''' <summary>
''' Joins a counting text box (ctbItem) and an item list (udlItems) into an entry panel: text
''' confirmed with Enter or the add button is appended to the list and the box is cleared. The add
''' button stays enabled only while the text is within its limit and the list is not full; the over,
''' under and after-remove handlers keep it in step as either condition changes.
''' </summary>
Public Class ListItemsControl

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ctbItem.Label = lblCharCount
        udlItems.Label = lblItemCount

    End Sub


    Private Sub ctbItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctbItem.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnAddItem.PerformClick()
        End If
    End Sub

    Private Sub ctbItem_CharOverEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctbItem.CharOverEvent
        btnAddItem.Enabled = False
    End Sub

    Private Sub ctbItem_CharUnderEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctbItem.CharUnderEvent
        If Not udlItems.Full Then btnAddItem.Enabled = True
    End Sub
    Public WriteOnly Property CharMax() As Integer
        Set(ByVal Value As Integer)
            ctbItem.Max = Value
        End Set
    End Property

    Public WriteOnly Property ItemMax() As Integer
        Set(ByVal Value As Integer)
            udlItems.Max = Value
        End Set
    End Property

    Public WriteOnly Property InitialMessage() As String
        Set(ByVal Value As String)
            ctbItem.Text = Value
            ctbItem.InitMesflag = True
            lblCharCount.Visible = False
        End Set
    End Property

    Private Sub udlItems_AfterRemoveItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles udlItems.AfterRemoveItem
        ctbItem.BackColorEnabled = True
        ' A removal leaves room, so only the text length can still block adding; BackColorEnabled,
        ' turned off when the list filled, is restored.
        btnAddItem.Enabled = Not ctbItem.Over
    End Sub

    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        ' Empty text is never added, whether from the button or Enter.
        If ctbItem.Text = "" Then
            Exit Sub
        End If
        udlItems.AddItem(ctbItem.Text)
        ctbItem.Text = ""
        If udlItems.Full = True Then
            ctbItem.BackColorEnabled = False
            btnAddItem.Enabled = False
        End If
        ctbItem.Focus()
    End Sub

    Private Sub btnDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteItem.Click
        udlItems.DeleteItem()
        ctbItem.Focus()
    End Sub
    Public Property Items() As String()

        Get
            ' Returns a new array copy, or Nothing rather than a zero-length array for an empty
            ' list.
            Dim count As Integer = udlItems.Items.Count
            If count = 0 Then
                Return Nothing
            Else
                Dim i As Integer
                Dim str(count - 1) As String

                For i = 0 To count - 1
                    str(i) = udlItems.Items.Item(i)
                Next

                Return str
            End If
        End Get

        Set(ByVal Value As String())
            ' Nothing or an empty array changes nothing; other values are appended after existing
            ' items rather than replacing them.
            If Value Is Nothing Then
                Exit Property
            ElseIf Value.Length = 0 Then
                Exit Property
            End If

            udlItems.Items.AddRange(Value)

        End Set
    End Property


End Class
