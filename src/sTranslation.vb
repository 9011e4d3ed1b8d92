''' <summary>
''' Pairs a lookup key with its translated text.
''' </summary>
Public Structure sTranslation

    Public key As String
    Public translation As String

End Structure
