''' <summary>
''' Two WinForms helpers. BrowseFolder shows a folder picker rooted at the desktop and returns the
''' chosen path, or an empty string on cancel. UpdownListBox is a ListBox capped at Max items. It
''' can show the remaining slots in an optional Label and reorders items with UpItem/DownItem or by
''' dragging. The Delete key removes the selected item. Dragging is true only while this list's own
''' DoDragDrop runs, so drops are accepted only from a drag this same list started.
''' </summary>
Public Class BrowseFolder
    Inherits System.Windows.Forms.Design.FolderNameEditor

    ''' <summary>
    ''' One FolderBrowser is reused for every call, so BrowseDialog sets its description, start
    ''' location and style again each time.
    ''' </summary>
    Private fb As New System.Windows.Forms.Design.FolderNameEditor.FolderBrowser

    Public Function BrowseDialog(ByVal description As String, ByVal owner As System.Windows.Forms.Form) As String
        fb.Description = description
        fb.StartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Desktop
        fb.Style = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToDomain
        If fb.ShowDialog(owner) = System.Windows.Forms.DialogResult.OK Then
            Return fb.DirectoryPath
        Else
            ' Callers should treat an empty string as cancelled.
            Return String.Empty
        End If
    End Function
End Class

Public Class UpdownListBox
    Inherits System.Windows.Forms.ListBox
    ''' <summary>
    ''' Raised only by DeleteItem, after the item is removed and the label updated.
    ''' </summary>
    Public Event AfterRemoveItem(ByVal sender As Object, ByVal e As EventArgs)
    Public Label As System.Windows.Forms.Control
    ''' <summary>
    ''' Default capacity. Lowering Max below the current count removes nothing; it only makes Full
    ''' true and blocks AddItem.
    ''' </summary>
    Public Max As Integer = 10
    Public Sub New()
        MyBase.New()
        Me.Items.Clear()
        Me.AllowDrop = True
    End Sub

    Public Sub UpItem()
        Dim index As Integer = Me.SelectedIndex
        ' Does nothing when nothing is selected (-1) or the top item is selected.
        If index <= 0 Then Return
        Dim item As Object = Me.Items(index)
        Me.Items.RemoveAt(index)
        index -= 1
        Me.Items.Insert(index, item)
        ' Re-selecting the moved item lets repeated calls keep moving the same item, for example
        ' from 2 to 1 and then to 0.
        Me.SelectedIndex = index
    End Sub

    Public Sub DownItem()
        Dim index As Integer = Me.SelectedIndex
        ' Does nothing when nothing is selected or the bottom item is selected.
        If index < 0 OrElse index = Me.Items.Count - 1 Then Return
        Dim item As Object = Me.Items(index)
        Me.Items.RemoveAt(index)
        index += 1
        Me.Items.Insert(index, item)
        Me.SelectedIndex = index
    End Sub

    Public Function AddItem(ByVal item As Object) As Boolean
        ' Nothing and additions to a full list are refused silently with False. The message
        ' appears only when an addition fills the last slot.
        If Me.Items.Count < Me.Max AndAlso item IsNot Nothing Then
            Me.Items.Add(item)
            Dim n As Integer = Me.Max - Me.Items.Count
            If Not Label Is Nothing Then
                Me.Label.Text = n.ToString
            End If
            ' For example, with Max 10 the tenth item leaves n = 0, so the list turns beige and
            ' the user is told no more can be entered.
            If n = 0 Then
                Me.BackColor = System.Drawing.Color.Beige
                MsgBox("これ以上入力できません｡", MsgBoxStyle.Information)
            End If
            Return True
        End If
        Return False
    End Function

    Public Function DeleteItem() As Boolean
        If Me.SelectedIndex > -1 Then
            Me.Items.RemoveAt(Me.SelectedIndex)
            ' After a removal the list can no longer be full, so the full-state background is
            ' reset.
            Me.BackColor = System.Drawing.SystemColors.Window
            Dim n As Integer = Me.Max - Me.Items.Count
            If Not Label Is Nothing Then
                Me.Label.Text = n.ToString
            End If
            'deleteイベントを起す場合
            RaiseEvent AfterRemoveItem(Me, New EventArgs)
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property Full() As Boolean
        Get
            ' Items.Count may exceed Max when items are added through Items directly or Max is
            ' lowered, hence >= rather than =.
            Return (Me.Items.Count >= Me.Max)
        End Get
    End Property

#Region "Event Handler"
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Delete Then
            Me.DeleteItem()
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' IndexFromPoint returns -1 for a click below the last item, and no drag starts then.
        Dim index As Integer = Me.IndexFromPoint(e.X, e.Y)
        If index < 0 Then '何もないところをクリックしたか調べる 
            Return
        End If
        'ドラッグを開始する
        ' The payload is the source index as an Integer; OnDragEnter refuses any drag that carries
        ' no Int32, or that another list started, since the index holds only in this list.
        Dragging = True
        ' DoDragDrop blocks until the drop ends, so Dragging stays true while OnDragEnter and
        ' OnDragDrop run for this drag.
        Me.DoDragDrop(index, Windows.Forms.DragDropEffects.Copy)
        Dragging = False
    End Sub
    Private Dragging As Boolean

    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If Dragging AndAlso drgevent.Data.GetDataPresent(GetType(System.Int32)) = True Then
            drgevent.Effect = System.Windows.Forms.DragDropEffects.Copy
        Else
            drgevent.Effect = System.Windows.Forms.DragDropEffects.None
        End If
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If Dragging AndAlso drgevent.Data.GetDataPresent(GetType(Integer)) = True Then
            Dim mousePt As New Point(drgevent.X, drgevent.Y)
            ' DragEventArgs gives screen coordinates, which must be converted before hit-testing
            ' items.
            Dim clientPt As Point = Me.PointToClient(mousePt)
            Dim dropIndex As Integer = Me.IndexFromPoint(clientPt)
            ' Dropping below the last item leaves the order unchanged.
            If dropIndex < 0 Then Return
            Dim itemIndex As Integer = CType(drgevent.Data.GetData(GetType(Integer)), Integer)
            Dim todrag As Object
            todrag = Me.Items(itemIndex)
            ' Moving item 4 onto 1: inserting at 1 shifts the original to 5, so index itemIndex +
            ' 1 is removed. Moving item 1 onto 4: removing first shifts later items up, and
            ' inserting at 4 puts it where the item dropped on was. Equal indices change nothing.
            If dropIndex < itemIndex Then
                'ドロップしたところより下の項目をドラッグした場合
                '見出しを挿入する
                Me.Items.Insert(dropIndex, todrag)
                '移動前の見出しを削除する
                Me.Items.RemoveAt(itemIndex + 1)
            ElseIf itemIndex < dropIndex Then
                'ドロップしたところより上の項目をドラッグした場合
                '移動前の見出しを削除する
                Me.Items.RemoveAt(itemIndex)
                '見出しを挿入する
                Me.Items.Insert(dropIndex, todrag)
            End If
        End If
    End Sub
#End Region
End Class
