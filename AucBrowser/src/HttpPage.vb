' Declares a public class with no members.
Option Strict On
Imports System.Web

Public Class HttpPage

End Class
