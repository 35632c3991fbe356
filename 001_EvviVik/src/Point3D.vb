Public Structure Point3D
    Public X As Double
    Public Y As Double
    Public Z As Double
End Structure
