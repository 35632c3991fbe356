Partial Module YASKAWA

    ''' <summary>
    ''' Routs a Width x Height rectangle outline on the chosen face, starting and ending at the
    ''' drill's current position, which is taken as one corner. FeedRate and DrillRPM are passed to
    ''' every move.
    ''' </summary>
    Public Sub RoutRectangle(ByVal FabLocation As String, _
                            ByVal Width As Single, _
                            ByVal Height As Single, _
                            Optional ByVal FeedRate As Single = 0.075, _
                            Optional ByVal DrillRPM As Single = 10000, _
                            Optional ByVal UsePathQueue As Boolean = False)

        ' Any error, including a failed move, jumps to the handler, which shows the message and
        ' exits. The remaining moves are skipped, the drill stays where it stopped, and the caller
        ' is not told.
        On Error GoTo Err_

        UsePathQueue = False

        If UsePathQueue Then
            completed = YasClearPathQueue(mTZ)
            completed = YasClearPathQueue(mTX)
            completed = YasClearPathQueue(mTY)
            completed = YasClearPathQueue(mFZ)
            completed = YasClearPathQueue(mFX)
            completed = YasClearPathQueue(mFY)
            completed = YasClearPathQueue(mBZ)
            completed = YasClearPathQueue(mBX)
            completed = YasClearPathQueue(mBY)
            completed = YasClearPathQueue(mBackZ)
            completed = YasClearPathQueue(mBackX)
            completed = YasClearPathQueue(mBackY)
        End If

        Dim LocalX As Single
        Dim LocalY As Single

        ' FabLocation is matched case-insensitively. A value other than the four faces matches no
        ' case, and nothing moves. A Nothing FabLocation raises an error that goes to the handler.
        Select Case FabLocation.ToUpper
            Case "TOP"
                LocalX = SMPosition(mTX, False)
                LocalY = SMPosition(mTY, False)

                ' When FEED_LEFT_TO_RIGHT and ClockwiseFront are equal, the width leg runs toward
                ' negative Y; otherwise it runs toward positive Y. The height leg always runs
                ' toward negative X, so Height is measured the same way on both branches.
                If (FEED_LEFT_TO_RIGHT = True And ClockwiseFront = True) Or _
                   (FEED_LEFT_TO_RIGHT = False And ClockwiseFront = False) Then

                    ' Each move changes one axis only, so the tool follows the rectangle's edges.
                    ' The last two moves return to LocalY and LocalX, leaving the drill at the
                    ' corner it started from. Example: start X 10, Y 5, Width 2, Height 1 visits
                    ' (X10, Y3), (X9, Y3), (X9, Y5), (X10, Y5).
                    SMDrillMove(mTY, LocalY - Width, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    SMDrillMove(mTX, LocalX - Height, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    SMDrillMove(mTY, LocalY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    SMDrillMove(mTX, LocalX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                Else
                    SMDrillMove(mTY, LocalY + Width, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    SMDrillMove(mTX, LocalX - Height, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    SMDrillMove(mTY, LocalY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    SMDrillMove(mTX, LocalX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                End If
            Case "FRONT"
                LocalX = SMPosition(mFZ, False)
                LocalY = SMPosition(mFY, False)

                If (FEED_LEFT_TO_RIGHT = True And ClockwiseFront = True) Or _
                   (FEED_LEFT_TO_RIGHT = False And ClockwiseFront = False) Then

                    ' On the front face the Z axis takes the place of X and carries Height. Z
                    ' moves first here, so the legs are traversed in the opposite order from the
                    ' top face.
                    SMDrillMove(mFZ, LocalX - Height, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    SMDrillMove(mFY, LocalY - Width, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    SMDrillMove(mFZ, LocalX, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    SMDrillMove(mFY, LocalY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                Else
                    SMDrillMove(mFZ, LocalX - Height, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    SMDrillMove(mFY, LocalY + Width, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    SMDrillMove(mFZ, LocalX, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    SMDrillMove(mFY, LocalY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                End If
            Case "BOTTOM"
                LocalX = SMPosition(mBX, False)
                LocalY = SMPosition(mBY, False)

                If (FEED_LEFT_TO_RIGHT = True And ClockwiseFront = True) Or _
                   (FEED_LEFT_TO_RIGHT = False And ClockwiseFront = False) Then

                    SMDrillMove(mBY, LocalY - Width, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    SMDrillMove(mBX, LocalX - Height, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    SMDrillMove(mBY, LocalY, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    SMDrillMove(mBX, LocalX, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                Else
                    SMDrillMove(mBY, LocalY + Width, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    SMDrillMove(mBX, LocalX - Height, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    SMDrillMove(mBY, LocalY, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                    SMDrillMove(mBX, LocalX, FeedRate, DrillRPM, DRILL_BTM, False, -1, False)
                End If
            Case "BACK"
                LocalX = SMPosition(mBackZ, False)
                LocalY = SMPosition(mBackY, False)

                If (FEED_LEFT_TO_RIGHT = True And ClockwiseFront = True) Or _
                   (FEED_LEFT_TO_RIGHT = False And ClockwiseFront = False) Then

                    SMDrillMove(mBackY, LocalY - Width, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    SMDrillMove(mBackZ, LocalX - Height, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    SMDrillMove(mBackY, LocalY, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    SMDrillMove(mBackZ, LocalX, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                Else
                    SMDrillMove(mBackY, LocalY + Width, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    SMDrillMove(mBackZ, LocalX - Height, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    SMDrillMove(mBackY, LocalY, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                    SMDrillMove(mBackZ, LocalX, FeedRate, DrillRPM, DRILL_BACK, False, -1, False)
                End If
        End Select

        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' This is the front piece of any rectangle drilling pattern. It assumes the drill is starting in the top right hand corner of the rectangle
    ''' </summary>
    ''' <param name="Width">The width of the rectangle.</param>
    ''' <param name="Height">The height of the rectangle.</param>
    ''' <param name="Direction">The direction code is specific to the plane and proximity of the drill to the waterjet cut and will be defined below.</param>
    ''' <param name="FeedRate">The speed in meters per second to perform this task.</param>
    ''' <param name="DrillRPM">The revolutions per minute of the drill bit.</param>
    ''' <remarks>
    ''' Direction Code definition: If the direction is "Up", then all horizontal moves are performed before all vertical moves. They will walk into short positive offset values until the drill has consumed all space allowed.
    ''' If the direction is "Width", then all horizontal moves are performed to extents before any vertical moves are performed.
    ''' </remarks>
    Public Sub RoutRectanglePathFront(ByVal Width As Single, _
                                ByVal Height As Single, _
                                ByVal Direction As String, _
                                Optional ByVal FeedRate As Single = 0.075, _
                                Optional ByVal DrillRPM As Single = 10000)

        ' Clears the whole Width x Height area in back-and-forth rows from the current position,
        ' returns to that position, then cuts the outline with RoutRectangle. "WIDTH" makes rows
        ' run along Y with steps on Z; any other Direction makes rows run along Z with steps on Y.
        On Error GoTo Err_

        'first detect where the drill currently resides
        Dim StartZ As Single = SMPosition(mFZ, False)
        Dim StartY As Single = SMPosition(mFY, False)
        Dim LocalY As Single
        Dim LocalZ As Single

        Dim NumZMoves As Integer
        Dim NumYMoves As Integer
        Dim TenthCount As Integer
        Dim LastPiece As Single


        ' This uses the same rotation rule as RoutRectangle, so the cleared area lies on the same
        ' side of the start corner as the outline cut afterwards.
        If (FEED_LEFT_TO_RIGHT = True And ClockwiseFront = True) Or _
           (FEED_LEFT_TO_RIGHT = False And ClockwiseFront = False) Then

            ' Direction is compared case-insensitively, and only "WIDTH" is treated specially. A
            ' Nothing Direction raises an error caught by the handler.
            If Direction.ToUpper = "WIDTH" Then
                'the drill starts at the top right corner.
                SMDrillMove(mFY, StartY - Width, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumZMoves = CInt(Height / (tool(2).DrillDia - 0.02))
                ' CInt rounds to the nearest integer (halves to even) rather than truncating,
                ' while Mod keeps the true remainder. Example: DrillDia 0.25 gives a step of 0.23,
                ' and Height 1.0 gives 1.0 / 0.23 = 4.35, so 4 steps (0.92) plus LastPiece 0.08
                ' cover exactly 1.0. A quotient whose fraction is 0.5 or more rounds up, and
                ' LastPiece is still added after that extra step.
                LastPiece = CSng(Height Mod (tool(2).DrillDia - 0.02))


                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumZMoves - 1

                    LocalZ = SMPosition(mFZ, False)
                    ' The step is the drill diameter less 0.02, so neighbouring rows overlap by
                    ' 0.02. The position is read fresh before each step, so every step is taken
                    ' from where the axis actually stopped. If DrillDia is 0.02 or less, the
                    ' divisor above is zero or negative: a zero divisor makes CInt overflow and
                    ' the handler ends the routine, and a negative one gives a negative count, so
                    ' the loop does not run.
                    SMDrillMove(mFZ, CSng(LocalZ - (tool(2).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                    ' Even passes return to StartY and odd passes go to StartY - Width, because
                    ' the move before the loop already left the drill at StartY - Width. This
                    ' gives back-and-forth rows with no idle return traverse.
                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mFY, StartY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    Else
                        SMDrillMove(mFY, StartY - Width, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalZ = SMPosition(mFZ, False)

                SMDrillMove(mFZ, LocalZ - LastPiece, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFY, StartY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                ' The drill must be back at StartZ, StartY before RoutRectangle, because
                ' RoutRectangle takes the current position as the corner of the outline it cuts.
                SMDrillMove(mFZ, StartZ, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'Finally, perform the rectangular cut
                RoutRectangle("FRONT", Width, Height, FeedRate, DrillRPM, False)
            Else

                'the drill starts at the top right corner.
                SMDrillMove(mFZ, StartZ - Height, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumYMoves = CInt(Width / (tool(2).DrillDia - 0.02))
                ' This is the same rounding as in the Z case, applied to Width, with steps along Y
                ' and rows along Z.
                LastPiece = CSng(Width Mod (tool(2).DrillDia - 0.02))

                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumYMoves - 1

                    LocalY = SMPosition(mFY, False)
                    SMDrillMove(mFY, CSng(LocalY - (tool(2).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mFZ, StartZ, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    Else
                        SMDrillMove(mFZ, StartZ - Height, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalY = SMPosition(mFY, False)

                ' LastPiece completes the Y travel to the full Width before both axes return to
                ' the start corner.
                SMDrillMove(mFY, LocalY - LastPiece, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFZ, StartZ, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFY, StartY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'Finally, perform the rectangular cut
                RoutRectangle("FRONT", Width, Height, FeedRate, DrillRPM, False)
            End If

        Else 'CounterClockwise cuts

            If Direction.ToUpper = "WIDTH" Then
                'the drill starts at the top right corner.
                SMDrillMove(mFY, StartY + Width, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumZMoves = CInt(Height / (tool(2).DrillDia - 0.02))
                LastPiece = CSng(Height Mod (tool(2).DrillDia - 0.02))


                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumZMoves - 1

                    LocalZ = SMPosition(mFZ, False)
                    SMDrillMove(mFZ, CSng(LocalZ - (tool(2).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mFY, StartY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    Else
                        SMDrillMove(mFY, StartY + Width, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalZ = SMPosition(mFZ, False)

                SMDrillMove(mFZ, LocalZ - LastPiece, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFY, StartY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFZ, StartZ, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'Finally, perform the rectangular cut
                RoutRectangle("FRONT", Width, Height, FeedRate, DrillRPM, False)
            Else

                'the drill starts at the top right corner.
                SMDrillMove(mFZ, StartZ - Height, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumYMoves = CInt(Width / (tool(2).DrillDia - 0.02))
                LastPiece = CSng(Width Mod (tool(2).DrillDia - 0.02))

                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumYMoves - 1

                    LocalY = SMPosition(mFY, False)
                    ' In this rotation the steps go toward positive Y, the same side as the +Width
                    ' legs used for counterclockwise cuts.
                    SMDrillMove(mFY, CSng(LocalY + (tool(2).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mFZ, StartZ, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    Else
                        SMDrillMove(mFZ, StartZ - Height, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalY = SMPosition(mFY, False)

                SMDrillMove(mFY, LocalY + LastPiece, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFZ, StartZ, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)
                SMDrillMove(mFY, StartY, FeedRate, DrillRPM, DRILL_FNT, False, -1, False)

                'Finally, perform the rectangular cut
                RoutRectangle("FRONT", Width, Height, FeedRate, DrillRPM, False)
            End If
        End If

        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' This is the front piece of any rectangle drilling pattern. It assumes the drill is starting in the top right hand corner of the rectangle
    ''' </summary>
    ''' <param name="Width">The width of the rectangle.</param>
    ''' <param name="Height">The height of the rectangle.</param>
    ''' <param name="Direction">The direction code is specific to the plane and proximity of the drill to the waterjet cut and will be defined below.</param>
    ''' <param name="FeedRate">The speed in meters per second to perform this task.</param>
    ''' <param name="DrillRPM">The revolutions per minute of the drill bit.</param>
    ''' <remarks>
    ''' Direction Code definition: If the direction is "Up", then all horizontal moves are performed before all vertical moves. They will walk into short positive offset values until the drill has consumed all space allowed.
    ''' If the direction is "Width", then all horizontal moves are performed to extents before any vertical moves are performed.
    ''' </remarks>
    Public Sub RoutRectanglePathTop(ByVal Width As Single, _
                                ByVal Height As Single, _
                                ByVal Direction As String, _
                                Optional ByVal FeedRate As Single = 0.075, _
                                Optional ByVal DrillRPM As Single = 10000)

        ' This uses the same clearing pattern on the top face with the X and Y axes and tool(1).
        ' Only the counterclockwise branch that runs rows along X cuts the outline afterwards; the
        ' others end at the start corner without one.
        On Error GoTo Err_

        'first detect where the drill currently resides
        Dim StartX As Single = SMPosition(mTX, False)
        Dim StartY As Single = SMPosition(mTY, False)
        Dim LocalX As Single
        Dim LocalY As Single

        Dim NumXMoves As Integer
        Dim NumYMoves As Integer
        Dim TenthCount As Integer
        Dim LastPiece As Single


        If (FEED_LEFT_TO_RIGHT = True And ClockwiseTop = True) Or _
           (FEED_LEFT_TO_RIGHT = False And ClockwiseTop = False) Then

            If Direction.ToUpper = "WIDTH" Then
                'the drill starts at the top left corner.
                SMDrillMove(mTY, StartY - Width, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumXMoves = CInt(Height / (tool(1).DrillDia - 0.02))
                LastPiece = CSng(Height Mod (tool(1).DrillDia - 0.02))


                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumXMoves - 1

                    LocalX = SMPosition(mTX, False)
                    SMDrillMove(mTX, CSng(LocalX - (tool(1).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mTY, StartY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    Else
                        SMDrillMove(mTY, StartY - Width, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    End If

                Next TenthCount

                'Add the last piece of the equation
                LocalX = SMPosition(mTX, False)

                SMDrillMove(mTX, LocalX - LastPiece, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTY, StartY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                ' Returning to StartX, StartY leaves the drill where it began, so a following
                ' outline cut starts from the same corner.
                SMDrillMove(mTX, StartX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
            Else

                'the drill starts at the top right corner.
                SMDrillMove(mTX, StartX - Height, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumYMoves = CInt(Width / (tool(1).DrillDia - 0.02))
                LastPiece = CSng(Width Mod (tool(1).DrillDia - 0.02))

                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumYMoves - 1

                    LocalY = SMPosition(mTY, False)
                    SMDrillMove(mTY, CSng(LocalY - (tool(1).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mTX, StartX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    Else
                        SMDrillMove(mTX, StartX - Height, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalY = SMPosition(mTY, False)

                SMDrillMove(mTY, LocalY - LastPiece, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTX, StartX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTY, StartY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
            End If

        Else

            'Rotating counterclockwise
            If Direction.ToUpper = "WIDTH" Then
                'the drill starts at the top right corner.
                SMDrillMove(mTY, StartY + Width, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumXMoves = CInt(Height / (tool(1).DrillDia - 0.02))
                LastPiece = CSng(Height Mod (tool(1).DrillDia - 0.02))

                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumXMoves - 1

                    LocalX = SMPosition(mTX, False)
                    SMDrillMove(mTX, CSng(LocalX - (tool(1).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mTY, StartY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    Else
                        SMDrillMove(mTY, StartY + Width, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalX = SMPosition(mTX, False)

                SMDrillMove(mTX, LocalX - LastPiece, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTY, StartY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTX, StartX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
            Else

                'the drill starts at the top right corner.
                SMDrillMove(mTX, StartX - Height, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                'FIRST we need to determine how many tenths we need
                NumYMoves = CInt(Width / (tool(1).DrillDia - 0.02))
                LastPiece = CSng(Width Mod (tool(1).DrillDia - 0.02))

                'SECONDLY, starting with the current position, walk down and over following this pattern:
                'walk down one tenth, then walk over the full Width, walk down another tenth, go back to 0
                For TenthCount = 0 To NumYMoves - 1

                    LocalY = SMPosition(mTY, False)
                    SMDrillMove(mTY, CSng(LocalY + (tool(1).DrillDia - 0.02)), FeedRate, DrillRPM, DRILL_TOP, False, -1, False)

                    If TenthCount Mod 2 = 0 Then
                        SMDrillMove(mTX, StartX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    Else
                        SMDrillMove(mTX, StartX - Height, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                    End If
                Next TenthCount

                'Add the last piece of the equation
                LocalY = SMPosition(mTY, False)

                SMDrillMove(mTY, LocalY + LastPiece, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTX, StartX, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)
                SMDrillMove(mTY, StartY, FeedRate, DrillRPM, DRILL_TOP, False, -1, False)


                'Finally, perform the rectangular cut
                RoutRectangle("TOP", Width, Height, FeedRate, DrillRPM, False)
            End If
        End If

        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Module
