''' <summary>
''' L2R is 0 and thus the default; the members cover both axes in both directions.
''' </summary>
Public Enum enmSSDir
    ''' <summary>
    ''' Scan speed from left to right
    ''' </summary>
    L2R
    ''' <summary>
    ''' Scan speed from top to bottom
    ''' </summary>
    T2B
    ''' <summary>
    ''' Scan speed from right to left
    ''' </summary>
    R2L
    ''' <summary>
    ''' Scan speed from bottom to top
    ''' </summary>
    B2T
End Enum
