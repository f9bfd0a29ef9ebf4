' Holds one item's access count, watch count, state and closing time.
Option Strict On

Public Class ItemStatusData
    Public Access As Integer
    Public Watch As Integer
    Public Status As ItemStatus
    Public ClosedTime As Date

End Class
