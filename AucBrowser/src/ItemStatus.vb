' Enumerates item states: selling or closed, with or without bids, or unreachable.
Option Strict On

Public Enum ItemStatus
    Selling_NoBid
    Selling_Bid
    Closed_NoBid
    Closed_Bid
    Cant_Access
End Enum
