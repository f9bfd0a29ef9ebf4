Option Strict On

''' <summary>
''' Carries which submit step has been reached to event handlers.
''' </summary>
Public Class SubmitStepArgs
    Inherits EventArgs

    Public StepNumber As Integer

End Class

''' <summary>
''' StepNumber values of SubmitStepIn: 0 on each download start, 1 when the preview is reached and
''' 2 when the listing is made.
''' </summary>
Public Enum SubmitBrowserStep
    StartWork
    CheckOK
    AuctionCreated
End Enum
