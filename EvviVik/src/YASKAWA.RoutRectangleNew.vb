' Routs a rectangular outline, optionally with rounded corners, using one of four drill heads, and
' brings the top and bottom drill spindles up to speed. RoutRectangleNew picks a tool and an axis
' pair from FabLocation and takes the axes' current positions as the start. It then either queues
' a contour of lines and arcs and runs it through Rout_path, or steps the two axes one at a time
' with SMDrillMove to square corners. Drill_ON_TOP_AND_BOTTOM jogs both spindles and keeps cycling
' servo power and re-triggering jogs until each reads enough velocity or a stop request ends it.
' Both rely on module-wide state set elsewhere, such as completed, the motor status arrays and the
' direction flags.
Option Strict Off
Option Explicit On
Imports ToggleSwitch
Imports System.Math
Imports System.Threading.Thread
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports System.ServiceProcess
Imports System.Net.Sockets
Partial Module YASKAWA

    ''' <summary>
    ''' Cuts a Width by Height outline starting from the head's current position. Height runs along
    ''' the X or Z axis and is centred on the start, reaching Height/2 either side. Width runs along
    ''' the Y axis from the start, in one direction only, and its sign depends on the head and the
    ''' direction flags. Radius rounds the corners only when UsePathQueue is True; the direct-move
    ''' path always cuts square corners.
    ''' </summary>
    Public Sub RoutRectangleNew(ByVal FabLocation As String, ByVal Width As Single, ByVal Height As Single, Optional ByVal FeedRate As Single = 0.075, Optional ByVal DrillRPM As Single = 10000.0#, Optional ByVal UsePathQueue As Boolean = False, Optional ByVal Radius As Single = 0.0#)
        ' Any runtime error in the moves or in the tool lookup jumps to ErrorCode, so the routine
        ' shows a message instead of throwing to the caller.
        On Error GoTo ErrorCode
        Dim XAxis As Single
        Dim YAxis As Single
        Dim ToolRadius As Single
        Dim UseFullCircle As Boolean
        ' The comparison ignores case, so "top" and "Top" both match. A value other than the four
        ' sides matches no Case, and the routine returns without moving.
        Select Case FabLocation.ToUpper
            Case "TOP"
                ' A Radius of 0 means "use the tool's own radius", which after the offset below
                ' leaves only the 0.001 term as the programmed corner radius.
                If Radius = 0 Then Radius = tool(1).DrillDia / 2
                ToolRadius = tool(1).DrillDia / 2
                ' The full-circle test uses the requested radius before the tool offset. For
                ' example, DrillDia 0.125 gives ToolRadius 0.0625; with Radius 0.5 and Height 0.75
                ' it compares 1.0 >= 0.875, so UseFullCircle becomes True.
                If (Radius * 2) >= (Height + ToolRadius * 2) Then UseFullCircle = True
                ' Converts the cut-edge radius into the radius of the tool-centre path. Continuing
                ' the example, 0.5 - 0.0625 + 0.001 gives 0.4385. The 0.001 keeps the arc radius
                ' above zero when Radius equals the tool radius.
                Radius = Radius - ToolRadius + 0.001
                ' XAxis holds the start position of the height-direction axis and YAxis holds the
                ' width-direction axis. Both are read once, and every later target is computed
                ' from these two values.
                XAxis = SMPosition(YASKAWA.mTX)
                YAxis = SMPosition(YASKAWA.mTY)
                ' The first branch is taken when FEED_LEFT_TO_RIGHT and ClockwiseTop are equal,
                ' both True or both False. On the top head, that branch runs the width toward
                ' negative Y with -90 arc sweeps, and the Else branch mirrors it.
                If (Not FEED_LEFT_TO_RIGHT _
                   And Not ClockwiseTop) Or (FEED_LEFT_TO_RIGHT _
                   And ClockwiseTop) Then
                    If UsePathQueue Then
                        ' Clears the queue for the mTX axis before building the contour, so
                        ' segments from an earlier path are not run with this one. The short wait
                        ' gives the clear time to settle before the first segment is added.
                        completed = YasClearPathQueue(YASKAWA.mTX)
                        TPSUTIL.Wait(0.05)
                        ' Each queued pair mirrors a direct-move corner target: the first value
                        ' lies along the height axis and the second along the width axis, both
                        ' relative to the start. This first segment moves sideways by ToolRadius
                        ' onto the starting edge of the path.
                        completed = YasAddPathQueueLine(YASKAWA.mTX, 0, ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, Height / 2 - Radius, ToolRadius)
                        ' The arc arguments are radius, start angle and sweep. A -90 sweep turns
                        ' each corner in the same rotational sense, so the four arcs together make
                        ' one full turn.
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 90, -90)
                        ' The width edge stops Radius short of the far corner, at -Width + Radius
                        ' + ToolRadius, so the next arc can finish exactly on the -Width +
                        ' ToolRadius line.
                        completed = YasAddPathQueueLine(YASKAWA.mTX, Height / 2, -Width + Radius + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 0, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, -Height / 2 + Radius, -Width + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 270, -90)
                        ' The closing edge ends at ToolRadius - Radius, and the last arc brings
                        ' the tool back to the starting edge at (-Height/2 + Radius, ToolRadius).
                        completed = YasAddPathQueueLine(YASKAWA.mTX, -Height / 2, ToolRadius - Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 180, -90)
                        ' Without a full circle, a final line runs back along the starting edge,
                        ' past the start point, to Height/4. This overlaps the first segment of
                        ' the cut.
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mTX, Height / 4, ToolRadius)
                        End If
                        ' Runs the queued contour at FeedRate. The path must be fully queued
                        ' before this call.
                        Call Rout_path(YASKAWA.mTX, FeedRate)
                    Else
                        ' The direct moves go corner to corner, one axis per call. Each call
                        ' passes the spindle and its RPM, with Y and X moves alternating. No
                        ' Radius is used, so the corners are square.
                        SMDrillMove(YASKAWA.mTY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTX, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTY, YAxis - Width + ToolRadius, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTX, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_TOP)
                        ' The sequence ends back at the start X, but Y stays offset by ToolRadius
                        ' from where it began.
                        SMDrillMove(YASKAWA.mTX, XAxis, FeedRate, DrillRPM, DRILL_TOP)
                    End If
                Else
                    ' Mirror of the branch above. The width now runs toward positive Y, the
                    ' sideways offset is -ToolRadius, and the arcs sweep +90 from mirrored start
                    ' angles.
                    If UsePathQueue Then
                        completed = YasClearPathQueue(YASKAWA.mTX)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, 0, -1 * ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, Height / 2 - Radius, -1 * ToolRadius)
                        ' Starting at 270 with a +90 sweep turns the first corner the opposite way
                        ' to the -90 sweep in the other branch.
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 270, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, Height / 2, Width - Radius - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 0, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, -Height / 2 + Radius, Width - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 90, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mTX, -Height / 2, -ToolRadius + Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mTX, Radius, 180, 90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mTX, Height / 4, -1 * ToolRadius)
                        End If
                        Call Rout_path(YASKAWA.mTX, FeedRate)
                    Else
                        ' Direct-move mirror: the width edge goes to YAxis + Width - ToolRadius,
                        ' and the moves return to YAxis - ToolRadius.
                        SMDrillMove(YASKAWA.mTY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTX, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTY, YAxis + Width - ToolRadius, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTX, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_TOP)
                        SMDrillMove(YASKAWA.mTX, XAxis, FeedRate, DrillRPM, DRILL_TOP)
                    End If
                End If
            ' The front head uses the second tool entry, with mFZ as the height axis and mFY as
            ' the width axis. Its branch pairing is swapped compared with TOP.
            Case "FRONT"
                If Radius = 0 Then Radius = tool(2).DrillDia / 2
                ToolRadius = tool(2).DrillDia / 2
                ' The same full-circle test and radius offset as TOP, applied with the tool(2)
                ' diameter.
                If (Radius * 2) >= (Height + ToolRadius * 2) Then UseFullCircle = True
                Radius = Radius - ToolRadius + 0.001
                ' XAxis here holds the Z position, so Height is cut along Z on this head.
                XAxis = SMPosition(YASKAWA.mFZ)
                YAxis = SMPosition(YASKAWA.mFY)
                ' On FRONT, equal flags select the positive-width, +90 sweep contour, which is the
                ' opposite of TOP for the same flag values.
                If (Not FEED_LEFT_TO_RIGHT _
                   And Not ClockwiseFront) Or (FEED_LEFT_TO_RIGHT _
                   And ClockwiseFront) Then
                    If UsePathQueue Then
                        ' The queue belongs to mFZ, so the contour is built and run on the axis
                        ' that Rout_path receives below.
                        completed = YasClearPathQueue(YASKAWA.mFZ)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, 0, -1 * ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, Height / 2 - Radius, -1 * ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 270, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, Height / 2, Width - Radius - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 0, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, -Height / 2 + Radius, Width - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 90, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, -Height / 2, -ToolRadius + Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 180, 90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mFZ, Height / 4, -1 * ToolRadius)
                        End If
                        Call Rout_path(YASKAWA.mFZ, FeedRate)
                    Else
                        ' The direct-move path drives mFY and mFZ with the front spindle,
                        ' DRILL_FNT, running.
                        SMDrillMove(YASKAWA.mFY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFZ, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFY, YAxis + Width - ToolRadius, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFZ, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFZ, XAxis, FeedRate, DrillRPM, DRILL_FNT)
                    End If
                Else
                    ' Negative-width mirror for FRONT, matching the first branch of TOP.
                    If UsePathQueue Then
                        completed = YasClearPathQueue(YASKAWA.mFZ)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, 0, ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, Height / 2 - Radius, ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 90, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, Height / 2, -Width + Radius + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 0, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, -Height / 2 + Radius, -Width + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 270, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mFZ, -Height / 2, ToolRadius - Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mFZ, Radius, 180, -90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mFZ, Height / 4, ToolRadius)
                        End If
                        ' Runs the queued front contour at FeedRate.
                        Call Rout_path(YASKAWA.mFZ, FeedRate)
                    Else
                        SMDrillMove(YASKAWA.mFY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFZ, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFY, YAxis - Width + ToolRadius, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFZ, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_FNT)
                        SMDrillMove(YASKAWA.mFZ, XAxis, FeedRate, DrillRPM, DRILL_FNT)
                    End If
                End If
            ' The bottom head follows the same pattern as FRONT. It uses tool(3) and drives mBX as
            ' the height axis and mBY as the width axis.
            Case "BOTTOM"
                If Radius = 0 Then Radius = tool(3).DrillDia / 2
                ToolRadius = tool(3).DrillDia / 2
                If (Radius * 2) >= (Height + ToolRadius * 2) Then UseFullCircle = True
                Radius = Radius - ToolRadius + 0.001
                XAxis = SMPosition(YASKAWA.mBX)
                YAxis = SMPosition(YASKAWA.mBY)
                ' As on FRONT, equal flags select the positive-width contour with +90 arcs.
                If (Not FEED_LEFT_TO_RIGHT _
                   And Not ClockwiseBottom) Or (FEED_LEFT_TO_RIGHT _
                   And ClockwiseBottom) Then
                    If UsePathQueue Then
                        ' Clears the queue for mBX before the bottom contour is queued on that
                        ' axis.
                        completed = YasClearPathQueue(YASKAWA.mBX)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, 0, -1 * ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, Height / 2 - Radius, -1 * ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 270, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, Height / 2, Width - Radius - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 0, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, -Height / 2 + Radius, Width - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 90, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, -Height / 2, -ToolRadius + Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 180, 90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mBX, Height / 4, -1 * ToolRadius)
                        End If
                        Call Rout_path(YASKAWA.mBX, FeedRate)
                    Else
                        ' The bottom direct-move path runs the DRILL_BTM spindle at DrillRPM.
                        SMDrillMove(YASKAWA.mBY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBX, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBY, YAxis + Width - ToolRadius, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBX, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBX, XAxis, FeedRate, DrillRPM, DRILL_BTM)
                    End If
                Else
                    ' Negative-width mirror for the bottom head.
                    If UsePathQueue Then
                        completed = YasClearPathQueue(YASKAWA.mBX)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, 0, ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, Height / 2 - Radius, ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 90, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, Height / 2, -Width + Radius + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 0, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, -Height / 2 + Radius, -Width + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 270, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mBX, -Height / 2, ToolRadius - Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mBX, Radius, 180, -90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mBX, Height / 4, ToolRadius)
                        End If
                        ' Runs the queued bottom contour at FeedRate.
                        Call Rout_path(YASKAWA.mBX, FeedRate)
                    Else
                        SMDrillMove(YASKAWA.mBY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBX, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBY, YAxis - Width + ToolRadius, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBX, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_BTM)
                        SMDrillMove(YASKAWA.mBX, XAxis, FeedRate, DrillRPM, DRILL_BTM)
                    End If
                End If
            ' The back head follows the same pattern as TOP. It uses tool(4) and drives mBackZ as
            ' the height axis and mBackY as the width axis.
            Case "BACK"
                If Radius = 0 Then Radius = tool(4).DrillDia / 2
                ToolRadius = tool(4).DrillDia / 2
                If (Radius * 2) >= (Height + ToolRadius * 2) Then UseFullCircle = True
                Radius = Radius - ToolRadius + 0.001
                XAxis = SMPosition(YASKAWA.mBackZ)
                YAxis = SMPosition(YASKAWA.mBackY)
                ' As on TOP, equal flags select the negative-width contour with -90 arcs.
                If (Not FEED_LEFT_TO_RIGHT _
                   And Not ClockwiseBack) Or (FEED_LEFT_TO_RIGHT _
                   And ClockwiseBack) Then
                    If UsePathQueue Then
                        ' Clears the queue for mBackZ, which also runs the back contour.
                        completed = YasClearPathQueue(YASKAWA.mBackZ)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, 0, ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, Height / 2 - Radius, ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 90, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, Height / 2, -Width + Radius + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 0, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, -Height / 2 + Radius, -Width + ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 270, -90)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, -Height / 2, ToolRadius - Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 180, -90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mBackZ, Height / 4, ToolRadius)
                        End If
                        Call Rout_path(YASKAWA.mBackZ, FeedRate)
                    Else
                        ' The back direct-move path runs the DRILL_BACK spindle at DrillRPM.
                        SMDrillMove(YASKAWA.mBackY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackZ, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackY, YAxis - Width + ToolRadius, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackZ, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackY, YAxis + ToolRadius, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackZ, XAxis, FeedRate, DrillRPM, DRILL_BACK)
                    End If
                Else
                    ' Positive-width mirror for the back head.
                    If UsePathQueue Then
                        completed = YasClearPathQueue(YASKAWA.mBackZ)
                        TPSUTIL.Wait(0.05)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, 0, -1 * ToolRadius)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, Height / 2 - Radius, -1 * ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 270, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, Height / 2, Width - Radius - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 0, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, -Height / 2 + Radius, Width - ToolRadius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 90, 90)
                        completed = YasAddPathQueueLine(YASKAWA.mBackZ, -Height / 2, -ToolRadius + Radius)
                        completed = YasAddPathQueueArc(YASKAWA.mBackZ, Radius, 180, 90)
                        If UseFullCircle = False Then
                            completed = YasAddPathQueueLine(YASKAWA.mBackZ, Height / 4, -1 * ToolRadius)
                        End If
                        ' Runs the queued back contour at FeedRate.
                        Call Rout_path(YASKAWA.mBackZ, FeedRate)
                    Else
                        SMDrillMove(YASKAWA.mBackY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackZ, XAxis + Height / 2, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackY, YAxis + Width - ToolRadius, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackZ, XAxis - Height / 2, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackY, YAxis - ToolRadius, FeedRate, DrillRPM, DRILL_BACK)
                        SMDrillMove(YASKAWA.mBackZ, XAxis, FeedRate, DrillRPM, DRILL_BACK)
                    End If
                End If
        End Select
        ' Normal completion leaves here, so the error handler below runs only after a runtime
        ' error.
        Exit Sub
ErrorCode:
        ' Shows the error text and returns. The move or queue step that failed is not retried.
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Starts the top spindle at RPM and the bottom spindle at RPM2, and returns only once both
    ''' read enough velocity or a stop is requested. In Demo mode it does nothing.
    ''' </summary>
    Public Sub Drill_ON_TOP_AND_BOTTOM(ByVal FabAxis As Integer, ByVal RPM As Single, ByVal FABAXIS2 As Integer, ByVal RPM2 As Single)
        Dim Speed As Single
        Dim FirstTry As Boolean
        ' In Demo mode no drive commands are sent at all.
        If Demo Then
        Else
            ' Only the top spindle's request is capped at 18000. RPM2 is passed on as given.
            If RPM > 18000 Then RPM = 18000
            ' The outer loop has no fixed retry count. It repeats until both spindles pass the
            ' speed checks, or until a stop condition makes the routine return.
            Do
                ' FirstTry is reset on every outer pass. It is shared by both spin-up loops, so
                ' after the top loop uses the servo-cycle retry, the bottom loop goes straight to
                ' toggling the jog trigger.
                FirstTry = True
                ' A disabled drive is power-cycled, off and then on, before any jog is commanded.
                If motor_enabled(DRILL_TOP) = False Then
                    completed = YasServoON(DRILL_TOP, False)
                    TPSUTIL.Wait(0.125)
                    completed = YasServoON(DRILL_TOP, True)
                    TPSUTIL.Wait(0.125)
                End If
                If motor_enabled(DRILL_BTM) = False Then
                    completed = YasServoON(DRILL_BTM, False)
                    TPSUTIL.Wait(0.125)
                    completed = YasServoON(DRILL_BTM, True)
                    TPSUTIL.Wait(0.125)
                End If
                ' A drive error gets the same off/on cycle with longer pauses, 0.25 instead of
                ' 0.125.
                If motor_drive_error(DRILL_TOP) Then
                    completed = YasServoON(DRILL_TOP, False)
                    TPSUTIL.Wait(0.25)
                    completed = YasServoON(DRILL_TOP, True)
                    TPSUTIL.Wait(0.25)
                End If
                If motor_drive_error(DRILL_BTM) Then
                    completed = YasServoON(DRILL_BTM, False)
                    TPSUTIL.Wait(0.25)
                    completed = YasServoON(DRILL_BTM, True)
                    TPSUTIL.Wait(0.25)
                End If
                ' Both spindles are started as jogs, each with acceleration 8000 and its own
                ' velocity, before any speed is checked.
                completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                completed = YasSetVelocityJog(DRILL_TOP, RPM)
                completed = YasTriggerJog(DRILL_TOP, True)
                completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                completed = YasSetVelocityJog(DRILL_BTM, RPM2)
                completed = YasTriggerJog(DRILL_BTM, True)
                ' Short pause so the top spindle can start turning before its velocity is read.
                TPSUTIL.Wait(0.125)
                ' This loop waits for any measurable top velocity, with 0.015 as the threshold.
                ' Whether the speed is high enough is judged separately after the loop ends.
                Do While Abs(YasReadVelocity(DRILL_TOP)) < 0.015
                    ' Each pass checks SMStop, the stop button and SystemHalt, and leaves the
                    ' whole routine if any is set. The spindles are left in whatever state they
                    ' were in.
                    If SMStop(0, False) Then Exit Sub
                    If Stop_Button(0) Or SystemHalt Then Exit Sub
                    ' The first retry power-cycles the servo and re-sends the jog settings. Later
                    ' retries only toggle the jog trigger off and on and re-send the settings.
                    If FirstTry Then
                        completed = YasServoON(DRILL_TOP, False)
                        TPSUTIL.Wait(0.25)
                        completed = YasServoON(DRILL_TOP, True)
                        TPSUTIL.Wait(0.25)
                        completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                        completed = YasSetVelocityJog(DRILL_TOP, RPM)
                        completed = YasTriggerJog(DRILL_TOP, True)
                        TPSUTIL.Wait(0.25)
                        FirstTry = False
                    Else
                        ' Turning the trigger off and processing UI events before re-triggering
                        ' gives the drive a fresh jog start without cycling servo power.
                        completed = YasTriggerJog(DRILL_TOP, False)
                        TPSUTIL.Wait(0.25)
                        Application.DoEvents()
                        completed = YasTriggerJog(DRILL_TOP, True)
                        TPSUTIL.Wait(0.25)
                        completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                        completed = YasSetVelocityJog(DRILL_TOP, RPM)
                        completed = YasTriggerJog(DRILL_TOP, True)
                        TPSUTIL.Wait(0.25)
                    End If
                Loop
                ' Velocity above 0.015 but below 30 counts as too slow. For example, a reading of
                ' 20 leaves the spin-up loop but leads to a servo cycle here, and then a full
                ' outer pass restarts both spindles.
                Speed = Abs(YasReadVelocity(DRILL_TOP))
                If Abs(Speed) < 30 Then
                    Application.DoEvents()
                    TPSUTIL.Wait(0.5)
                    completed = YasServoON(DRILL_TOP, False)
                    TPSUTIL.Wait(0.5)
                    completed = YasServoON(DRILL_TOP, True)
                    TPSUTIL.Wait(0.5)
                Else
                    ' If the bottom spindle is already above 0.15, both are taken as running and
                    ' the routine finishes without checking the bottom spindle against 30.
                    If Abs(YasReadVelocity(DRILL_BTM)) > 0.15 Then Exit Do
                    ' Otherwise the bottom drive is re-enabled or cleared of its error. This
                    ' branch only turns the servo on and does not turn it off first.
                    If motor_enabled(DRILL_BTM) = False Then
                        completed = YasServoON(DRILL_BTM, True)
                        TPSUTIL.Wait(0.25)
                    End If
                    If motor_drive_error(DRILL_BTM) Then
                        completed = YasServoON(DRILL_BTM, False)
                        TPSUTIL.Wait(0.25)
                        completed = YasServoON(DRILL_BTM, True)
                        TPSUTIL.Wait(0.25)
                    End If
                    ' The bottom jog is re-sent with the same 8000 acceleration and RPM2.
                    completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                    completed = YasSetVelocityJog(DRILL_BTM, RPM2)
                    completed = YasTriggerJog(DRILL_BTM, True)
                    TPSUTIL.Wait(0.125)
                    ' Same spin-up wait as the top loop, with the same stop checks and retry
                    ' steps, applied to the bottom spindle.
                    Do While Abs(YasReadVelocity(DRILL_BTM)) < 0.015
                        If SMStop(0, False) Then Exit Sub
                        If Stop_Button(0) Or SystemHalt Then Exit Sub
                        ' FirstTry is still True only if the top loop needed no retries on this
                        ' outer pass.
                        If FirstTry Then
                            completed = YasServoON(DRILL_BTM, False)
                            TPSUTIL.Wait(0.25)
                            completed = YasServoON(DRILL_BTM, True)
                            TPSUTIL.Wait(0.25)
                            completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                            completed = YasSetVelocityJog(DRILL_BTM, RPM2)
                            completed = YasTriggerJog(DRILL_BTM, True)
                            TPSUTIL.Wait(0.25)
                            FirstTry = False
                        Else
                            completed = YasTriggerJog(DRILL_BTM, False)
                            TPSUTIL.Wait(0.25)
                            Application.DoEvents()
                            completed = YasTriggerJog(DRILL_BTM, True)
                            TPSUTIL.Wait(0.25)
                            completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                            completed = YasSetVelocityJog(DRILL_BTM, RPM2)
                            completed = YasTriggerJog(DRILL_BTM, True)
                            TPSUTIL.Wait(0.25)
                        End If
                    Loop
                    ' The bottom spindle uses the same threshold of 30. Below it, the servo is
                    ' cycled and the outer loop restarts both spindles.
                    Speed = Abs(YasReadVelocity(DRILL_BTM))
                    If Abs(Speed) < 30 Then
                        Application.DoEvents()
                        TPSUTIL.Wait(0.5)
                        completed = YasServoON(DRILL_BTM, False)
                        TPSUTIL.Wait(0.5)
                        completed = YasServoON(DRILL_BTM, True)
                        TPSUTIL.Wait(0.5)
                    Else
                        ' The bottom spindle reads at least 30, so both spindles are running and
                        ' the outer loop ends.
                        Exit Do
                    End If
                End If
            Loop
        End If
    End Sub

End Module
