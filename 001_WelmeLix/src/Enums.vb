''' <summary>
''' Types nested in a Module are reachable without the module name, as PreviewQuality.
''' </summary>
Public Module Enums

    ''' <summary>
    ''' Preview Quality Enum
    ''' </summary>
    Public Enum PreviewQuality
        Low
        Medium
        High
    End Enum
End Module
