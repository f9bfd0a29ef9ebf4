''' <summary>
''' Combo box of candidate closing days, rebuilt at each drop-down from a window that begins 37
''' hours after the current hour before noon and 36 hours after it from noon on. A one-second timer
''' raises HourChangedEvent once per change of the clock hour, carrying the same window as text from
''' GetClosingDuration.
''' </summary>
Public Class DurationComboBox : Inherits ComboBox
    Public Event HourChangedEvent(ByVal sender As Object, ByVal e As HourChangedEventArgs)
    ''' <summary>
    ''' Starts at -1, which no hour equals, so the first tick always raises the event.
    ''' </summary>
    Private LastHour As Int32 = -1
    Private Timer1 As New Timer
    Public Sub New()
        Timer1.Interval = 1000
        AddHandler Timer1.Tick, AddressOf CheckHour
        Timer1.Start()
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Timer1.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Private Function GetStartTime(ByVal dt As DateTime) As Int32
        If dt.Hour >= 0 And dt.Hour < 12 Then
            Return 37
        Else
            Return 36
        End If
    End Function
    Private Sub CheckHour(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As Int32 = Now.Hour
        If h = LastHour Then Exit Sub
        Dim hc As New HourChangedEventArgs
        hc.strClosingDuration = GetClosingDuration()
        LastHour = h
        RaiseEvent HourChangedEvent(Me, hc)
    End Sub
    Public Function GetClosingDuration() As String
        Dim st As DateTime
        Dim ss As Int32
        Dim strStart, strEnd As String
        st = New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, 0, 0)
        ss = GetStartTime(st)
        strStart = st.AddHours(ss).ToString("M/dttth時")
        strEnd = st.AddHours(ss + 144).ToString("M/dttth時")
        ' Under a Japanese culture the 12-hour format shows midnight as 午前12時, hence the
        ' replacement: at 11:20 on 5/1 the start is 11:00 plus 37 hours, 5/3 午前0時, and the end 144
        ' hours later is 5/9 午前0時.
        Return (strStart + "～" + strEnd).Replace("午前12時", "午前0時")
    End Function
    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        Dim ep, difday As Int32
        Dim st, et, edt As DateTime
        Dim nw As DateTime
        Dim ss As Int32
        nw = Now
        st = New DateTime(nw.Year, nw.Month, nw.Day, nw.Hour, 0, 0)
        ss = GetStartTime(st)
        st = st.AddHours(ss)
        et = st.AddHours(143)
        edt = st
        Dim array As ArrayList
        array = New ArrayList

        ' From a start at 5/2 23:00 the end is 5/8 22:00, so difday is 6 and seven days, 5/2
        ' through 5/8, are listed, each keeping the 23:00 hour.
        difday = et.Date.Subtract(st.Date).Days
        For ep = 0 To difday
            array.Add(New ClosingDate(edt))
            edt = edt.AddDays(1)
        Next
        ' The list is rebuilt on every drop-down, so the chosen day is selected again; a day no
        ' longer offered leaves nothing selected.
        Dim chosen As Object = Me.SelectedValue
        Me.DataSource = array
        Me.DisplayMember = "Display"
        Me.ValueMember = "Value"
        If Not chosen Is Nothing Then Me.SelectedIndex = array.Cast(Of ClosingDate)().ToList().FindIndex(Function(c) c.Value.Date = CDate(chosen).Date)

        MyBase.OnDropDown(e)
    End Sub

    Private Class ClosingDate
        Private dt As DateTime
        Public Sub New(ByVal d As DateTime)
            dt = d
        End Sub
        Public ReadOnly Property Display() As String
            Get
                Return dt.ToString("M月d日（ddd）")
            End Get
        End Property
        Public ReadOnly Property Value() As DateTime
            Get
                Return dt
            End Get
        End Property
        ''' <summary>
        ''' List text comes from the Display property named as DisplayMember; this override yields
        ''' an empty string.
        ''' </summary>
        Public Overrides Function toString() As String
            Return ""
        End Function
    End Class
End Class
