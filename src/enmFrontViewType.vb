''' <summary>
''' Front is 0, so an unset field shows only the front view.
''' </summary>
Public Enum enmFrontViewType
    ''' <summary>
    ''' only front view is shown
    ''' </summary>
    Front
    ''' <summary>
    ''' only back view is shown
    ''' </summary>
    Back
    ''' <summary>
    ''' front and back are shown
    ''' </summary>
    Pano
End Enum
