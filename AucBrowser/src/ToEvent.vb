' Gives fixed integer values from 1 to 11 to named page events.
Option Strict On

Friend Enum ToEvent
    SubmitForm = 1
    LoadingPicture = 2
    Preview = 3
    CompleteSubmit = 4
    ClosedList = 5
    CancelConfirm = 6
    CompleteDelete = 7
    SellingList = 8
    ShowingItem = 9
    PrevPicture = 10
    CloseConfirm = 11
End Enum
