' Two button handlers for the job selection control. One opens the cut list for the order selected
' in fg1, but first sends the user to the color menu when any of that order's Cutlist rows matches
' a ColorMenu entry by name and finish. The other merges orders with a routine chosen by
' RhinoVersion, Mfg and the checkboxes, then reloads the orders. Both call PID_TPS.Update_defaults
' first, and both re-enable their button on every exit path, including the error trap.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports System.Data.SqlClient

Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    Public WithEvents TableLayoutPanel14 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents fg1 As C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Shared, so every instance of the control sees the same value.
    ''' </summary>
    Public Shared bCreateCutlist As Boolean = False

#Region "Create Cutlist"
    Private Sub btnSelectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectList.Click
        On Error GoTo Err_Trap

        ' Blocks a second click while the handler runs; every exit below turns it back on.
        btnSelectList.Enabled = False

        PID_TPS.Update_defaults()
        ' Mfg is upper-cased first, so this match ignores case.
        If Mfg.ToUpper.Contains("EVLETIA") Then CheckForCancelledOrders()

        FabOnly = False
        If tsFabsOnly.Checked Then FabOnly = True

        ' Row 0 is the grid's header row, so this needs a data row; with none selected, only the
        ' button is restored.
        If fg1.Row > 0 Then
            FabRun.OrderID = NullCheckLong(fg1(fg1.Row, "PKey"))
            FabRun.OrderName = NullCheckStr(fg1(fg1.Row, "NAME"))
            FabRun.IsCustom = NullCheckBool(fg1(fg1.Row, "IsCustom"))

            If bUseColorMenu Then       'Do we have the same name in the color menu?
                ' Loads the order's cut list once, so each ColorMenu entry is then tested with a
                ' RowFilter and no further query.
                Dim data As DataView = GetDataView("SELECT * FROM Cutlist WHERE OrderID = " & FabRun.OrderID, DataDB, "", True)
                Dim dataCM As DataView = GetDataView("SELECT * FROM ColorMenu", DataDB, "", True)

                For i As Integer = 0 To dataCM.Count - 1
                    ' Single quotes are doubled for the filter expression, so a part named O'Neil
                    ' becomes 'O''Neil'.
                    data.RowFilter = "Name = '" & NullCheckStr(dataCM(i).Item("PartName")).Replace("'", "''") & "' AND Finish = '" & NullCheckStr(dataCM(i).Item("Finish")).Replace("'", "''") & "'"
                    If data.Count > 0 Then
                        ' The first match ends the handler, so the button is re-enabled here
                        ' because Exit Sub skips the later line.
                        ShowScreen(ShowScreenTypes.ColorMenu, True, False, True)
                        btnSelectList.Enabled = True
                        Exit Sub
                    End If
                Next

                ' Clearance is compared as the text "1". Level 1 and every other level go on
                ' to the cut list.
                If CurrentClearanceLevel = "1" Then
                    ShowScreen(ShowScreenTypes.Fab2CutList, True, False, True)
                Else
                    ShowScreen(ShowScreenTypes.Fab2CutList, True, False, True)
                End If
            Else
                If CurrentClearanceLevel = "1" Then
                    ShowScreen(ShowScreenTypes.Fab2CutList, True, False, True)
                Else
                    ShowScreen(ShowScreenTypes.Fab2CutList, True, False, True)
                End If
            End If
        End If

        btnSelectList.Enabled = True
        Exit Sub

Err_Trap:
        SafelyDisplayError(Err.Description, "")
        btnSelectList.Enabled = True
        Exit Sub
        Resume
    End Sub
#End Region

#Region "Merge List"
    Private Sub btnMergeList_Click(sender As Object, e As EventArgs) Handles btnMergeList.Click
        On Error GoTo Err_Trap
        ' The wait cursor is reset to the default on every return path.
        frmMain.Cursor = Cursors.WaitCursor

        btnMergeList.Enabled = False

        ' Set before merging, so the merge routines below can read it.
        bUseCustomMerge = chkUseCustom.Checked
        PID_TPS.Update_defaults()

        ' Notcher versions always use MergeUsingMergeInfo, whatever Mfg is.
        If RhinoVersion = RV.vNotcher Or RhinoVersion = RV.vNotcher_Sigma5 Then
            If MergeUsingMergeInfo() = False Then
                btnMergeList.Enabled = True
                frmMain.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            ' Only for this manufacturer does the default-merge checkbox choose between the two
            ' routines.
            If Mfg.ToUpper.Contains("BRIVATIA") Then
                If chkDefaultMerge.Checked Then
                    If DefaultMerge() = False Then
                        btnMergeList.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Else
                    If PrideLixMerge("") = False Then
                        btnMergeList.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            Else
                If DefaultMerge() = False Then
                    btnMergeList.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
        End If

        ' Reached only when the chosen merge returned True; a False result exits without
        ' reloading.
        LoadOrders()
        btnMergeList.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub

Err_Trap:
        SafelyDisplayError(Err.Description, "")
        btnMergeList.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
        Resume
    End Sub
#End Region

End Class
