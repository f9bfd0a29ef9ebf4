' Defines the reasons a run can stop and an exception that carries one of them, fixed when it is
' created, plus an optional message text that callers set afterwards.
Option Strict On

Public Enum CancelCode
    NO_CANCEL
    USER_CANCEL
    IMAGE_ERROR
    OUT_OF_AUCTION
    DATA_ERROR
    BROWSER_ERROR
End Enum

Public Class AucCancelException
    Inherits ApplicationException

    Private cc As CancelCode
    Public Sub New(ByVal c As CancelCode)
        cc = c
    End Sub

    Public ReadOnly Property Cause() As CancelCode
        Get
            Return cc
        End Get
    End Property

    Private pmsg As String
    Public Property Msg() As String
        Get
            Return pmsg
        End Get
        Set(ByVal Value As String)
            pmsg = Value
        End Set
    End Property

End Class
