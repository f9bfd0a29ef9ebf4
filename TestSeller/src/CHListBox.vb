' Shows Shipment objects in an owner-drawn list box with a check box beside each row, and keeps
' every checked item in one block at the top of the list. CheckCount is the size of that block, so
' indices 0 to CheckCount - 1 hold the checked items in the order they were checked. Double-click,
' CheckKeyItem and the CheckedKeys setter move items into or out of the block. CheckedAllItems and
' CheckedKeys read the block back. The context menu opens the registration dialog to add or edit
' items and deletes with confirmation, and a hint label is shown while the list is empty.
Imports AucBrowser

Public Class ChListBox
    Inherits System.Windows.Forms.ListBox
    ''' <summary>
    ''' Number of checked items; every method that moves, checks, unchecks or deletes an item must
    ''' keep this equal to the size of the top block, or the block reads will return the wrong
    ''' items.
    ''' </summary>
    Private CheckCount As Int32
    ''' <summary>
    ''' Double-click refuses to check an item once this many are checked.
    ''' </summary>
    Private Const MAXCHECK As Integer = 10
    Public MaxWidth As Int32
    ''' <summary>
    ''' The Register menu item is disabled once the list holds this many items.
    ''' </summary>
    Private Const MAXREGISTITEM As Integer = 60
    Private ContextMenu1 As ContextMenu
    Private mnuRegist As MenuItem
    Private mnuEdit As MenuItem
    Private mnuSplitter As MenuItem
    Private mnuDelete As MenuItem
    ''' <summary>
    ''' Hint label shown only while the list has no items.
    ''' </summary>
    Private lblInit As Label

    Public Sub New()
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ContextMenu1 = New ContextMenu
        Me.mnuRegist = New MenuItem
        Me.mnuEdit = New MenuItem
        Me.mnuSplitter = New MenuItem
        Me.mnuDelete = New MenuItem
        With Me.ContextMenu1.MenuItems
            .AddRange(New MenuItem() {Me.mnuRegist, Me.mnuEdit, Me.mnuSplitter, Me.mnuDelete})
        End With
        With Me.mnuRegist
            .Index = 0
            .Text = "発送方法登録"
        End With
        With Me.mnuEdit
            .Index = 1
            .Text = "発送方法編集"
        End With
        With Me.mnuSplitter
            .Index = 2
            .Text = "-"
        End With
        With Me.mnuDelete
            .Index = 3
            .Text = "発送方法削除"
        End With
        AddHandler Me.mnuRegist.Click, AddressOf RegistNewItem
        AddHandler Me.mnuEdit.Click, AddressOf EditItem
        AddHandler Me.mnuDelete.Click, AddressOf DeleteItem
        AddHandler Me.ContextMenu1.Popup, AddressOf ContextMenu1PopUp
        Me.ContextMenu = Me.ContextMenu1
        ' With Opaque set, the list box background is not painted first, so the fills in
        ' OnDrawItem are what clear each row.
        Me.SetStyle(ControlStyles.Opaque, True)
        Me.lblInit = New Label
        With Me.lblInit
            .Text = "発送方法を登録して下さい。"
            .AutoSize = True
            ' X and Y centre the label in a fixed 188 by 69 pixel area, using the label's size at
            ' this point rather than the control's current size.
            Dim X As Int32 = CType((188 - .Width) / 2, Int32)
            Dim Y As Int32 = CType((69 - .Height) / 2, Int32)
            .Location = New Point(X, Y)
            .Visible = False
        End With
        Me.Controls.Add(Me.lblInit)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' Each row is split into a 13-pixel check box column and a text area starting 15 pixels
        ' in; for a 200-pixel row the text area covers x+15 with width 184. Only the text area
        ' takes the selection back colour.
        Dim sRectangle As New Rectangle(e.Bounds.X + 15, e.Bounds.Y, e.Bounds.Width - 16, e.Bounds.Height)
        Using backBrush As New SolidBrush(e.BackColor)
            e.Graphics.FillRectangle(backBrush, sRectangle)
        End Using
        sRectangle = New Rectangle(e.Bounds.X, e.Bounds.Y, 13, e.Bounds.Height)
        e.Graphics.FillRectangle(SystemBrushes.Window, sRectangle)

        If e.Index > -1 And e.Index < Me.Items.Count Then
            Dim sText As String = Me.Items(e.Index).ToString
            Dim sBrush As Brush
            If CBool(e.State And DrawItemState.Selected) Then
                sBrush = New SolidBrush(Color.White)
            Else
                sBrush = New SolidBrush(SystemColors.ControlText)
            End If
            e.Graphics.DrawString(sText, e.Font, sBrush, e.Bounds.X + 15, e.Bounds.Y + 1)
            Dim itmWidth As Int32 = CType(e.Graphics.MeasureString(sText, e.Font).Width, Int32)
            ' HorizontalExtent only grows as rows are drawn, so horizontal scrolling follows the
            ' widest text painted so far plus a 12-pixel margin.
            If Me.HorizontalExtent < itmWidth Then Me.HorizontalExtent = itmWidth + 12
            'チェックボックス描画
            Dim NowItem As CheckedBoxItem = CType(Me.Items(e.Index), CheckedBoxItem)
            If NowItem.CheckBox = True Then
                Dim clientRect As Rectangle = New Rectangle(e.Bounds.X, e.Bounds.Y, 13, e.Bounds.Height)
                If NowItem.Checked = True Then
                    ControlPaint.DrawCheckBox(e.Graphics, clientRect, ButtonState.Flat Or ButtonState.Checked)
                Else
                    ControlPaint.DrawCheckBox(e.Graphics, clientRect, ButtonState.Flat)
                End If
            End If
            sBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The data must be a Shipment, since CheckedBoxItem casts it; the new item goes to the end of
    ''' the list, outside the checked block. The warning is shown when the count reaches
    ''' MAXREGISTITEM after this item has been added.
    ''' </summary>
    Public Sub AddItem(ByVal data As Object, Optional ByVal Remove As Boolean = True, Optional ByVal CheckBox As Boolean = True)
        Dim CheckItem As New CheckedBoxItem(data, Remove, CheckBox)
        Me.Items.Add(CheckItem)
        If Me.Items.Count = MAXREGISTITEM Then
            MsgBox("これ以上登録できません！", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Checking moves the item to the end of the checked block and unchecking moves it to the first
    ''' unchecked slot, so the block stays contiguous.
    ''' </summary>
    Private Sub CHListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        Dim CurIdx As Int32 = Me.SelectedIndex
        If CurIdx = -1 Then Exit Sub
        Dim CurCheckItem As CheckedBoxItem = CType(Me.Items(CurIdx), CheckedBoxItem)
        If Not CurCheckItem.Checked Then 'チェックを入れようとしている場合
            If CheckCount = MAXCHECK Then
                MsgBox("これ以上選択できません｡", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                CurCheckItem.Checked = True
                Me.Items.RemoveAt(CurIdx)
                ' Index CheckCount is the slot just past the block. With CheckCount 6 the item
                ' lands at 6, TopIndex becomes 2 so up to four earlier checked items stay in view,
                ' and CheckCount becomes 7.
                Me.Items.Insert(CheckCount, CurCheckItem)
                Dim T As Int32 = CheckCount - 4
                If T < 0 Then T = 0
                Me.TopIndex = T
                CheckCount = CheckCount + 1
            End If
        Else
            CurCheckItem.Checked = False
            Me.Items.RemoveAt(CurIdx)
            ' After the removal the block has shrunk by one, so CheckCount - 1 is the slot just
            ' past it. With CheckCount 3 and index 0 unchecked, items 1 and 2 shift up to 0 and 1,
            ' this item goes to 2, and CheckCount becomes 2.
            Me.Items.Insert(CheckCount - 1, CurCheckItem)
            CheckCount = CheckCount - 1
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim CurIdx As Int32
        ' The Delete key asks for confirmation and removes the selected item. A checked item lies
        ' inside the block, so CheckCount shrinks with it.
        If e.KeyCode = Keys.Delete Then
            CurIdx = Me.SelectedIndex
            If CurIdx = -1 Then Exit Sub
            Dim CurCheckItem As CheckedBoxItem = CType(Me.Items(CurIdx), CheckedBoxItem)
            Dim CurKind As Shipment = CType(CurCheckItem.Item, Shipment)
            If MsgBox(CurKind.ToString & "を削除しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                If CurCheckItem.Checked = True Then CheckCount = CheckCount - 1
                Me.Items.RemoveAt(CurIdx)
                ' Resetting the extent lets OnDrawItem grow it again to fit the widest remaining
                ' row.
                Me.HorizontalExtent = 0
                If Me.Items.Count = 0 Then Me.lblInit.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new shipment from the dialog is appended unchecked, and the hint label is hidden because
    ''' the list is no longer empty.
    ''' </summary>
    Private Sub RegistNewItem(ByVal sender As Object, ByVal e As EventArgs)
        Dim rf As New frmRegistShipment()
        If rf.ShowDialog(Me) = DialogResult.OK Then
            Me.AddItem(rf.Shipment, True, True)
            Me.lblInit.Visible = False
        End If
        rf.Dispose()
    End Sub
    ''' <summary>
    ''' The same wrapper is kept and only its Shipment is replaced, so the item's position and
    ''' Checked state survive. Invalidate is needed because the row text comes from ToString.
    ''' </summary>
    Private Sub EditItem(ByVal sender As Object, ByVal e As EventArgs)
        Dim rf As New frmRegistShipment()
        ' SelectedItem is not Nothing here because ContextMenu1PopUp disables this menu item when
        ' nothing is selected.
        Dim CurCheckItem As CheckedBoxItem = CType(Me.SelectedItem, CheckedBoxItem)
        rf.Shipment = CType(CurCheckItem.Item, Shipment)
        If rf.ShowDialog(Me) = DialogResult.OK Then
            CurCheckItem.Item = rf.Shipment
            Me.Invalidate()
        End If
        rf.Dispose()
    End Sub
    Private Sub DeleteItem(ByVal sender As Object, ByVal e As EventArgs)
        Dim CurCheckItem As CheckedBoxItem = CType(Me.SelectedItem, CheckedBoxItem)
        Dim CurKind As Shipment = CType(CurCheckItem.Item, Shipment)
        If MsgBox(CurKind.ToString & "を削除しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
            If CurCheckItem.Checked = True Then CheckCount = CheckCount - 1
            Me.Items.Remove(CurCheckItem)
            If Me.Items.Count = 0 Then
                Me.lblInit.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edit and Delete need a selection, which OnMouseDown sets on right-click, and Register is
    ''' allowed only below MAXREGISTITEM.
    ''' </summary>
    Private Sub ContextMenu1PopUp(ByVal sender As Object, ByVal e As EventArgs)
        Me.mnuEdit.Enabled = Me.SelectedItems.Count > 0
        Me.mnuDelete.Enabled = Me.SelectedItems.Count > 0
        Me.mnuRegist.Enabled = Me.Items.Count < MAXREGISTITEM
    End Sub

    ''' <summary>
    ''' Reading this property clears Checked on every item in the list, so the checked block is
    ''' emptied too. The array holds those same objects.
    ''' </summary>
    Public Property AllItems() As CheckedBoxItem()
        Get
            For Each item As Object In Me.Items
                CType(item, CheckedBoxItem).Checked = False
            Next item
            Me.CheckCount = 0
            Dim list((Me.Items.Count) - 1) As CheckedBoxItem
            Me.Items.CopyTo(list, 0)
            Return list
        End Get

        Set(ByVal Value() As CheckedBoxItem)
            ' An empty array only shows the hint label, and the current items stay. A non-empty
            ' array replaces the list and resets CheckCount to 0.
            If Value.Length = 0 Then
                Me.lblInit.Visible = True
            Else
                Me.Items.Clear()
                Me.lblInit.Visible = False
                Me.CheckCount = 0
                Me.Items.AddRange(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing rather than an empty array when no item is checked. Otherwise it returns the
    ''' shipments of the top block in the order they were checked.
    ''' </summary>
    Public ReadOnly Property CheckedAllItems() As Shipment()
        Get
            If Me.CheckCount = 0 Then Return Nothing
            Dim shipments((Me.CheckCount) - 1) As Shipment
            For i As Int32 = 0 To Me.CheckCount - 1
                shipments(i) = CType(Me.Items(i).item, Shipment)
            Next i
            Return shipments
        End Get
    End Property

    ''' <summary>
    ''' Unchecks every item without reordering, and clears NoCheck so IsChecked will ask again.
    ''' </summary>
    Public Sub ClearAllCheck()
        For Each item As Object In Me.Items
            CType(item, CheckedBoxItem).Checked = False
        Next item
        Me.CheckCount = 0
        Me.NoCheck = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Set once the caller has accepted having no checked item, either by answering Yes in
    ''' IsChecked or by assigning an empty CheckedKeys. It stays set until ClearAllCheck.
    ''' </summary>
    Private NoCheck As Boolean

    ''' <summary>
    ''' Returns False only when nothing is checked, NoCheck is not set and the user answers No; a
    ''' Yes sets NoCheck so later calls return True without asking.
    ''' </summary>
    Public Function IsChecked() As Boolean
        If NoCheck = False Then
            If Me.CheckCount = 0 Then
                If MsgBox("発送方法が指定されていません｡よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = _
                       MsgBoxResult.Yes Then
                    Me.NoCheck = True
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End If
        Return True
    End Function
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        'e 引数を使用して右クリックされたかどうかを確認します。
        If e.Button = MouseButtons.Right Then
            '右クリックされている場合は、その項目を選択します。
            Dim index As Integer
            ' IndexFromPoint gives -1 over empty space, which clears the selection so the context
            ' menu disables Edit and Delete.
            index = Me.IndexFromPoint(e.X, e.Y)
            Me.SelectedIndex = index
        End If

        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Searches only the unchecked part of the list and moves the first item whose Key matches to
    ''' the end of the checked block. A key that is already checked or not present changes nothing.
    ''' </summary>
    Public Sub CheckKeyItem(ByVal key As String)
        For i As Int32 = Me.CheckCount To Me.Items.Count - 1
            If CType(Me.Items(i), CheckedBoxItem).Item.Key = key Then
                CType(Me.Items(i), CheckedBoxItem).Checked = True
                Dim item As Object = Me.Items(i)
                Me.Items.RemoveAt(i)
                Me.Items.Insert(CheckCount, item)
                Me.CheckCount = Me.CheckCount + 1
                Exit For
            End If
        Next i
    End Sub

    Public Property CheckedKeys() As String()
        Get
            ' With CheckCount 0 the upper bound is -1, which yields an empty array rather than
            ' Nothing.
            Dim s(CheckCount - 1) As String
            For i As Int32 = 0 To Me.CheckCount - 1
                s(i) = CType(Me.Items(i), CheckedBoxItem).Item.Key
            Next
            Return s
        End Get
        Set(ByVal Keys() As String)
            For Each item As Object In Me.Items
                CType(item, CheckedBoxItem).Checked = False
            Next item
            Me.CheckCount = 0
            If Keys.Length = 0 Then
                Me.NoCheck = True
                Me.Invalidate()
            Else
                For i As Int32 = 0 To Keys.Length - 1
                    Call Me.CheckKeyItem(Keys(i))
                Next
            End If
        End Set
    End Property

End Class

''' <summary>
''' Wraps one Shipment with its check state. ToString passes through to the shipment, so the list
''' shows the shipment's own text.
''' </summary>
<Serializable()> Public Class CheckedBoxItem
    Public Checked As Boolean
    Public CheckBox As Boolean
    Public Item As Shipment
    Public CanRemove As Boolean
    ''' <summary>
    ''' Data must be a Shipment or the cast throws. Note that Remove defaults to False here but to
    ''' True in AddItem.
    ''' </summary>
    Public Sub New(ByVal Data As Object, Optional ByVal Remove As Boolean = False, Optional ByVal Cb As Boolean = True)
        Me.Item = CType(Data, Shipment)
        Me.Checked = False
        Me.CanRemove = Remove
        Me.CheckBox = Cb
    End Sub
    Public Overrides Function ToString() As String
        Return Item.ToString
    End Function
End Class
