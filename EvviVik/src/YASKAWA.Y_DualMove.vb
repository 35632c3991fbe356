' Moves two axes to absolute targets together and retries until both are within Tol, or until the
' operator cancels. It returns without moving in demo mode or when a stop is pending, and it
' rejects targets outside MinDim/MaxDim. It hands off to single-axis SMMove when only one axis
' needs to move, or when Is600 is set and one motor is mTY, mFY or mBY. Otherwise each pass of the
' outer loop starts the move, waits for the positions to settle and the velocities to drop, then
' checks the result. On the first miss it cycles the servos and path queues; on a later miss it
' halts and asks the operator to retry. Each stage is timestamped into sbDiagnosticLog.
Option Strict Off
Option Explicit On
Imports System.ServiceProcess
Imports Google.Apis.Sheets.v4.Data
Imports System.Threading

Partial Module YASKAWA

  Public Sub Y_DualMove(ByVal motorA As Integer, ByVal PositionA As Single, ByVal motorB As Integer, ByVal PositionB As Single)

    Dim Y_Complete_A As Boolean
    Dim Y_Complete_B As Boolean
    ' Counts 50 ms velocity polls, so the cap of 500 bounds that wait to roughly 25 s plus the
    ' time spent in calls.
    Dim Count_Triggers As Integer

    ' Reference sample for settle detection; LastTime is moved forward whenever either axis
    ' travels more than 0.01 from its reference.
    Dim LastPositionA As Single
    Dim LastPositionB As Single
    Dim LastTime As Single

    Dim PositionAOld As Single
    Dim PositionBOld As Single

    ' Motor whose path queue is cleared and rerun after a servo cycle; -1 means the axis is in no
    ' listed group.
    Dim QueueMotorA As Integer

    Dim MovedWrong As Boolean
    ' Allows one servo off/on recovery per attempt; it is set again when the operator chooses
    ' Retry.
    Dim ResetServos As Boolean
    Dim MessageA As String

    Dim QueueMotorB As Integer

    If Demo Then Exit Sub
    If Stop_Button(0) Then Exit Sub
    If SMStop(0, False) Then Exit Sub

    ' With Is600, two motors from mTY, mFY and mBY are never moved together: if both are listed,
    ' nothing moves. If only one is listed, only the other axis is moved.
    If Is600 Then
      If motorA = mTY Or motorA = mFY Or motorA = mBY Then
        Select Case motorB
          Case mTY, mFY, mBY
            Exit Sub
          Case Else
        End Select
        SMMove(PositionB, motorB, False, False, 0, False)

        Exit Sub
      ElseIf motorB = mTY Or motorB = mFY Or motorB = mBY Then
        Select Case motorA
          Case mTY, mFY, mBY
            Exit Sub
          Case Else
        End Select
        SMMove(PositionA, motorA, False, False, 0, False)

        Exit Sub
      End If
    End If

    'check range for both moves
    If PositionA < MinDim(motorA) Then
      Dim Msg As String = "Move is too Small! on axis " & AXIS_NAME(motorA) & Format(PositionA, UoMformat)
      OPTMSG(Msg, True)
      Exit Sub
    ElseIf PositionA > MaxDim(motorA) Then
      Dim Msg As String = "Move is too Large! on axis " & AXIS_NAME(motorA) & Format(PositionA, UoMformat)
      OPTMSG(Msg, True)
      Exit Sub
    End If

    If PositionB < MinDim(motorB) Then
      Dim Msg As String = "Move is too Small! on axis " & AXIS_NAME(motorB) & Format(PositionB, UoMformat)
      OPTMSG(Msg, True)
      Exit Sub
    ElseIf PositionB > MaxDim(motorB) Then
      Dim Msg As String = "Move is too Large! on axis " & AXIS_NAME(motorB) & Format(PositionB, UoMformat)
      OPTMSG(Msg, True)
      Exit Sub
    End If

    'verify a move taking up too much space.
    MovedWrong = True
    Select Case motorB
      Case mTZ
        Select Case motorA
          Case mBZ
            MovedWrong = CollisionChecker(SMPosition(mTX, False), SMPosition(mTY, False), SMPosition(mBX, False), SMPosition(mBY, False), tool(1).DrillDia, tool(3).DrillDia)
          Case mFX
            MovedWrong = CollisionChecker(SMPosition(mTX, False), SMPosition(mTY, False), SMPosition(mFX, False), SMPosition(mFY, False), tool(1).DrillDia, tool(2).DrillDia)
        End Select
      Case mBZ
        Select Case motorA
          Case mTZ
            MovedWrong = CollisionChecker(SMPosition(mBX, False), SMPosition(mBY, False), SMPosition(mTX, False), SMPosition(mTY, False), tool(3).DrillDia, tool(1).DrillDia)
          Case mFX
            MovedWrong = CollisionChecker(SMPosition(mBX, False), SMPosition(mBY, False), SMPosition(mFX, False), SMPosition(mFY, False), tool(3).DrillDia, tool(2).DrillDia)
        End Select
      Case mFX
        Select Case motorA
          Case mBZ
            MovedWrong = CollisionChecker(SMPosition(mFX, False), SMPosition(mFY, False), SMPosition(mBX, False), SMPosition(mBY, False), tool(2).DrillDia, tool(3).DrillDia)
          Case mTZ
            MovedWrong = CollisionChecker(SMPosition(mFX, False), SMPosition(mFY, False), SMPosition(mTX, False), SMPosition(mTY, False), tool(2).DrillDia, tool(1).DrillDia)
        End Select
    End Select


    ' When both axes are already within Tol, nothing moves. When only one is outside, it moves
    ' alone; for example, with Tol = 0.005, an A error of 0.002 and a B error of 0.3, only B
    ' moves.
    If Math.Abs(SMPosition(motorA, False) - PositionA) < Tol(motorA) And Math.Abs(SMPosition(motorB, False) - PositionB) < Tol(motorB) Then Exit Sub

    If Math.Abs(SMPosition(motorA, False) - PositionA) < Tol(motorA) And Math.Abs(SMPosition(motorB, False) - PositionB) > Tol(motorB) Then
      SMMove(PositionB, motorB, False, False, 0, False)
      Exit Sub
    ElseIf Math.Abs(SMPosition(motorB, False) - PositionB) < Tol(motorB) And Math.Abs(SMPosition(motorA, False) - PositionA) > Tol(motorA) Then
      SMMove(PositionA, motorA, False, False, 0, False)
      Exit Sub
    End If

    ' Each call's return value overwrites completed, so only the last result is kept.
    completed = YasTriggerAbsoluteState(motorA, False)
    completed = YasTriggerRelativeState(motorA, False)
    completed = YasTriggerAbsoluteState(motorB, False)
    completed = YasTriggerRelativeState(motorB, False)

    ResetServos = True
    Do
      ' An axis reporting status 2 gets MotorHalt before any new move is issued.
      If YasReadStatus(motorA) = 2 Then
        MotorHalt(motorA)
      End If

      If YasReadStatus(motorB) = 2 Then
        MotorHalt(motorB)
      End If

      ' Captured before the move starts, so the settle loop measures travel from this point.
      LastPositionA = SMPosition(motorA, False)
      LastPositionB = SMPosition(motorB, False)
      LastTime = DateAndTime.Timer

      ' Axis A sitting above its target forces the direct trigger path; for example, A at 12.0
      ' with a target of 10.0 sets MovedWrong.
      If SMPosition(motorA, False) > PositionA Then
        MovedWrong = True
      End If

      If MovedWrong = True Then
        'restart move
        sbDiagnosticLog.Append("Y Dual Move Starting - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

        ' Position, acceleration and velocity are loaded on both axes before either trigger, so
        ' the two triggers go out back to back.
        completed = YasSetPositionAbsolute(motorA, PositionA)
        completed = YasSetAccelerationAbsolute(motorA, accel(motorA))
        completed = YasSetVelocityAbsolute(motorA, Vel(motorA))

        completed = YasSetPositionAbsolute(motorB, PositionB)
        completed = YasSetAccelerationAbsolute(motorB, accel(motorB))
        completed = YasSetVelocityAbsolute(motorB, Vel(motorB))

        sbDiagnosticLog.Append("Y Dual Move About To Trigger - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

        completed = YasTriggerAbsolute(motorA)
        completed = YasTriggerAbsolute(motorB)

        sbDiagnosticLog.Append("Y Dual Move Triggered - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()


      Else
        ' The fallback path issues two separate SMMove calls, then pauses 0.125 s before settle
        ' checking.
        SMMove(PositionA, motorA, False, False, 0, False)
        SMMove(PositionB, motorB, False, False, 0, False)
        Wait(0.125)

      End If

      ' Exits when one 50 ms sample shows both axes within 0.01 of their references, or when 0.45
      ' s pass with no larger change. If the axes have not left their starting positions by the
      ' first sample, the loop exits at once.
      Do While Math.Abs(DateAndTime.Timer - LastTime) < 0.45
        PositionAOld = SMPosition(motorA, False)
        PositionBOld = SMPosition(motorB, False)
        ' A stop or halt leaves the method at once after StopAllOilers; no halt is sent to these
        ' two motors here.
        If SMStop(0, False) Or Stop_Button(0) Then
          StopAllOilers()
          Exit Sub
        End If
        If SystemHalt Then
          StopAllOilers()
          Exit Sub
        End If
        If Math.Abs(PositionAOld - LastPositionA) > 0.01 Then
          LastPositionA = PositionAOld
          LastTime = DateAndTime.Timer
          Y_Complete_A = False
        Else
          Y_Complete_A = True
        End If

        If Math.Abs(PositionBOld - LastPositionB) > 0.01 Then
          LastPositionB = PositionBOld
          LastTime = DateAndTime.Timer
          Y_Complete_B = False
        Else
          Y_Complete_B = True
        End If
        Wait(0.05)
        If Y_Complete_A And Y_Complete_B Then Exit Do


      Loop


      sbDiagnosticLog.Append("Y Dual Move Motors Moving - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()



      Count_Triggers = 0

      ' Waits while either velocity magnitude exceeds 0.035, polling every 50 ms.
      Do While (Math.Abs(YasReadVelocity(motorA)) > 0.035 Or Math.Abs(YasReadVelocity(motorB)) > 0.035)
        Wait(0.05)
        Count_Triggers = Count_Triggers + 1
        If Count_Triggers > 500 Then Exit Do
      Loop


      sbDiagnosticLog.Append("Y Dual Move Motors Stopped - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()


      ' The target is compared with the absolute value of the actual position, so an actual -10.0
      ' counts as reaching a target of 10.0.
      If Math.Abs(PositionA - Math.Abs(SMPosition(motorA, False))) > Tol(motorA) Or Math.Abs(PositionB - Math.Abs(SMPosition(motorB, False))) > Tol(motorB) Then   'finish the move
        ' First miss: each servo is turned off for 0.25 s and back on for 0.25 s. Each motor's
        ' group queue is then cleared and rerun, and the outer loop issues the move again.
        If ResetServos = True Then
          ResetServos = False
          completed = YasServoON(motorA, False)
          completed = YasServoON(motorB, False)
          Wait(0.25)
          completed = YasServoON(motorA, True)
          completed = YasServoON(motorB, True)
          Wait(0.25)
          ' T axes map to mTX, F axes to mFZ, B axes to mBX and Back axes to mBackZ.
          Select Case motorA
            Case mTX, mTY, mTZ
              QueueMotorA = mTX
            Case mFX, mFY, mFZ
              QueueMotorA = mFZ
            Case mBX, mBY, mBZ
              QueueMotorA = mBX
            Case mBackX, mBackY, mBackZ
              QueueMotorA = mBackZ
            Case Else
              QueueMotorA = -1
          End Select

          Select Case motorB
            Case mTX, mTY, mTZ
              QueueMotorB = mTX
            Case mFX, mFY, mFZ
              QueueMotorB = mFZ
            Case mBX, mBY, mBZ
              QueueMotorB = mBX
            Case mBackX, mBackY, mBackZ
              QueueMotorB = mBackZ
            Case Else
              QueueMotorB = -1
          End Select

          If QueueMotorA <> -1 Then
            YasClearPathQueue(QueueMotorA)
            YasRunPathQueue(QueueMotorA, False)
          End If

          If QueueMotorB <> -1 Then
            YasClearPathQueue(QueueMotorB)
            YasRunPathQueue(QueueMotorB, False)
          End If

        Else   'give option to move again

          ' Repeated miss: a pending stop or halt exits without prompting.
          If Stop_Button(0) Then
            StopAllOilers()
            Exit Sub
          End If
          If SystemHalt Then
            StopAllOilers()
            Exit Sub
          End If

          MessageA = vbCrLf
          MessageA = MessageA & "Actual " & AXIS_NAME(motorA) & " Pos: " & Math.Abs(SMPosition(motorA, False)).ToString & vbCrLf
          MessageA = MessageA & "Calculated " & AXIS_NAME(motorA) & " Pos: " & PositionA.ToString & vbCrLf
          MessageA = MessageA & " Actual " & AXIS_NAME(motorB) & " Pos: " & Math.Abs(SMPosition(motorB, False)).ToString & vbCrLf
          MessageA = MessageA & " Calculated " & AXIS_NAME(motorB) & " Pos: " & PositionB.ToString
          SMHalt(motorA, False)
          SMHalt(motorB, False)
          ' Stop_Button(0) stays True if the operator cancels. Retry clears it and sets
          ' ResetServos again, so the next miss cycles the servos once more.
          Stop_Button(0) = True
          AppendError("MOTOR STOPPED - CHECK RAIL FOR OBSTRUCTIONS" & MessageA)
          If MsgBox("MOTOR STOPPED - CHECK RAIL FOR OBSTRUCTIONS" & MessageA, vbRetryCancel, "ERROR - Y DUAL MOVE - NOT AT POSITION") = vbRetry Then
            ResetServos = True
            Stop_Button(0) = False
          Else
            Exit Do
          End If
        End If
      Else
        ' Both axes are within tolerance, so the outer loop ends.
        Exit Do
      End If
    Loop

    ' Written after any Exit Do, including after Cancel, so this entry does not by itself mean
    ' both axes reached their targets.
    sbDiagnosticLog.Append("Y Dual Move Positions Verified - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

  End Sub


End Module
