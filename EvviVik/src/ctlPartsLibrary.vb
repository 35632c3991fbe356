Public Class ctlPartsLibrary

    Private dcParts As DataCls

    Private Sub ctlPartsLibrary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlPartsLibrary = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Shows the parts library (Extrusion). SELECT PART is offered only when a screen opened the
    ''' library to pick a part (SelectPartBool). Edits, added and deleted rows stay in the grid
    ''' until SAVE.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        btnSelect.Visible = SelectPartBool
        If dcParts IsNot Nothing Then
            dcParts.Dispose()
            dcParts = Nothing
        End If
        dcParts = New DataCls("SELECT * FROM Extrusion", DataDB, True, True, True)
        BindGrid(dgvParts, dcParts.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcParts.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvParts)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvParts, dcParts.DT)
        dcParts.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call SetupScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Hands the selected part to the screen that opened the library (the one under this screen
    ''' on ScreenStack) through SelectedPart and its UpdatePartParam, then goes back to it.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        On Error GoTo ErrHandler
        If dgvParts.CurrentRow Is Nothing OrElse dgvParts.CurrentRow.IsNewRow Then Exit Sub
        SelectedPart = NullCheckStr(dgvParts.CurrentRow.Cells("PART_NAME").Value)
        SelectPartBool = False

        Select Case ScreenStack.ElementAtOrDefault(1)
            Case ShowScreenTypes.Manual
                If CurctlManualCutting IsNot Nothing Then CurctlManualCutting.UpdatePartParam()
            Case ShowScreenTypes.CalibrateDrills
                If CurctlCalibrateDrills IsNot Nothing Then CurctlCalibrateDrills.UpdatePartParam()
            Case ShowScreenTypes.FABTest
                If CurCtlFABTest IsNot Nothing Then CurCtlFABTest.UpdatePartParam()
        End Select

        ShowScreen(ShowScreenTypes.Back, True, False, True)
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
