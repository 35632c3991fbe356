Partial Module modFabFunctions

    ''' <summary>
    ''' Entry of SystemHaltThread. Sets SystemHalt, which the motion and fab loops watch, and stops
    ''' the machine through Halt_ALL_Runs.
    ''' </summary>
    Public Sub Halt_ALL_Threads()
        SystemHalt = True
        Halt_ALL_Runs()
    End Sub

    ''' <summary>
    ''' Checks the calibration drill holes (rows Location, X, Y, Z, Depth, one per switched-on head)
    ''' against each other as CheckFor3DCollisions checks fabs: each hole is sampled with
    ''' GetAllCirclePoints at the diameter of its head's tool (tool 1 to 4 for TOP, FRONT, BOTTOM,
    ''' BACK), and two holes of different heads collide when any of their points lie within 0.25.
    ''' Returns True when no two holes collide. A collision is shown to the operator and returns
    ''' False, as does an error.
    ''' </summary>
    Public Function CheckForCalibrateCollisions(ByVal dvDrills As DataView) As Boolean
        On Error GoTo ErrHandler

        Dim Points As New List(Of List(Of Point3D))
        Dim i, j, k, l As Integer
        Dim dist As Double

        For i = 0 To dvDrills.Count - 1
            Points.Add(GetAllCirclePoints(dvDrills(i)("Location"), dvDrills(i)("X"), dvDrills(i)("Y"), dvDrills(i)("Z"), dvDrills(i)("Depth"), tool(HeadToolIndex(dvDrills(i)("Location"))).DrillDia))
        Next

        For i = 0 To dvDrills.Count - 1
            For k = i + 1 To dvDrills.Count - 1
                If dvDrills(i)("Location") = dvDrills(k)("Location") Then Continue For
                For j = 0 To Points(i).Count - 1
                    For l = 0 To Points(k).Count - 1
                        dist = Math.Sqrt((Points(i)(j).X - Points(k)(l).X) ^ 2 + (Points(i)(j).Y - Points(k)(l).Y) ^ 2 + (Points(i)(j).Z - Points(k)(l).Z) ^ 2)
                        If dist <= 0.25 Then
                            OPTMSG("THE " & dvDrills(i)("Location") & " AND " & dvDrills(k)("Location") & " DRILLS WOULD COLLIDE. CHANGE THEIR POSITIONS.", False)
                            Return False
                        End If
                    Next
                Next
            Next
        Next
        Return True

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Return False
    End Function

    Private Function HeadToolIndex(ByVal Location As String) As Integer
        Select Case Location
            Case "TOP" : Return 1
            Case "FRONT" : Return 2
            Case "BOTTOM" : Return 3
            Case Else : Return 4
        End Select
    End Function

End Module
