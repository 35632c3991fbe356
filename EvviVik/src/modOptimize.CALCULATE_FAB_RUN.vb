' Builds the machine sequence for one stick. It starts from a starting length and the sections
' listed in the pattern-details grid, and works out where each lead and trail cut falls as the
' stick is fed. It places each section's fab operations relative to those positions and returns
' the whole sequence as a tilde-separated string. The stages share the FAB_SEQ table: it is
' emptied, filled with LOAD, TRIM, FAB, CUT and SAW rows, saved, optionally merged so nearby fabs
' share one position, and then read back by descending Length. An in-memory SectionParameters view
' carries per-section positions between stages, and module-level settings such as bHasMiter,
' FEED_LEFT_TO_RIGHT, FabOnly, Is600 and the YASKAWA values steer each stage.
Imports C1.C1Excel
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports C1.Win.C1Command
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Partial Module modOptimize

    ''' <summary>
    ''' Returns the cut path, which always begins with the LOAD entry at Start_Length plus Backup.
    ''' LeadAngle is forced to 90 when bHasMiter is off, and Depth is passed to every AngleCutAdd
    ''' call.
    ''' </summary>
    Public Function CALCULATE_FAB_RUN(ByVal Start_Length As Single, _
                            Optional ByVal LeadAngle As Single = 90, Optional ByVal Depth As Single = 0) As String

        ' Any error shows its description and leaves through L2, so an error before the result is
        ' assigned near the end returns Nothing.
        On Error GoTo L4
        Dim CURLEN, CURSEC As Single
        Dim NEWLEN As Single
        Dim WIDTH, DIA As Single
        Dim TAILLEN, TAILSEC As Single
        Dim MYSTR As String
        Dim FABFLG, FABLOCATION As Integer
        Dim SEC As System.Data.DataRowView
        Dim SECTAIL As System.Data.DataRowView
        Dim DWResult As DialogResult
        Dim LeadAdd As Single
        Dim DEACOM As String
        Dim WKSTR As String
        Dim I As Integer
        Dim DELVAL As Single
        Dim CHARDEX As Integer
        Dim YLoc As Single
        Dim NEWPART As String
        Dim LeadLength As Single
        Dim TrailLength As Single
        Dim TrailAdd As Single
        Dim TrailAngle As Single
        Dim TempLeadAngle As Single
        Dim TempTrailAngle As Single
        Dim SecCutList As System.Data.DataView
        Dim FABBITS() As String
        Dim LastLocation As Single
        Dim FIELDX As Single
        Dim FIELDY As String
        Dim TFABDATA As String
        Dim WORD As String
        Dim ANGPOS As Integer
        Dim PatternStringResult As String
        Dim PatternArray() As String
        Dim ArrayPatData() As String
        Dim PATOFS As Single
        Dim PATNAM As String
        Dim PATVAL As Single
        Dim RoundMaterialTrans As System.Data.DataView
        Dim PATROOT As String
        Dim ROOTLEN As Single
        Dim ROOTVAL As String
        Dim VTools As System.Data.DataView
        DEACOM = ""
        PatternStringResult = ""
        Dim SectionParameters As System.Data.DataView
        Dim SawCutFirst As Boolean
        Dim FirstSawCutLoc As Single
        Dim FirstCutLength As Single
        Dim FABSIDE As String
        Dim ROT_HSS As Boolean
        Dim CUTPATH As String = ""
        Dim FABLOG As String = ""
        TFABDATA = ""
        If bHasMiter = False Then LeadAngle = 90

        Dim XLen As Single
        Dim YLen As Single

        ' FAB_SEQ is rebuilt from scratch on every call. The PKEY = -1 query is opened only for
        ' the table's schema; rows are added to it and saved later by UpdateTable.
        ExecuteSQL("TRUNCATE TABLE FAB_SEQ", DataDB)
        Dim FabSeqDT As New DataCls("SELECT * FROM FAB_SEQ WHERE PKEY = -1", DataDB, True, True, False)
        ' When the table has no CenterOffset column, the open DataCls is released, the column is
        ' added with ALTER TABLE, and the table is reopened so its schema includes the column
        ' before any row sets it.
        If FabSeqDT.DT.Columns.Contains("CenterOffset") = False Then
            FabSeqDT.Dispose()
            FabSeqDT = Nothing
            Dim AddCenterOffsetColumn As New SqlCommand("ALTER TABLE [FAB_SEQ] ADD CenterOffset REAL", DataDB)
            AddCenterOffsetColumn.CommandType = CommandType.Text
            Dim nows1 As Integer = AddCenterOffsetColumn.ExecuteNonQuery()
            AddCenterOffsetColumn.Dispose()
            AddCenterOffsetColumn = Nothing
            FabSeqDT = New DataCls("SELECT * FROM FAB_SEQ WHERE PKEY = -1", DataDB, True, True, False)
        End If

        ' The previous log is removed here, but the new one is written only near the end, so an
        ' error in between leaves no log file.
        If My.Computer.FileSystem.FileExists(GetAppPath() & "\FAB_SEQUENCE.LOG") Then
            My.Computer.FileSystem.DeleteFile(GetAppPath() & "\FAB_SEQUENCE.LOG")
        End If

        FABLOG = FABLOG & Now.ToString & vbCrLf

        FABLOG = FABLOG & "Start Length = " & Start_Length & " / Kerf = " & Saw_Kerf & " / Trim = " & FabRun.LeadTrim

        ' The LOAD row stored in FAB_SEQ is skipped when the path is rebuilt below, so LOAD
        ' appears in CUTPATH only once, at its start.
        CUTPATH = Start_Length + Backup & ",LOAD~"

        Dim newrowx As DataRow = FabSeqDT.DT.NewRow
        newrowx.Item("Length") = Start_Length + Backup
        newrowx.Item("fab") = "LOAD"

        FabSeqDT.DT.Rows.Add(newrowx)
        ' CURLEN is the running position of the current cut, starting at the stick length less the
        ' lead trim.
        If bHasMiter Then
            CURLEN = Start_Length - FabRun.LeadTrim + MiterAdjust(LeadAngle, 0)
        Else
            CURLEN = Start_Length - FabRun.LeadTrim
        End If

        LeadAdd = 0
        ' An angle allowance is taken off only when the lead angle leans the way the feed
        ' direction requires: above 90 feeding left to right, below 90 otherwise. At exactly 90,
        ' LeadAdd stays 0.
        If bHasMiter = True Then
            If FEED_LEFT_TO_RIGHT Then
                If LeadAngle > 90 Then LeadAdd = AngleCutAdd(LeadAngle, Depth, False)
            Else
                If LeadAngle < 90 Then LeadAdd = AngleCutAdd(LeadAngle, Depth, False)
            End If
            CURLEN = CURLEN - LeadAdd
        End If
        ' With FabOnly set, no TRIM or cut rows are written, and the sequence holds only LOAD and
        ' FAB rows.
        If FabOnly = False Then
            'Do lead trim
            Dim newrowT As DataRow = FabSeqDT.DT.NewRow
            newrowT.Item("Length") = CURLEN
            newrowT.Item("fab") = "TRIM," & LeadAngle.ToString
            newrowT.Item("StickEnd") = "LEAD"
            FabSeqDT.DT.Rows.Add(newrowT)

        End If

        TrailAdd = 0
        ' LastPos holds the previous trail position, so each section can tell whether its lead cut
        ' needs the stick to move.
        Dim LastPos As Single = CURLEN
        TrailLength = 0 'keeps track of the "trail" of the section currently being processed
        LeadLength = 0 'keeps track of the "lead length of the section after finishing the angle cuts on the back end of the previous section

        'This thing should create cuts for each section
        SectionParameters = CreateDataView("Length,LeadAngle,TrailAngle,FenceLength,LeadAdd,TrailAdd,LPOSITION,TPOSITION,LastTrailAdd,NextLeadAdd,CutLength,Cuts,Positions,CutListID", _
        "SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,SINGLE,I,I,I")

        Dim AngleDiff As Single
        Dim LastTrailAngle As Single
        Dim LastTrailAdd As Single
        Dim CANgle As Single
        Dim LastLeadAngle As Single
        Dim Phase As Integer
        Dim StartPosition As Single
        Dim OKToCut As Boolean

        ' Grid rows start at 1, so SectionParameters row I-1 describes grid row I. This first pass
        ' only computes positions and writes nothing to FAB_SEQ.
        For I = 1 To CurctlFab6FabJob.fgPatternDetails.Rows.Count - 1
            LeadAdd = 0
            TrailAdd = 0
            SEC = SectionParameters.AddNew

            ' LastTrailAdd still holds the previous section's TrailAdd here, and is 0 for the
            ' first section.
            SEC("LastTrailAdd") = LastTrailAdd
            SEC("Length") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I, "Length"))

            If bHasMiter Then
                SEC("LeadAngle") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I, "LeadAngle"))
                SEC("TrailAngle") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I, "TrailAngle"))
                TempLeadAngle = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I, "LeadAngle"))
                TempTrailAngle = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I, "TrailAngle"))
            Else
                SEC("LeadAngle") = 90
                SEC("TrailAngle") = 90
                TempLeadAngle = 90
                TempTrailAngle = 90
            End If

            ' Trail allowances use the opposite test to lead allowances: below 90 feeding left to
            ' right, above 90 otherwise.
            If bHasMiter Then
                If FEED_LEFT_TO_RIGHT = True Then
                    If TempLeadAngle > 90 Then LeadAdd = AngleCutAdd(TempLeadAngle, Depth, False)
                Else
                    If TempLeadAngle < 90 Then LeadAdd = AngleCutAdd(TempLeadAngle, Depth, False)
                End If

                If FEED_LEFT_TO_RIGHT = True Then
                    If TempTrailAngle < 90 Then TrailAdd = AngleCutAdd(TempTrailAngle, Depth, False)
                Else
                    If TempTrailAngle > 90 Then TrailAdd = AngleCutAdd(TempTrailAngle, Depth, False)
                End If

            End If

            SEC("LeadAdd") = LeadAdd
            SEC("TrailAdd") = TrailAdd
            ' FenceLength is the section length without both allowances; a length of 100 with
            ' LeadAdd 0.5 and TrailAdd 0.25 gives 99.25.
            SEC("FenceLength") = NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I, "Length")) - TrailAdd - LeadAdd

            ' The 0 used for the first section never matters, since that section always takes the
            ' single-cut branch below.
            If I = 1 Then
                LastTrailAngle = 0
            Else
                LastTrailAngle = If(bHasMiter, NullCheckSingle(CurctlFab6FabJob.fgPatternDetails.GetData(I - 1, "TrailAngle")), 90.0F)
            End If

            'DO LEAD CUT IF TrailANGLE HAS CHANGED
            If I = 1 Then
                ' The first section's lead is the trim already made, so it needs one cut and no
                ' move.
                SEC("LPOSITION") = CURLEN
                SEC("Cuts") = 1
            Else
                Select Case True
                    ' When this lead angle matches the previous trail angle, one stroke finishes
                    ' the previous section and starts this one, so the lead position equals the
                    ' last trail position.
                    Case TempLeadAngle = LastTrailAngle
                        SEC("LPOSITION") = CURLEN
                        SEC("Cuts") = 1
                    Case Else
                        ' Different angles need a separate lead cut, and the stick advances by
                        ' both allowances. The lead angle's kerf is added only when that angle is
                        ' below the last trail angle feeding right to left, or above it feeding
                        ' left to right.
                        If FEED_LEFT_TO_RIGHT = False Then
                            If TempLeadAngle > LastTrailAngle Then
                                CURLEN -= (LastTrailAdd + LeadAdd)
                            Else
                                CURLEN -= (LastTrailAdd + LeadAdd) + AngleKerf(TempLeadAngle, -1)
                            End If
                        Else
                            If TempLeadAngle < LastTrailAngle Then
                                CURLEN -= (LastTrailAdd + LeadAdd)
                            Else
                                CURLEN -= (LastTrailAdd + LeadAdd) + AngleKerf(TempLeadAngle, -1)
                            End If
                        End If
                        SEC("LPOSITION") = CurLen
                        SEC("Cuts") = 2
                End Select
            End If
            ' Positions is 1 when nothing moved since the last trail cut. Cuts 2 with Positions 1
            ' arises only when the advance above came to exactly zero, and it later yields one SAW
            ' row.
            If LastPos = CurLen Then
                SEC("Positions") = 1
            Else
                SEC("Positions") = 2
            End If
            ' The trail position comes from taking off the trail kerf, the fence length and the
            ' miter adjustment for both angles. CutLength is then lead minus trail; for example,
            ' 239 minus 138.875 gives 100.125.
            CurLen -= AngleKerf(TempTrailAngle, -1) + NullCheckSingle(SEC("FenceLength")) + MiterAdjust(TempLeadAngle, TempTrailAngle)
            SEC("TPOSITION") = CurLen
            LastPos = CurLen
            LastTrailAdd = TrailAdd
            SEC("NextLeadAdd") = 0
            SEC("CutLength") = NullCheckSingle(SEC("LPOSITION")) - NullCheckSingle(SEC("TPosition"))
            SEC("CutListID") = NullCheckLong(CurctlFab6FabJob.fgPatternDetails.GetData(I, "CutListID"))
            SEC.EndEdit()
        Next

        ' Second pass: each section takes the LeadAdd of the section after it, and the last one
        ' keeps 0.
        For I = 0 To SectionParameters.Count - 2
            SectionParameters.Item(I)("NextLeadAdd") = NullCheckSingle(SectionParameters.Item(I + 1)("LeadAdd"))

        Next

        ' Third pass: each section's fab rows are added before its cut rows. The final order comes
        ' from sorting by Length, not from the order in which rows are added.
        For I = 0 To SectionParameters.Count - 1


            SecCutList = GetDataView("SELECT * FROM CUTLIST WHERE PKey = " & NullCheckLong(SectionParameters.Item(I)("CutListID")).ToString, DataDB, "", True)
            If SecCutList.Count > 0 Then
                PatternStringResult = NullCheckStr(SecCutList(0)("Remarks"))
                TFABDATA = NullCheckStr(SecCutList(0)("FabData"))
            End If

            SecCutList.Dispose()
            SecCutList = Nothing

            ' Only the FabData text is parsed below.
            PatternStringResult = TFABDATA


            ' Sections with no Chr(250) in their fab data, or an empty TEXTRACT result at position
            ' 4, jump to L0 and get only cut rows.
            If PatternStringResult = "" Or (InStr(1, PatternStringResult, Chr(250)) = 0) Then GoTo L0

            If TEXTRACT(PatternStringResult, 4, Chr(250)) = "" Then GoTo L0

            'Extract the leader before parsing fab data
            WORD = TEXTRACT(PatternStringResult, 1, Chr(255))
            ' When the first Chr(255) piece carries a prefix ending in ^, only the text after the
            ' last ^ is kept and put back as piece 1 before splitting.
            If InStr(WORD, "^") > 0 Then
                ANGPOS = InStrRev(WORD, "^")
                If ANGPOS > 0 Then WORD = Mid(WORD, ANGPOS + 1)
                INSERT(WORD, PatternStringResult, 1, Chr(255))
            End If

            ' Grid row I+1 is read because SectionParameters is zero-based while grid data starts
            ' at row 1.
            FABLOG = FABLOG + NullCheckStr(CurctlFab6FabJob.fgPatternDetails.GetData(I + 1, "LENGTH")) + " - " + PatternStringResult

            ' ArrayPatData pieces are matched by index to the FabData rows read below, so row J
            ' takes piece J. Fewer pieces than rows raises an error that ends at L4.
            ArrayPatData = Split(PatternStringResult, Chr(255))

            'Save the last postition
            ANGPOS = 0
            ' Fab positions for this section are measured from its lead position.
            CurLen = NullCheckSingle(SectionParameters.Item(I)("LPOSITION"))
            Dim FabStuffView As System.Data.DataView

            FabStuffView = GetDataView("SELECT * FROM FabData WHERE CutListID = " & NullCheckLong(SectionParameters.Item(I)("CutListID")).ToString, DataDB, "", True)

            For J As Integer = 0 To FabStuffView.Count - 1

                ' Rows whose PKey is in FabsToSkip produce no FAB row.
                If FabsToSkip.Contains(CInt(FabStuffView(J)("PKey"))) Then Continue For
                FabStuffView(J)("FabLocation") = NullCheckStr(FabStuffView(J)("FabLocation")).ToUpper
                FabStuffView(J)("Tool") = NullCheckStr(FabStuffView(J)("Tool")).ToUpper

                ' FABFLG maps the side to 1 top, 2 front, 3 bottom and 4 back. For any other
                ' location it keeps the value from an earlier row, or 0 if no earlier row set it.
                If NullCheckStr(FabStuffView(J)("FabLocation")) = "TOP" Then
                    FABFLG = 1
                End If
                If NullCheckStr(FabStuffView(J)("FabLocation")) = "FRONT" Then
                    FABFLG = 2
                End If
                If NullCheckStr(FabStuffView(J)("FabLocation")) = "BOTTOM" Then
                    FABFLG = 3
                End If
                If NullCheckStr(FabStuffView(J)("FabLocation")) = "BACK" Then
                    FABFLG = 4
                End If

                ' A location containing NO FAB ends the loop, so no later rows of this section are
                ' written.
                If NullCheckStr(FabStuffView(J)("FabLocation")).Contains("NO FAB") Then Exit For

                ' FabWindowWidth is module-level and is set again for each processed row. The
                ' value left by the last processed row decides whether the merge stage runs; if no
                ' row is processed, it keeps its value from before the call.
                FabWindowWidth = 5.25
                If Is600 Then FabWindowWidth = 0

                ' Worked example: CurLen 200, YLocation 12.5, SAW_TO_DRILL_OFFSET 30 and LeadAdd 0
                ' give 200 - 12.5 + 30 + 0 = 217.500.
                Dim ADJUSTED_Y_LOC As String = Format(CurLen - Math.Abs(NullCheckSingle(FabStuffView(J)("YLocation"))) + SAW_TO_DRILL_OFFSET + NullCheckSingle(SectionParameters.Item(I)("LeadAdd")), "##.000")
                If Is600 Then
                    If FABFLG = 2 Then ADJUSTED_Y_LOC = Format(CurLen - Math.Abs(NullCheckSingle(FabStuffView(J)("YLocation"))) + SAW_TO_DRILL_OFFSET + FrontYOffset + NullCheckSingle(SectionParameters.Item(I)("LeadAdd")), "##.000")
                End If
                ' When a side's YASKAWA Y value is -1, the YOffset for that side's X value is
                ' subtracted. The window is also set to 0, so no positive width is centered for
                ' this row.
                If FABFLG = 1 And YASKAWA.mTY = -1 Then
                    FabWindowWidth = 0
                    ADJUSTED_Y_LOC = Format(CurLen - Math.Abs(NullCheckSingle(FabStuffView(J)("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mTX)) + NullCheckSingle(SectionParameters.Item(I)("LeadAdd")), "##.000")
                End If
                If FABFLG = 2 And YASKAWA.mFY = -1 Then
                    ADJUSTED_Y_LOC = Format(CurLen - Math.Abs(NullCheckSingle(FabStuffView(J)("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mFX)) + NullCheckSingle(SectionParameters.Item(I)("LeadAdd")), "##.000")
                    FabWindowWidth = 0
                End If

                If FABFLG = 3 And YASKAWA.mBY = -1 Then ADJUSTED_Y_LOC = Format(CurLen - Math.Abs(NullCheckSingle(FabStuffView(J)("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mBX)) + NullCheckSingle(SectionParameters.Item(I)("LeadAdd")), "##.000") : FabWindowWidth = 0
                ' The back side is adjusted only when mBackX is not -1.
                If YASKAWA.mBackX <> -1 Then
                    If FABFLG = 4 And YASKAWA.mBackY = -1 Then ADJUSTED_Y_LOC = Format(CurLen - Math.Abs(NullCheckSingle(FabStuffView(J)("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(YASKAWA.mBackX)) + NullCheckSingle(SectionParameters.Item(I)("LeadAdd")), "##.000") : FabWindowWidth = 0
                End If

                FIELDX = 0

                ' A missing or zero tool diameter falls back to the drill diameter of the tool for
                ' this side.
                If NullCheckSingle(FabStuffView(J)("ToolDia")) = 0 Then
                    FabStuffView(J)("ToolDia") = CStr(tool(FABFLG).DrillDia)
                End If
                ' For OR, RA and CL, a feature wider than the tool that fits the window is shifted
                ' by half the difference. Width 2 and tool 0.5 give FIELDX 0.75, moving 217.500 to
                ' 216.7500.
                Select Case NullCheckStr(FabStuffView(J)("FabCode"))
                    Case "OR"
                        WIDTH = NullCheckSingle(FabStuffView(J)("Width"))
                        If WIDTH > NullCheckSingle(FabStuffView(J)("ToolDia")) And WIDTH <= FabWindowWidth Then
                            FIELDX = (WIDTH / 2) - NullCheckSingle(FabStuffView(J)("ToolDia")) / 2
                            ADJUSTED_Y_LOC = Format(Val(ADJUSTED_Y_LOC) - FIELDX, "##.0000")
                        End If

                    Case "RA"
                        WIDTH = NullCheckSingle(FabStuffView(J)("Width"))
                        If WIDTH > NullCheckSingle(FabStuffView(J)("ToolDia")) And WIDTH <= FabWindowWidth Then
                            FIELDX = (WIDTH / 2) - NullCheckSingle(FabStuffView(J)("ToolDia")) / 2
                            ADJUSTED_Y_LOC = Format(Val(ADJUSTED_Y_LOC) - FIELDX, "##.0000")
                        End If
                    Case "CL"
                        DIA = NullCheckSingle(FabStuffView(J)("Diameter"))
                        If DIA > NullCheckSingle(FabStuffView(J)("ToolDia")) And DIA <= FabWindowWidth Then
                            FIELDX = (DIA / 2) - NullCheckSingle(FabStuffView(J)("ToolDia")) / 2
                            ADJUSTED_Y_LOC = Format(Val(ADJUSTED_Y_LOC) - FIELDX, "##.0000")
                        End If
                    ' PA rows keep their position, only reformatted to four decimals, since PATOFS
                    ' is 0. A non-numeric second | field in PatternData still makes CSng fail and
                    ' jumps to L4.
                    Case "PA"
                        PATROOT = NullCheckStr(FabStuffView(J)("PatternData"))

                        PatternStringResult = TEXTRACT(PATROOT, 1, Chr(253))
                        PATVAL = CSng(TEXTRACT(PatternStringResult, 2, "|"))

                        PATVAL = NullCheckSingle(FabStuffView(J)("CenterY"))

                        PATOFS = 0.0

                        ADJUSTED_Y_LOC = Format(Val(ADJUSTED_Y_LOC) - PATOFS, "##.0000")

                End Select
                ' FIELDX is stored as CenterOffset for the merge stage, and stays 0 for rows not
                ' shifted above.
                Dim newrowF As DataRow = FabSeqDT.DT.NewRow
                newrowF.Item("Length") = ADJUSTED_Y_LOC
                newrowF.Item("fab") = "FAB," & ArrayPatData(J) & Chr(250) & FABFLG & Chr(250) & "^"
                newrowF.Item("CenterOffset") = FIELDX
                FabSeqDT.DT.Rows.Add(newrowF)


            Next

L0:

            ' Cut rows use the previous section's TPOSITION and TrailAngle for the shared or
            ' trailing cut. I-1 is safe in the two-cut branches because the first section always
            ' has Cuts 1.
            If FabOnly = False Then
                ' One cut and no move: a single CUT at the previous trail position serves both
                ' sections.
                If NullCheckLong(SectionParameters.Item(I)("Cuts")) = 1 And NullCheckLong(SectionParameters.Item(I)("Positions")) = 1 Then
                    If I > 0 Then

                        Dim newrow As DataRow = FabSeqDT.DT.NewRow
                        newrow.Item("Length") = NullCheckSingle(SectionParameters.Item(I - 1)("TPOSITION"))
                        newrow.Item("fab") = "CUT," & NullCheckSingle(SectionParameters.Item(I - 1)("TrailAngle")).ToString
                        newrow.Item("StickEnd") = "TRAIL"

                        FabSeqDT.DT.Rows.Add(newrow)

                    End If
                End If


                ' Two cuts and a move: the previous trail is cut, then a second CUT is made at
                ' this section's lead position.
                If NullCheckLong(SectionParameters.Item(I)("Cuts")) = 2 And NullCheckLong(SectionParameters.Item(I)("Positions")) = 2 Then

                    Dim newrowT As DataRow = FabSeqDT.DT.NewRow
                    newrowT.Item("Length") = NullCheckSingle(SectionParameters.Item(I - 1)("TPOSITION"))
                    newrowT.Item("fab") = "CUT," & NullCheckSingle(SectionParameters.Item(I - 1)("TrailAngle")).ToString
                    newrowT.Item("StickEnd") = "TRAIL"
                    FabSeqDT.DT.Rows.Add(newrowT)

                    Dim newrow As DataRow = FabSeqDT.DT.NewRow
                    newrow.Item("Length") = NullCheckSingle(SectionParameters.Item(I)("LPOSITION"))
                    newrow.Item("fab") = "CUT," & NullCheckSingle(SectionParameters.Item(I)("LeadAngle")).ToString
                    newrow.Item("StickEnd") = "LEAD"
                    FabSeqDT.DT.Rows.Add(newrow)

                End If

                ' Two cuts at one position: one SAW row carries both angles as trail|lead, for
                ' example SAW,45|90.
                If NullCheckLong(SectionParameters.Item(I)("Cuts")) = 2 And NullCheckLong(SectionParameters.Item(I)("Positions")) = 1 Then

                    Dim newrowL As DataRow = FabSeqDT.DT.NewRow
                    newrowL.Item("Length") = NullCheckSingle(SectionParameters.Item(I - 1)("TPOSITION"))
                    newrowL.Item("fab") = "SAW," & NullCheckSingle(SectionParameters.Item(I - 1)("TrailAngle")).ToString & "|" & NullCheckSingle(SectionParameters.Item(I)("LeadAngle")).ToString
                    newrowL.Item("StickEnd") = "BOTH"
                    FabSeqDT.DT.Rows.Add(newrowL)


                End If

                ' The last section also needs its own trail cut, since no following section emits
                ' it.
                If I = SectionParameters.Count - 1 Then

                    Dim newrow As DataRow = FabSeqDT.DT.NewRow
                    newrow.Item("Length") = NullCheckSingle(SectionParameters.Item(I)("TPOSITION"))
                    newrow.Item("fab") = "CUT," & NullCheckSingle(SectionParameters.Item(I)("TrailAngle")).ToString

                    newrow.Item("StickEnd") = "TRAIL"
                    FabSeqDT.DT.Rows.Add(newrow)
                End If

            End If

        Next

        ' Rows are saved here so the merge and read-back stages can query them.
        FabSeqDT.UpdateTable()

        FabSeqDT.Dispose()
        FabSeqDT = Nothing


        LeadAdd = 0
        TrailAdd = 0
        FirstCutLength = 0

        ' LOAD, TRIM, CUT and SAW rows never set CenterOffset, so their nulls become 0 here.
        ExecuteSQL("UPDATE FAB_SEQ SET CenterOffset = 0 WHERE (CenterOffset IS NULL)", DataDB)

        If FabWindowWidth > 0 Then
            ' Only FAB rows whose text does not contain PA take part. They are sorted by Length
            ' and then CenterOffset, so each anchor is followed by the rows it may absorb.
            FabSeqDT = New DataCls("SELECT * FROM FAB_SEQ WHERE (FAB Like 'FAB,%') AND (FAB NOT LIKE '%PA%') ORDER BY LENGTH, CenterOffset", DataDB, True, False, False)
            Dim NewBiteLen As Single
            Dim JFAB As Integer

            Dim SKIPPEDROUTS As New List(Of Integer)

            I = 0
            Do While I <= FabSeqDT.DT.Rows.Count - 1
                NewBiteLen = NullCheckSingle(FabSeqDT.DT.Rows(I)("Length"))
                DIA = NullCheckSingle(FabSeqDT.DT.Rows(I)("CenterOffset")) * 2
                JFAB = I + 1
                ' Later rows at the anchor's Length are only marked as skipped. A later row, not
                ' already merged into an earlier anchor, whose far edge (Length + 2*CenterOffset)
                ' lies within the window is moved to the anchor's Length, and its offset is kept as
                ' Yshift. Example: anchor 50, row at 53 with offset 0.75 gives 53 + 1.5 - 50 = 4.5,
                ' which is within 5.25, so Yshift is 3.0000 and Length becomes 50.
                Do While JFAB <= FabSeqDT.DT.Rows.Count - 1
                    If NewBiteLen = NullCheckSingle(FabSeqDT.DT.Rows(JFAB)("Length")) Then
                        SKIPPEDROUTS.Add(JFAB)
                    ElseIf Not SKIPPEDROUTS.Contains(JFAB) AndAlso NullCheckSingle(FabSeqDT.DT.Rows(JFAB)("Length")) + (NullCheckSingle(FabSeqDT.DT.Rows(JFAB)("CenterOffset")) * 2) - NewBiteLen <= FabWindowWidth Then
                        FabSeqDT.DT.Rows(JFAB)("Yshift") = Format(NullCheckSingle(FabSeqDT.DT.Rows(JFAB)("Length")) - NewBiteLen, "##.0000")
                        FabSeqDT.DT.Rows(JFAB)("Length") = NewBiteLen
                        SKIPPEDROUTS.Add(JFAB)
                    End If
                    JFAB += 1
                    ' After each check, JFAB skips rows already merged. If the skip runs past the
                    ' end, it is held at the last row and the inner loop can stop.
                    Do While SKIPPEDROUTS.Contains(JFAB)
                        JFAB += 1
                        If JFAB > FabSeqDT.DT.Rows.Count - 1 Then
                            JFAB = FabSeqDT.DT.Rows.Count - 1
                            Exit Do
                        End If
                    Loop
                    ' Because rows are sorted by Length, once the next row starts beyond the
                    ' window, no later row can join this anchor.
                    If JFAB <= FabSeqDT.DT.Rows.Count - 1 AndAlso NullCheckSingle(FabSeqDT.DT.Rows(JFAB)("Length")) - NewBiteLen > FabWindowWidth Then Exit Do
                Loop
                I += 1
                Do While SKIPPEDROUTS.Contains(I)
                    I += 1
                    If I > FabSeqDT.DT.Rows.Count - 1 Then Exit Do
                Loop
            Loop
            ' Saving writes the new Length and Yshift values back, so the read-back query sees
            ' merged rows at their anchor's position.
            FabSeqDT.UpdateTable()
            FabSeqDT.Dispose()
            FabSeqDT = Nothing

        End If
        Dim CUTSTR As String
        Dim DIRECT As String
        Dim SHIFTSTR As String


        ' Rows are read from the highest position down, and within one Length by Yshift
        ' descending.
        Dim FabSequenceView As DataView = GetDataView("SELECT * FROM FAB_SEQ ORDER BY LENGTH DESC, YShift DESC", DataDB, "", True)
        For SeqRow As Integer = 0 To FabSequenceView.Count - 1
            NEWLEN = NullCheckSingle(FabSequenceView.Item(SeqRow)("Length"))
            LastPos = NEWLEN

            ' Without a miter, a SAW row becomes a CUT with only its first angle: SAW,90|90
            ' becomes CUT,90.
            If NullCheckStr(FabSequenceView.Item(SeqRow)("FAB")).Contains("SAW") And bHasMiter = False Then
                DEACOM = NullCheckStr(FabSequenceView.Item(SeqRow)("FAB")).Replace("SAW", "CUT")
                DEACOM = DEACOM.Substring(0, DEACOM.IndexOf("|"))
            Else
                DEACOM = NullCheckStr(FabSequenceView.Item(SeqRow)("FAB"))
            End If

            SHIFTSTR = NullCheckSingle(FabSequenceView.Item(SeqRow)("Yshift")).ToString

            ' Each entry is Length, the fab text (which holds its own commas), Yshift and
            ' StickEnd, each followed by a comma. A ~ closes a step when the next Length differs
            ' or the list ends, so rows sharing a Length form one step, for example
            ' 138.875,CUT,90,0,TRAIL,~ when Yshift reads as 0.
            If InStr(DEACOM, "LOAD") = 0 Then
                CUTPATH = CUTPATH & NEWLEN & "," & DEACOM & "," & SHIFTSTR & "," & NullCheckStr(FabSequenceView.Item(SeqRow)("StickEnd")) & ","
                If SeqRow + 1 < FabSequenceView.Count Then
                    If LastPos <> NullCheckSingle(FabSequenceView.Item(SeqRow + 1)("Length")) Then
                        CUTPATH &= "~"
                        LastPos = NullCheckSingle(FabSequenceView.Item(SeqRow + 1)("Length"))
                    End If
                Else
                    CUTPATH &= "~"
                End If
            End If
            ' The log gets every row, LOAD included, one per line.
            FABLOG = FABLOG & NEWLEN & "," & DEACOM & "," & SHIFTSTR & ",~" & vbCrLf
        Next

        CALCULATE_FAB_RUN = CUTPATH

        ' The log file is overwritten with this run's text.
        My.Computer.FileSystem.WriteAllText(GetAppPath() & "\FAB_SEQUENCE.LOG", FABLOG, False)

        If FabSequenceView IsNot Nothing Then
            FabSequenceView.Dispose()
            FabSequenceView = Nothing
        End If
L2:
        Exit Function
L4:
        SafelyDisplayError(Err.Description, "")
        Resume L2
        Resume

    End Function



End Module
