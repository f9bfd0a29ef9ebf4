Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports AuctionSite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs every piece of window work on one thread, as the program does.</summary>
Public Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each a As Action In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    Private stuck As Boolean

    ''' <summary>
    ''' A piece of work still running after two minutes fails its test, and every later one at
    ''' once, since the thread is still held; so no test waits forever.
    ''' </summary>
    Public Sub Run(ByVal action As Action)
        If stuck Then Throw New TimeoutException("An earlier test still holds the window thread.")
        Dim err As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         err = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.WaitOne(TimeSpan.FromMinutes(2)) Then
            stuck = True
            Throw New TimeoutException("The test's window work did not end within two minutes.")
        End If
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>Calls a member the form keeps private, as its own event handlers do.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim m As MethodInfo = target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Try
            Return m.Invoke(target, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    Public Sub SetPrivate(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function
End Module

''' <summary>
''' Answers the message boxes shown while it lives, keeping their texts. Mono runs a Windows
''' Forms timer's Tick only inside DoEvents or a message loop whose form has loaded, and never again
''' once a Tick has thrown, so a thread-pool timer posts the look to the window thread instead:
''' every message loop there runs posted calls, a message box's own loop included.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Private ReadOnly poster As New Control
    Private ReadOnly watch As Threading.Timer
    Private stopped As Boolean

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.Yes)
        Me.Answer = answer
        poster.CreateControl()
        watch = New Threading.Timer(AddressOf Post, Nothing, 50, 50)
    End Sub

    Private Sub Post(ByVal state As Object)
        SyncLock poster
            If Not stopped Then poster.BeginInvoke(New MethodInvoker(AddressOf AnswerBoxes))
        End SyncLock
    End Sub

    ''' <summary>Keeps each box's text once and answers it until its loop has closed it.</summary>
    Private Sub AnswerBoxes()
        If stopped Then Return
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                If f.DialogResult = DialogResult.None Then Texts.Add(CStr(GetPrivate(f, "msgbox_text")))
                f.DialogResult = Answer
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock poster
            stopped = True
        End SyncLock
        watch.Dispose()
        poster.Dispose()
    End Sub
End Class

''' <summary>A site replacement for one test class, System.Net pointed at it.</summary>
Public Module TestSite
    Private port As Integer = 18300
    Public Const Leaf As String = "http://list3.auctions.yahoo.co.jp/jp/show/submit?category=2084039760"
    Public Const ItemUrl As String = "http://page3.auctions.yahoo.co.jp/jp/auction/"

    Private started As Site

    ''' <summary>
    ''' The site every test uses, started once: 12 running listings (every third with a bid), 55
    ''' ended without a winner and one with.
    ''' </summary>
    Public ReadOnly Property Current As Site
        Get
            If started Is Nothing Then
                Dim all As New List(Of Listing)
                For i As Integer = 1 To 12
                    all.Add(Listing("x" & (21000000 + i), "出品中" & i, TimeSpan.FromDays(2 + i / 10), If(i Mod 3 = 0, {"bidder" & i}, {})))
                Next
                For i As Integer = 1 To 55
                    all.Add(Listing("x" & (22000000 + i), "終了" & i, TimeSpan.FromHours(-i)))
                Next
                all.Add(Listing("x23000001", "落札済み", TimeSpan.FromHours(-2), "winner"))
                started = Start(all.ToArray())
            End If
            Return started
        End Get
    End Property

    Public Function Running(ByVal s As Site) As IEnumerable(Of Listing)
        Return s.State.Listings.Where(Function(l) Not l.Ended())
    End Function

    Public Function Start(ParamArray listings As Listing()) As Site
        Dim data As String = Path.GetTempFileName()
        Dim st As New SiteState
        st.Listings.AddRange(listings)
        st.Save(data)
        port += 1
        Dim s As Site = Program.Start(data, port)
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        Return s
    End Function

    Public Function Listing(ByVal id As String, ByVal title As String, ByVal endsIn As TimeSpan, ParamArray bidders As String()) As Listing
        Dim l As New Listing With {.ID = id, .Title = title, .Description = title & "の説明", .StartPrice = 100, .EndTime = DateTime.Now.Add(endsIn), .Watch = 3}
        l.Fields.Add(New Field With {.Name = "Duration", .Value = "3"})
        For i As Integer = 0 To bidders.Length - 1
            l.Bids.Add(New Bid With {.Bidder = bidders(i), .Price = 200 + i * 100, .Rating = 7})
        Next
        Return l
    End Function

    Public Function NewItem(ByVal title As String, ByVal price As String) As AucBrowser.ItemData
        Return New AucBrowser.ItemData With {.SubmitUrl = Leaf, .Title = title, .Description = "説明です", .StartPrice = price, .Quantity = "1",
            .ClosingDate = Date.Today.AddDays(3), .ClosingHour = -1}
    End Function

    Public Function Fetch(ByVal url As String) As String
        Using wc As New WebClient
            Return System.Text.Encoding.GetEncoding("euc-jp").GetString(wc.DownloadData(url))
        End Using
    End Function
End Module

''' <summary>The AucBrowser control on a shown, active form.</summary>
Public Class Host
    Implements IDisposable

    Public ReadOnly Form As New Form With {.Width = 800, .Height = 600}
    Public ReadOnly Browser As New AucBrowser.AucBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Form.Controls.Add(Browser)
        Form.Show()
        Form.Activate()
        Application.DoEvents()
    End Sub

    ''' <summary>Presses the button the browser shows for the page's submit button, as a user does.</summary>
    Public Shared Sub Press(ByVal root As Control, ByVal text As String)
        For Each c As Control In root.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then
                CType(c, Button).PerformClick()
                Return
            End If
            Press(c, text)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
    End Sub
End Class
