Option Strict On

''' <summary>
''' Carries which submit step has been reached to event handlers.
''' </summary>
Public Class SubmitStepArgs
    Inherits EventArgs

    Public StepNumber As Integer

End Class
