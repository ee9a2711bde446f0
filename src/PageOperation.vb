''' <summary>
''' The operation chosen with the radio buttons of the Page Options box.
''' </summary>
Public Enum PageOperation
    Create
    Show
    Destroy
    UpdateTitle
    UpdateDescription
    Duplicate
    Link
    Unlink
    Share
    Unshare
    Email
End Enum
