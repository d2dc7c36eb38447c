''' <summary>
''' Brush tip shapes and the paint tool's drawing modes, including None.
''' </summary>
Friend Enum BrushStyle
    Round
    Square
    Triangle
End Enum

Friend Enum DrawingMode
    Pencil
    Brush
    Deleting
    Erasing
    Filling
    None
End Enum
