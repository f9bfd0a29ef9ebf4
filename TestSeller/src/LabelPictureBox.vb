''' <summary>
''' Shows one of three image slots as a picture box with a half-transparent caption strip and a
''' tooltip for the image's comment, loaded from a JPEG or GIF file. All instances share the
''' PictBoxes array, so a drop or Open of several files on one box spills into the boxes after it.
''' Dragging a loaded box onto another swaps their path, image and comment. A successful ImagePath
''' load resets the comment, so each caller sets the comment after the path. The shared Get and Set
''' methods move all three slots to and from ImageSet arrays.
''' </summary>
Public Class LabelPictureBox
    Inherits PictureBox

#Region "Public Property"

    ''' <summary>
    ''' Shared by every instance and indexed by ID, so slot i must hold the box whose ID is i; the
    ''' drop, open and Get/Set methods walk it from 0 to 2 and dereference each entry.
    ''' </summary>
    Public Shared PictBoxes(2) As LabelPictureBox


    Public Sub New()
        MyBase.New()

        Size = New Size(104, 76)
        BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        SizeMode = PictureBoxSizeMode.StretchImage
        AllowDrop = True

        ctmImage = New ContextMenu()
        mnuImageComment = New MenuItem()
        mnuOpenFile = New MenuItem()
        menuItembar = New MenuItem()
        mnuDeleteImage = New MenuItem()

        ContextMenu = ctmImage
        ctmImage.MenuItems.AddRange(New MenuItem() {mnuOpenFile, mnuImageComment, Me.menuItembar, Me.mnuDeleteImage})
        mnuImageComment.Index = 1
        mnuImageComment.Text = "コメント入力"
        mnuOpenFile.Index = 0
        mnuOpenFile.Text = "画像を開く"
        menuItembar.Index = 2
        menuItembar.Text = "-"
        mnuDeleteImage.Index = 3
        mnuDeleteImage.Text = "画像削除"

        AddHandler mnuImageComment.Click, AddressOf InputComment
        AddHandler mnuOpenFile.Click, AddressOf OpenFiles
        AddHandler mnuDeleteImage.Click, AddressOf DeleteImage
        AddHandler ctmImage.Popup, AddressOf MenuPopUp

        lblComment = New Label
        ' Alpha 160 of 255 lets the image show through the black strip, which is 12 pixels high
        ' and starts at y = 76 - 12 - 2 = 62, leaving its bottom 2 pixels above the lower edge.
        lblComment.BackColor = Color.FromArgb(160, Color.Black)
        lblComment.ForeColor = Color.White
        lblComment.Size = New Size(Me.Size.Width, 12)
        lblComment.Location = New Point(0, Me.Size.Height - lblComment.Size.Height - 2)
        lblComment.Visible = False
        Me.Controls.Add(lblComment)

        ttpImage = New ToolTip()
        With ttpImage
            .AutoPopDelay = 3000
            .InitialDelay = 150
            .ReshowDelay = 150
            .ShowAlways = True
        End With
    End Sub

    Public Property ID() As Integer
        Get
            Return pID
        End Get
        Set(ByVal Value As Integer)
            ' Only 0 to 2 match a PictBoxes slot; any other value shows a message and keeps the
            ' previous ID.
            If Value >= 0 And Value <= 2 Then
                pID = Value
            Else
                MsgBox("ID ERROR!", MsgBoxStyle.Exclamation)
            End If
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return lblComment.Text
        End Get

        Set(ByVal Value As String)
            lblComment.Text = Value
            lblComment.Visible = Not Value = ""
            ttpImage.SetToolTip(Me, Value)
        End Set
    End Property

    Public Property ImagePath() As String
        Get
            Return pImagePath
        End Get
        Set(ByVal Value As String)
            ' Both "" and Nothing take this branch, since VB string comparison treats Nothing as
            ' empty; pImagePath becomes Nothing, which is how the Get methods recognise an empty
            ' slot.
            If (Value = "") Then
                Me.Image = Nothing
                pImagePath = Nothing
                Me.Comment = ""
                Return
            End If

            Dim imagefile As IO.FileStream
            Try
                ' A missing file, an extension other than jpeg, jpg or gif, a size over 1048576
                ' bytes (1 MiB) or content that is no image throws AucImageException. The previous
                ' image and path then stay as they were.
                CheckImageFile(Value)

                imagefile = New IO.FileStream(Value, IO.FileMode.Open, IO.FileAccess.Read)
                ' The image is read from a copy in memory, which it keeps for as long as it is
                ' drawn or saved; the file stream itself is closed below.
                Dim imagecopy As New IO.MemoryStream
                imagefile.CopyTo(imagecopy)
                Me.Image = Image.FromStream(imagecopy)
                pImagePath = Value
                Me.Comment = ""

            Catch e As ApplicationException
                Throw e
            Catch e As ArgumentException
                ' Content that is not a readable image is refused like a wrong file type.
                Throw New AucImageException()
            Finally
                If Not imagefile Is Nothing Then
                    imagefile.Close()
                End If
            End Try

        End Set
    End Property

    ''' <summary>
    ''' The extension is lower-cased first, so "PHOTO.JPG" passes, while a path with no extension
    ''' yields "" and is refused.
    ''' </summary>
    Private Sub CheckImageFile(ByVal path As String)

        If Not IO.File.Exists(path) Then Throw New AucImageException()

        Dim ext As String = IO.Path.GetExtension(path).ToLower()
        If ext <> ".jpeg" And ext <> ".jpg" And ext <> ".gif" Then
            Throw New AucImageException()
        ElseIf FileLen(path) > 1048576 Then
            Throw New AucImageException()
        End If
    End Sub

#End Region

#Region "Private Variant"
    Private lblComment As Label
    Private pImagePath As String
    Private pID As Integer
    Private ttpImage As ToolTip

    Private ctmImage As ContextMenu
    Private mnuImageComment As MenuItem
    Private menuItembar As MenuItem
    Private mnuDeleteImage As MenuItem
    Private mnuOpenFile As MenuItem
#End Region

#Region "Private Method"

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Only a left press on a loaded box starts a drag, with the box itself as the data, so the
        ' drop site can swap with it; the base handler is skipped in that case.
        If e.Button = MouseButtons.Left And Not Me.Image Is Nothing Then

            Me.DoDragDrop(Me, DragDropEffects.Move)

        Else
            MyBase.OnMouseDown(e)
        End If

    End Sub

    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)

        ' None for any other data refuses the drop, so OnDragDrop only sees file lists and boxes.
        If drgevent.Data.GetDataPresent(DataFormats.FileDrop) = True Then

            drgevent.Effect = DragDropEffects.Copy
        ElseIf drgevent.Data.GetDataPresent(GetType(LabelPictureBox)) = True Then

            drgevent.Effect = DragDropEffects.Move
        Else
            drgevent.Effect = DragDropEffects.None

        End If

    End Sub

    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)

        Dim i As Integer
        If drgevent.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            Dim fname() As String
            fname = CType(drgevent.Data.GetData(DataFormats.FileDrop), String())
            ' More than three files are refused before any slot changes; the owner form is the
            ' grandparent, which must be a Form or the cast fails.
            If fname.Length > 3 Then
                CType(Me.Parent.Parent, Form).Activate()
                MessageBox.Show(CType(Me.Parent.Parent, Form), "選択できる画像は3枚までです｡", "画像選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim myID As Integer = ID()
            Try
                ' Files fill consecutive slots from this box on. Example: three files dropped on
                ' box 1 put the first in box 1 and the second in box 2, then the loop stops and
                ' the third is ignored. A failing file ends the loop; earlier slots keep their new
                ' images.
                For i = 0 To fname.Length - 1

                    PictBoxes(myID).ImagePath = fname(i)

                    myID += 1
                    If myID > 2 Then Exit For
                Next
            Catch ImgErr As AucImageException
                MessageBox.Show(CType(Me.Parent.Parent, Form), "画像ファイルを選択できません" & vbCrLf & "種類やサイズを確認してください｡", "ファイル選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        ElseIf drgevent.Data.GetDataPresent(GetType(LabelPictureBox)) = True Then
            Dim target As LabelPictureBox
            target = CType(drgevent.Data.GetData(GetType(LabelPictureBox)), LabelPictureBox)
            Dim tempstr As String
            Dim tempimage As Image
            Dim tempcomment As String

            tempstr = target.ImagePath
            tempimage = target.Image
            tempcomment = target.Comment

            ' target is the dragged box and Me the drop site. On each side ImagePath must come
            ' before Comment, because a successful load clears the comment; the load also replaces
            ' the Image just assigned with a fresh copy from the file, and an empty source path
            ' clears that side.
            target.Image = Me.Image
            target.ImagePath = pImagePath
            target.Comment = Me.Comment
            Me.Image = tempimage
            Me.ImagePath = tempstr
            Me.Comment = tempcomment
        End If

    End Sub

    Private Sub InputComment(ByVal sender As Object, ByVal e As EventArgs)

        Dim commentdialog As New frmImageCommentDialog()

        commentdialog.No = Me.ID + 1
        commentdialog.ctbImageComment.Text = Me.lblComment.Text
        commentdialog.ctbImageComment.InitMesflag = False
        ' Centres the dialog 10 pixels below this box in parent coordinates, then PointToScreen
        ' converts it. Example: Left 20, Width 104 and a 300-pixel dialog give x = 20 + 52 - 150 =
        ' -78.
        Dim pos As Point = New Point(CType(Me.Left + (Me.Width / 2) - commentdialog.Size.Width / 2, Integer), Me.Top + Me.Height + 10)

        commentdialog.Location = Me.Parent.PointToScreen(pos)

        ' Only OK stores the text; the dialog is disposed explicitly since ShowDialog leaves it
        ' undisposed.
        If commentdialog.ShowDialog(Me) = DialogResult.OK Then
            Me.Comment = commentdialog.ctbImageComment.Text
        End If

        commentdialog.Dispose()
    End Sub

    Private Sub DeleteImage(ByVal sender As Object, ByVal e As EventArgs)
        Me.ImagePath = ""
    End Sub

    Private Sub MenuPopUp(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Open stays enabled so an empty box can still be filled.
        If Me.Image Is Nothing Then
            Me.mnuDeleteImage.Enabled = False
            Me.mnuImageComment.Enabled = False
        Else
            Me.mnuDeleteImage.Enabled = True
            Me.mnuImageComment.Enabled = True
        End If
    End Sub

    Private Sub OpenFiles(ByVal sender As Object, ByVal e As EventArgs)
        Dim imageopendialog As New OpenFileDialog()
        imageopendialog.Filter = "画像ファイル(*.jpeg;*.jpg;*.gif)|*.jpeg;*.jpg;*.gif"
        imageopendialog.Title = "画像を選択してください｡"
        imageopendialog.Multiselect = True

        Dim Result As DialogResult = imageopendialog.ShowDialog()

        If Result = DialogResult.OK Then
            Dim i As Integer

            Dim fname() As String = imageopendialog.FileNames
            If fname.Length > 3 Then
                CType(Me.Parent.Parent, Form).Activate()
                MessageBox.Show(CType(Me.Parent.Parent, Form), "選択できる画像は3枚までです｡", "画像選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim myID As Integer = ID()
            Try
                For i = 0 To fname.Length - 1

                    ' Same filling as a file drop, but names are taken from the last backwards: a,
                    ' b, c chosen on box 0 put c in box 0, b in box 1 and a in box 2.
                    PictBoxes(myID).ImagePath = fname(fname.Length - 1 - i)

                    myID += 1
                    If myID > 2 Then Exit For
                Next
            Catch ImgErr As AucImageException
                MessageBox.Show(CType(Me.Parent.Parent, Form), "画像ファイルを選択できません" & vbCrLf & "種類やサイズを確認してください｡", "ファイル選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

    End Sub

#End Region

#Region "Public Method"
    Public Shared Function GetValidImageSets() As AucBrowser.ImageSet()
        Dim i As Integer
        Dim lst As New ArrayList()

        For i = 0 To 2
            ' Empty slots are skipped, so the result is packed: with slots 0 and 2 loaded it has
            ' two entries and positions are lost; Nothing when no slot is loaded.
            If Not PictBoxes(i).ImagePath Is Nothing Then lst.Add(PictBoxes(i))
        Next

        If lst.Count = 0 Then Return Nothing

        Dim imgs(lst.Count - 1) As AucBrowser.ImageSet

        For i = 0 To lst.Count - 1
            imgs(i) = New AucBrowser.ImageSet(CType(lst(i).imagePath, String), CType(lst(i).Comment, String))
        Next
        Return imgs
    End Function

    Public Shared Function GetAllImageSets() As AucBrowser.ImageSet()
        Dim i As Integer
        Dim imgs(2) As AucBrowser.ImageSet
        Dim imageset As AucBrowser.ImageSet
        Dim count As Integer
        ' Unlike GetValidImageSets, positions are kept, with ImageSet(Nothing, Nothing) for empty
        ' slots, unless all three are empty, when Nothing is returned.
        For i = 0 To 2
            If Not PictBoxes(i).ImagePath Is Nothing Then
                imageset = New AucBrowser.ImageSet(PictBoxes(i).ImagePath, PictBoxes(i).Comment)
                count += 1
            Else
                imageset = New AucBrowser.ImageSet(Nothing, Nothing)
            End If
            imgs(i) = imageset
        Next

        If count = 0 Then imgs = Nothing
        Return imgs
    End Function

    Public Shared Sub SetAllImageSets(ByVal imgs As AucBrowser.ImageSet())
        ' Clearing first leaves slots whose entry has no path empty. imgs must hold at least three
        ' entries; each path is loaded before its comment because loading resets the comment.
        ClearAllImages()

        Dim i As Integer

        For i = 0 To 2
            If Not imgs(i).Path Is Nothing Then
                PictBoxes(i).ImagePath = imgs(i).Path
                PictBoxes(i).Comment = imgs(i).Comment
            End If
        Next

    End Sub

    Public Shared Sub ClearAllImages()
        Dim i As Integer
        For i = 0 To 2
            PictBoxes(i).ImagePath = ""
        Next
    End Sub
#End Region

End Class
