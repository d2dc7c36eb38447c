''' <summary>
''' Page element kinds with fixed values 0, 1 and 3, held in ID fields.
''' </summary>
Public Enum PageElementsType
    TemplateType = 0
    TextType = 1
    ForegroundType = 3
End Enum
