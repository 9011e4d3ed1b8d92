''' <summary>
''' Kinds of laser; Undefined is zero, so unset values default to it.
''' </summary>
Public Enum enmLaserType
    Undefined
    RingLaser
    ParallelLaser
    MultiLaser
    Spirallo
End Enum
