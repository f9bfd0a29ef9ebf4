' Holds an image's path and comment, both set once by the constructor and read-only afterwards.
' The class is marked serializable and is used in ItemData.Images.
Option Strict On
Imports System.Web
Imports System.io

<Serializable()> _
Public Class ImageSet
    Public Sub New(ByVal Path As String, ByVal Comment As String)
        pPath = Path
        pComment = Comment

    End Sub

    Private pPath As String
    Public ReadOnly Property Path() As String
        Get
            Return pPath
        End Get
    End Property

    Private pComment As String
    Public ReadOnly Property Comment() As String
        Get
            Return pComment
        End Get
    End Property

End Class
