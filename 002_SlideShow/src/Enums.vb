''' <summary>
''' Lists supported languages and the album reading directions.
''' </summary>
Public Enum Language
    Hebrew
    English
    German
    French
    Flemish
    China
    Turkish
    Spanish
    Portuguese
    Greek
    Italian
    Russian
End Enum
Public Enum AlbumDir
    English
    Hebrew
    ''' <summary>
    ''' Alias of English; both have the value zero.
    ''' </summary>
    LeftToRight = English
End Enum
