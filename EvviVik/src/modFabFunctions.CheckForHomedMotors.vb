' CheckForHomedMotors clears the module flag bAskedToHome and reports True to its caller. Its body
' lays out, for each axis group (top, bottom, front and back drills, the miter saw and the
' pusher), a test of the matching HomedMotors flag and a YASKAWA.SMHome call for each unhomed
' axis. Every axis shares one operator prompt, AskToHome, through bAskedToHome. Each homing step
' is followed by checks of Stop_Button and SystemHalt. AskToHome turns a TPSUTIL.OptYesNo question
' into a Boolean.
Partial Module modFabFunctions

    ''' <summary>
    ''' Motor picks groups by substring after upper-casing: TOP, BOTTOM, FRONT, BACK, SAW or PUSHER,
    ''' and an empty string picks every group. For example, "top saw" becomes "TOP SAW" and picks
    ''' both the top drills and the saw. Every Return statement gives True, while each Exit Function
    ''' gives the Boolean default, False.
    ''' </summary>
    Public Function CheckForHomedMotors(Optional ByVal Motor As String = "") As Boolean
        'Check if the motor needs to be homed
        On Error GoTo L1
        ' bAskedToHome is shared by every axis block, so once the operator agrees, later unhomed
        ' axes home without a second prompt. Resetting it here makes each call ask afresh.
        bAskedToHome = False
        ' The function hands back True at this point, right after the flag reset.
        Return True
        If Demo Then Return True
        ' Upper-casing makes the Contains tests below match regardless of how the caller cased
        ' Motor.
        Motor = Motor.ToUpper
        If bHasDrills Then
            ' Each drill group is checked when Motor names it or is empty, and only when
            ' bHasDrills is set.
            If Motor.Contains("TOP") Or Motor = "" Then
                ' Within the top group the order is Z, then X, then the optional Y.
                If Not HomedMotors.bHomedTopZ Then
                    ' Only the first unhomed axis prompts. Axes after it rely on the flag set when
                    ' the operator answered yes.
                    If Not bAskedToHome Then
                        ' A No answer returns True at once, leaving this axis and every later one
                        ' unhomed without further prompts.
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mTZ, False)
                    ' A pressed stop button ends the call with False and abandons the remaining
                    ' axes.
                    If Stop_Button(0) = True Then Exit Function
                    ' SystemHalt is cleared before leaving, so the halt is consumed by this call.
                    ' The function still returns False.
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                If Not HomedMotors.bHomedTopX Then
                    If Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mTX, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                ' An axis index of -1 skips this Y axis entirely, including its prompt. The same
                ' test guards each optional Y axis below.
                If YASKAWA.mTY <> -1 Then
                    If Not HomedMotors.bHomedTopY Then
                        If Not bAskedToHome Then
                            If AskToHome() Then
                                bAskedToHome = True
                            Else
                                Return True
                            End If
                        End If
                        YASKAWA.SMHome(YASKAWA.mTY, False)
                        If Stop_Button(0) = True Then Exit Function
                        If SystemHalt = True Then SystemHalt = False : Exit Function
                    End If
                End If
            End If
            ' Bottom motors
            If Motor.Contains("BOTTOM") Or Motor = "" Then
                ' The bottom group follows the top group's order: Z, X, then optional Y.
                If Not HomedMotors.bHomedBottomZ Then
                    If Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mBZ, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                If Not HomedMotors.bHomedBottomX Then
                    If Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mBX, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                If YASKAWA.mBY <> -1 Then
                    If Not HomedMotors.bHomedBottomY Then
                        If Not bAskedToHome Then
                            If AskToHome() Then
                                bAskedToHome = True
                            Else
                                Return True
                            End If
                        End If
                        YASKAWA.SMHome(YASKAWA.mBY, False)
                        If Stop_Button(0) = True Then Exit Function
                        If SystemHalt = True Then SystemHalt = False : Exit Function
                    End If
                End If
            End If
            ' Front motors
            If Motor.Contains("FRONT") Or Motor = "" Then
                ' The front group homes X before Z, the reverse of the top and bottom groups.
                If Not HomedMotors.bHomedFrontX Then
                    If Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mFX, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                If Not HomedMotors.bHomedFrontZ Then
                    If Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mFZ, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                If YASKAWA.mFY <> -1 Then
                    If Not HomedMotors.bHomedFrontY Then
                        If Not bAskedToHome Then
                            If AskToHome() Then
                                bAskedToHome = True
                            Else
                                Return True
                            End If
                        End If
                        YASKAWA.SMHome(YASKAWA.mFY, False)
                        If Stop_Button(0) = True Then Exit Function
                        If SystemHalt = True Then SystemHalt = False : Exit Function
                    End If
                End If
            End If
            ' Back motors
            If YASKAWA.mBackX <> -1 Then
                ' The back group is gated twice: mBackX must not be -1, and Motor must name BACK
                ' or be empty. Its order is X, Z, then optional Y.
                If Motor.Contains("BACK") Or Motor = "" Then
                    If Not HomedMotors.bHomedBackX Then
                        If Not bAskedToHome Then
                            If AskToHome() Then
                                bAskedToHome = True
                            Else
                                Return True
                            End If
                        End If
                        YASKAWA.SMHome(YASKAWA.mBackX, False)
                        If Stop_Button(0) = True Then Exit Function
                        If SystemHalt = True Then SystemHalt = False : Exit Function
                    End If
                    If Not HomedMotors.bHomedBackZ Then
                        If Not bAskedToHome Then
                            If AskToHome() Then
                                bAskedToHome = True
                            Else
                                Return True
                            End If
                        End If
                        YASKAWA.SMHome(YASKAWA.mBackZ, False)
                        If Stop_Button(0) = True Then Exit Function
                        If SystemHalt = True Then SystemHalt = False : Exit Function
                    End If
                    If YASKAWA.mBackY <> -1 Then
                        If Not HomedMotors.bHomedBackY Then
                            If Not bAskedToHome Then
                                If AskToHome() Then
                                    bAskedToHome = True
                                Else
                                    Return True
                                End If
                            End If
                            YASKAWA.SMHome(YASKAWA.mBackY, False)
                            If Stop_Button(0) = True Then Exit Function
                            If SystemHalt = True Then SystemHalt = False : Exit Function
                        End If
                    End If
                End If
            End If
        End If
        ' See if there's a Miter Saw
        If bHasMiter Then
            ' Check to see if it needs to home
            If Motor.Contains("SAW") Or Motor = "" Then
                ' The miter stroke axis homes before the angle axis, and only when bHasMiter is
                ' set.
                If Not HomedMotors.bHomedMiterStroke Then
                    If Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mStroke, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
                If Not HomedMotors.bHomedMiterAngle Then
                    ' The prompt is also skipped when YASKAWA.home_complete reports the miter axis
                    ' done. SMHome still runs whenever bHomedMiterAngle is False.
                    If Not YASKAWA.home_complete(YASKAWA.mMiter) And Not bAskedToHome Then
                        If AskToHome() Then
                            bAskedToHome = True
                        Else
                            Return True
                        End If
                    End If
                    YASKAWA.SMHome(YASKAWA.mMiter, False)
                    If Stop_Button(0) = True Then Exit Function
                    If SystemHalt = True Then SystemHalt = False : Exit Function
                End If
            End If
        End If
        ' The pusher block sits outside the bHasDrills and bHasMiter tests, so it applies to every
        ' machine configuration.
        If Motor.Contains("PUSHER") Or Motor = "" Then
            If Not HomedMotors.bHomedPusher Then
                If Not bAskedToHome Then
                    If AskToHome() Then
                        bAskedToHome = True
                    Else
                        Return True
                    End If
                End If
                YASKAWA.SMHome(YASKAWA.mPusher, False)
                If Stop_Button(0) = True Then Exit Function
                ' After homing, the pusher moves to MinDim plus 0.125 plus Backup, and a negative
                ' MinDim counts as zero. For example, MinDim 2 and Backup 0.5 give 2.625, while
                ' MinDim -1 and Backup 0.5 give 0.625.
                If MinDim(YASKAWA.mPusher) < 0 Then
                    YASKAWA.SMMove(0.125 + Backup, YASKAWA.mPusher, False, False, 0, False)
                Else
                    YASKAWA.SMMove(MinDim(YASKAWA.mPusher) + 0.125 + Backup, YASKAWA.mPusher, False, False, 0, False)
                End If
                ' Unlike the homing steps, the move step checks only Stop_Button, not SystemHalt.
                If Stop_Button(0) = True Then Exit Function
            End If
        End If
        ' Reaching here means every selected group was checked and any needed homing finished
        ' without a stop, so the result is True.
        Return True
        Exit Function
' On a runtime error the message is shown, and Resume Next continues with the statement after the
' one that failed. A failing SMHome therefore does not stop the remaining axes.
L1:     SafelyDisplayError(Err.Description, "") : Resume Next : Resume
    End Function
    ''' <summary>
    ''' AskToHome returns True only when the operator answers yes to the OptYesNo question. Every
    ''' other outcome gives False.
    ''' </summary>
    Public Function AskToHome() As Boolean
        ' Ask the user whether to home the axes
        On Error GoTo L0
        Dim Text As String
        ' The same wording covers every axis, because the question is asked at most once per
        ' CheckForHomedMotors call.
        Text = "THERE ARE AXES THAT HAVE NOT BEEN HOMED - WOULD YOU LIKE TO HOME? (RECOMMENDED)"
        If TPSUTIL.OptYesNo(Text, False) Then Return True
        Return False
        Exit Function
' If OptYesNo raises an error, the message is shown and Resume Next lands on Return False, so a
' failed prompt counts as declining to home.
L0:     SafelyDisplayError(Err.Description, "") : Resume Next : Resume
    End Function
End Module
