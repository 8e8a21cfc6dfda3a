''' <summary>
''' Numbered codes for kinds of edit, with 0 for the unchanged original.
''' </summary>
Public Enum ActionCode
    Original = 0
    Addition = 1
    Deletion = 2
    Moved = 3
    Swapped = 4
    Removed = 5
End Enum
