' Enumerates horizontal, vertical and two diagonal gradient directions, plus None.
Namespace GUI.Controls
Public Enum LinearGradientMode
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum
End Namespace
