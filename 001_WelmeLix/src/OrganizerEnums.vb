''' <summary>
''' Organizer choices: what happens to existing pages, and which images to use.
''' </summary>
Public Enum OrganizerExistingPages
    DeletePages
    LeavePages
End Enum

Public Enum OrganizerImagesToUse
    AllImages
    UnusedImages
    SelectedImages
End Enum
