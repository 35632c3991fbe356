' Builds the machine sequence for one stock length: saw trims, cuts between pattern pieces, and
' the fabrication operations placed along the stick. It empties FAB_SEQ and then writes a LOAD row
' and the lead trim rows. It computes each piece's lead and trail saw positions, counting down
' from the start length, into an in-memory view, taking pieces from either the manual pattern or
' the job grid. A second pass adds FAB rows from each piece's FabData and the CUT or SAW rows
' between pieces, saves them, and merges nearby fabs into shared stick positions. The rows are
' then read back in descending position to build the "~"-grouped chart string that is returned;
' the same view goes out through dvFabs, and a text log is also written.
Imports EvviVik.modTPSGlobals
Imports EvviVik.modAlnoviaUtils
Imports C1.Win.C1FlexGrid
Imports EvviVik.modScreens
Imports System.Math
Imports EvviVik.TPSUTIL


Partial Module modOptimize


    ''' <summary>
    ''' Start_Length is the stock length that positions count down from, Depth feeds the miter
    ''' length adds, and dvFabs receives the final sorted FAB_SEQ view. The return value is the
    ''' chart string, or Nothing if an error occurs before it is assigned.
    ''' </summary>
    Public Function CALCULATE_FAB_RUN_NEW(ByVal Start_Length As Single, Optional ByVal LeadAngle As Single = 90, Optional ByVal Depth As Single = 0, Optional ByRef dvFabs As DataView = Nothing) As String

        ' Every runtime error jumps to ProcError, which shows the message and leaves without
        ' writing the log file.
        On Error GoTo ProcError

        Dim sChartString, sTemp2, sFabData, sNewPNData, sLog, _Remarks, sLine, sFab, sBuff As String
        Dim lTrailOffset, lTemp, lOffset, lNewLast, lLastTrailAdd As Single
        Dim lAbsL As Single
        Dim aTrimBoards() As String

        Dim w As DataCls
        Dim r As DataRow
        Dim rvCL As DataRowView
        Dim dv, dv2 As DataView
        Dim iTemp, i As Integer
        Dim lPos, lTrailAngle, lLeadAngle, lPrevTrailAngle As Single
        Dim lLessThanMiter As Single
        Dim iFabLoc, Hold As Integer
        Dim f, lCenterOffset, lFirst, lLast As Single
        Dim sPNLocation, sPNData As String
        Dim iCut, j, t, iFabSeq As Integer
        Dim iTemp2, lPNLocation, lAngle As Single

        _Remarks = ""
        sNewPNData = ""
        sFabData = ""
        sLog = ""
        ' Without a miter the lead angle is forced square, so the lead trim row always records 90.
        If Not bHasMiter Then LeadAngle = 90

        ' FAB_SEQ holds only the current run, so rows from any previous calculation are removed
        ' first.
        Call ExecuteSQL("TRUNCATE TABLE FAB_SEQ", DataDB)

        ' PKEY = -1 matches no row, so w gets an empty table that carries the FAB_SEQ schema and
        ' is used only to add new rows.
        w = New DataCls("SELECT * FROM FAB_SEQ WHERE PKEY = -1", DataDB, True, True)
        ' CenterOffset is written into every FAB row and used to sort and group later, so the
        ' column is added when missing and w is reopened to pick up the new schema.
        If w.DT.Columns.Contains("CenterOffset") = False Then
            w.Dispose()
            w = Nothing
            Dim s As String = "ALTER TABLE [FAB_SEQ] ADD CenterOffset REAL"
            Dim sCmd As New SqlClient.SqlCommand(s, DataDB)
            sCmd.CommandType = CommandType.Text
            Dim n As Integer = sCmd.ExecuteNonQuery()
            sCmd.Dispose()
            sCmd = Nothing
            w = New DataCls("SELECT * FROM FAB_SEQ WHERE PKEY = -1", DataDB, True, True)
        End If


        ' The log is rebuilt in sLog and written in one go at the end, so the old file is removed
        ' up front.
        If My.Computer.FileSystem.FileExists(GetAppPath() & "\FAB_SEQUENCE.LOG") Then
            My.Computer.FileSystem.DeleteFile(GetAppPath() & "\FAB_SEQUENCE.LOG")
        End If

        sLog &= Now.ToString & vbNewLine
        sLog &= "Start Length = " & CStr(Start_Length) & " / Kerf = " & CStr(Saw_Kerf) & " / Trim = " & CStr(FabRun.LeadTrim)

        ' The LOAD entry sits at Start_Length plus Backup, for example 240 + 6 gives "246,LOAD~".
        ' Later chart building skips LOAD rows, so this is its only appearance in the chart.
        sChartString = CStr(Start_Length + Backup) & ",LOAD~"           'Add padding & billet start at begin of cut sequence 7/19/07
        r = w.DT.NewRow
        r.Item("Length") = Start_Length + Backup
        r.Item("fab") = "LOAD"
        w.DT.Rows.Add(r)

        If bHasMiter Then       'ADDED ON 5/21/08 TO OFFSET STARTING POSITION BASED ON FIRST MITER AND DEPTH
            ' The first cut position is the stock length minus the lead trim, for example 240 -
            ' 0.5 = 239.5, then corrected by the lead miter adjustment.
            lPos = Start_Length - FabRun.LeadTrim + MiterAdjust(LeadAngle, 0)
        Else
            lPos = Start_Length - FabRun.LeadTrim
        End If

        lLessThanMiter = 0  'ADDED IN 7/11/08
        ' The lead add applies only when the miter leans the lengthening way for the feed
        ' direction: above 90 feeding left to right, below 90 otherwise. It pulls the first
        ' position down by AngleCutAdd.
        If bHasMiter Then  'ADDED IN 7/11/08
            If FEED_LEFT_TO_RIGHT = True Then                          '6/20/06 - TWO LINES ADDED HERE FOR OFFSET IN MITER LEAD ANGLE
                If LeadAngle > 90 Then lLessThanMiter = AngleCutAdd(LeadAngle, Depth)  'CALL TO MITER ADJUST GIVES THE FINAL CUT LENGTH, NOT START
            Else
                If LeadAngle < 90 Then lLessThanMiter = AngleCutAdd(LeadAngle, Depth)  'CALL TO MITER ADJUST GIVES THE FINAL CUT LENGTH, NOT START
            End If
            lPos -= lLessThanMiter
        End If
        ' With FabOnly no trim rows are written, so row 1 of the table becomes the first FAB row
        ' instead of the lead trim.
        If FabOnly = False Then                  '7/19/07 - ALLOW CUTTING SPARE MATERIAL WITHOUT PERFORMING ANY FABS
            ' For a backcut with a lead angle over 90, an extra TRIM at the angle minus 90 is
            ' added first at the same position. For example, 135 gives "TRIM,45" and then
            ' "TRIM,135", which places the main trim at row 2.
            If CurScreen = ShowScreenTypes.Fab6FabJob And bBackcut = True Then
                If LeadAngle > 90 Then
                    r = w.DT.NewRow
                    r.Item("Length") = lPos
                    r.Item("fab") = "TRIM," & CStr(LeadAngle - 90)
                    r.Item("StickEnd") = "LEAD"
                    w.DT.Rows.Add(r)
                End If
            End If
            r = w.DT.NewRow
            r.Item("Length") = lPos
            r.Item("fab") = "TRIM," & LeadAngle.ToString
            r.Item("StickEnd") = "LEAD"
            w.DT.Rows.Add(r)
        End If

        lTrailOffset = 0
        ' lNewLast is the running saw position walking down the stick, lLastTrailAdd is the
        ' previous piece's trail add, and lCheck holds the previous piece's trail position so a
        ' moved lead position can be detected.
        lNewLast = lPos
        lLastTrailAdd = 0
        lTrailAngle = 0
        Dim lCheck As Single = lNewLast

        ' One row per piece: its angles, miter adds, fence length, lead and trail positions, and
        ' flags. Cuts is 1 for a shared saw cut or 2 for separate cuts, and Positions is 1 when
        ' the lead position equals the previous trail position, otherwise 2.
        dv = CreateDataView("Length,LeadAngle,TrailAngle,FenceLength,LeadAdd,TrailAdd,LPOSITION,TPOSITION,LastTrailAdd,NextLeadAdd,CutLength,Cuts,Positions,CutListID", "SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,I,I,I")

        'LOAD ALL VALUES IN DATAVIEW
        If CurScreen = ShowScreenTypes.Manual Then
            ' Manual mode reads pieces from dvManualPattern, starting at index 0.
            For i = 0 To dvManualPattern.Count - 1
                ' The miter adds are reset for every piece so a square piece never inherits the
                ' previous piece's adds.
                lLessThanMiter = 0
                lTrailOffset = 0
                rvCL = dv.AddNew
                rvCL.Item("LastTrailAdd") = lLastTrailAdd
                rvCL.Item("Length") = NullCheckSingle(dvManualPattern.Item(i).Item("Length"))
                If bHasMiter Then
                    rvCL.Item("LeadAngle") = NullCheckSingle(dvManualPattern.Item(i).Item("LeadAngle"))
                    rvCL.Item("TrailAngle") = NullCheckSingle(dvManualPattern.Item(i).Item("TrailAngle"))
                    lLeadAngle = NullCheckSingle(dvManualPattern.Item(i).Item("LeadAngle"))
                    lTrailAngle = NullCheckSingle(dvManualPattern.Item(i).Item("TrailAngle"))
                Else
                    rvCL.Item("LeadAngle") = 90
                    rvCL.Item("TrailAngle") = 90
                    lLeadAngle = 90
                    lTrailAngle = 90
                End If
                If bHasMiter Then
                    If FEED_LEFT_TO_RIGHT = True Then
                        If lLeadAngle > 90 Then lLessThanMiter = AngleCutAdd(lLeadAngle, Depth)
                    Else
                        If lLeadAngle < 90 Then lLessThanMiter = AngleCutAdd(lLeadAngle, Depth)
                    End If

                    ' The trail add uses the mirror rule of the lead add: below 90 feeding left to
                    ' right, above 90 otherwise.
                    If FEED_LEFT_TO_RIGHT = True Then
                        If lTrailAngle < 90 Then lTrailOffset = AngleCutAdd(lTrailAngle, Depth)  'CALL TO MITER ADJUST GIVES THE FINAL CUT LENGTH, NOT START
                    Else
                        If lTrailAngle > 90 Then lTrailOffset = AngleCutAdd(lTrailAngle, Depth)  'CALL TO MITER ADJUST GIVES THE FINAL CUT LENGTH, NOT START
                    End If
                End If

                rvCL.Item("LeadAdd") = lLessThanMiter
                rvCL.Item("TrailAdd") = lTrailOffset
                ' FenceLength is the piece length less both miter adds, for example 30 - 0.25 -
                ' 0.5 = 29.25.
                rvCL.Item("FenceLength") = NullCheckSingle(dvManualPattern.Item(i).Item("Length")) - lTrailOffset - lLessThanMiter

                ' The first piece gets 0 so it is never matched against a predecessor. Without a
                ' miter, later pieces get 90, which always equals their 90 lead, so they share one
                ' cut.
                If bHasMiter Then
                    If i = 0 Then
                        lPrevTrailAngle = 0
                    Else
                        lPrevTrailAngle = NullCheckSingle(dvManualPattern.Item(i - 1).Item("TrailAngle"))
                    End If
                Else
                    If i = 0 Then
                        lPrevTrailAngle = 0
                    Else
                        lPrevTrailAngle = 90
                    End If
                End If
                If i = 0 Then
                    rvCL.Item("LPOSITION") = lNewLast
                    rvCL.Item("Cuts") = 1
                Else
                    ' When the previous trail angle equals this lead angle, one saw stroke
                    ' separates both pieces and the lead stays at the previous trail position.
                    ' Otherwise the lead moves down by the previous trail add plus this lead add,
                    ' and also by the lead kerf unless the lead angle leans past the previous
                    ' trail for the feed direction. For example, from 200 with adds 0.25 and 0.5
                    ' and no kerf, the lead moves to 199.25.
                    Select Case lPrevTrailAngle = lLeadAngle
                        Case True
                            rvCL.Item("LPOSITION") = lNewLast
                            rvCL.Item("Cuts") = 1
                        Case False
                            If FEED_LEFT_TO_RIGHT = False Then
                                If lLeadAngle > lPrevTrailAngle Then
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter)
                                Else
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter + AngleKerf(lLeadAngle))
                                End If
                            Else
                                If lLeadAngle < lPrevTrailAngle Then
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter)
                                Else
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter + AngleKerf(lLeadAngle))
                                End If
                            End If
                            rvCL.Item("LPOSITION") = lNewLast
                            rvCL.Item("Cuts") = 2
                    End Select
                End If

                ' This is an exact Single comparison against the previous trail position. The
                ' first piece starts with lCheck equal to lNewLast, so it always gets 1.
                If lCheck = lNewLast Then
                    rvCL.Item("Positions") = 1
                Else
                    rvCL.Item("Positions") = 2
                End If
                ' The trail position is the lead position less the trail kerf, the fence length
                ' and the miter adjustment. For example, 239.5 - (0.125 + 29.25 + 0) = 210.125,
                ' and this becomes the next piece's starting lead.
                lNewLast = lNewLast - (AngleKerf(lTrailAngle) + NullCheckSingle(rvCL.Item("FenceLength")) + MiterAdjust(lLeadAngle, lTrailAngle))   '4/13/07 ADDED MITER ADJUST FOR TRIM
                rvCL.Item("TPOSITION") = lNewLast
                lCheck = lNewLast
                lLastTrailAdd = lTrailOffset
                rvCL.Item("NextLeadAdd") = 0
                ' In manual mode CutLength is the plain span between positions, and no CutListID
                ' is stored.
                rvCL.Item("CutLength") = NullCheckSingle(rvCL.Item("LPOSITION")) - NullCheckSingle(rvCL.Item("TPOSITION"))
                rvCL.EndEdit()
            Next
        Else
            ' Grid rows start at 1, so piece 1 is the first pattern row and the previous-row
            ' lookups below use i - 1.
            For i = 1 To CurctlFab6FabJob.fgPatternDetails.Rows.Count - 1
                lLessThanMiter = 0
                lTrailOffset = 0
                rvCL = dv.AddNew
                rvCL.Item("LastTrailAdd") = lLastTrailAdd
                rvCL.Item("Length") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i, "Length"))
                If bHasMiter Then
                    rvCL.Item("LeadAngle") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i, "LeadAngle"))
                    rvCL.Item("TrailAngle") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i, "TrailAngle"))
                    lLeadAngle = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i, "LeadAngle"))
                    lTrailAngle = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i, "TrailAngle"))
                Else
                    rvCL.Item("LeadAngle") = 90
                    rvCL.Item("TrailAngle") = 90
                    lLeadAngle = 90
                    lTrailAngle = 90
                End If
                If bHasMiter Then
                    If FEED_LEFT_TO_RIGHT = True Then
                        If lLeadAngle > 90 Then lLessThanMiter = AngleCutAdd(lLeadAngle, Depth)
                    Else
                        If lLeadAngle < 90 Then lLessThanMiter = AngleCutAdd(lLeadAngle, Depth)
                    End If

                    If FEED_LEFT_TO_RIGHT = True Then
                        If lTrailAngle < 90 Then lTrailOffset = AngleCutAdd(lTrailAngle, Depth)  'CALL TO MITER ADJUST GIVES THE FINAL CUT LENGTH, NOT START
                    Else
                        If lTrailAngle > 90 Then lTrailOffset = AngleCutAdd(lTrailAngle, Depth)  'CALL TO MITER ADJUST GIVES THE FINAL CUT LENGTH, NOT START
                    End If
                End If

                rvCL.Item("LeadAdd") = lLessThanMiter
                rvCL.Item("TrailAdd") = lTrailOffset
                rvCL.Item("FenceLength") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i, "Length")) - lTrailOffset - lLessThanMiter

                If bHasMiter Then
                    If i = 1 Then
                        lPrevTrailAngle = 0
                    Else
                        lPrevTrailAngle = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.Item(i - 1, "TrailAngle"))
                    End If
                Else
                    If i = 1 Then
                        lPrevTrailAngle = 0
                    Else
                        lPrevTrailAngle = 90
                    End If
                End If
                If i = 1 Then
                    rvCL.Item("LPOSITION") = lNewLast
                    rvCL.Item("Cuts") = 1
                Else
                    Select Case lPrevTrailAngle = lLeadAngle
                        Case True
                            rvCL.Item("LPOSITION") = lNewLast
                            rvCL.Item("Cuts") = 1
                        Case False
                            If FEED_LEFT_TO_RIGHT = False Then
                                If lLeadAngle > lPrevTrailAngle Then
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter)
                                Else
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter + AngleKerf(lLeadAngle))
                                End If
                            Else
                                If lLeadAngle < lPrevTrailAngle Then
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter)
                                Else
                                    lNewLast = lNewLast - (lLastTrailAdd + lLessThanMiter + AngleKerf(lLeadAngle))
                                End If
                            End If
                            rvCL.Item("LPOSITION") = lNewLast
                            rvCL.Item("Cuts") = 2
                    End Select
                End If

                If lCheck = lNewLast Then
                    rvCL.Item("Positions") = 1
                Else
                    rvCL.Item("Positions") = 2
                End If
                lNewLast = lNewLast - (AngleKerf(lTrailAngle) + NullCheckSingle(rvCL.Item("FenceLength")) + MiterAdjust(lLeadAngle, lTrailAngle))   '4/13/07 ADDED MITER ADJUST FOR TRIM
                rvCL.Item("TPOSITION") = lNewLast
                lCheck = lNewLast
                lLastTrailAdd = lTrailOffset
                rvCL.Item("NextLeadAdd") = 0
                ' Unlike manual mode, the grid path adds FabRun.Offset to the reported cut length.
                rvCL.Item("CutLength") = NullCheckSingle(rvCL.Item("LPOSITION")) - NullCheckSingle(rvCL.Item("TPOSITION")) + FabRun.Offset
                rvCL.Item("CutListID") = NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(i, "CutListID"))
                rvCL.EndEdit()
            Next
        End If

        ' The next piece's LeadAdd is known only after the first pass, so it is copied back here;
        ' the last piece keeps 0.
        For i = 0 To dv.Count - 2
            dv.Item(i).Item("NextLeadAdd") = NullCheckSingle(dv.Item(i + 1).Item("LeadAdd"))
        Next

        ' The second pass emits each piece's fab rows and then the cut rows that separate it from
        ' the previous piece.
        For i = 0 To dv.Count - 1
            ' When no CUTLIST row matches, _Remarks and sFabData keep whatever the previous piece
            ' set, because they are not cleared per piece.
            dv2 = GetDataView("SELECT * FROM CUTLIST WHERE PKey = " & NullCheckLong(dv.Item(i).Item("CutListID")).ToString, DataDB)
            If dv2.Count > 0 Then
                _Remarks = NullCheckStr(dv2.Item(0).Item("Remarks"))
                sFabData = NullCheckStr(dv2.Item(0).Item("FabData"))
            End If


            dv2.Dispose()
            dv2 = Nothing

            _Remarks = sFabData
            ' Fab rows are produced only when the FabData text contains the Chr(250) separator;
            ' otherwise control falls straight to the cut rows.
            If _Remarks = "" Or InStr(1, _Remarks, Chr(250)) = 0 Then              'added check for chr(250) for legacy pattern fabs
            Else

                ' An empty fourth Chr(250) field means the piece has nothing to fabricate, so only
                ' its cut rows are emitted.
                If TextRact(_Remarks, 4, Chr(250)) = "" Then
                    GoTo SkipFabs
                End If

                iTemp = 1 'SINCE STARTING TO AVOID LCUT/RCUT ETC FIX 1/20/09
                ' If the first Chr(255) field contains "^", only the text after the last "^" is
                ' kept and written back as field 1. For example, "A^B^C" becomes "C".
                sTemp2 = TextRact(_Remarks, iTemp, Chr(255))    '2/25/08 - ADD CODE TO AVOID CHAR 254 / CHAR 255 PROBLEM
                If InStr(sTemp2, "^") > 0 Then
                    Hold = InStrRev(sTemp2, "^")
                    If Hold > 0 Then sTemp2 = Mid(sTemp2, Hold + 1)
                    Insert(sTemp2, _Remarks, 1, Chr(255))
                End If

                sLog = sLog & NullCheckStr(CurctlFab6FabJob.fgPatternDetails.Item(i, "LENGTH")) & " - " & _Remarks
                ' The fields are indexed by t below, so the k-th FabData row is paired with the
                ' k-th Chr(255) field.
                aTrimBoards = Split(_Remarks, Chr(255))
                Hold = 0

                ' Fab positions are measured back from the piece's lead saw position.
                lPos = NullCheckSingle(dv.Item(i).Item("LPOSITION"))
                dv2 = GetDataView("SELECT * FROM FabData WHERE (CutListID = " & NullCheckLong(dv.Item(i).Item("CutListID")).ToString & ")", DataDB)
                For t = 0 To dv2.Count - 1

                    'ADDED BELOW ON 4/26/07
                    If FabsToSkip.Contains(CInt(dv2.Item(t).Item("PKey"))) Then Continue For

                    ' Location and tool are upper-cased in the view so the face comparisons below
                    ' ignore case.
                    dv2.Item(t).Item("FabLocation") = NullCheckStr(dv2.Item(t).Item("FabLocation")).ToUpper
                    dv2.Item(t).Item("Tool") = NullCheckStr(dv2.Item(t).Item("Tool")).ToUpper

                    ' Faces map to 1 top, 2 front, 3 bottom and 4 back, each with its own skip
                    ' flag. A location matching none leaves iFabLoc at its previous value.
                    If NullCheckStr(dv2.Item(t).Item("FabLocation")) = "TOP" Then
                        iFabLoc = 1
                        If SkipTopFab1 Then Continue For
                    End If
                    If NullCheckStr(dv2.Item(t).Item("FabLocation")) = "FRONT" Then
                        iFabLoc = 2
                        If SkipFrontFab1 Then Continue For
                    End If
                    If NullCheckStr(dv2.Item(t).Item("FabLocation")) = "BOTTOM" Then
                        iFabLoc = 3
                        If SkipBottomFab1 Then Continue For
                    End If
                    If NullCheckStr(dv2.Item(t).Item("FabLocation")) = "BACK" Then
                        iFabLoc = 4
                        If SkipBackFab1 Then Continue For
                    End If
                    ' A "NO FAB" location ends this piece's fab list, and any later FabData rows
                    ' are ignored.
                    If NullCheckStr(dv2.Item(t).Item("FabLocation")).Contains("NO FAB") Then Exit For


                    ' FabWindowWidth is module-level and is reset on every fab. Its value after
                    ' the last fab decides whether the grouping step runs.
                    FabWindowWidth = 5.25
                    If Is600 Then FabWindowWidth = 0
                    ' The base position is the lead position less the absolute Y location, plus
                    ' the saw-to-drill offset and the lead add, less the miter adjustment. For
                    ' example, 239.5 - 10 + 20 + 0.5 - 0 gives "250.000".
                    sTemp2 = Format(lPos - Abs(NullCheckSingle(dv2.Item(t).Item("YLocation"))) + SAW_TO_DRILL_OFFSET + NullCheckSingle(dv.Item(i).Item("LeadAdd")) - MiterAdjust(NullCheckSingle(dv.Item(i).Item("LeadAngle")), 90), "##.000")
                    If Is600 Then
                        If iFabLoc = 2 Then
                            ' On the 600 model, front fabs add FrontYOffset and drop the miter
                            ' adjustment.
                            sTemp2 = Format(lPos - Abs(NullCheckSingle(dv2.Item(t).Item("YLocation"))) + SAW_TO_DRILL_OFFSET + FrontYOffset + NullCheckSingle(dv.Item(i).Item("LeadAdd")), "##.000")
                        End If
                    End If
                    ' When this face's Y flag is -1, the face's YOffset is subtracted and
                    ' FenceOffset divided by the absolute tangent of the lead angle is also
                    ' removed. At 45 degrees that removes exactly FenceOffset; near 90 the term
                    ' approaches 0.
                    If iFabLoc = 1 And YASKAWA.mTY = -1 Then
                        FabWindowWidth = 0
                        sTemp2 = Format(lPos - Abs(NullCheckSingle(dv2.Item(t).Item("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mTX)) + NullCheckSingle(dv.Item(i).Item("LeadAdd") - (FenceOffset / Abs(Tan(NullCheckSingle(dv.Item(i).Item("LeadAngle")) * PI / 180)))), "##.000")
                    End If
                    If iFabLoc = 2 And YASKAWA.mFY = -1 Then
                        sTemp2 = Format(lPos - Abs(NullCheckSingle(dv2.Item(t).Item("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mFX)) + NullCheckSingle(dv.Item(i).Item("LeadAdd") - (FenceOffset / Abs(Tan(NullCheckSingle(dv.Item(i).Item("LeadAngle")) * PI / 180)))), "##.000")
                        FabWindowWidth = 0
                    End If
                    If iFabLoc = 3 And YASKAWA.mBY = -1 Then
                        sTemp2 = Format(lPos - Abs(NullCheckSingle(dv2.Item(t).Item("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mBX)) + NullCheckSingle(dv.Item(i).Item("LeadAdd") - (FenceOffset / Abs(Tan(NullCheckSingle(dv.Item(i).Item("LeadAngle")) * PI / 180)))), "##.000")
                        FabWindowWidth = 0
                    End If
                    ' The back face uses this formula only when mBackX is set to something other
                    ' than -1.
                    If YASKAWA.mBackX <> -1 Then
                        If iFabLoc = 4 And YASKAWA.mBackY = -1 Then       'ADDED - mBackY = -1
                            sTemp2 = Format(lPos - Abs(NullCheckSingle(dv2.Item(t).Item("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mBackX)) + NullCheckSingle(dv.Item(i).Item("LeadAdd")) - (FenceOffset / Abs(Tan(NullCheckSingle(dv.Item(i).Item("LeadAngle")) * PI / 180))), "##.000")
                            FabWindowWidth = 0
                        End If
                    End If
                    lCenterOffset = 0
                    ' A missing tool diameter is filled from the face's drill so the size checks
                    ' below have a diameter to compare.
                    If NullCheckSingle(dv2.Item(t).Item("ToolDia")) = 0 Then dv2.Item(t).Item("ToolDia") = CStr(tool(iFabLoc).DrillDia)
                    ' For OR, RA and CL features wider than the tool but no wider than the window,
                    ' the position moves back by half the size difference. For example, width 2
                    ' with tool 0.5 gives an offset of 0.75, so "250.000" becomes "249.2500". A
                    ' window width of 0 disables this.
                    Select Case NullCheckStr(dv2.Item(t).Item("FabCode"))
                        Case "OR"                                                             'ADDED IN TO ACCOMODATE OUTSIDE ROUNDS - 3/16/09
                            f = NullCheckSingle(dv2.Item(t).Item("Width"))
                            'fix to allow outside rounds to fab in to length
                            If f > NullCheckSingle(dv2.Item(t).Item("ToolDia")) And f <= FabWindowWidth Then
                                lCenterOffset = f / 2 - NullCheckSingle(dv2.Item(t).Item("ToolDia")) / 2
                                sTemp2 = Format(Val(sTemp2) - lCenterOffset, "##.0000")
                            End If
                        Case "RA"                                                             'ADDED IN TO CHECK FOR RECT. BUT ACT. SQUARE - 3/16/09
                            f = NullCheckSingle(dv2.Item(t).Item("Width"))
                            'fix to allow small squares to fab in to length
                            If f > NullCheckSingle(dv2.Item(t).Item("ToolDia")) And f <= FabWindowWidth Then
                                lCenterOffset = f / 2 - NullCheckSingle(dv2.Item(t).Item("ToolDia")) / 2
                                sTemp2 = Format(Val(sTemp2) - lCenterOffset, "##.0000")
                            End If
                        Case "CL"                                                             'ADDED IN TO ACCOMODATE OUTSIDE ROUNDS - 3/16/09
                            f = NullCheckSingle(dv2.Item(t).Item("Diameter"))
                            'fix to allow small outside rounds to fab in to length
                            If f > NullCheckSingle(dv2.Item(t).Item("ToolDia")) And f <= FabWindowWidth Then
                                lCenterOffset = f / 2 - NullCheckSingle(dv2.Item(t).Item("ToolDia")) / 2
                                sTemp2 = Format(Val(sTemp2) - lCenterOffset, "##.0000")
                            End If
                        Case "PA"                                                             'ADDED IN TO ACCOMODATE PATTERN FABS - 3/16/09
                            sPNData = NullCheckStr(dv2.Item(t).Item("PatternData"))
                            sPNLocation = TextRact(sPNData, 1, Chr(253))
                            iTemp2 = TextRact(sPNLocation, 2, "|")
                            lPNLocation = NullCheckSingle(dv2.Item(t).Item("CenterY"))
                            lAngle = 0
                            sTemp2 = Format(Val(sTemp2) - lAngle, "##.0000")
                    End Select

                    ' The position string goes into Length. The fab text carries the paired field,
                    ' then the face number between Chr(250) separators, then "^", and CenterOffset
                    ' is kept for grouping.
                    r = w.DT.NewRow
                    r.Item("Length") = sTemp2
                    r.Item("fab") = "FAB," & aTrimBoards(t) & Chr(250) & CStr(iFabLoc) & Chr(250) & "^"
                    r.Item("CenterOffset") = lCenterOffset
                    r.Item("CutlistID") = dv2.Item(t).Item("CutListID")
                    w.DT.Rows.Add(r)

                    ' With FabOnly there are no trim rows, so row 1 is the first piece's first fab
                    ' row and takes that piece's cut list ID.
                    If FabOnly And i = 0 And t = 0 Then w.DT.Rows.Item(1).Item("CutlistID") = dv2.Item(t).Item("CutListID")
                Next
            End If
' Cut rows are written whether or not fabs were found, unless the run is FabOnly.
SkipFabs:
            If FabOnly = False Then                  '7/19/07 - ALLOW CUTTING SPARE MATERIAL WITHOUT PERFORMING ANY FABS
                If i = dv.Count - 1 Then iCut = 1
                'LINK CUT LINE TO FABS...
                If i = 0 Then
                    w.DT.Rows.Item(1).Item("CutlistID") = NullCheckSingle(dv.Item(i).Item("CutlistID"))
                    If CurScreen = ShowScreenTypes.Fab6FabJob And bBackcut = True Then
                        If LeadAngle > 90 Then
                            w.DT.Rows.Item(2).Item("CutlistID") = NullCheckSingle(dv.Item(i).Item("CutlistID"))
                        End If
                    End If
                End If
                ' A shared cut needs one CUT row at the previous piece's trail position with its
                ' trail angle. The first piece has no predecessor, so none is added for it.
                If NullCheckLong(dv.Item(i).Item("Cuts")) = 1 And NullCheckLong(dv.Item(i).Item("Positions")) = 1 Then
                    'LOAD ALL DATA IN 'SEQ ALNOVIA NOW
                    If i > 0 Then
                        r = w.DT.NewRow
                        r.Item("Length") = NullCheckSingle(dv.Item(i - 1).Item("TPOSITION"))
                        r.Item("fab") = "CUT," & (NullCheckSingle(dv.Item(i - 1).Item("TrailAngle"))).ToString
                        r.Item("StickEnd") = "TRAIL"
                        r.Item("CutListID") = NullCheckSingle(dv.Item(i - 1).Item("CutlistID"))
                        w.DT.Rows.Add(r)
                    End If
                End If

                ' Separate cuts at separate positions produce a TRAIL cut for the previous piece
                ' followed by a LEAD cut for this one. Only pieces after the first can reach this,
                ' since the first always has Cuts = 1.
                If NullCheckLong(dv.Item(i).Item("Cuts")) = 2 And NullCheckLong(dv.Item(i).Item("Positions")) = 2 Then
                    r = w.DT.NewRow
                    r.Item("Length") = NullCheckSingle(dv.Item(i - 1).Item("TPOSITION"))
                    r.Item("fab") = "CUT," & (NullCheckSingle(dv.Item(i - 1).Item("TrailAngle"))).ToString
                    r.Item("StickEnd") = "TRAIL"
                    r.Item("CutListID") = NullCheckSingle(dv.Item(i - 1).Item("CutlistID"))
                    w.DT.Rows.Add(r)
                    r = w.DT.NewRow
                    r.Item("Length") = NullCheckSingle(dv.Item(i).Item("LPOSITION"))
                    r.Item("fab") = "CUT," & (NullCheckSingle(dv.Item(i).Item("LeadAngle"))).ToString
                    r.Item("CutListID") = NullCheckSingle(dv.Item(i).Item("CutlistID"))
                    r.Item("StickEnd") = "LEAD"
                    w.DT.Rows.Add(r)
                End If

                ' Different angles at an unchanged position are cut in one SAW row carrying both
                ' angles as "trail|lead", for example "SAW,45|135", marked BOTH.
                If NullCheckLong(dv.Item(i).Item("Cuts")) = 2 And NullCheckLong(dv.Item(i).Item("Positions")) = 1 Then
                    r = w.DT.NewRow
                    r.Item("Length") = NullCheckSingle(dv.Item(i - 1).Item("TPOSITION"))
                    r.Item("fab") = "SAW," & (NullCheckSingle(dv.Item(i - 1).Item("TrailAngle"))).ToString & "|" & (NullCheckSingle(dv.Item(i).Item("LeadAngle"))).ToString
                    r.Item("StickEnd") = "BOTH"
                    r.Item("CutListID") = NullCheckSingle(dv.Item(i - 1).Item("CutlistID"))
                    w.DT.Rows.Add(r)
                End If


                ' The last piece ends with a trail cut at its trail position. In a backcut with a
                ' non-square trail, a CUT at the trail angle plus 90 comes first, for example
                ' "CUT,135" before "CUT,45", and the final row is marked LEAD.
                If i = dv.Count - 1 Then
                    If CurScreen = ShowScreenTypes.Fab6FabJob And bBackcut = True Then
                        If NullCheckSingle(dv.Item(i).Item("TrailAngle")).ToString <> 90 Then
                            r = w.DT.NewRow
                            r.Item("Length") = NullCheckSingle(dv.Item(i).Item("TPOSITION"))
                            r.Item("fab") = "CUT," & CStr(Val(NullCheckSingle(dv.Item(i).Item("TrailAngle"))) + 90)
                            r.Item("StickEnd") = "TRAIL"
                            r.Item("CutListID") = NullCheckSingle(dv.Item(i).Item("CutlistID"))
                            w.DT.Rows.Add(r)
                        End If
                    End If
                    r = w.DT.NewRow                                 'TPOSITION = 0
                    r.Item("Length") = NullCheckSingle(dv.Item(i).Item("TPOSITION"))
                    r.Item("fab") = "CUT," & (NullCheckSingle(dv.Item(i).Item("TrailAngle"))).ToString
                    If CurScreen = ShowScreenTypes.Fab6FabJob And bBackcut = True Then
                        If NullCheckSingle(dv.Item(i).Item("TrailAngle")).ToString <> 90 Then
                            r.Item("StickEnd") = "LEAD"
                        Else
                            r.Item("StickEnd") = "TRAIL"
                        End If
                    Else
                        r.Item("StickEnd") = "TRAIL"
                    End If
                    r.Item("CutListID") = NullCheckSingle(dv.Item(i).Item("CutlistID"))
                    w.DT.Rows.Add(r)
                End If
            End If
        Next

        ' The rows must be saved before the SQL update and the grouping query, which read FAB_SEQ
        ' from the database.
        w.UpdateTable()
        w.Dispose()
        w = Nothing

        lTemp = 0
        lOffset = 0
        lAbsL = 0
        'ADDED NEXT LINE TO CORRECT FOR PRINTING CHECKED 
        ExecuteSQL("UPDATE FAB_SEQ SET CenterOffset = 0 WHERE (CenterOffset IS NULL)", DataDB)
        ' Fabs close together are merged so they run at one stick position. Rows are sorted
        ' ascending, and each row not yet merged acts as an anchor; later rows whose length plus
        ' twice their CenterOffset lies within the window of the anchor take the anchor's length
        ' and store their distance from it in YShift.
        If FabWindowWidth > 0 Then
            Dim lDone As New List(Of Integer)
            ' Any FAB text containing "PA" anywhere is left out of grouping.
            w = New DataCls("SELECT * FROM FAB_SEQ WHERE (FAB Like 'FAB,%') AND (FAB NOT LIKE '%PA%') ORDER BY LENGTH, CenterOffset", DataDB, True, False)
            For iTemp = 0 To w.DT.Rows.Count - 1
                If lDone.Contains(iTemp) Then Continue For
                lFirst = NullCheckSingle(w.DT.Rows.Item(iTemp).Item("Length"))
                i = iTemp + 1
                For j = i To w.DT.Rows.Count - 1
                    If lDone.Contains(j) Then Continue For
                    ' For example, with anchor 100, a row at 103 with offset 0.75 gives 103 + 1.5
                    ' - 100 = 4.5, which is within 5.25, so it gets YShift 3.0000 and length 100.
                    ' lDone stops a merged row from being merged again or used as an anchor.
                    If NullCheckSingle(w.DT.Rows.Item(j).Item("Length")) + NullCheckSingle(w.DT.Rows.Item(j).Item("CenterOffset")) * 2 - lFirst <= FabWindowWidth Then
                        w.DT.Rows.Item(j).Item("Yshift") = Format(NullCheckSingle(w.DT.Rows.Item(j).Item("Length")) - lFirst, "##.0000")
                        w.DT.Rows.Item(j).Item("Length") = lFirst
                        lDone.Add(j)
                    End If
                Next
            Next
            w.UpdateTable()
            w.Dispose()
            w = Nothing
        End If

        ' Rows come back from the highest position down, and within a shared position the larger
        ' YShift comes first.
        sLine = "SELECT * FROM FAB_SEQ ORDER BY LENGTH DESC, YShift DESC"

        dv = GetDataView(sLine, DataDB)

        ' Each non-LOAD row adds "length,fab,yshift,stickend," and "~" closes a group whenever the
        ' next row's length differs or the list ends. Merged fabs at the same length therefore
        ' share one group.
        For iFabSeq = 0 To dv.Count - 1
            lTemp = NullCheckSingle(dv.Item(iFabSeq).Item("Length"))
            lLast = lTemp
            sFab = NullCheckStr(dv.Item(iFabSeq).Item("FAB"))                       'LAST RECORD WILL ALWAYS BE PLACEHOLDER FOR LAST AMOUNT OF MATERIAL, DON'T WRITE TO FILE
            sBuff = NullCheckSingle(dv.Item(iFabSeq).Item("Yshift")).ToString
            If Not InStr(sFab, "LOAD") > 0 Then
                sChartString = sChartString & CStr(lTemp) & "," & sFab & "," & sBuff & "," & NullCheckStr(dv.Item(iFabSeq).Item("StickEnd")) & ","
                If iFabSeq + 1 < dv.Count Then
                    If Not lLast = NullCheckSingle(dv.Item(iFabSeq + 1).Item("Length")) Then
                        sChartString = sChartString & "~"
                        lLast = NullCheckSingle(dv.Item(iFabSeq + 1).Item("Length"))
                    End If
                Else
                    sChartString = sChartString & "~"
                End If
            End If
            ' The log lists every row, including LOAD, one per line.
            sLog &= CStr(lTemp) & "," & sFab & "," & sBuff & ",~" & vbNewLine
        Next iFabSeq
        ' The caller gets the same sorted rows the chart string was built from.
        dvFabs = dv
        CALCULATE_FAB_RUN_NEW = sChartString
        My.Computer.FileSystem.WriteAllText(GetAppPath() & "\FAB_SEQUENCE.LOG", sLog, False)
ExitFunction:
        Exit Function
ProcError:
        ' The error path skips the log write, and the result stays Nothing if it was never
        ' assigned.
        SafelyDisplayError(Err.Description)
        Resume ExitFunction
        Resume
    End Function


End Module
