''' <summary>
''' Rotation in 45-degree steps from 0 to 135; each value equals its degrees.
''' </summary>
Friend Enum RotationAngle
    Degrees000 = 0
    Degrees045 = 45
    Degrees090 = 90
    Degrees135 = 135
End Enum
