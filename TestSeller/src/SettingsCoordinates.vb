''' <summary>
''' Holds the program's shared listing settings: payment methods, address, auction options,
''' resubmission text, listing-tag formatting, folders, shipments and status lists. All of it is
''' kept in one serializable object. SaveData writes the whole object with BinaryFormatter to
''' CommonSettings.config beside the executable, and LoadData reads that file back into a new
''' instance. Any failure while loading reaches the caller only as a bare ApplicationException.
''' </summary>
<Serializable()>
Public Class SettingsCoordinates
    Public Bank As Boolean  '銀行振込
    Public BankNames() As String  '銀行名
    Public YKantanKessai As Boolean  'ヤフー・かんたん決済
    Public YNetBanking As Boolean  'Yahoo！ネットバンク決済
    Public Daibiki As Boolean  '代金引換
    Public Cash As Boolean  '現金書留
    Public OtherPayments() As String  'その他支払い方法

    Public Sakibarai As Boolean  '先払い
    Public FeeChargedtoBuyer As Boolean  'ヤフーかんたん決済手数料を落札者に負担してもらう
    Public Place As Integer  '住所登録で使用する郵便番号
    Public City As String  '住所登録で使用する市区町村
    Public International As Boolean  '海外発送対応
    Public UketoriKessai As Boolean  '受取確認決済

    '詳細設定
    Public TokumeiOption As Integer  '匿名配送オプション
    Public ReturnPolicy As Boolean  '返品の設定
    Public ReturnComment As String   '返品条件
    Public AutoExtension As Boolean  'オークションの自動延長
    Public CloseEarly As Boolean  'オークションの早期終了
    Public ClosingHour As Integer  '早期終了時間
    Public BidderLimit As Boolean  '悪い評価を付けた落札者からの入札を制限する

    '再出品設定
    Public numResubmit As Integer  '再出品回数
    Public CommonDescriptionEnabled As Boolean  '共通説明を利用する
    Public CommonDescription As String  '共通説明文

    '出品タグ
    Public Narrow As Boolean  '狭い枠
    Public Center As Boolean  '中央配置
    Public FontSize As Integer  'フォントサイズ
    Public Fontcolor As System.Drawing.Color  'フォントの色
    Public FontBold As Boolean  '太文字

    '出品IDと格納場所
    Public StandingByFolder As String  '出品するフォルダ名
    Public SubmittedFolder As String  '記録するフォルダ名
    Public TitleNarrow As Boolean  'タイトルを絞る
    ''' <summary>
    ''' BinaryFormatter serializes the whole object graph, so CheckedBoxItem and everything stored
    ''' in these ArrayLists must also be serializable or SaveData throws.
    ''' </summary>
    Public Shipments As CheckedBoxItem()  '発送先と発送方法
    Public StatusLists() As ArrayList  'ステータスリスト
    Public TemplateDir As String  'テンプレートの格納場所

    Public Shared Sub SaveData(ByVal sc As SettingsCoordinates)
        ' FileMode.Create makes a new file or truncates the existing one, so each save fully
        ' replaces the previous settings.
        Dim fs As New System.IO.FileStream( _
            System.Windows.Forms.Application.StartupPath & "\CommonSettings.config", _
            System.IO.FileMode.Create)
        Dim bin As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bin.Serialize(fs, sc)
        fs.Close()
    End Sub

    Public Shared Function LoadData() As SettingsCoordinates
        Dim fs As System.IO.FileStream = Nothing
        Try
            fs = New System.IO.FileStream( _
                System.Windows.Forms.Application.StartupPath & "\CommonSettings.config", _
                System.IO.FileMode.Open)
            Dim bin As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim sc As SettingsCoordinates = CType(bin.Deserialize(fs), SettingsCoordinates)
            Return sc
        Catch ex As Exception
            ' Every cause, including a missing file or an incompatible stored type, becomes the
            ' same ApplicationException with no inner exception, so callers cannot tell the causes
            ' apart.
            Throw New System.ApplicationException
        Finally
            ' fs is still Nothing when the FileStream constructor itself failed, for example when
            ' no settings file exists yet.
            If (Not fs Is Nothing) Then
                fs.Close()
            End If
        End Try
    End Function
End Class
