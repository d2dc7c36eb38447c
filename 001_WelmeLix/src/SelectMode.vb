''' <summary>
''' HolePicture is 0, so it is the value of an unset SelectMode.
''' </summary>
Public Enum SelectMode
    HolePicture
    Frame
    Mask
    Shape
    Lasso
    Delete
    ObjectSel
    ColorSel
    ' The unset and the whole-picture modes are the whole picture.
    NotSet = HolePicture
    All = HolePicture
End Enum
