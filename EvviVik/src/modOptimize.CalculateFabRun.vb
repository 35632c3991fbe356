' Works out the machine positions for cutting one stick into the parts of a pattern and for
' placing each part's fabrications, and returns them as a grouped DataView. Positions start at a
' LOAD row and use one coordinate that shrinks part by part. Each part's trail cut, held in
' NewLength, becomes the reference for the next part's lead, and the trail overhang in
' TrailFabDistance is carried across with it. Which formula sets a lead or a trail depends on
' module-level settings read throughout, chiefly the bevel mode, FEED_LEFT_TO_RIGHT, bHasMiter and
' the FabRun trims, and on which side of 90 each angle lies. Fab rows come from FabData through
' GetFabPositions and are merged by GroupFabs. Deep parts (FabRun.PartDepth over 6.5) whose last
' position lands between 3.25 and 5.25 get a rerun with a longer first trim.
Partial Module modOptimize

#Region "Fab Run"
    '===================================================================================================================
    Function CalculateFabRun(ByVal dvPatternDetails As DataView, ByVal StartLength As Single, ByVal PartName As String)
        ' Any runtime error jumps to ErrorHandler, which shows the message and leaves without
        ' assigning CalculateFabRun, so the caller receives Nothing instead of a view.
        On Error GoTo ErrorHandler
        Dim NewLength As Double
        Dim Lead As Double
        Dim CutLength As Double
        Dim MiterAdjustment As Double
        Dim LeadBevelDistance As Double
        Dim TrailBevelDistance As Double
        Dim LeadAngle As Double
        Dim TrailAngle As Double
        Dim FabLength As Double
        ' Zero on the first pass. The wide-part check at the end sets it to a nonzero trim and
        ' jumps back to Recalc.
        Dim PreviousTrail As Double = 0
        ' Trail angle of the part just processed. Later parts compare their lead angle to it to
        ' decide whether the previous trail cut already forms their lead.
        Dim PreviousTrailAngle As Double = 0
        ' Overhang of the previous part's trail cut. It is set at the trail step and subtracted
        ' when the next part's lead position is worked out.
        Dim TrailFabDistance As Double
        Dim TrailCutLength As Double
        Dim PartTrimLess As Double
        Dim FabTrailLength As Double

        Dim ColResult As ArrayList
        Dim Length As ArrayList
        Dim dvFabData As DataView
        Dim FabNo As Integer
        Dim tPartDepth As Double = FabRun.PartDepth

        Dim dvFabPositions As DataView
        Dim TempRow As DataRowView
        Dim FabPosition As DataRowView
        Dim tempGuid As Guid
        Dim dvExtrusion As DataView

        ColResult = New ArrayList
        Length = New ArrayList

        ' Single quotes in the part name are doubled so the name stays one SQL string literal; for
        ' example, 5' Rail becomes 5'' Rail.
        dvExtrusion = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & Replace(PartName, "'", "''") & "'", DataDB, "", True)
        'determine part depth
        If dvExtrusion.Count > 0 Then
            ' A null DEPTH is read as 0 rather than falling back to FabRun.PartDepth; only a
            ' missing Extrusion row uses the FabRun value.
            tPartDepth = NullCheckNum(dvExtrusion(0)("DEPTH"), 0)
        Else
            tPartDepth = FabRun.PartDepth
        End If
Recalc:

        ' A fresh view is built on every pass, including the rerun, so rows from an earlier pass
        ' never mix into the result. The type list pairs with the column list one to one.
        dvFabPositions = CreateDataView("LENGTH, FAB, YShift, CenterOffset, StickEnd, CutlistID, FabDataID, TempID", "D,S,D,D,S,I,I,S")

        TempRow = dvFabPositions.AddNew
        ' The LOAD position is the start length plus Backup. Every cut position below is measured
        ' in this same coordinate and decreases part by part.
        TempRow("Length") = StartLength + Backup
        TempRow.Item("fab") = "LOAD"
        TempRow.EndEdit()

        ' Parts are handled in view order, and each part's lead depends on the previous part's
        ' trail, so the order of dvPatternDetails is the order along the stick.
        For parts = 0 To dvPatternDetails.Count - 1
            ' Reset for each part so that a square lead does not inherit the previous part's miter
            ' overhang into Lead.
            CutLength = 0
            MiterAdjustment = 0
            LeadAngle = NullCheckNum(dvPatternDetails(parts)("LeadAngle"), 0)
            TrailAngle = NullCheckNum(dvPatternDetails(parts)("TrailAngle"), 0)
            FabLength = NullCheckNum(dvPatternDetails(parts)("Length"), 0)
            ' FabOnly skips every cut and places only fabrications. Each part is then measured
            ' from StartLength with a square lead.
            If Not FabOnly Then
                If parts = 0 Then
                    ' Only the first part starts from StartLength. Later parts start from the
                    ' previous part's trail position held in NewLength.
                    NewLength = StartLength
                    If YASKAWA.mBevel <> YASKAWA.BevelType.No_Bevel AndAlso NullCheckStr(dvPatternDetails(parts)("LeadAngleType")) = "BEVEL" Then

                        ' Bevel lead of the first part: start LeadTrim back from the stick end,
                        ' then correct for the blade's travel through the part height.
                        LeadBevelDistance = NewLength - FabRun.LeadTrim
                        TrailBevelDistance = 0
                        If FEED_LEFT_TO_RIGHT Then
                            If LeadAngle < 90 Then
                                ' TrailBevelDistance is the extra travel of a bevel leaning under
                                ' 90 when feeding left to right, or over 90 otherwise. For the
                                ' other lean it stays 0.
                                TrailBevelDistance = TPSUTIL.AngleCutAdd(LeadAngle, FabRun.PartHeight, True)
                            End If
                        Else
                            If LeadAngle > 90 Then
                                TrailBevelDistance = TPSUTIL.AngleCutAdd(LeadAngle, FabRun.PartHeight, True)
                            End If
                        End If
                        If FEED_LEFT_TO_RIGHT Then
                            If LeadAngle < 90 Then
                                ' On the leaning side the lead moves back by the bevel overhang
                                ' less kerf plus BevelAdjust, and YOffset is added. On the other
                                ' side BevelAdjust and YOffset are both subtracted.
                                LeadBevelDistance = LeadBevelDistance - (TrailBevelDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf) + BevelAdjust(LeadAngle) - YOffset(YASKAWA.mBevelStroke))
                            Else
                                LeadBevelDistance = LeadBevelDistance - BevelAdjust(LeadAngle) - YOffset(YASKAWA.mBevelStroke)
                            End If
                        Else
                            If LeadAngle > 90 Then
                                LeadBevelDistance = LeadBevelDistance - (TrailBevelDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf) + BevelAdjust(LeadAngle) - YOffset(YASKAWA.mBevelStroke))
                            Else
                                LeadBevelDistance = LeadBevelDistance - BevelAdjust(LeadAngle) - YOffset(YASKAWA.mBevelStroke)
                            End If
                        End If
                    Else
                        ' Miter or square lead of the first part. On the rerun, PreviousTrail
                        ' replaces LeadTrim, which pushes the first cut, and every position
                        ' chained from it, further along the stick.
                        If bHasMiter Then
                            If PreviousTrail = 0 Then
                                LeadBevelDistance = NewLength - FabRun.LeadTrim + TPSUTIL.MiterAdjust(LeadAngle, 0) 'for miters the blade will follow through to the point of the part
                            Else
                                LeadBevelDistance = NewLength - PreviousTrail + TPSUTIL.MiterAdjust(LeadAngle, 0)
                            End If
                        Else
                            LeadBevelDistance = NewLength - FabRun.LeadTrim
                        End If

                        CutLength = 0
                        ' A miter leaning over 90 when feeding left to right, or under 90
                        ' otherwise, overhangs by AngleCutAdd over the part depth, and the lead
                        ' moves back by that much. CutLength also becomes this part's Lead further
                        ' down.
                        If bHasMiter Then
                            If FEED_LEFT_TO_RIGHT Then
                                If LeadAngle > 90 Then
                                    CutLength = TPSUTIL.AngleCutAdd(LeadAngle, tPartDepth, False)
                                End If
                            Else
                                If LeadAngle < 90 Then
                                    CutLength = TPSUTIL.AngleCutAdd(LeadAngle, tPartDepth, False)
                                End If
                            End If
                            LeadBevelDistance = LeadBevelDistance - CutLength
                        End If
                    End If

                    ' On the Fab6FabJob screen with backcut on, a lead over 90 first gets an extra
                    ' TRIM at the same position, at the angle past square; for example, 135 gives
                    ' TRIM,45 followed by the lead type.
                    If CurScreen = ShowScreenTypes.Fab6FabJob And bBackcut And LeadAngle > 90 Then
                        TempRow = dvFabPositions.AddNew
                        TempRow.Item("Length") = LeadBevelDistance
                        TempRow("fab") = "TRIM," & (LeadAngle - 90) & "," & dvPatternDetails(parts)("LeadAngleType")
                        TempRow("StickEnd") = "LEAD"
                        TempRow("CutListID") = dvPatternDetails(parts)("CutlistID")
                        TempRow.EndEdit()
                    End If

                    ' The fab text is TRIM, the angle and the lead type. StickEnd LEAD marks the
                    ' row as the part's leading cut.
                    TempRow = dvFabPositions.AddNew
                    TempRow.Item("Length") = LeadBevelDistance
                    TempRow("fab") = "TRIM," & LeadAngle.ToString & "," & dvPatternDetails(parts)("LeadAngleType")
                    TempRow("StickEnd") = "LEAD"
                    TempRow("CutListID") = dvPatternDetails(parts)("CutlistID")
                    TempRow.EndEdit()
                End If

                ' Lead cuts for later parts are computed here only when the job has miters.
                ' Otherwise the lead simply equals the previous trail, as set in the else branch.
                If bHasMiter Then
                    If YASKAWA.mBevel <> YASKAWA.BevelType.No_Bevel AndAlso dvPatternDetails(parts)("LeadAngleType") = "BEVEL" Then

                        If FEED_LEFT_TO_RIGHT Then
                            If LeadAngle < 90 Then
                                TrailBevelDistance = TPSUTIL.AngleCutAdd(LeadAngle, FabRun.PartHeight, True)
                            End If
                        Else
                            If LeadAngle > 90 Then
                                TrailBevelDistance = TPSUTIL.AngleCutAdd(LeadAngle, FabRun.PartHeight, True)
                            End If
                        End If
                        If parts > 0 Then
                            If Math.Abs(PreviousTrailAngle - LeadAngle) > 0.005 Then 'if lead angle of current part is the same as the trail angle of the previous part, no trail length is applied
                                ' The previous trail angle decides how the two cuts share
                                ' material. When both lean the same way and the previous one is
                                ' smaller (for example 60 then 75 feeding left to right), the new
                                ' lead sits right at NewLength.
                                If FEED_LEFT_TO_RIGHT Then
                                    If LeadAngle < 90 Then
                                        If dvPatternDetails(parts - 1)("TrailAngle") < 90 Then


                                            If dvPatternDetails(parts - 1)("TrailAngle") < LeadAngle Then
                                                LeadBevelDistance = NewLength
                                            Else
                                                LeadBevelDistance = NewLength - TrailFabDistance - BevelAdjust(TrailAngle)
                                            End If
                                        Else
                                            ' When the previous trail leaned the other way, this
                                            ' lead backs off by its own bevel overhang less kerf
                                            ' plus BevelAdjust, and also by the previous trail
                                            ' overhang.
                                            LeadBevelDistance = NewLength - (TrailBevelDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf) + BevelAdjust(LeadAngle)) - TrailFabDistance
                                        End If

                                    Else
                                        If dvPatternDetails(parts - 1)("TrailAngle") < 90 Then
                                            ' A lead leaning over 90 after a trail under 90
                                            ' removes two kerfs, one for each angle, on top of
                                            ' BevelAdjust and the previous overhang.
                                            LeadBevelDistance = NewLength - BevelAdjust(LeadAngle) - TrailFabDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf) - TPSUTIL.AngleKerf(CSng(dvPatternDetails(parts - 1)("TrailAngle")), BevelKerf)
                                        Else
                                            LeadBevelDistance = NewLength - BevelAdjust(LeadAngle) - TrailFabDistance
                                        End If
                                    End If
                                Else
                                    If LeadAngle > 90 Then
                                        ' Feeding right to left mirrors the block above, with
                                        ' every angle test reversed around 90.
                                        If dvPatternDetails(parts - 1)("TrailAngle") > 90 Then

                                            If dvPatternDetails(parts - 1)("TrailAngle") > LeadAngle Then
                                                LeadBevelDistance = NewLength
                                            Else
                                                LeadBevelDistance = NewLength - TrailFabDistance - BevelAdjust(TrailAngle)
                                            End If
                                        Else
                                            LeadBevelDistance = NewLength - (TrailBevelDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf) + BevelAdjust(LeadAngle)) - TrailFabDistance
                                        End If

                                    Else
                                        If dvPatternDetails(parts - 1)("TrailAngle") > 90 Then
                                            LeadBevelDistance = NewLength - BevelAdjust(LeadAngle) - TrailFabDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf) - TPSUTIL.AngleKerf(CSng(dvPatternDetails(parts - 1)("TrailAngle")), BevelKerf)
                                        Else
                                            LeadBevelDistance = NewLength - BevelAdjust(LeadAngle) - TrailFabDistance
                                        End If
                                    End If
                                End If


                                ' A lead that moved off NewLength after a MITER trail loses one
                                ' more bevel kerf. Otherwise the position is kept as it is and the
                                ' CUT row is still written.
                                If Math.Abs(LeadBevelDistance - NewLength) > 0.005 And dvPatternDetails(parts - 1)("TrailAngleType") = "MITER" Then
                                    LeadBevelDistance = LeadBevelDistance - TPSUTIL.AngleKerf(LeadAngle, BevelKerf)
                                Else
                                    If bHasMiter Then
                                        'go ahead as we have to code...otherwise don't code anything
                                    Else
                                        GoTo NoBevelCut
                                    End If
                                End If

                                ' Later leads are written as CUT rather than TRIM, with the angle
                                ' and the lead type.
                                TempRow = dvFabPositions.AddNew
                                TempRow.Item("Length") = LeadBevelDistance
                                TempRow("fab") = "CUT," & LeadAngle.ToString & "," & dvPatternDetails(parts)("LeadAngleType")
                                TempRow("StickEnd") = "LEAD"
                                TempRow("CutListID") = dvPatternDetails(parts)("CutlistID")
                            Else 'if the angles are the same leadbeveldistance = newlength
                                LeadBevelDistance = NewLength
                            End If
                        End If
                    Else
                        ' Miter lead of a later part. As for the first part, the overhang uses the
                        ' part depth and applies over 90 when feeding left to right, or under 90
                        ' otherwise.
                        If FEED_LEFT_TO_RIGHT Then
                            If LeadAngle > 90 Then
                                CutLength = TPSUTIL.AngleCutAdd(LeadAngle, tPartDepth, False)
                            End If
                        Else
                            If LeadAngle < 90 Then
                                CutLength = TPSUTIL.AngleCutAdd(LeadAngle, tPartDepth, False)
                            End If
                        End If


                        If parts > 0 Then
                            If Math.Abs(PreviousTrailAngle - LeadAngle) > 0.005 Then 'if lead angle of current part is the same as the trail angle of the previous part, no trail length is applied
                                ' For example, NewLength 179, CutLength 2 and TrailFabDistance 1.5
                                ' put the lead at 175.5. AngleKerf(LeadAngle, -1) is then taken
                                ' off because the lead moved.
                                LeadBevelDistance = NewLength - CutLength - TrailFabDistance
                                If Math.Abs(LeadBevelDistance - NewLength) > 0.005 Then
                                    LeadBevelDistance = LeadBevelDistance - TPSUTIL.AngleKerf(LeadAngle, -1)
                                Else
                                    If bHasMiter Then
                                        'go ahead as we have to code...otherwise don't code anything
                                    Else
                                        GoTo NoBevelCut
                                    End If
                                End If
                                TempRow = dvFabPositions.AddNew
                                TempRow.Item("Length") = LeadBevelDistance
                                TempRow("fab") = "CUT," & LeadAngle.ToString & "," & dvPatternDetails(parts)("LeadAngleType")
                                TempRow("StickEnd") = "LEAD"
                                TempRow("CutListID") = dvPatternDetails(parts)("CutlistID")
                            Else 'if the angles are the same leadbeveldistance = newlength
                                LeadBevelDistance = NewLength
                            End If
                        End If
                    End If
                Else
                    'fix for no_bevel cut parts
                    If parts > 0 Then
                        ' Without miters, a later part's lead is the previous trail cut itself, so
                        ' no lead row is written and the position is NewLength.
                        LeadBevelDistance = NewLength
                    End If
                End If
NoBevelCut:

                ' Lead is how far the lead cut's travel reaches into the part. It shortens the
                ' part's trim-less length below and is passed to GetFabPositions. A non-bevel lead
                ' uses the miter overhang found above.
                If NullCheckStr(dvPatternDetails(parts)("LeadAngleType")) <> "BEVEL" Then
                    Lead = CutLength
                ElseIf FEED_LEFT_TO_RIGHT Then
                    If LeadAngle < 90 Then
                        ' A bevel lead adds BevelAdjust to TrailBevelDistance, less one kerf when
                        ' the angle leans into the stick.
                        Lead = TrailBevelDistance + BevelAdjust(LeadAngle)
                        Lead = Lead - TPSUTIL.AngleKerf(LeadAngle, BevelKerf)
                    Else
                        Lead = BevelAdjust(LeadAngle) + TrailBevelDistance
                    End If
                Else
                    If LeadAngle > 90 Then
                        Lead = TrailBevelDistance + BevelAdjust(LeadAngle)
                        Lead = Lead - TPSUTIL.AngleKerf(LeadAngle, BevelKerf)
                    Else
                        Lead = BevelAdjust(LeadAngle) + TrailBevelDistance
                    End If
                End If

                'get the trail travel distance
                If YASKAWA.mBevel <> YASKAWA.BevelType.No_Bevel AndAlso NullCheckStr(dvPatternDetails(parts)("TrailAngleType")) = "BEVEL" Then
                    ' Bevel trail: the height overhang applies when the trail leans over 90
                    ' feeding left to right, or under 90 otherwise, which is opposite to a bevel
                    ' lead.
                    TrailCutLength = 0
                    If FEED_LEFT_TO_RIGHT Then
                        If TrailAngle > 90 Then
                            TrailCutLength = TPSUTIL.AngleCutAdd(TrailAngle, FabRun.PartHeight, True)
                        End If
                    Else
                        If TrailAngle < 90 Then
                            TrailCutLength = TPSUTIL.AngleCutAdd(TrailAngle, FabRun.PartHeight, True)
                        End If
                    End If
                    ' PartTrimLess is the part length left after removing both cut overhangs; for
                    ' example, a 60 part with TrailCutLength 2 and Lead 1.5 gives 56.5.
                    PartTrimLess = FabLength - TrailCutLength - Lead
                    If FEED_LEFT_TO_RIGHT Then
                        If TrailAngle < 90 Then
                            If dvPatternDetails(parts)("LeadAngleType") = "BEVEL" Then
                                ' The trail sits PartTrimLess plus BevelAdjust back from the lead.
                                ' If the lead was not a bevel, YOffset is added back into the
                                ' position.
                                FabTrailLength = LeadBevelDistance - (PartTrimLess + BevelAdjust(TrailAngle))
                            Else
                                FabTrailLength = LeadBevelDistance - (PartTrimLess + BevelAdjust(TrailAngle) - YOffset(YASKAWA.mBevelStroke))
                            End If
                        Else
                            If dvPatternDetails(parts)("LeadAngleType") = "BEVEL" Then
                                ' On this side one more bevel kerf is also taken off the trail
                                ' position.
                                FabTrailLength = LeadBevelDistance - (TPSUTIL.AngleKerf(TrailAngle, BevelKerf) + PartTrimLess + BevelAdjust(TrailAngle))
                            Else
                                FabTrailLength = LeadBevelDistance - (TPSUTIL.AngleKerf(TrailAngle, BevelKerf) + PartTrimLess + BevelAdjust(TrailAngle) - YOffset(YASKAWA.mBevelStroke))
                            End If
                        End If
                        If TrailAngle < 90 Then
                            ' TrailFabDistance is the overhang handed on to the next part's lead:
                            ' the height overhang less BevelAdjust, with the kerf added back on
                            ' the side where the trail does not lean.
                            TrailFabDistance = TrailCutLength - BevelAdjust(TrailAngle)
                        Else
                            TrailFabDistance = TrailCutLength - (BevelAdjust(TrailAngle) - TPSUTIL.AngleKerf(TrailAngle, BevelKerf))
                        End If

                    Else
                        ' Feeding right to left mirrors the block above, with the angle tests
                        ' reversed.
                        If TrailAngle > 90 Then
                            If dvPatternDetails(parts)("LeadAngleType") = "BEVEL" Then
                                FabTrailLength = LeadBevelDistance - (PartTrimLess + BevelAdjust(TrailAngle))
                            Else
                                FabTrailLength = LeadBevelDistance - (PartTrimLess + BevelAdjust(TrailAngle) - YOffset(YASKAWA.mBevelStroke))
                            End If
                        Else
                            If dvPatternDetails(parts)("LeadAngleType") = "BEVEL" Then
                                FabTrailLength = LeadBevelDistance - (TPSUTIL.AngleKerf(TrailAngle, BevelKerf) + PartTrimLess + BevelAdjust(TrailAngle))
                            Else
                                FabTrailLength = LeadBevelDistance - (TPSUTIL.AngleKerf(TrailAngle, BevelKerf) + PartTrimLess + BevelAdjust(TrailAngle) - YOffset(YASKAWA.mBevelStroke))
                            End If
                        End If
                        If TrailAngle > 90 Then
                            TrailFabDistance = TrailCutLength - BevelAdjust(TrailAngle)
                        Else
                            TrailFabDistance = TrailCutLength - (BevelAdjust(TrailAngle) - TPSUTIL.AngleKerf(TrailAngle, BevelKerf))
                        End If
                    End If
                Else
                    If FEED_LEFT_TO_RIGHT Then
                        If TrailAngle < 90 Then
                            ' Miter or square trail: the overhang over the part depth applies
                            ' under 90 when feeding left to right, or over 90 otherwise.
                            TrailCutLength = TPSUTIL.AngleCutAdd(TrailAngle, tPartDepth, False)
                        End If
                    Else
                        If TrailAngle > 90 Then
                            TrailCutLength = TPSUTIL.AngleCutAdd(TrailAngle, tPartDepth, False)
                        End If
                    End If
                    PartTrimLess = FabLength - TrailCutLength - Lead
                    'tweak for the miter
                    If YASKAWA.mBevel <> YASKAWA.BevelType.No_Bevel AndAlso dvPatternDetails(parts)("LeadAngleType") = "BEVEL" Then
                        ' After a bevel lead, the miter correction is taken as if the lead were
                        ' square (90), and YOffset is also subtracted from the position. Otherwise
                        ' the correction uses the actual lead angle.
                        FabTrailLength = LeadBevelDistance - (TPSUTIL.AngleKerf(TrailAngle, -1) + PartTrimLess + TPSUTIL.MiterAdjust(90, TrailAngle) + YOffset(YASKAWA.mBevelStroke))
                    Else
                        FabTrailLength = LeadBevelDistance - (TPSUTIL.AngleKerf(TrailAngle, -1) + PartTrimLess + TPSUTIL.MiterAdjust(LeadAngle, TrailAngle))
                    End If
                    ' For a miter trail, the next part's lead sees the whole depth overhang.
                    TrailFabDistance = TrailCutLength
                End If
                ' The trail row holds CUT, the angle and the trail type, with StickEnd TRAIL.
                TempRow = dvFabPositions.AddNew
                TempRow.Item("Length") = FabTrailLength
                TempRow("fab") = "CUT," & TrailAngle.ToString & "," & dvPatternDetails(parts)("TrailAngleType")
                TempRow("StickEnd") = "TRAIL"
                TempRow("CutListID") = dvPatternDetails(parts)("CutlistID")
                TempRow.EndEdit()

                'save off the current part's trail information for the lead of the next part
                NewLength = FabTrailLength
                PreviousTrailAngle = TrailAngle

                'look up the fabs associated with this part
                dvFabData = GetDataView("SELECT * FROM FabData WHERE CutlistID = " & NullCheckNum(dvPatternDetails(parts)("CutlistID"), 0), DataDB, "", True)


                ' Fabs for this part come from FabData by CutlistID, with null read as 0. Without
                ' drills every fab is passed over. A fab is also dropped when its PKey is in
                ' FabsToSkip, its Skip flag is set, or the SkipFab1 switch for its face is on.
                For fabCount = 0 To dvFabData.Count - 1
                    If Not bHasDrills Then GoTo skip
                    If FabsToSkip.Contains(CInt(dvFabData(fabCount)("PKey"))) Then
                        'Dont change or do anything if this fab is in the FabsToSkip() array
                    Else
                        If dvFabData(fabCount)("Skip") = True Then
                        Else
                            ' Faces map to numbers as TOP 1, FRONT 2, BOTTOM 3 and BACK 4. This
                            ' number is the FabNo handed to GetFabPositions.
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "TOP" Then
                                FabNo = 1
                                If SkipTopFab1 Then
                                    GoTo skip
                                End If
                            End If
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "FRONT" Then
                                FabNo = 2
                                If SkipFrontFab1 Then
                                    GoTo skip
                                End If
                            End If
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "BOTTOM" Then
                                FabNo = 3
                                If SkipBottomFab1 Then
                                    GoTo skip
                                End If
                            End If
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "BACK" Then
                                FabNo = 4
                                If SkipBackFab1 Then
                                    GoTo skip
                                End If
                            End If
                            ' Each fab row gets a new GUID string in TempID, so every row is
                            ' distinct even when two fabs share a position and a code.
                            tempGuid = Guid.NewGuid
                            ' Fab positions are worked out from this part's lead position, lead
                            ' travel and lead angle, so they move with any lead correction made
                            ' above.
                            FabPosition = GetFabPositions(dvFabData(fabCount), FabNo, LeadBevelDistance, Lead, LeadAngle, dvPatternDetails(parts)("LeadAngleType"))

                            TempRow = dvFabPositions.AddNew
                            TempRow("Length") = FabPosition("Length")
                            ' The FabCode is appended after a comma to the Fab text that
                            ' GetFabPositions returns.
                            TempRow("Fab") = FabPosition("Fab") & "," & dvFabData(fabCount)("FabCode")
                            TempRow("CenterOffset") = FabPosition("CenterOffset")
                            TempRow("CutlistID") = FabPosition("CutlistID")
                            TempRow("FabDataID") = FabPosition("FabDataID")
                            TempRow("TempID") = tempGuid.ToString
                            TempRow.EndEdit()
                        End If
                    End If
skip:
                Next
            Else
                ' FabOnly path: the bHasDrills check does not apply here. Every part's fabs are
                ' placed from StartLength at a square 90 lead with no overhang, so the parts do
                ' not chain.
                dvFabData = GetDataView("SELECT * FROM FabData WHERE CutlistID = " & dvPatternDetails(parts)("CutlistID"), DataDB, "", True)
                LeadBevelDistance = StartLength
                LeadAngle = 90
                CutLength = 0
                For fabCount = 0 To dvFabData.Count - 1
                    ' Uses the same filters as the cutting path: FabsToSkip, the Skip flag and the
                    ' per-face switches.
                    If FabsToSkip.Contains(CInt(dvFabData(fabCount)("PKey"))) Then
                        'Dont change or do anything if this fab is in the FabsToSkip() array
                    Else
                        If dvFabData(fabCount)("Skip") = True Then
                        Else
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "TOP" Then
                                FabNo = 1
                                If SkipTopFab1 Then
                                    GoTo skip2
                                End If
                            End If
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "FRONT" Then
                                FabNo = 2
                                If SkipFrontFab1 Then
                                    GoTo skip2
                                End If
                            End If
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "BOTTOM" Then
                                FabNo = 3
                                If SkipBottomFab1 Then
                                    GoTo skip2
                                End If
                            End If
                            If NullCheckStr(dvFabData(fabCount)("FabLocation")) = "BACK" Then
                                FabNo = 4
                                If SkipBackFab1 Then
                                    GoTo skip2
                                End If
                            End If
                            tempGuid = Guid.NewGuid
                            FabPosition = GetFabPositions(dvFabData(fabCount), FabNo, LeadBevelDistance, Lead, LeadAngle, NullCheckStr(dvPatternDetails(parts)("LeadAngleType")))

                            TempRow = dvFabPositions.AddNew
                            TempRow("Length") = FabPosition("Length")
                            TempRow("Fab") = FabPosition("Fab") & "," & dvFabData(fabCount)("FabCode")
                            TempRow("CenterOffset") = FabPosition("CenterOffset")
                            TempRow("CutlistID") = FabPosition("CutlistID")
                            TempRow("FabDataID") = FabPosition("FabDataID")
                            TempRow("TempID") = tempGuid.ToString
                            TempRow.EndEdit()
                        End If
                    End If
skip2:
                Next
            End If

        Next
        ' GroupFabs builds the returned view from the raw positions. Its last row's Length drives
        ' the wide-part check below.
        Dim GroupFabsView As DataView = GroupFabs(dvFabPositions)

        'test for a wide part that the wheel wouldn't travel to the end
        ' The rerun is made once: only a first miter lead reads PreviousTrail, so another pass
        ' could leave the last position where it is.
        If Not (RhinoVersion = RV.v1100 Or RhinoVersion = RV.v1150) AndAlso (GroupFabsView(GroupFabsView.Count - 1)("Length") > 3.25 And GroupFabsView(GroupFabsView.Count - 1)("Length") < 5.25) And FabRun.PartDepth > 6.5 And PreviousTrail = 0 Then
            ' The rerun trim is LeadTrim plus the last position less TrailTrim, with 1 used in
            ' place of TrailTrim when TrailTrim is 1 or less. For example, LeadTrim 0.5, last
            ' position 4 and TrailTrim 2 give 2.5, which moves a first miter lead 2 further than
            ' on the first pass.
            If FabRun.TrailTrim > 1 Then
                PreviousTrail = FabRun.LeadTrim + (GroupFabsView.Item(GroupFabsView.Count - 1)("Length") - FabRun.TrailTrim)
            Else
                PreviousTrail = FabRun.LeadTrim + (GroupFabsView.Item(GroupFabsView.Count - 1)("Length") - 1)
            End If
            ' Both views are disposed and the loop restarts at Recalc, which rebuilds all
            ' positions from the LOAD row.
            dvFabPositions.Dispose()
            dvFabPositions = Nothing
            GroupFabsView.Dispose()
            GroupFabsView = Nothing
            GoTo Recalc
        End If
        ' Reached only when the wide-part test fails; the grouped view becomes the result.
        CalculateFabRun = GroupFabsView
        Exit Function

ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function
#End Region

End Module
