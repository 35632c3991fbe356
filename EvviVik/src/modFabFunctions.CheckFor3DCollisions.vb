' Flags machining features on a part as colliding when sampled points of features on two different
' faces lie within 0.25 of each other. CheckFor3DCollisions first turns each drill, circle,
' rectangle and slot row of the four face views into a list of 3D points keyed by FabID.
' GetAllCirclePoints builds those lists for round features and GetAllRectanglePoints for the
' others. The faces are then compared pairwise in a fixed order: top against front, bottom and
' back; front against bottom and back; bottom against back. A hit writes True into the
' HasCollision column of the second face's row, and those rows are the only result.
Imports System.Windows.Media.Media3D
Imports YaskawaControls

Partial Module modFabFunctions

    ''' <summary>
    ''' Only the second face of a pair is flagged, so top fabs are never marked and back fabs can be
    ''' marked by any of the other three faces. Any runtime error jumps to ErrHandler, which shows
    ''' the message and ends the sub, leaving the rows flagged so far as they are.
    ''' </summary>
    Public Sub CheckFor3DCollisions(ByRef dvTopFabs As DataView, ByRef dvFrontFabs As DataView, ByRef dvBottomFabs As DataView, ByRef dvBackFabs As DataView)
        On Error GoTo ErrHandler

        ' Each face has its own dictionary keyed by FabID. A FabID repeated within one face makes
        ' Add throw, which ends the whole check through the error handler.
        Dim topPoints As New Dictionary(Of Integer, List(Of Point3D))
        Dim frontPoints As New Dictionary(Of Integer, List(Of Point3D))
        Dim bottomPoints As New Dictionary(Of Integer, List(Of Point3D))
        Dim backPoints As New Dictionary(Of Integer, List(Of Point3D))
        Dim i, j, k, l As Integer
        Dim dist As Double

        'load all the points of drill, circle, rectangle and slot fabs
        For i = 0 To dvTopFabs.Count - 1
            ' Drill rows use tool(1).DrillDia rather than a diameter from the row. Rows whose Type
            ' matches none of the four kinds get no dictionary entry.
            If dvTopFabs(i)("Type").ToString.ToUpper = "DRILL" Then
                topPoints.Add(dvTopFabs(i)("FabID"), GetAllCirclePoints("TOP", dvTopFabs(i)("XPosition"), dvTopFabs(i)("YPosition"), dvTopFabs(i)("ZPosition"), dvTopFabs(i)("DrillDepth"), tool(1).DrillDia))
            End If
            If dvTopFabs(i)("Type").ToString.ToUpper = "CIRCLE" Then
                topPoints.Add(dvTopFabs(i)("FabID"), GetAllCirclePoints("TOP", dvTopFabs(i)("XPosition"), dvTopFabs(i)("YPosition"), dvTopFabs(i)("ZPosition"), dvTopFabs(i)("DrillDepth"), dvTopFabs(i)("C-Diameter")))
            End If
            ' Rectangles and slots share one point generator, driven by the row's Width and
            ' Height.
            If dvTopFabs(i)("Type").ToString.ToUpper = "RECTANGLE" Or dvTopFabs(i)("Type").ToString.ToUpper = "SLOT" Then
                topPoints.Add(dvTopFabs(i)("FabID"), GetAllRectanglePoints("TOP", dvTopFabs(i)("XPosition"), dvTopFabs(i)("YPosition"), dvTopFabs(i)("ZPosition"), dvTopFabs(i)("DrillDepth"), dvTopFabs(i)("Width"), dvTopFabs(i)("Height")))
            End If
        Next

        For i = 0 To dvFrontFabs.Count - 1
            If dvFrontFabs(i)("Type").ToString.ToUpper = "DRILL" Then
                frontPoints.Add(dvFrontFabs(i)("FabID"), GetAllCirclePoints("FRONT", dvFrontFabs(i)("XPosition"), dvFrontFabs(i)("YPosition"), dvFrontFabs(i)("ZPosition"), dvFrontFabs(i)("DrillDepth"), tool(1).DrillDia))
            End If
            If dvFrontFabs(i)("Type").ToString.ToUpper = "CIRCLE" Then
                frontPoints.Add(dvFrontFabs(i)("FabID"), GetAllCirclePoints("FRONT", dvFrontFabs(i)("XPosition"), dvFrontFabs(i)("YPosition"), dvFrontFabs(i)("ZPosition"), dvFrontFabs(i)("DrillDepth"), dvFrontFabs(i)("C-Diameter")))
            End If
            If dvFrontFabs(i)("Type").ToString.ToUpper = "RECTANGLE" Or dvFrontFabs(i)("Type").ToString.ToUpper = "SLOT" Then
                frontPoints.Add(dvFrontFabs(i)("FabID"), GetAllRectanglePoints("FRONT", dvFrontFabs(i)("XPosition"), dvFrontFabs(i)("YPosition"), dvFrontFabs(i)("ZPosition"), dvFrontFabs(i)("DrillDepth"), dvFrontFabs(i)("Width"), dvFrontFabs(i)("Height")))
            End If
        Next

        For i = 0 To dvBottomFabs.Count - 1
            If dvBottomFabs(i)("Type").ToString.ToUpper = "DRILL" Then
                bottomPoints.Add(dvBottomFabs(i)("FabID"), GetAllCirclePoints("BOTTOM", dvBottomFabs(i)("XPosition"), dvBottomFabs(i)("YPosition"), dvBottomFabs(i)("ZPosition"), dvBottomFabs(i)("DrillDepth"), tool(1).DrillDia))
            End If
            If dvBottomFabs(i)("Type").ToString.ToUpper = "CIRCLE" Then
                bottomPoints.Add(dvBottomFabs(i)("FabID"), GetAllCirclePoints("BOTTOM", dvBottomFabs(i)("XPosition"), dvBottomFabs(i)("YPosition"), dvBottomFabs(i)("ZPosition"), dvBottomFabs(i)("DrillDepth"), dvBottomFabs(i)("C-Diameter")))
            End If
            If dvBottomFabs(i)("Type").ToString.ToUpper = "RECTANGLE" Or dvBottomFabs(i)("Type").ToString.ToUpper = "SLOT" Then
                bottomPoints.Add(dvBottomFabs(i)("FabID"), GetAllRectanglePoints("BOTTOM", dvBottomFabs(i)("XPosition"), dvBottomFabs(i)("YPosition"), dvBottomFabs(i)("ZPosition"), dvBottomFabs(i)("DrillDepth"), dvBottomFabs(i)("Width"), dvBottomFabs(i)("Height")))
            End If
        Next

        For i = 0 To dvBackFabs.Count - 1
            If dvBackFabs(i)("Type").ToString.ToUpper = "DRILL" Then
                backPoints.Add(dvBackFabs(i)("FabID"), GetAllCirclePoints("BACK", dvBackFabs(i)("XPosition"), dvBackFabs(i)("YPosition"), dvBackFabs(i)("ZPosition"), dvBackFabs(i)("DrillDepth"), tool(1).DrillDia))
            End If
            If dvBackFabs(i)("Type").ToString.ToUpper = "CIRCLE" Then
                backPoints.Add(dvBackFabs(i)("FabID"), GetAllCirclePoints("BACK", dvBackFabs(i)("XPosition"), dvBackFabs(i)("YPosition"), dvBackFabs(i)("ZPosition"), dvBackFabs(i)("DrillDepth"), dvBackFabs(i)("C-Diameter")))
            End If
            If dvBackFabs(i)("Type").ToString.ToUpper = "RECTANGLE" Or dvBackFabs(i)("Type").ToString.ToUpper = "SLOT" Then
                backPoints.Add(dvBackFabs(i)("FabID"), GetAllRectanglePoints("BACK", dvBackFabs(i)("XPosition"), dvBackFabs(i)("YPosition"), dvBackFabs(i)("ZPosition"), dvBackFabs(i)("DrillDepth"), dvBackFabs(i)("Width"), dvBackFabs(i)("Height")))
            End If
        Next

        ' Every row of the outer view must have a point list. A row of an unhandled Type makes
        ' this lookup throw, so no later comparison runs.
        For i = 0 To dvTopFabs.Count - 1
            For j = 0 To topPoints(dvTopFabs(i)("FabID")).Count - 1

                'check against front fabs
                For k = 0 To dvFrontFabs.Count - 1
                    ' A fab already flagged is skipped; the scan goes on to the later fabs of the
                    ' face.
                    If dvFrontFabs(k)("HasCollision") = True Then Continue For
                    For l = 0 To frontPoints(dvFrontFabs(k)("FabID")).Count - 1
                        dist = Math.Sqrt((topPoints(dvTopFabs(i)("FabID"))(j).X - frontPoints(dvFrontFabs(k)("FabID"))(l).X) ^ 2 + (topPoints(dvTopFabs(i)("FabID"))(j).Y - frontPoints(dvFrontFabs(k)("FabID"))(l).Y) ^ 2 + (topPoints(dvTopFabs(i)("FabID"))(j).Z - frontPoints(dvFrontFabs(k)("FabID"))(l).Z) ^ 2)
                        If dist <= 0.25 Then
                            dvFrontFabs(k)("HasCollision") = True
                            ' Exit For leaves only the point loop of this one target fab. The flag
                            ' then makes every later pass skip that fab through the HasCollision
                            ' test.
                            Exit For
                        End If
                    Next
                Next

                'check against bottom fabs
                For k = 0 To dvBottomFabs.Count - 1
                    If dvBottomFabs(k)("HasCollision") = True Then Continue For
                    For l = 0 To bottomPoints(dvBottomFabs(k)("FabID")).Count - 1
                        dist = Math.Sqrt((topPoints(dvTopFabs(i)("FabID"))(j).X - bottomPoints(dvBottomFabs(k)("FabID"))(l).X) ^ 2 + (topPoints(dvTopFabs(i)("FabID"))(j).Y - bottomPoints(dvBottomFabs(k)("FabID"))(l).Y) ^ 2 + (topPoints(dvTopFabs(i)("FabID"))(j).Z - bottomPoints(dvBottomFabs(k)("FabID"))(l).Z) ^ 2)
                        ' This test is strict, so the 0.25 example above would not flag a bottom
                        ' fab.
                        If dist < 0.25 Then
                            dvBottomFabs(k)("HasCollision") = True
                            Exit For
                        End If
                    Next
                Next

                'check against back fabs
                For k = 0 To dvBackFabs.Count - 1
                    If dvBackFabs(k)("HasCollision") = True Then Continue For
                    For l = 0 To backPoints(dvBackFabs(k)("FabID")).Count - 1
                        dist = Math.Sqrt((topPoints(dvTopFabs(i)("FabID"))(j).X - backPoints(dvBackFabs(k)("FabID"))(l).X) ^ 2 + (topPoints(dvTopFabs(i)("FabID"))(j).Y - backPoints(dvBackFabs(k)("FabID"))(l).Y) ^ 2 + (topPoints(dvTopFabs(i)("FabID"))(j).Z - backPoints(dvBackFabs(k)("FabID"))(l).Z) ^ 2)
                        If dist < 0.25 Then
                            dvBackFabs(k)("HasCollision") = True
                            Exit For
                        End If
                    Next
                Next
            Next
        Next

        ' Front rows already flagged by the top pass still act as sources here, because the
        ' HasCollision skip applies only to the target face.
        For i = 0 To dvFrontFabs.Count - 1
            For j = 0 To frontPoints(dvFrontFabs(i)("FabID")).Count - 1

                'check against bottom fabs
                For k = 0 To dvBottomFabs.Count - 1
                    If dvBottomFabs(k)("HasCollision") = True Then Continue For
                    For l = 0 To bottomPoints(dvBottomFabs(k)("FabID")).Count - 1
                        dist = Math.Sqrt((frontPoints(dvFrontFabs(i)("FabID"))(j).X - bottomPoints(dvBottomFabs(k)("FabID"))(l).X) ^ 2 + (frontPoints(dvFrontFabs(i)("FabID"))(j).Y - bottomPoints(dvBottomFabs(k)("FabID"))(l).Y) ^ 2 + (frontPoints(dvFrontFabs(i)("FabID"))(j).Z - bottomPoints(dvBottomFabs(k)("FabID"))(l).Z) ^ 2)
                        If dist < 0.25 Then
                            dvBottomFabs(k)("HasCollision") = True
                            Exit For
                        End If
                    Next
                Next

                'check against back fabs
                For k = 0 To dvBackFabs.Count - 1
                    If dvBackFabs(k)("HasCollision") = True Then Continue For
                    For l = 0 To backPoints(dvBackFabs(k)("FabID")).Count - 1
                        dist = Math.Sqrt((frontPoints(dvFrontFabs(i)("FabID"))(j).X - backPoints(dvBackFabs(k)("FabID"))(l).X) ^ 2 + (frontPoints(dvFrontFabs(i)("FabID"))(j).Y - backPoints(dvBackFabs(k)("FabID"))(l).Y) ^ 2 + (frontPoints(dvFrontFabs(i)("FabID"))(j).Z - backPoints(dvBackFabs(k)("FabID"))(l).Z) ^ 2)
                        If dist < 0.25 Then
                            dvBackFabs(k)("HasCollision") = True
                            Exit For
                        End If
                    Next
                Next
            Next
        Next

        ' Last pair. Bottom fabs have by now been checked against top and front, and back fabs
        ' against all three other faces.
        For i = 0 To dvBottomFabs.Count - 1
            For j = 0 To bottomPoints(dvBottomFabs(i)("FabID")).Count - 1

                'check against back fabs
                For k = 0 To dvBackFabs.Count - 1
                    If dvBackFabs(k)("HasCollision") = True Then Continue For
                    For l = 0 To backPoints(dvBackFabs(k)("FabID")).Count - 1
                        dist = Math.Sqrt((bottomPoints(dvBottomFabs(i)("FabID"))(j).X - backPoints(dvBackFabs(k)("FabID"))(l).X) ^ 2 + (bottomPoints(dvBottomFabs(i)("FabID"))(j).Y - backPoints(dvBackFabs(k)("FabID"))(l).Y) ^ 2 + (bottomPoints(dvBottomFabs(i)("FabID"))(j).Z - backPoints(dvBackFabs(k)("FabID"))(l).Z) ^ 2)
                        If dist < 0.25 Then
                            dvBackFabs(k)("HasCollision") = True
                            Exit For
                        End If
                    Next
                Next
            Next
        Next

        ' Exit Sub keeps normal completion from falling into the error handler.
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Samples the wall of a cylinder. Points on a circle of the given Diameter around the feature
    ''' centre are repeated at layers 0.05 apart along the drilling axis. The axis is Z for TOP and
    ''' BOTTOM and X for FRONT and BACK.
    ''' </summary>
    Public Function GetAllCirclePoints(Location As String, X1 As Double, Y1 As Double, Z1 As Double, Depth As Double, Diameter As Double) As List(Of Point3D)
        On Error GoTo ErrHandler

        Dim Radius As Double = Diameter / 2
        Dim circleList As New List(Of Point3D)
        ' The angle starts at 0.1π instead of 0 and steps by 0.1π while it stays within 2π, so the
        ' point at 2π stands in for angle 0.
        Dim ang As Double = 0.1 * Math.PI
        Dim pt As Point3D
        ' Layer bounds are whole counts of 0.05 steps; assigning the Double products to these
        ' Integers rounds them. For example, TOP with Z1 = 1 and Depth = 0.5 gives z = 10, so the
        ' lowest layer sits at Z = 0.5 and layers rise to Z1 + PreDrillOffset.
        Dim y, y2, z, z2, x, x2 As Integer

        If Location = "TOP" Then
            z = (Z1 - Depth) * 20
            z2 = (Z1 + PreDrillOffset) * 20
        End If
        If Location = "BOTTOM" Then
            ' The BOTTOM lower bound depends only on PreDrillOffset, not on Z1.
            z = -PreDrillOffset * 20
            z2 = (Z1 + Depth) * 20
        End If
        If Location = "FRONT" Then
            ' FRONT and BACK take their layer range from X1, while the circle itself is drawn in
            ' the Y-Z plane around (Y1, Z1).
            y = (X1 - Depth) * 20
            y2 = (X1 + PreDrillOffset) * 20
        End If
        If Location = "BACK" Then
            y = (X1 - PreDrillOffset) * 20
            y2 = (X1 + Depth) * 20
        End If

        ' A Location other than the four names leaves both bounds at 0 and skips both branches, so
        ' an empty list is returned.
        If Location = "TOP" Or Location = "BOTTOM" Then
            Do While ang <= 2 * Math.PI
                ' Circle coordinates are rounded to two decimals, while layer positions are exact
                ' multiples of 0.05.
                pt.Y = Math.Round(Y1 + Radius * Math.Sin(ang), 2)
                pt.X = Math.Round(X1 + Radius * Math.Cos(ang), 2)
                ang += 0.1 * Math.PI
                ' If z2 is below z, the loop body never runs and that angle adds no points.
                For i = z To z2
                    pt.Z = i / 20
                    ' Point3D is a structure, so each Add stores a copy. Reusing pt and changing
                    ' only Z does not alter earlier entries.
                    circleList.Add(pt)
                Next
            Loop
        ElseIf Location = "FRONT" Or Location = "BACK" Then
            Do While ang <= 2 * Math.PI
                pt.Y = Math.Round(Y1 + Radius * Math.Sin(ang), 2)
                pt.Z = Math.Round(Z1 + Radius * Math.Cos(ang), 2)
                ang += 0.1 * Math.PI
                ' Same layering as above, but along X, with each layer at i / 20.
                For i = y To y2
                    pt.X = i / 20
                    circleList.Add(pt)
                Next
            Loop
        End If
        Return circleList

' After an error the message is shown and the function ends without Return, so the caller receives
' Nothing. In CheckFor3DCollisions that null list fails at its Count and ends the check through
' the caller's handler.
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Function

End Module
