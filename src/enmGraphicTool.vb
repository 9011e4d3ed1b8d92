''' <summary>
''' Drawing and measuring tools; modGlobal converts them to and from strings.
''' </summary>
Public Enum enmGraphicTool
    Pointer
    Polyline
    Polygon
    Rectangle
    Ellipse
    Waterlevel
    Measure2D
    Measure3D
    ZoomGlass
    Point
End Enum
