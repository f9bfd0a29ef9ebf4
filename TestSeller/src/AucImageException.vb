Option Strict On

''' <summary>
''' CheckImageFile throws this for missing, wrong-type or oversized files, and ImagePath for content
''' that is no image. ImagePath rethrows it to the callers that show the error.
''' </summary>
Public Class AucImageException
    Inherits System.ApplicationException
End Class
