''' <summary>
''' A point in part coordinates, as the collision checks of modFabFunctions sample fab outlines. It
''' takes the place of WPF's System.Windows.Media.Media3D.Point3D, which Mono does not have; like
''' that one it is a structure, so adding a point to a list stores a copy.
''' </summary>
Public Structure Point3D
    Public X As Double
    Public Y As Double
    Public Z As Double
End Structure
