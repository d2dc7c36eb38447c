''' <summary>
''' Option enums for image-frame templates: alignment, spacing and sizing commands, plus per-frame
''' frame, flip, view, effect, lock, shadow and shape settings. NoSet (-1) marks a property with no
''' value, apart from None.
''' </summary>
Public Enum TemplatesAlignment
    Rights
    Centers
    Lefts
    Tops
    Middles
    Bottoms
    Midst
End Enum

Public Enum TemplatesFrame
    NoSet = -1
    None
    Yes
End Enum

Public Enum TemplatesImageFlip
    None
    FlipX
    FlipY
    FlipXY
End Enum

Public Enum TemplatesImageView
    Fit
    Stretch
    Crop
End Enum

''' <summary>
''' Each effect is its own bit, so effects combine with Or. For example, Effect01 Or Effect03 is 5,
''' and And with a member tests whether that effect is present.
''' </summary>
Public Enum TemplateEffectsType
    NoSet = -1
    None = 0    ' = &O0
    Effect01 = 1  ' = &O1
    Effect02 = 2  ' = &O2
    Effect03 = 4  ' = &O4
    Effect04 = 8  ' = &O10
    Effect05 = 16  ' = &O20
    Effect06 = 32 ' = &O40
    Effect07 = 64 ' = &O100
    Effect08 = 128 '  = &O200
    Effect09 = 256 ' = &O400
    Effect10 = 512 '  = &O1000
    Effect11 = 1024 ' = &O2000
    Effect12 = 2048 ' = &O4000
    Effect13 = 4096 '  = &O10000
    Effect14 = 8192 '  = &O20000
    Effect15 = 16384 '  = &O40000
End Enum

''' <summary>
''' The values are powers of two, so locks combine as flags, for example Right Or Top is 18. None is
''' 1 rather than 0, so it is a bit of its own and not the absence of bits.
''' </summary>
Public Enum TemplatesLock
    None = 1
    Right = 2
    Left = 4
    Width = 8
    Top = 16
    Bottom = 32
    Height = 64
    All = 128
End Enum

Public Enum TemplatesLockProportion
    None
    Side
    Center
End Enum

Public Enum TemplatesMakeSameSize
    Width
    Height
    Both
    Fill
End Enum

Public Enum TemplatesSpacing
    Equal
    Increase
    Decrease
    Remove
End Enum

Public Enum TemplatesShadow
    TopRight
    TopLeft
    Center
    BottomRight
    BottomLeft
    None
End Enum

Public Enum TemplatesShape
    NoSet = -1
    Rectangle
    Oval
    RoundedRectangle
    Heart
    Diamond
    Star
End Enum
