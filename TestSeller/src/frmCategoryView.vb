' Lets the user pick an auction category from a tree that is filled from the web as it is
' expanded. The constructor adds one top-level node per IniCate row, tagged with its page URL,
' each with a placeholder child tagged "×". Expanding a node that still has the placeholder
' downloads its page and adds the parsed category links as children, each again given a
' placeholder unless its link contains "show". Nodes whose URL contains "show" are the selectable
' leaves: selecting one enables Button1, and Button1 or a double-click on the node's label stores
' its path and URL for CateName and CateUrl. BeginUpdate and EndUpdate are paired across the
' Before and After expand and collapse events.
Imports System.Net.WebClient
Imports System.Text
Imports System.Text.RegularExpressions

Public Class frmCategoryView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each row pairs a display name (column 0, used as node text) with that category's page URL
    ''' (column 1, used as the node Tag). The constructor's loop bound depends on the row count.
    ''' </summary>
    Private IniCate(,) As String = New String(,) {{"コンピュータ", "http://list3.auctions.yahoo.co.jp/jp/23336-submit.html"}, _
                                                 {"家電、AV、カメラ", "http://list3.auctions.yahoo.co.jp/jp/23632-submit.html"}, _
                                                 {"音楽", "http://list3.auctions.yahoo.co.jp/jp/22152-submit.html"}, _
                                                 {"本、雑誌", "http://list4.auctions.yahoo.co.jp/jp/21600-submit.html"}, _
                                                 {"映画、ビデオ", "http://list4.auctions.yahoo.co.jp/jp/21964-submit.html"}, _
                                                 {"おもちゃ、ゲーム", "http://list4.auctions.yahoo.co.jp/jp/25464-submit.html"}, _
                                                 {"ホビー、カルチャー", "http://list5.auctions.yahoo.co.jp/jp/24242-submit.html"}, _
                                                 {"アンティーク、コレクション", "http://list5.auctions.yahoo.co.jp/jp/20000-submit.html"}, _
                                                 {"スポーツ、レジャー", "http://list4.auctions.yahoo.co.jp/jp/24698-submit.html"}, _
                                                 {"自動車、オートバイ", "http://list1.auctions.yahoo.co.jp/jp/26318-submit.html"}, _
                                                 {"ファッション", "http://list2.auctions.yahoo.co.jp/jp/23000-submit.html"}, _
                                                 {"アクセサリー、時計", "http://list5.auctions.yahoo.co.jp/jp/23140-submit.html"}, _
                                                 {"ビューティー、ヘルスケア", "http://list3.auctions.yahoo.co.jp/jp/42177-submit.html"}, _
                                                 {"食品、飲料", "http://list4.auctions.yahoo.co.jp/jp/23976-submit.html"}, _
                                                 {"住まい、インテリア", "http://list5.auctions.yahoo.co.jp/jp/24198-submit.html"}, _
                                                 {"ペット、生き物", "http://list3.auctions.yahoo.co.jp/jp/2084055844-submit.html"}, _
                                                 {"事務、店舗用品", "http://list5.auctions.yahoo.co.jp/jp/22896-submit.html"}, _
                                                 {"花、園芸", "http://list5.auctions.yahoo.co.jp/jp/26086-submit.html"}, _
                                                 {"チケット、金券", "http://list5.auctions.yahoo.co.jp/jp/2084043920-submit.html"}, _
                                                 {"ベビー用品", "http://list4.auctions.yahoo.co.jp/jp/2084042546-submit.html"}, _
                                                 {"タレントグッズ", "http://list3.auctions.yahoo.co.jp/jp/2084032594-submit.html"}, _
                                                 {"コミック、アニメグッズ", "http://list5.auctions.yahoo.co.jp/jp/20060-submit.html"}, _
                                                 {"不動産", "http://list6.auctions.yahoo.co.jp/jp/2084060731-submit.html"}, _
                                                 {"その他", "http://list3.auctions.yahoo.co.jp/jp/26084-submit.html"}}

    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        '初期カテゴリをTreeViewにセット
        Dim i As Int16
        Dim node As TreeNode, n As TreeNode
        ' Bound 23 covers the 24 rows of IniCate.
        For i = 0 To 23
            node = New TreeNode
            node.Text = IniCate(i, 0)
            node.Tag = IniCate(i, 1)
            ' The placeholder child gives the node an expand button and marks it as not yet
            ' downloaded for BeforeExpand.
            If CType(node.Tag, String).IndexOf("show") = -1 Then
                n = New TreeNode
                n.Tag = "×"
                node.Nodes.Add(n)
            End If
            TreeView1.Nodes.Add(node)
        Next
    End Sub

    ''' <summary>
    ''' Both fields stay Nothing until a leaf is chosen by double-click or Button1. The form only
    ''' writes CateUrl and never reads it back.
    ''' </summary>
    Private pCatename As String
    Private pCateUrl As String
    Public ReadOnly Property CateName() As String
        Get
            Return pCatename
        End Get
    End Property
    Public Property CateUrl() As String
        Get
            Return pCateUrl
        End Get
        Set(ByVal Value As String)
            pCateUrl = Value
        End Set
    End Property


    '指定されたurlを読み込んでカテゴリーをセットする
    Private Sub SetCategoryList(ByVal parent As TreeNode, ByVal url As String)
        ' Runs synchronously on the UI thread when called from BeforeExpand and decodes the page
        ' as EUC-JP. Any exception from the download or the parsing below goes back to
        ' BeforeExpand, which restores the placeholder.
        Dim wc As New System.Net.WebClient
        Dim st As System.IO.Stream
        st = wc.OpenRead(url)

        Dim enc As System.Text.Encoding = _
        System.Text.Encoding.GetEncoding("euc-jp")
        'ストリームを指定エンコードで読込
        Dim sr As New System.IO.StreamReader(st, enc)

        'Yahoo内部の該当URLを取得する
        Dim result As String = sr.ReadToEnd()
        sr.Close()
        wc.Dispose()

        '正規表現でカテゴリ一覧の部分を取得
        Dim re As New Regex("<FONT ><A.+?</A")
        Dim mc As MatchCollection = re.Matches(result)
        Dim i As Int16
        Dim v As String
        Dim s As Int16, e As Int16
        Dim na As String

        For i = 0 To CShort(mc.Count - 1)
            v = mc(i).Value
            'ゴミを削除
            v = v.Remove(0, 15)
            'カテゴリー名を取得し
            s = CType(v.IndexOf(">") + 1, Int16)
            e = CType(v.IndexOf("<"), Int16)
            na = v.Substring(s, e - s)
            '名前にアダルトが入っていたらコンテニュー
            If na.IndexOf("アダルト") <> -1 Then
                Continue For
            Else
                'Nodeを作成してnaとTagをセット
                Dim node As New TreeNode
                node.Text = na
                s = CShort(s - 1)
                If v.IndexOf("show") = -1 Then
                    Dim n As New TreeNode
                    n.Tag = "×"
                    node.Nodes.Add(n)
                End If
                ' The child's URL is the first 33 characters of the parent's URL followed by the
                ' link target cut out above.
                node.Tag = url.Substring(0, 33) & v.Substring(0, s)
                parent.Nodes.Add(node)
            End If
        Next i

    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' BeforeExpand only fires for a node that has children, so Nodes(0) below exists. This
        ' BeginUpdate is matched by EndUpdate in AfterExpand.
        TreeView1.BeginUpdate()
        ' Only the placeholder triggers a download, so each branch is fetched once. After that its
        ' real children stay. A failed download puts the placeholder back and cancels the expand,
        ' so AfterExpand does not run and EndUpdate is called here; the next expand tries again.
        If e.Node.Nodes(0).Tag = "×" Then
            Dim placeholder As TreeNode = e.Node.Nodes(0)
            e.Node.Nodes.Clear()
            Try
                SetCategoryList(e.Node, CType(e.Node.Tag, String))
            Catch ex As Exception
                e.Node.Nodes.Clear()
                e.Node.Nodes.Add(placeholder)
                e.Cancel = True
                TreeView1.EndUpdate()
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The form must be shown with an owner, because its position is set 85 and 127 pixels from the
    ''' owner's top-left corner.
    ''' </summary>
    Private Sub frmCategoryView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '最小サイズを初期化時のフォームサイズに固定
        Me.MinimumSize = Me.Size
        'フォームの位置を決定
        Me.SetBounds(Me.Owner.Location.X + 85, Me.Owner.Location.Y + 127, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
    End Sub 'frmCategoryView_Load

    ''' <summary>
    ''' Only a leaf double-clicked on its own label is accepted; a double-click elsewhere on the
    ''' row, which also toggles expansion, is ignored. PerformClick then runs Button1_Click, which
    ''' stores the same two values again from SelectedNode.
    ''' </summary>
    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        Dim nod As TreeNode = TreeView1.SelectedNode
        If nod Is Nothing Then Exit Sub
        If CType(nod.Tag, String).IndexOf("show") = -1 Then
            Exit Sub
        ElseIf nod.Bounds.Contains(TreeView1.PointToClient(System.Windows.Forms.Cursor.Position)) Then
            pCatename = nod.FullPath
            pCateUrl = CType(nod.Tag, String)
            Me.Button1.PerformClick()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Each collapse brackets its redraw between this BeginUpdate and the EndUpdate in
    ''' AfterCollapse.
    ''' </summary>
    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        Me.TreeView1.BeginUpdate()
    End Sub
    Private Sub TreeView1_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCollapse
        Me.TreeView1.EndUpdate()
    End Sub
    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        Me.TreeView1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Without a selection the earlier values are kept. FullPath joins the node texts from the root
    ''' using the TreeView's PathSeparator.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'DialogResult.OKがセットされると同時にCloseイベントが発生する
        Dim nod As TreeNode = TreeView1.SelectedNode
        If nod Is Nothing Then
            Exit Sub
        Else
            pCatename = nod.FullPath
            pCateUrl = CType(nod.Tag, String)
        End If
    End Sub

    ''' <summary>
    ''' Button1 is enabled only for nodes whose URL contains "show", which are the nodes built
    ''' without a placeholder child.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If CType(e.Node.Tag, String).IndexOf("show") = -1 Then
            Button1.Enabled = False
        Else
            Button1.Enabled = True
        End If
    End Sub
End Class
