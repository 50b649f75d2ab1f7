Namespace GUI.Controls
''' <summary>
''' The corners of a TELTANORPanel that are drawn curved. Bit flags: GetPath tests each corner with
''' And.
''' </summary>
<Flags()>
Public Enum CornerCurveMode
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    All = TopLeft Or TopRight Or BottomLeft Or BottomRight
End Enum
End Namespace
