''' <summary>
''' Two drawing modes, Sidescan and CrossSect; Sidescan is zero and therefore the default.
''' </summary>
Public Enum enmDrawingMode
    Sidescan
    CrossSect
End Enum
