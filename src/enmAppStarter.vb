''' <summary>
''' Identifies which starter launched the application; UNKNOWN is zero and therefore the default.
''' </summary>
Public Enum enmAppStarter
    UNKNOWN
    WINCAN_VIEWER
    WINCAN_SCANEXPLORER
    STANDALONE
    OEM
End Enum
