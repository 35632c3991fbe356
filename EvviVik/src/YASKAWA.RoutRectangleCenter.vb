' Routes a rectangle, optionally with rounded corners, on one of four machine sides, centred on
' where that side's two axes stand. The side name picks the axis pair, the tool entry and the
' drill constant. In path-queue mode the code clears the queue, loads four edge lines and four
' 90-degree arcs, and runs them with Rout_path. Otherwise it moves one axis at a time with
' SMDrillMove, which gives square corners. The cutting direction comes from FEED_LEFT_TO_RIGHT
' combined with that side's clockwise flag, and any runtime error jumps to one handler that shows
' the message.
Imports EvviVik.TPSUTIL
Imports BELLENO_HMIControls.BELLENOGlobals
Imports PLCommunicator.PLC
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.modDeviceInterfaces
Imports EvviVik.SMUTIL

Partial Module YASKAWA

#Region "Pneumatics"
#Region "Flow Control"
    ''' <summary>
    ''' Width runs along the small axis and Height along the large axis of the chosen side. Only the
    ''' queue branch uses Radius, and only the direct-move branch uses DrillRPM. A FabLocation other
    ''' than TOP, FRONT, BOTTOM or BACK in any letter case matches no Case, so nothing moves.
    ''' </summary>
    Public Sub RoutRectangleCenter(ByVal FabLocation As String, ByVal Width As Single, ByVal Height As Single, Optional ByVal FeedRate As Single = 0.075, Optional ByVal DrillRPM As Single = 10000, Optional UsePathQueue As Boolean = False, Optional Radius As Single = 0.0)
        ' When True, the closing overlap segment is left off the queued path. It starts False and
        ' can only be set by the two radius tests.
        Dim onlyTwoRadius As Boolean
        ' From here on, any runtime error jumps to errNoIOMap. That includes a Nothing FabLocation
        ' failing on ToUpper and errors raised by the motion calls, and the routine then exits
        ' without finishing the shape.
        On Error GoTo errNoIOMap
        ' This first test uses the caller's Radius before any default or tool adjustment. With the
        ' default Radius of 0 it is True only when Height is 0 or negative.
        If Radius * 2 >= Height Then onlyTwoRadius = True
        ' ToUpper makes the match case-insensitive, so "top" and "Top" both take the TOP branch.
        Select Case FabLocation.ToUpper
            Case "TOP"
                ' A Radius of 0 means use the tool's own radius, which leaves an almost sharp
                ' corner after the adjustment two lines below.
                If Radius = 0.0 Then Radius = tool(1).DrillDia / 2
                ' The second test compares the corner diameter with Height plus one tool diameter.
                ' Example: Height 1, Radius 0.7 and DrillDia 0.25 give 1.4 >= 1.25, so the overlap
                ' line is dropped.
                If (Radius * 2) >= (Height + tool(1).DrillDia) Then onlyTwoRadius = True
                ' Subtracts the tool radius less 0.001, so the arc radius handed to the queue is
                ' the corner radius minus the tool radius, plus 0.001. Example: DrillDia 0.25 with
                ' the default Radius 0.125 gives 0.125 - 0.124 = 0.001, which stays above zero.
                ' Radius 0.5 gives 0.376.
                Radius -= tool(1).DrillDia / 2 - 0.001
                ' These are the starting positions read before any motion. Only the direct-move
                ' branch uses them, as absolute targets it offsets by half the width and half the
                ' height.
                Dim LargePosition As Single = SMPosition(mTX, False)
                Dim SmallPosition As Single = SMPosition(mTY, False)
                ' This is True when both flags are False or both are True. In TOP and BACK this
                ' branch visits the +Height edge first, while FRONT and BOTTOM use the mirrored
                ' order here.
                If (FEED_LEFT_TO_RIGHT = False And ClockwiseTop = False) Or (FEED_LEFT_TO_RIGHT = True And ClockwiseTop = True) Then
                    If UsePathQueue Then
                        ' Each queue call's result overwrites completed, so once the path is built
                        ' it holds only the result of the last call.
                        completed = YasClearPathQueue(mTX)
                        ' A short pause between clearing the queue and adding the first segment.
                        Wait(0.05)
                        ' The lead-in goes from (0, 0) to the midpoint of the +Width edge. Every
                        ' point after it is given as a (large, small) offset from that same
                        ' centre.
                        completed = YasAddPathQueueLine(mTX, 0.0, Width / 2)
                        ' Runs along the +Width edge and stops Radius short of the +Height corner.
                        ' The arc after it starts at 90 with a -90 sweep and lands on (Height/2,
                        ' Width/2 - Radius).
                        completed = YasAddPathQueueLine(mTX, (Height / 2) - Radius, Width / 2)
                        ' Each arc passes its start angle and a sweep of -90. The start angles
                        ' step 90, 0, 270, 180 as the path goes round the corners, and each arc
                        ' joins the end of one straight edge to the start of the next.
                        completed = YasAddPathQueueArc(mTX, Radius, 90, -90)
                        completed = YasAddPathQueueLine(mTX, (Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mTX, Radius, 0, -90)
                        completed = YasAddPathQueueLine(mTX, (-1 * Height / 2) + Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mTX, Radius, 270, -90)
                        ' Example with Width 2, Height 1 and default Radius 0.001: the queued
                        ' points are (0,1), (0.499,1), (0.5,0.999), (0.5,-0.999), (0.499,-1),
                        ' (-0.499,-1), (-0.5,-0.999), (-0.5,0.999) and (-0.499,1).
                        completed = YasAddPathQueueLine(mTX, (-1 * Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mTX, Radius, 180, -90)
                        ' The closing line re-cuts the +Width edge past the lead-in point, up to a
                        ' quarter of the height. In the example above it ends at (0.25, 1). It is
                        ' skipped when the radius tests set onlyTwoRadius.
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mTX, Height / 4, Width / 2)
                        ' Executes the queued path on the large axis at FeedRate. DrillRPM is not
                        ' passed on this branch.
                        Rout_path(mTX, FeedRate)
                    Else
                        ' These moves trace square corners and ignore Radius. Example:
                        ' SmallPosition 10, LargePosition 5, Width 2 and Height 1 give small to
                        ' 11, large to 5.5, small to 9, large to 4.5, small to 11, then large back
                        ' to 5.
                        SMDrillMove(mTY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTX, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTX, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        ' Only the large axis returns to its start. The small axis is left at
                        ' SmallPosition + Width/2, on the edge rather than at the centre.
                        SMDrillMove(mTX, LargePosition, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    End If
                Else
                    ' Same path as above but run the other way: the +Width line heads toward
                    ' -Height first, and each arc sweeps +90 from start angles 90, 180, 270, 0.
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mTX)
                        Wait(0.05)
                        completed = YasAddPathQueueLine(mTX, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mTX, (-1 * Height / 2) + Radius, Width / 2)
                        completed = YasAddPathQueueArc(mTX, Radius, 90, 90)
                        completed = YasAddPathQueueLine(mTX, (-1 * Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mTX, Radius, 180, 90)
                        completed = YasAddPathQueueLine(mTX, (Height / 2) - Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mTX, Radius, 270, 90)
                        completed = YasAddPathQueueLine(mTX, (Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mTX, Radius, 0, 90)
                        ' The overlap again ends a quarter of the height past the lead-in, this
                        ' time on the negative side, to match the reversed direction.
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mTX, (-1 * Height / 4), Width / 2)
                        Rout_path(mTX, FeedRate)
                    Else
                        ' This mirrors the direct moves above: the large axis goes to the -Height
                        ' edge first and to the +Height edge second.
                        SMDrillMove(mTY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTX, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTX, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                        SMDrillMove(mTX, LargePosition, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    End If
                End If
            ' Same sizing rules as TOP, using the front tool's diameter and the mFZ/mFY axes.
            Case "FRONT"
                If Radius = 0.0 Then Radius = tool(2).DrillDia / 2
                If (Radius * 2) >= (Height + tool(2).DrillDia) Then onlyTwoRadius = True
                Radius -= tool(2).DrillDia / 2 - 0.001
                Dim LargePosition As Single = SMPosition(mFZ, False)
                Dim SmallPosition As Single = SMPosition(mFY, False)
                ' For FRONT the matching-flags case takes the -Height-first order, the reverse of
                ' TOP's assignment.
                If (FEED_LEFT_TO_RIGHT = False And ClockwiseFront = False) Or (FEED_LEFT_TO_RIGHT = True And ClockwiseFront = True) Then
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mFZ)
                        ' The pause before loading the queue is 0.1 in this one branch and 0.05 in
                        ' every other queue branch.
                        Wait(0.1)
                        completed = YasAddPathQueueLine(mFZ, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mFZ, (-1 * Height / 2) + Radius, Width / 2)
                        completed = YasAddPathQueueArc(mFZ, Radius, 90, 90)
                        completed = YasAddPathQueueLine(mFZ, (-1 * Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mFZ, Radius, 180, 90)
                        completed = YasAddPathQueueLine(mFZ, (Height / 2) - Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mFZ, Radius, 270, 90)
                        completed = YasAddPathQueueLine(mFZ, (Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mFZ, Radius, 0, 90)
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mFZ, (-1 * Height / 4), Width / 2)
                        Rout_path(mFZ, FeedRate)
                    Else
                        SMDrillMove(mFY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFZ, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFZ, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFZ, LargePosition, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    End If
                Else
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mFZ)
                        Wait(0.05)
                        completed = YasAddPathQueueLine(mFZ, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mFZ, (Height / 2) - Radius, Width / 2)
                        completed = YasAddPathQueueArc(mFZ, Radius, 90, -90)
                        completed = YasAddPathQueueLine(mFZ, (Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mFZ, Radius, 0, -90)
                        completed = YasAddPathQueueLine(mFZ, (-1 * Height / 2) + Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mFZ, Radius, 270, -90)
                        completed = YasAddPathQueueLine(mFZ, (-1 * Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mFZ, Radius, 180, -90)
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mFZ, Height / 4, Width / 2)
                        Rout_path(mFZ, FeedRate)
                    Else
                        SMDrillMove(mFY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFZ, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFZ, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                        SMDrillMove(mFZ, LargePosition, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    End If
                End If
            ' Same sizing rules as TOP, using the bottom tool's diameter and the mBX/mBY axes.
            Case "BOTTOM"
                If Radius = 0.0 Then Radius = tool(3).DrillDia / 2
                If (Radius * 2) >= (Height + tool(3).DrillDia) Then onlyTwoRadius = True
                Radius -= tool(3).DrillDia / 2 - 0.001
                Dim LargePosition As Single = SMPosition(mBX, False)
                Dim SmallPosition As Single = SMPosition(mBY, False)
                ' BOTTOM assigns its two orders to the flag combinations the same way FRONT does.
                If (FEED_LEFT_TO_RIGHT = False And ClockwiseBottom = False) Or (FEED_LEFT_TO_RIGHT = True And ClockwiseBottom = True) Then
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mBX)
                        Wait(0.05)
                        completed = YasAddPathQueueLine(mBX, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mBX, (-1 * Height / 2) + Radius, Width / 2)
                        completed = YasAddPathQueueArc(mBX, Radius, 90, 90)
                        completed = YasAddPathQueueLine(mBX, (-1 * Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mBX, Radius, 180, 90)
                        completed = YasAddPathQueueLine(mBX, (Height / 2) - Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mBX, Radius, 270, 90)
                        completed = YasAddPathQueueLine(mBX, (Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mBX, Radius, 0, 90)
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mBX, (-1 * Height / 4), Width / 2)
                        Rout_path(mBX, FeedRate)
                    Else
                        SMDrillMove(mBY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBX, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBX, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBX, LargePosition, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    End If
                Else
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mBX)
                        Wait(0.05)
                        completed = YasAddPathQueueLine(mBX, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mBX, (Height / 2) - Radius, Width / 2)
                        completed = YasAddPathQueueArc(mBX, Radius, 90, -90)
                        completed = YasAddPathQueueLine(mBX, (Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mBX, Radius, 0, -90)
                        completed = YasAddPathQueueLine(mBX, (-1 * Height / 2) + Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mBX, Radius, 270, -90)
                        completed = YasAddPathQueueLine(mBX, (-1 * Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mBX, Radius, 180, -90)
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mBX, Height / 4, Width / 2)
                        Rout_path(mBX, FeedRate)
                    Else
                        SMDrillMove(mBY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBX, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBX, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                        SMDrillMove(mBX, LargePosition, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    End If
                End If
            ' BACK applies the same sizing rules with tool(4) and the mBackZ/mBackY axes. Its
            ' direction assignment matches TOP rather than FRONT or BOTTOM.
            Case "BACK"
                If Radius = 0.0 Then Radius = tool(4).DrillDia / 2
                If (Radius * 2) >= (Height + tool(4).DrillDia) Then onlyTwoRadius = True
                Radius -= tool(4).DrillDia / 2 - 0.001
                Dim LargePosition As Single = SMPosition(mBackZ, False)
                Dim SmallPosition As Single = SMPosition(mBackY, False)
                ' The matching-flags case visits +Height first here, as it does in TOP.
                If (FEED_LEFT_TO_RIGHT = False And ClockwiseBack = False) Or (FEED_LEFT_TO_RIGHT = True And ClockwiseBack = True) Then
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mBackZ)
                        Wait(0.05)
                        completed = YasAddPathQueueLine(mBackZ, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mBackZ, (Height / 2) - Radius, Width / 2)
                        completed = YasAddPathQueueArc(mBackZ, Radius, 90, -90)
                        completed = YasAddPathQueueLine(mBackZ, (Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mBackZ, Radius, 0, -90)
                        completed = YasAddPathQueueLine(mBackZ, (-1 * Height / 2) + Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mBackZ, Radius, 270, -90)
                        completed = YasAddPathQueueLine(mBackZ, (-1 * Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mBackZ, Radius, 180, -90)
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mBackZ, Height / 4, Width / 2)
                        ' Runs the BACK path on mBackZ, the axis the queue was built on. Every
                        ' side queues and runs on its large axis.
                        Rout_path(mBackZ, FeedRate)
                    Else
                        SMDrillMove(mBackY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackZ, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackZ, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackZ, LargePosition, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    End If
                Else
                    If UsePathQueue Then
                        completed = YasClearPathQueue(mBackZ)
                        Wait(0.05)
                        completed = YasAddPathQueueLine(mBackZ, 0.0, Width / 2)
                        completed = YasAddPathQueueLine(mBackZ, (-1 * Height / 2) + Radius, Width / 2)
                        completed = YasAddPathQueueArc(mBackZ, Radius, 90, 90)
                        completed = YasAddPathQueueLine(mBackZ, (-1 * Height / 2), (-1 * Width / 2) + Radius)
                        completed = YasAddPathQueueArc(mBackZ, Radius, 180, 90)
                        completed = YasAddPathQueueLine(mBackZ, (Height / 2) - Radius, (-1 * Width / 2))
                        completed = YasAddPathQueueArc(mBackZ, Radius, 270, 90)
                        completed = YasAddPathQueueLine(mBackZ, (Height / 2), (Width / 2) - Radius)
                        completed = YasAddPathQueueArc(mBackZ, Radius, 0, 90)
                        If Not onlyTwoRadius Then completed = YasAddPathQueueLine(mBackZ, (-1 * Height / 4), Width / 2)
                        Rout_path(mBackZ, FeedRate)
                    Else
                        SMDrillMove(mBackY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackZ, LargePosition - Height / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackY, SmallPosition - Width / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackZ, LargePosition + Height / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackY, SmallPosition + Width / 2, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                        SMDrillMove(mBackZ, LargePosition, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    End If
                End If
        End Select
        ' Leaves normally so the error handler below is only reached through On Error.
        Exit Sub
errNoIOMap:
        ' Shows the runtime error's description through SafelyDisplayError with an empty second
        ' argument. The routine then returns, so the caller gets no signal that the rectangle was
        ' not finished.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
#End Region
#End Region

End Module
