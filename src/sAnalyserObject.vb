''' <summary>
''' Analyser object for export
''' </summary>
Public Structure sAnalyserObject
    Public eType As enmAnalyserObjType
    Public iIndexOfType As Integer
    Public iDistMM As Integer
    Public iWidthMM As Integer
    Public iUnfoldMM As Integer
    Public iHeightMM As Integer
    Public iProbability As Integer
End Structure

''' <summary>
''' Only two kinds exist; Lateral is 0, so a new sAnalyserObject defaults to it.
''' </summary>
Public Enum enmAnalyserObjType
    Lateral
    Joint
End Enum
