' Tests fabrication features grouped by face (top, front, bottom, back) for collisions with
' features on the other faces, and samples the volume a feature occupies as a grid of 3D points.
' Each checker first passes every row of a face's DataView through GetExtremePoints, carrying the
' returned view into the next call. It then compares each feature's bounds with every feature of
' the other faces and sets HasCollision on the matching fab row. Rows are matched by index, so a
' bounds view must keep the same order and count as its fab view. Errors are reported through
' SafelyDisplayError instead of being raised.
Imports System.Windows.Media.Media3D

Partial Module modFabFunctions
    ''' <summary>
    ''' Returns every point, on a 0.05 grid, of the box a feature at (X1, Y1, Z1) occupies on the
    ''' given face. Depth runs along the face's normal axis and the box reaches PreDrillOffset past
    ''' the location on the other side. Width spans Y and Height spans the remaining axis, both
    ''' centred on the location. For an unrecognised Location all bounds stay zero, giving the
    ''' single point (0, 0, 0).
    ''' </summary>
    Public Function GetAllRectanglePoints(Location As String, X1 As Double, Y1 As Double, Z1 As Double, Depth As Double, Width As Double, Height As Double) As List(Of Point3D)

        ' On any error the message is shown and execution falls through to End Function, so the
        ' caller gets Nothing instead of a list.
        On Error GoTo Err_Handler

        Dim PointList As New List(Of Point3D)
        Dim Point As Point3D
        Dim Start_i As Double
        Dim Start_j As Double
        Dim Start_k As Double
        Dim End_i As Double
        Dim End_j As Double
        Dim End_k As Double

        If Location = "TOP" Then
            Start_i = X1 - Height / 2
            Start_j = Y1 - Width / 2
            Start_k = Z1 - Depth
            End_i = X1 + Height / 2
            End_j = Y1 + Width / 2
            End_k = Z1 + PreDrillOffset
        ElseIf Location = "FRONT" Then
            Start_i = X1 - Depth
            Start_j = Y1 - Width / 2
            Start_k = Z1 - Height / 2
            End_i = X1 + PreDrillOffset
            End_j = Y1 + Width / 2
            End_k = Z1 + Height / 2
        ElseIf Location = "BOTTOM" Then
            Start_i = X1 - Height / 2
            Start_j = Y1 - Width / 2
            ' Unlike the other faces, the lower Z bound here is fixed at -PreDrillOffset
            ' regardless of Z1, and Depth is added above Z1.
            Start_k = -PreDrillOffset
            End_i = X1 + Height / 2
            End_j = Y1 + Width / 2
            End_k = Z1 + Depth
        ElseIf Location = "BACK" Then
            Start_i = X1 - PreDrillOffset
            Start_j = Y1 - Width / 2
            Start_k = Z1 - Height / 2
            End_i = X1 + Depth
            End_j = Y1 + Width / 2
            End_k = Z1 + Height / 2
        End If

        'Needs to be integers for iteration precision
        Start_i = CInt(Start_i * 20)
        Start_j = CInt(Start_j * 20)
        Start_k = CInt(Start_k * 20)
        End_i = CInt(End_i * 20)
        End_j = CInt(End_j * 20)
        End_k = CInt(End_k * 20)

        Dim i, j, k As Integer
        ' Bounds were scaled by 20 and rounded with CInt (halves go to even), so the loops step in
        ' whole units of 0.05 with both ends inclusive. For TOP with X1 = 1 and Height = 0.1, i
        ' runs 19 to 21, giving X = 0.95, 1.0, 1.05; with Y1 = 2 and Width = 0.2, j runs 38 to 42,
        ' five Y values. If a start exceeds its end the loop runs zero times and the list is
        ' empty.
        For i = CInt(Start_i) To CInt(End_i)
            For j = CInt(Start_j) To CInt(End_j)
                For k = CInt(Start_k) To CInt(End_k)
                    ' Point3D is a structure, so reusing one variable is fine: Add stores a copy
                    ' of its current X, Y and Z.
                    Point.X = i / 20
                    Point.Y = j / 20
                    Point.Z = k / 20
                    PointList.Add(Point)
                Next
            Next
        Next

        Return PointList

Err_Handler:
        SafelyDisplayError(Err.Description, "")
    End Function
    ''' <summary>
    ''' Coarse check that compares only one axis per face pair, with a 0.125 clearance, and never
    ''' looks at overlap on the other two axes. Only the first face of each pair is flagged: top
    ''' against front, back and bottom; front against back and bottom; bottom against back.
    ''' </summary>
    Public Sub CheckForCollisionsBasic(ByRef dvTopFabs As DataView, ByRef dvFrontFabs As DataView, ByRef dvBottomFabs As DataView, ByRef dvBackFabs As DataView)
        On Error GoTo Err_Handler

        ' Left as Nothing when a face has no rows; each comparison block below is skipped for a
        ' missing view.
        Dim dvTopPoints, dvBackPoints, dvBottomPoints, dvFrontPoints As DataView                  'DV

        ' GetExtremePoints receives the view built so far and returns the updated one, so the
        ' result is reassigned on each pass.
        For i As Integer = 0 To dvTopFabs.Count - 1
            dvTopPoints = GetExtremePoints(dvTopFabs(i), dvTopPoints) 'DV
        Next

        For i As Integer = 0 To dvFrontFabs.Count - 1
            dvFrontPoints = GetExtremePoints(dvFrontFabs(i), dvFrontPoints) 'DV
        Next

        For i As Integer = 0 To dvBottomFabs.Count - 1
            dvBottomPoints = GetExtremePoints(dvBottomFabs(i), dvBottomPoints) 'DV
        Next

        For i As Integer = 0 To dvBackFabs.Count - 1
            dvBackPoints = GetExtremePoints(dvBackFabs(i), dvBackPoints) 'DV
        Next

        If Not dvTopPoints Is Nothing Then 'DV
            For i As Integer = 0 To dvTopPoints.Count - 1 'DV
                If Not dvFrontPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvFrontPoints.Count - 1 'DV
                        ' Flags the top feature when its lowest Z sits less than 0.125 above the
                        ' front feature's highest Z. With top MinZ 1.0 and front MaxZ 1.2, 1.125 <
                        ' 1.2 is a collision; with front MaxZ 1.1 it is not.
                        If dvTopPoints(i)("MinZ") + 0.125 < dvFrontPoints(j)("MaxZ") Then
                            dvTopFabs(i)("HasCollision") = True
                        End If
                    Next
                End If

                ' Once a top feature is flagged the remaining faces are skipped for it; the flag
                ' is only ever set here, never cleared.
                If dvTopFabs(i)("HasCollision") = True Then Continue For

                If Not dvBackPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvBackPoints.Count - 1
                        If dvTopPoints(i)("MinZ") + 0.125 < dvBackPoints(j)("MaxZ") Then
                            dvTopFabs(i)("HasCollision") = True
                        End If
                    Next
                End If

                If dvTopFabs(i)("HasCollision") = True Then Continue For

                If Not dvBottomPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvBottomPoints.Count - 1
                        If dvTopPoints(i)("MinZ") + 0.125 < dvBottomPoints(j)("MaxZ") Then
                            dvTopFabs(i)("HasCollision") = True
                        End If
                    Next 'DV
                End If
            Next
        End If

        If Not dvFrontPoints Is Nothing Then 'DV
            For i As Integer = 0 To dvFrontPoints.Count - 1 'DV
                If Not dvBackPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvBackPoints.Count - 1 'DV
                        ' Front and back are compared along X only: flagged when the front
                        ' feature's lowest X plus 0.125 is still below the back feature's highest
                        ' X.
                        If dvFrontPoints(i)("MinX") + 0.125 < dvBackPoints(j)("MaxX") Then
                            dvFrontFabs(i)("HasCollision") = True
                        End If
                    Next
                End If

                If dvFrontFabs(i)("HasCollision") = True Then Continue For

                If Not dvBottomPoints Is Nothing Then
                    For j As Integer = 0 To dvBottomPoints.Count - 1 'DV
                        If dvFrontPoints(i)("MinZ") + 0.125 < dvBottomPoints(j)("MaxZ") Then
                            dvFrontFabs(i)("HasCollision") = True
                        End If
                    Next
                End If
            Next
        End If

        If Not dvBottomPoints Is Nothing Then 'DV
            For i As Integer = 0 To dvBottomPoints.Count - 1 'DV
                If Not dvBackPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvBackPoints.Count - 1 'DV
                        ' Here the test runs the other way: the bottom feature collides when its
                        ' highest Z plus 0.125 passes the back feature's lowest Z.
                        If dvBottomPoints(i)("MaxZ") + 0.125 > dvBackPoints(j)("MinZ") Then 'DV
                            dvBottomFabs(i)("HasCollision") = True 'DV
                        End If
                    Next
                End If
            Next
        End If

        ' Exit Sub keeps normal completion from running into the error handler.
        Exit Sub
Err_Handler:
        SafelyDisplayError(Err.Description, "")
    End Sub
    ''' <summary>
    ''' Finer check: a pair is flagged only when the main-axis test passes and the boxes come within
    ''' 0.125 of each other on the side axes. The margin is applied outward (MinZ - 0.125, MaxZ +
    ''' 0.125), so features closer than 0.125 count as touching. Passing SingleThreading = True
    ''' limits the work to the top-bottom and front-back comparisons.
    ''' </summary>
    Public Sub CheckForCollisionsIntermediate(ByRef dvTopFabs As DataView, ByRef dvFrontFabs As DataView, ByRef dvBottomFabs As DataView, ByRef dvBackFabs As DataView, Optional SingleThreading As Boolean = False)
        On Error GoTo Err_Handler

        Dim dvTopPoints, dvBackPoints, dvBottomPoints, dvFrontPoints As DataView                  'DV

        For i As Integer = 0 To dvTopFabs.Count - 1
            dvTopPoints = GetExtremePoints(dvTopFabs(i), dvTopPoints) 'DV
        Next

        For i As Integer = 0 To dvFrontFabs.Count - 1
            dvFrontPoints = GetExtremePoints(dvFrontFabs(i), dvFrontPoints) 'DV
        Next

        For i As Integer = 0 To dvBottomFabs.Count - 1
            dvBottomPoints = GetExtremePoints(dvBottomFabs(i), dvBottomPoints) 'DV
        Next

        For i As Integer = 0 To dvBackFabs.Count - 1
            dvBackPoints = GetExtremePoints(dvBackFabs(i), dvBackPoints) 'DV
        Next

        If Not dvTopPoints Is Nothing Then 'DV
            For i As Integer = 0 To dvTopPoints.Count - 1 'DV

                ' With SingleThreading True the top-front and top-back tests are skipped, but
                ' top-bottom below still runs.
                If SingleThreading = False Then
                    If Not dvFrontPoints Is Nothing Then 'DV
                        For j As Integer = 0 To dvFrontPoints.Count - 1 'DV
                            ' VB's And evaluates both sides. The pair is a candidate when the Z
                            ' ranges come within 0.125 and the top feature's MaxX reaches within
                            ' 0.125 of the front feature's MinX. With top MinZ 1.0, MaxX 2.0 and
                            ' front MaxZ 0.9, MinX 2.1: 0.875 < 0.9 and 2.125 > 2.1, so Y is
                            ' checked next.
                            If dvTopPoints(i)("MinZ") - 0.125 < dvFrontPoints(j)("MaxZ") And dvTopPoints(i)("MaxX") + 0.125 > dvFrontPoints(j)("MinX") Then
                                ' Continue For advances the inner j loop, so a pair separated by
                                ' more than 0.125 in Y does not flag. With top Y 0 to 1 and front
                                ' Y 1.1 to 2, neither -0.125 > 2 nor 1.125 < 1.1 holds, so the top
                                ' row is flagged.
                                If dvTopPoints(i)("MinY") - 0.125 > dvFrontPoints(j)("MaxY") Then
                                    Continue For
                                ElseIf dvTopPoints(i)("MaxY") + 0.125 < dvFrontPoints(j)("MinY") Then
                                    Continue For
                                Else
                                    dvTopFabs(i)("HasCollision") = True
                                End If
                            End If
                        Next
                    End If

                    If dvTopFabs(i)("HasCollision") = True Then Continue For

                    If Not dvBackPoints Is Nothing Then 'DV
                        For j As Integer = 0 To dvBackPoints.Count - 1
                            ' For back features the X test uses the top feature's MinX against the
                            ' back feature's MaxX, so the top feature must start less than 0.125
                            ' past where the back feature ends.
                            If dvTopPoints(i)("MinZ") - 0.125 < dvBackPoints(j)("MaxZ") And dvTopPoints(i)("MinX") - 0.125 < dvBackPoints(j)("MaxX") Then
                                If dvTopPoints(i)("MinY") - 0.125 > dvBackPoints(j)("MaxY") Then
                                    Continue For
                                ElseIf dvTopPoints(i)("MaxY") + 0.125 < dvBackPoints(j)("MinY") Then
                                    Continue For
                                Else
                                    dvTopFabs(i)("HasCollision") = True
                                End If
                            End If
                        Next
                    End If
                End If

                If dvTopFabs(i)("HasCollision") = True Then Continue For

                If Not dvBottomPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvBottomPoints.Count - 1
                        ' Top against bottom is a full box test: after the Z test, a gap over
                        ' 0.125 on either side in Y or in X rules the pair out.
                        If dvTopPoints(i)("MinZ") - 0.125 < dvBottomPoints(j)("MaxZ") Then
                            If dvTopPoints(i)("MinY") - 0.125 > dvBottomPoints(j)("MaxY") Then
                                Continue For
                            ElseIf dvTopPoints(i)("MaxY") + 0.125 < dvBottomPoints(j)("MinY") Then
                                Continue For
                            ElseIf dvTopPoints(i)("MinX") - 0.125 > dvBottomPoints(j)("MaxX") Then
                                Continue For
                            ElseIf dvTopPoints(i)("MaxX") + 0.125 < dvBottomPoints(j)("MinX") Then
                                Continue For
                            Else
                                dvTopFabs(i)("HasCollision") = True
                            End If
                        End If
                    Next 'DV
                End If
            Next
        End If

        If Not dvFrontPoints Is Nothing Then 'DV
            For i As Integer = 0 To dvFrontPoints.Count - 1 'DV
                If Not dvBackPoints Is Nothing Then 'DV
                    For j As Integer = 0 To dvBackPoints.Count - 1 'DV
                        ' Front against back tests X first, then requires the boxes to come within
                        ' 0.125 in both Y and Z.
                        If dvFrontPoints(i)("MinX") - 0.125 < dvBackPoints(j)("MaxX") Then
                            If dvFrontPoints(i)("MinY") - 0.125 > dvBackPoints(j)("MaxY") Then
                                Continue For
                            ElseIf dvFrontPoints(i)("MaxY") + 0.125 < dvBackPoints(j)("MinY") Then
                                Continue For
                            ElseIf dvFrontPoints(i)("MinZ") - 0.125 > dvBackPoints(j)("MaxZ") Then
                                Continue For
                            ElseIf dvFrontPoints(i)("MaxZ") + 0.125 < dvBackPoints(j)("MinZ") Then
                                Continue For
                            Else
                                dvFrontFabs(i)("HasCollision") = True
                            End If
                        End If
                    Next
                End If

                If dvFrontFabs(i)("HasCollision") = True Then Continue For

                ' Front-bottom is skipped when SingleThreading is True, as is the whole
                ' bottom-back block below.
                If SingleThreading = False Then
                    If Not dvBottomPoints Is Nothing Then
                        For j As Integer = 0 To dvBottomPoints.Count - 1 'DV
                            If dvFrontPoints(i)("MinZ") - 0.125 < dvBottomPoints(j)("MaxZ") And dvFrontPoints(i)("MinX") - 0.125 < dvBottomPoints(j)("MaxX") Then
                                If dvFrontPoints(i)("MinY") - 0.125 > dvBottomPoints(j)("MaxY") Then
                                    Continue For
                                ElseIf dvFrontPoints(i)("MaxY") + 0.125 < dvBottomPoints(j)("MinY") Then
                                    Continue For
                                Else
                                    dvFrontFabs(i)("HasCollision") = True
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' Not applies to the Is test before And, so this reads as: bottom bounds exist and
        ' SingleThreading is False.
        If Not dvBottomPoints Is Nothing And SingleThreading = False Then                  'DV
            For i As Integer = 0 To dvBottomPoints.Count - 1            'DV
                If Not dvBackPoints Is Nothing Then                     'DV
                    For j As Integer = 0 To dvBackPoints.Count - 1      'DV
                        ' A bottom feature is a candidate when its top Z plus 0.125 passes the
                        ' back feature's lowest Z and its X start comes within 0.125 of the back
                        ' feature's X end; Y then decides as in the other pairs.
                        If dvBottomPoints(i)("MaxZ") + 0.125 > dvBackPoints(j)("MinZ") And dvBottomPoints(i)("MinX") - 0.125 < dvBackPoints(j)("MaxX") Then     'DV
                            If dvBottomPoints(i)("MinY") - 0.125 > dvBackPoints(j)("MaxY") Then
                                Continue For
                            ElseIf dvBottomPoints(i)("MaxY") + 0.125 < dvBackPoints(j)("MinY") Then
                                Continue For
                            Else
                                dvBottomFabs(i)("HasCollision") = True  'DV
                            End If
                        End If
                    Next
                End If
            Next
        End If

        Exit Sub
Err_Handler:
        SafelyDisplayError(Err.Description, "")
    End Sub
End Module
