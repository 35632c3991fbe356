' Binds the fab-list view to the fgFabList grid and shapes it for display: rows are selected whole
' and cannot be edited or added, ID, timing and collision columns are hidden, and visible columns
' get widths and shorter captions. Whether setup succeeds or fails, the grid's update batch is
' ended, and any error goes to SafelyDisplayError instead of propagating.
Imports C1.Win.C1FlexGrid

Partial Public Class ctlFab6FabJob
    Inherits BaseUC

#Region "Display Functions"

    Private Sub ShowFabList()
        'Show DataSource
        On Error GoTo ErrorHandler
        With fgFabList
            .DataSource = dvFabList
            ' Although editing and adding are off, users may still delete rows.
            .AllowDelete = True
            .AllowAddNew = False
            .AllowEditing = False
            .Cols.Fixed = 0
            .SelectionMode = SelectionModeEnum.Row
            .FocusRect = FocusRectEnum.None
            .ExtendLastCol = True
            .Cols("YShift").Visible = False
            .Cols("FabCode").Visible = False
            .Cols("FabID").Visible = False
            ' Widths are fractions of the grid's current width and sum to 0.97, so a 1000-pixel
            ' grid gives Type 110 and Done 40; ExtendLastCol stretches the last visible column
            ' over the rest.
            .Cols("Pusher Position").Width = fgFabList.Width * 0.09
            .Cols("Type").Width = fgFabList.Width * 0.11
            .Cols("Location").Width = fgFabList.Width * 0.08
            .Cols("XPosition").Width = fgFabList.Width * 0.07
            .Cols("YPosition").Width = fgFabList.Width * 0.07
            .Cols("ZPosition").Width = fgFabList.Width * 0.07
            .Cols("Width").Width = fgFabList.Width * 0.07
            .Cols("Height").Width = fgFabList.Width * 0.07
            .Cols("C-Diameter").Width = fgFabList.Width * 0.08
            .Cols("DrillDepth").Width = fgFabList.Width * 0.08
            .Cols("Angle").Width = fgFabList.Width * 0.07
            .Cols("StickEnd").Width = fgFabList.Width * 0.07
            .Cols("IsComplete").Width = fgFabList.Width * 0.04

            .Cols("C-Diameter").Caption = "C-DIA"
            .Cols("Pusher Position").Caption = "Pusher Pos"
            .Cols("XPosition").Caption = "X"
            .Cols("YPosition").Caption = "Y"
            .Cols("ZPosition").Caption = "Z"
            .Cols("DrillDepth").Caption = "Depth"
            .Cols("IsComplete").Caption = "Done"

            .Cols("StartTime").Visible = False
            .Cols("EndTime").Visible = False
            .Cols("HasCollision").Visible = False
            .Cols("T-Diameter").Visible = False
            .Cols("CutlistID").Visible = False


            .ExtendLastCol = True
        End With

        fgFabList.EndUpdate()
        ' DoEvents lets the grid repaint right away.
        My.Application.DoEvents()

        Exit Sub
ErrorHandler:
        ' Ending the update here too keeps the grid from staying frozen after a failure.
        fgFabList.EndUpdate()
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub


#End Region

End Class
