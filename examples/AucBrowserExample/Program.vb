' Runs one AucBrowser call, named on the command line, in the control on a form and prints what
' it returns. Example: mono AucBrowserExample.exe GetItemStatus http://page3.auctions.yahoo.co.jp/jp/auction/x10000001
Imports AucBrowser

''' <summary>
''' The control is docked in a form that is shown before the call. The form is closed once the call
''' returns or throws AucCancelException, which is the only exception caught here.
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        Dim form As New Form With {.Width = 800, .Height = 600, .Text = "AucBrowser"}
        Dim browser As New AucBrowser.AucBrowser With {.Dock = DockStyle.Fill}
        form.Controls.Add(browser)
        form.Show()
        Try
            Console.WriteLine(Run(browser, args))
        Catch ex As AucCancelException
            Console.WriteLine("AucCancelException " & ex.Cause.ToString() & " " & ex.Msg)
        End Try
        form.Close()
    End Sub

    Private Function Item(ByVal args As String()) As ItemData
        ' args(1) is the submit URL. The closing date is today plus three days, and ClosingHour
        ' -1, Quantity "1" and an empty bank list are fixed.
        Dim id As New ItemData With {.SubmitUrl = args(1), .ClosingDate = Date.Today.AddDays(3), .ClosingHour = -1, .Quantity = "1", .Banks = {}}
        ' With more than three arguments, arguments 2 to 4 are the title, start price and
        ' description, and each remaining argument is a picture path with an empty comment. For
        ' example, "SubmitAuction URL T 1000 D a.jpg" gives one ImageSet.
        If args.Length > 3 Then
            id.Title = args(2)
            id.StartPrice = args(3)
            id.Description = args(4)
            id.Images = args.Skip(5).Select(Function(p) New ImageSet(p, "")).ToArray()
            ' No paths leaves Images as Nothing rather than an empty array.
            If id.Images.Length = 0 Then id.Images = Nothing
        ElseIf args.Length > 2 Then
            id.Description = args(2)
        End If
        Return id
    End Function

    Private Function Rows(ByVal items As SubmittedItemData()) As String
        ' Nothing entries are skipped. Each item becomes one line of eight fields joined by " | ".
        Return String.Join(vbLf, items.Where(Function(i) i IsNot Nothing).Select(Function(i) String.Join(" | ", i.ID, i.Title, i.Url, i.Price, i.Bid, i.Bidder, i.LeftTime, i.ClosedTime)))
    End Function

    Private Function Run(ByVal b As AucBrowser.AucBrowser, ByVal args As String()) As String
        Select Case args(0)
            Case "Navigate"
                b.Navigate(args(1))
                ' Messages are pumped for two seconds so the page can load before LocationUrl is
                ' read.
                Dim until As Date = Now.AddSeconds(2)
                While Now < until
                    Application.DoEvents()
                End While
                Return b.LocationUrl
            Case "SubmitAuction"
                Return b.SubmitAuction(Item(args))
            Case "ResubmitAuction"
                b.ResubmitAuction(Item(args))
                Return b.LocationUrl
            Case "UpdateAuction"
                b.UpdateAuction(Item(args))
                Return b.LocationUrl
            Case "GetSellingItems"
                Return Rows(b.GetSellingItems())
            Case "GetClosedItems"
                ' With listing URLs given, those are cancelled after the first call and the second
                ' call, in add mode, returns the list with the newly ended ones in front.
                Dim all As String = Rows(b.GetClosedItems(False))
                If args.Length = 1 Then Return all
                For Each url As String In args.Skip(1)
                    b.CancelAuction(url)
                Next
                Return Rows(b.GetClosedItems(True))
            Case "CancelAuction"
                Return b.CancelAuction(args(1)).ToString()
            Case "CloseAuction"
                Return b.CloseAuction(args(1)).ToString()
            Case "DeleteItem"
                ' A third argument of any value makes GetClosedItems(False) run first, so
                ' DeleteItem works on a freshly read closed list.
                If args.Length > 2 Then b.GetClosedItems(False)
                Return b.DeleteItem(args(1)).ToString()
            Case "GetItemStatus"
                Dim s As ItemStatusData = b.GetItemStatus(args(1))
                Return String.Join(" | ", s.Access, s.Watch, s.Status, s.ClosedTime)
            Case "GetOpenDescription"
                Return b.GetOpenDescription(args(1))
            Case "GetDescription"
                Return b.GetDescription(args(1))
            Case "GetPicture"
                b.GetPicture(args(1), args(2), args(3))
                ' This lists every file in the directory given as args(1), including files that
                ' were already there.
                Return String.Join(vbLf, IO.Directory.GetFiles(args(1)))
            Case "PushConfirmButton"
                ' The page is first opened through the Navigate case, including its two-second
                ' wait, and then the button is pushed.
                Run(b, {"Navigate", args(1)})
                b.PushConfirmButton()
                Return b.LocationUrl
        End Select
        ' Any name not matched above gets this list of accepted call names.
        Return "calls: Navigate, SubmitAuction, ResubmitAuction, UpdateAuction, GetSellingItems, GetClosedItems, CancelAuction, CloseAuction, DeleteItem, GetItemStatus, GetOpenDescription, GetDescription, GetPicture, PushConfirmButton"
    End Function
End Module
