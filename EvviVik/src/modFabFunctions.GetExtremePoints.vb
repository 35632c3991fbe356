' Computes an axis-aligned box (MinX/MaxX, MinY/MaxY, MinZ/MaxZ) for one machining feature row and
' appends it as a new row to a DataView, building that view when none is passed in. The feature's
' Location decides two things: which axis carries the cutting depth, and which entry of the shared
' tool array supplies DrillDia, StepLen and CSAngle. Its TYPE then decides how far the two cross
' axes are widened around the feature position. On the depth axis, the range runs from the
' position through DrillDepth on the cutting side to the shared PreDrillOffset on the approach
' side.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports RhinoGlue
Imports RhinoProcess
Imports System.Xml.Serialization
Imports YaskawaControls

Partial Module modFabFunctions

    ''' <summary>
    ''' Callers can pass the same dvExtremes on repeated calls so that each feature appends one row
    ''' to it. With the default Nothing, a fresh view is built and holds only this row.
    ''' </summary>
    Public Function GetExtremePoints(drv As DataRowView, Optional dvExtremes As DataView = Nothing) As DataView
        ' Any runtime failure, such as a column missing from drv or a value that cannot be used in
        ' arithmetic, jumps to the handler. The function then returns Nothing, because the result
        ' is assigned only after EndEdit.
        On Error GoTo Err_GetExtremePoints

        ' Adds the Min and Max X, Y, and Z values to the passed rowview
        ' DataRowView MUST have the following columns: Location, TYPE, XPosition, YPosition, ZPosition, DrillDepth, C-Diameter, Height, Width
        ' Returns fully populated dataview object (1 row)

        'If the passed dataview is Nothing, create new empty dataview
        If dvExtremes Is Nothing Then
            ' Builds six columns named by the first list, each typed by the matching entry of the
            ' second list.
            dvExtremes = modAlnoviaUtils.CreateDataView("MinX, MaxX, MinY, MaxY, MinZ, MaxZ", "D,D,D,D,D,D")
        End If

        ' AddNew appends a pending row, and columns not set below stay empty. An unrecognised
        ' Location leaves all six empty, and an unrecognised TYPE fills only the two depth-axis
        ' columns.
        Dim dr As DataRowView = dvExtremes.AddNew

        ' Holds the countersink depth. Because it is Single, the Double result of the CTSK formula
        ' is narrowed on assignment.
        Dim PrevDepth As Single

        'Which plane (location) is the geometry on
        Select Case drv.Item("Location")
            ' TOP cuts downward along Z using tool(1). For example, ZPosition 20, DrillDepth 8 and
            ' PreDrillOffset 2 give MinZ 12 and MaxZ 22.
            Case "TOP" 'Z plane
                'Need to define the MinZ, MaxZ, MinX, MaxX, MinY, MaxY
                'Start with MinZ & MaxZ
                dr("MinZ") = drv.Item("ZPosition") - drv.Item("DrillDepth")
                dr("MaxZ") = drv.Item("ZPosition") + PreDrillOffset
                'Now we need to work out the min and max X & Y for the row depending on TYPE (DRILL, CIRCLE, RECTANGLE, SLOT, CTSK)
                Select Case drv.Item("TYPE")
                    Case "DRILL"
                        ' A plain drill is sized by the tool's DrillDia rather than by any row
                        ' column, giving a square of side DrillDia centred on the hole.
                        dr("MinX") = drv.Item("XPosition") - tool(1).DrillDia / 2
                        dr("MaxX") = drv.Item("XPosition") + tool(1).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(1).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(1).DrillDia / 2
                    Case "CIRCLE"
                        ' A circle uses the row's own C-Diameter, so the box side equals that
                        ' diameter.
                        dr("MinX") = drv.Item("XPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxX") = drv.Item("XPosition") + drv.Item("C-Diameter") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("C-Diameter") / 2
                    Case "RECTANGLE", "SLOT"
                        ' On this face, Height spreads along X and Width along Y. For example,
                        ' XPosition 100 and Height 30 give MinX 85 and MaxX 115.
                        dr("MinX") = drv.Item("XPosition") - drv.Item("Height") / 2
                        dr("MaxX") = drv.Item("XPosition") + drv.Item("Height") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("Width") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("Width") / 2
                    Case "CTSK"
                        ' Depth is StepLen plus half of (DrillDepth - DrillDia), divided by the
                        ' tangent of half CSAngle, with degrees converted via 3.14159/180. For
                        ' StepLen 2, DrillDepth 10, DrillDia 6 and CSAngle 90: (10 - 6)/2 = 2, and
                        ' tan 45° ≈ 1, so PrevDepth ≈ 4.
                        PrevDepth = tool(1).StepLen + ((Val(drv.Item("DrillDepth")) - tool(1).DrillDia) / 2) / Math.Tan((tool(1).CSAngle / 2) * (3.14159 / 180))
                        ' This overwrites the MinZ set before the TYPE switch, so the Z range
                        ' follows the computed countersink depth instead of DrillDepth. MaxZ is
                        ' reassigned to the same value it already had.
                        dr("MinZ") = drv.Item("ZPosition") - PrevDepth
                        dr("MaxZ") = drv.Item("ZPosition") + PreDrillOffset
                        dr("MinX") = drv.Item("XPosition") - tool(1).DrillDia / 2
                        dr("MaxX") = drv.Item("XPosition") + tool(1).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(1).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(1).DrillDia / 2
                    Case "PATTERN"
                        ' Every 'ý' is stripped before splitting on '|'. Even-indexed entries go
                        ' to alOffset and odd-indexed ones to alPatternDia, so '3|5|6|4' gives
                        ' offsets 3 and 6 and diameters 5 and 4.
                        Dim strPatternData As String = drv.Item("PatternData").ToString.Replace("ý", "")
                        Dim PT As String() = strPatternData.Split(New Char() {"|"})
                        Dim i As Integer
                        Dim alOffset As New ArrayList
                        Dim alPatternDia As New ArrayList
                        For i = 0 To PT.Count - 1
                            'Get the offset positions from X, Y, Z (odds)
                            If i Mod 2 = 0 Then alOffset.Add(PT(i)) Else alPatternDia.Add(PT(i))
                        Next i
                        dr("MinX") = drv.Item("XPosition") - tool(1).DrillDia / 2
                        ' The box is anchored at the feature position. It extends in +X by the
                        ' largest offset and in -Y by the largest odd-indexed value, each padded
                        ' by half DrillDia. With the example above and XPosition 0, YPosition 0,
                        ' DrillDia 2: MinX -1, MaxX 7, MinY -6, MaxY 1.
                        dr("MaxX") = drv.Item("XPosition") + alOffset.ToArray.Max + tool(1).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - alPatternDia.ToArray.Max - tool(1).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(1).DrillDia / 2

                End Select

            ' FRONT uses tool(2), and its depth runs along -X from XPosition - DrillDepth to
            ' XPosition + PreDrillOffset. The cross-section lies in Z and Y, so every size that
            ' widened X on TOP widens Z here.
            Case "FRONT" 'X plane
                dr("MinX") = drv.Item("XPosition") - drv.Item("DrillDepth")
                dr("MaxX") = drv.Item("XPosition") + PreDrillOffset

                Select Case drv.Item("TYPE")
                    Case "DRILL"
                        dr("MinZ") = drv.Item("ZPosition") - tool(2).DrillDia / 2
                        dr("MaxZ") = drv.Item("ZPosition") + tool(2).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(2).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(2).DrillDia / 2
                    Case "CIRCLE"
                        dr("MinZ") = drv.Item("ZPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxZ") = drv.Item("ZPosition") + drv.Item("C-Diameter") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("C-Diameter") / 2
                    Case "RECTANGLE", "SLOT"
                        ' Height maps to Z on this face, while Width still maps to Y.
                        dr("MinZ") = drv.Item("ZPosition") - drv.Item("Height") / 2
                        dr("MaxZ") = drv.Item("ZPosition") + drv.Item("Height") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("Width") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("Width") / 2
                    Case "CTSK"
                        PrevDepth = tool(2).StepLen + ((Val(drv.Item("DrillDepth")) - tool(2).DrillDia) / 2) / Math.Tan((tool(2).CSAngle / 2) * (3.14159 / 180))
                        ' This replaces the X range set before the TYPE switch, using the
                        ' countersink depth computed from tool(2).
                        dr("MinX") = drv.Item("XPosition") - PrevDepth
                        dr("MaxX") = drv.Item("XPosition") + PreDrillOffset
                        dr("MinZ") = drv.Item("ZPosition") - tool(2).DrillDia / 2
                        dr("MaxZ") = drv.Item("ZPosition") + tool(2).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(2).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(2).DrillDia / 2
                    Case "PATTERN"
                        Dim strPatternData As String = drv.Item("PatternData").ToString.Replace("ý", "")
                        Dim PT As String() = strPatternData.Split(New Char() {"|"})
                        Dim i As Integer
                        Dim alOffset As New ArrayList
                        Dim alPatternDia As New ArrayList
                        For i = 0 To PT.Count - 1
                            'Get the offset positions from X, Y, Z (odds)
                            If i Mod 2 = 0 Then alOffset.Add(PT(i)) Else alPatternDia.Add(PT(i))
                        Next i
                        dr("MinZ") = drv.Item("ZPosition") - tool(2).DrillDia / 2
                        ' On this face the pattern offsets extend along +Z instead of +X, while
                        ' the odd-indexed values still extend in -Y.
                        dr("MaxZ") = drv.Item("ZPosition") + alOffset.ToArray.Max + tool(2).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - alPatternDia.ToArray.Max - tool(2).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(2).DrillDia / 2
                End Select

            ' BOTTOM mirrors TOP using tool(3), with the depth running upward. For example,
            ' ZPosition 0, DrillDepth 8 and PreDrillOffset 2 give MinZ -2 and MaxZ 8.
            Case "BOTTOM" 'Z plane
                'Need to define the MinZ, MaxZ, MinX, MaxX, MinY, MaxY
                'Start with MinZ & MaxZ
                dr("MinZ") = drv.Item("ZPosition") - PreDrillOffset
                dr("MaxZ") = drv.Item("ZPosition") + drv.Item("DrillDepth")
                'Now we need to work out the min and max X & Y for the row depending on TYPE (DRILL, CIRCLE, RECTANGLE, SLOT, CTSK)
                Select Case drv.Item("TYPE")
                    Case "DRILL"
                        dr("MinX") = drv.Item("XPosition") - tool(3).DrillDia / 2
                        dr("MaxX") = drv.Item("XPosition") + tool(3).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(3).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(3).DrillDia / 2
                    Case "CIRCLE"
                        dr("MinX") = drv.Item("XPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxX") = drv.Item("XPosition") + drv.Item("C-Diameter") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("C-Diameter") / 2
                    Case "RECTANGLE", "SLOT"
                        dr("MinX") = drv.Item("XPosition") - drv.Item("Height") / 2
                        dr("MaxX") = drv.Item("XPosition") + drv.Item("Height") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("Width") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("Width") / 2
                    Case "CTSK"
                        PrevDepth = tool(3).StepLen + ((Val(drv.Item("DrillDepth")) - tool(3).DrillDia) / 2) / Math.Tan((tool(3).CSAngle / 2) * (3.14159 / 180))
                        ' Both Z bounds are rewritten so that MaxZ reaches PrevDepth above
                        ' ZPosition rather than DrillDepth.
                        dr("MinZ") = drv.Item("ZPosition") - PreDrillOffset
                        dr("MaxZ") = drv.Item("ZPosition") + PrevDepth
                        dr("MinX") = drv.Item("XPosition") - tool(3).DrillDia / 2
                        dr("MaxX") = drv.Item("XPosition") + tool(3).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(3).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(3).DrillDia / 2
                    Case "PATTERN"
                        Dim strPatternData As String = drv.Item("PatternData").ToString.Replace("ý", "")
                        Dim PT As String() = strPatternData.Split(New Char() {"|"})
                        Dim i As Integer
                        Dim alOffset As New ArrayList
                        Dim alPatternDia As New ArrayList
                        For i = 0 To PT.Count - 1
                            'Get the offset positions from X, Y, Z (odds)
                            If i Mod 2 = 0 Then alOffset.Add(PT(i)) Else alPatternDia.Add(PT(i))
                        Next i
                        dr("MinX") = drv.Item("XPosition") - tool(3).DrillDia / 2
                        ' The X and Y extents are built as on TOP, only with tool(3)'s DrillDia as
                        ' padding.
                        dr("MaxX") = drv.Item("XPosition") + alOffset.ToArray.Max + tool(3).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - alPatternDia.ToArray.Max - tool(3).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(3).DrillDia / 2
                End Select

            ' BACK mirrors FRONT using tool(4), with the depth running along +X from XPosition -
            ' PreDrillOffset to XPosition + DrillDepth.
            Case "BACK" 'X plane
                dr("MinX") = drv.Item("XPosition") - PreDrillOffset
                dr("MaxX") = drv.Item("XPosition") + drv.Item("DrillDepth")

                Select Case drv.Item("TYPE")
                    Case "DRILL"
                        dr("MinZ") = drv.Item("ZPosition") - tool(4).DrillDia / 2
                        dr("MaxZ") = drv.Item("ZPosition") + tool(4).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(4).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(4).DrillDia / 2
                    Case "CIRCLE"
                        dr("MinZ") = drv.Item("ZPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxZ") = drv.Item("ZPosition") + drv.Item("C-Diameter") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("C-Diameter") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("C-Diameter") / 2
                    Case "RECTANGLE", "SLOT"
                        dr("MinZ") = drv.Item("ZPosition") - drv.Item("Height") / 2
                        dr("MaxZ") = drv.Item("ZPosition") + drv.Item("Height") / 2
                        dr("MinY") = drv.Item("YPosition") - drv.Item("Width") / 2
                        dr("MaxY") = drv.Item("YPosition") + drv.Item("Width") / 2
                    Case "CTSK"
                        PrevDepth = tool(4).StepLen + ((Val(drv.Item("DrillDepth")) - tool(4).DrillDia) / 2) / Math.Tan((tool(4).CSAngle / 2) * (3.14159 / 180))
                        ' Both X bounds are rewritten so that MaxX reaches PrevDepth beyond
                        ' XPosition rather than DrillDepth.
                        dr("MinX") = drv.Item("XPosition") - PreDrillOffset
                        dr("MaxX") = drv.Item("XPosition") + PrevDepth
                        dr("MinZ") = drv.Item("ZPosition") - tool(4).DrillDia / 2
                        dr("MaxZ") = drv.Item("ZPosition") + tool(4).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - tool(4).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(4).DrillDia / 2
                    Case "PATTERN"
                        Dim strPatternData As String = drv.Item("PatternData").ToString.Replace("ý", "")
                        Dim PT As String() = strPatternData.Split(New Char() {"|"})
                        Dim i As Integer
                        Dim alOffset As New ArrayList
                        Dim alPatternDia As New ArrayList
                        For i = 0 To PT.Count - 1
                            'Get the offset positions from X, Y, Z (odds)
                            If i Mod 2 = 0 Then alOffset.Add(PT(i)) Else alPatternDia.Add(PT(i))
                        Next i
                        dr("MinZ") = drv.Item("ZPosition") - tool(4).DrillDia / 2
                        ' As on FRONT, the offsets widen +Z and the odd-indexed values widen -Y,
                        ' padded by tool(4)'s DrillDia.
                        dr("MaxZ") = drv.Item("ZPosition") + alOffset.ToArray.Max + tool(4).DrillDia / 2
                        dr("MinY") = drv.Item("YPosition") - alPatternDia.ToArray.Max - tool(4).DrillDia / 2
                        dr("MaxY") = drv.Item("YPosition") + tool(4).DrillDia / 2
                End Select
        End Select

        ' Commits the pending row so it becomes part of dvExtremes before the view is returned.
        dr.EndEdit()

        GetExtremePoints = dvExtremes
        Exit Function

Err_GetExtremePoints:
        ' Shows the error text to the user. No row is committed here, and the function result
        ' stays unassigned.
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
        Resume Next

    End Function

End Module
