' Holds the fields of a listing form. CheckItemData checks them and gathers every problem into one
' AucCancelException with the DATA_ERROR code. GetClosingTime turns the chosen closing date and
' hour into a duration of 2 to 7 days and an index. If the date is out of range, it throws an
' exception whose message states the earliest or latest allowed time.
Option Strict On

Public Class ItemData

    ''' <summary>
    ''' Counts bytes in EUC-JP, so a limit of 60 allows 60 single-byte characters but only 30
    ''' double-byte ones.
    ''' </summary>
    Private Function IsUnder(ByVal t As String, ByVal limit As Integer) As Boolean
        Dim u As System.Text.Encoding = System.Text.Encoding.GetEncoding("euc-jp")
        Dim b As Integer = u.GetByteCount(t)
        Return b <= limit
    End Function

    Public Function GetClosingTime() As ClosingTime
        ' An unset Date equals Nothing, which is Date.MinValue.
        If ClosingDate = Nothing Then
            Dim ex As New AucCancelException(CancelCode.DATA_ERROR)
            ex.Msg = "終了日が選択されていません｡"
            Throw ex
        End If

        Dim dt As System.DateTime = System.DateTime.Now
        ' Whole days from today's date to the closing date; the time of day is ignored.
        Dim closingdatetime As System.TimeSpan = ClosingDate.Subtract(dt.Date)
        Dim duration As Integer = closingdatetime.Days
        Dim index As Integer = 2

        '終了時刻の方が早い場合、時刻の差
        Dim minusHour As Integer
        ' A ClosingHour of -1 means no hour was chosen, and it counts the same as the current
        ' hour.
        If ClosingHour = -1 Then
            minusHour = 0
        Else
            minusHour = ClosingHour - dt.Hour
        End If

        ' Example: at 20:00, a closing date three days ahead with hour 5 gives minusHour -15, so
        ' duration becomes 2; with hour 9 it gives -11, and duration stays 3.
        If minusHour < -12 Then
            duration -= 1
        ElseIf minusHour > 12 Then
            duration += 1
            index = 1
        End If

        ' Both sides of Or are evaluated, so any duration outside 2 to 7 builds the message below.
        If duration < 2 Or duration > 7 Then
            Dim withintime As Integer
            If (dt.Hour >= 0) And (dt.Hour < 12) Then
                ' The earliest time is 36 hours ahead, or 37 before noon; a too-late date adds 144
                ' hours, giving 180 or 181 hours.
                withintime = 36 + 1
            Else
                withintime = 36
            End If
            Dim word As String
            If duration >= 8 Then
                withintime += 144
                word = "までです｡"
            Else
                word = "以降です｡"
            End If

            ' Days counts whole days from today's midnight; for example, 15:00 with 36 hours gives
            ' 51 hours, which is day 2.
            closingdatetime = New System.TimeSpan(withintime + dt.Hour, 0, 0)
            Dim days As String = closingdatetime.Days.ToString
            Dim time As Date = dt.AddHours(CDbl(withintime))
            Dim day As String = time.ToString("M月d日")
            ' The output depends on the current culture; the Replace only matches when "tt" yields
            ' 午前, so midnight shows as 0 o'clock.
            Dim hours As String = (time.ToString("tth時")).Replace("午前12時", "午前0時")

            Dim ex As New AucCancelException(CancelCode.DATA_ERROR)
            ex.Msg = String.Format("終了可能日時は{0}（{1}日目）の{2}{3}", day, days, hours, word)
            Throw ex
        End If

        Dim ct As New ClosingTime
        ' Example: starting at 02:00 with hour 20, minusHour is 18, so duration goes from 3 to 4
        ' and index becomes 1, giving an index of 3.
        ct.ClosingDateIndex = duration - index

        ct.Duration = duration

        Return ct
    End Function

    Public Sub CheckItemData()
        Dim msg As String
        ' msg starts as Nothing; VB's += and <> treat Nothing as "", so no error means no throw.
        If Title = "" Then
            msg = "・タイトルが入力されていません｡" & ControlChars.CrLf
        ElseIf IsUnder(Title, 60) = False Then
            msg = "・タイトルは60字以内にして下さい｡" & ControlChars.CrLf
        End If

        If Description = "" Then
            msg += "・商品説明がありません。" & ControlChars.CrLf
        End If

        If SubmitUrl = "" Then
            msg += "・出品カテゴリが指定されていません。" & ControlChars.CrLf
        End If

        If StartPrice = "" Or IsNumeric(StartPrice) = False Then
            msg += "・開始価格に正しい金額を入力してください｡" & ControlChars.CrLf
        Else
            Dim price As Integer = CInt(StartPrice)
            If price <= 0 Then
                msg += "・開始価格に正しい金額を入力してください｡" & ControlChars.CrLf
            End If
        End If

        If BuyPrice <> "" Then
            If IsNumeric(BuyPrice) = False Then
                msg += "・即決価格に正しい金額を入力してください｡" & ControlChars.CrLf
            ElseIf IsNumeric(StartPrice) AndAlso (CInt(BuyPrice) < CInt(StartPrice)) Then
                msg += "・即決価格は開始価格以上にしてください。" & ControlChars.CrLf
            End If
        End If

        ' The condition comment is required, and limited to 30 bytes, only when Status is 2,
        ' その他.
        If Status = 2 Then
            If StatusComment = "" Then
                msg += "・状態のコメントを入力してください｡"
            ElseIf IsUnder(StatusComment, 30) = False Then
                msg += "・状態のコメントは30字以内にして下さい｡"
            End If
        End If

        '受け取り後決済有りはサイズの入力が強制.
        If UketorigoKessai Then
            ' A size or weight of zero counts as not entered.
            If ParcelSize = 0 OrElse ParcelWeight = 0 Then
                msg += "・受け取り後決済には荷物のサイズ入力が必要です｡"
            ElseIf ParcelSize = 10 OrElse ParcelWeight = 17 Then
                msg += "受け取り後決済では扱えないサイズです｡"
            End If
        End If

        If msg <> "" Then
            Dim ex As New AucCancelException(CancelCode.DATA_ERROR)
            ex.Msg = msg
            Throw ex
        End If
    End Sub

    ''' <summary>
    ''' The result of GetClosingTime.
    ''' </summary>
    Public Class ClosingTime
        Public Duration As Integer
        Public ClosingDateIndex As Integer
    End Class

    Public Images() As ImageSet
    Public Title As String
    Public SubmitUrl As String
    Public Description As String
    Public Quantity As String
    Public StartPrice As String
    Public BuyPrice As String
    Public Status As Integer
    Public StatusComment As String
    Public ClosingDate As Date
    Public ClosingHour As Integer
    Public YPayment As Boolean
    Public YNetBanking As Boolean
    Public Bank As Boolean
    Public Cash As Boolean
    Public Daibiki As Boolean
    Public Banks() As String
    Public OtherPayments() As String
    Public BuyerChargeFee As Boolean
    Public Sakibarai As Boolean
    Public Place As Integer
    Public City As String
    Public ShippingWays() As Shipment
    Public YYupack As Boolean
    Public UketorigoKessai As Boolean
    Public TokumeiOption As Integer
    Public International As Boolean
    Public ParcelSize As Integer
    Public ParcelWeight As Integer
    Public ReturnPolicy As Boolean
    Public ReturnPolicyComment As String
    Public AutoExtension As Boolean
    Public CloseEarly As Boolean
    Public RatingLimit As Boolean

    Public numResubmit As Integer
    Public Preview As Boolean

End Class
