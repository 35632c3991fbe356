Imports System.Drawing
Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modScreens

''' <summary>
''' Editing on the fixture's machine (model 4) as the operator does it: the table screens of the
''' DATABASES menu (Stock Inventory, Parts Library), whose grids open a cell editor on every
''' click; the cut list of a custom order; and the keypad's CANCEL. The cells are clicked and typed
''' into through the real DataGridView and its editor. Each test puts back what it changed and
''' ends on the main menu.
''' </summary>
<Collection("Machine")>
Public Class TableEditTests
    Private ReadOnly Machine As MachineFixture

    Private Shared ReadOnly Property Main As frmMain
        Get
            Return EvviVik.My.MyProject.Forms.frmMain
        End Get
    End Property

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
        ' Buttons take clicks only when their form is shown.
        If Not Main.Visible Then Main.Show()
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>The table of Stock Inventory and of Parts Library, with its part-name column.</summary>
    Private Shared ReadOnly Tables As New Dictionary(Of ShowScreenTypes, String()) From {
        {ShowScreenTypes.StockInventory, {"Stock", "PARTNAME"}}, {ShowScreenTypes.PartsLibrary, {"Extrusion", "PART_NAME"}}}

    ''' <summary>Opens Stock Inventory or Parts Library from the main menu through DATABASES; returns its grid.</summary>
    Private Shared Function OpenTable(ByVal Screen As ShowScreenTypes, ByRef scr As BaseUC) As DataGridView
        Dim bStock As Boolean = Screen = ShowScreenTypes.StockInventory
        Main.ctlMainMenu1.btnDatabases.PerformClick()
        Dim db As ctlDatabaseMenu = CType(ScreenList(ShowScreenTypes.Databases), ctlDatabaseMenu)
        Dim btn As Button = If(bStock, db.btnStockInventory, db.btnPartsLibrary)
        btn.PerformClick()
        Assert.Equal(Screen, CurScreen)
        scr = ScreenList(Screen)
        Application.DoEvents()
        Return scr.Controls.Find(If(bStock, "dgvStock", "dgvParts"), True).OfType(Of DataGridView).Single
    End Function

    ''' <summary>
    ''' A finger on a cell: where the open cell editor covers the cell the touch lands in the
    ''' editor, else on the grid, which makes the cell current and opens its editor.
    ''' </summary>
    Private Shared Sub Click(ByVal dgv As DataGridView, ByVal iRow As Integer, ByVal Column As DataGridViewColumn)
        Dim r As Rectangle = dgv.GetCellDisplayRectangle(Column.Index, iRow, False)
        If dgv.GetChildAtPoint(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)) Is Nothing Then dgv.CurrentCell = dgv(Column.Index, iRow)
        If Not dgv.IsCurrentCellInEditMode Then dgv.BeginEdit(True)
    End Sub

    ''' <summary>Types Text over the open editor's text.</summary>
    Private Shared Sub Type(ByVal dgv As DataGridView, ByVal sText As String)
        dgv.EditingControl.Text = sText
        dgv.NotifyCurrentCellDirty(True)
    End Sub

    Private Shared Function Column(ByVal dgv As DataGridView, ByVal sName As String) As DataGridViewColumn
        Return dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = sName)
    End Function

    Private Shared Function Press(ByVal scr As Control, ByVal sButton As String) As Button
        Press = scr.Controls.Find(sButton, True).OfType(Of Button).Single
        Press.PerformClick()
    End Function

    ''' <summary>
    ''' DELETE ROW on the first of three rows, with the cell the operator touched in it still being
    ''' edited, and SAVE delete that row alone: the two rows below it are in the table as they were.
    ''' </summary>
    <Fact>
    Public Sub Delete_row_deletes_that_row_and_leaves_the_rows_below_as_they_were()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            For Each Screen As ShowScreenTypes In {ShowScreenTypes.StockInventory, ShowScreenTypes.PartsLibrary}
                Dim sTable As String = Tables(Screen)(0), sName As String = Tables(Screen)(1)
                Dim sField As String = If(Screen = ShowScreenTypes.StockInventory, "FINISH", "HEIGHT")
                Try
                    For i As Integer = 1 To 3
                        GetParamDataView("INSERT INTO " & sTable & " (" & sName & ", " & sField & ") VALUES (@p0, @p1)", "DEL-" & i, If(sField = "FINISH", CObj("F" & i), CObj(i + 0.5)))
                    Next
                    Dim Before As DataRowCollection = GetParamDataView("SELECT * FROM " & sTable & " WHERE " & sName & " IN ('DEL-2', 'DEL-3') ORDER BY PKey").Table.Rows
                    Dim scr As BaseUC = Nothing
                    Dim dgv As DataGridView = OpenTable(Screen, scr)
                    Dim iRow As Integer = dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(Column(dgv, sName).Index).Value) = "DEL-1").Index
                    Click(dgv, iRow, Column(dgv, sField))
                    Press(scr, "btnDeleteRow")
                    Press(scr, "btnSave")

                    Dim After As DataRowCollection = GetParamDataView("SELECT * FROM " & sTable & " WHERE " & sName & " LIKE 'DEL-%' ORDER BY PKey").Table.Rows
                    Assert.Equal(Before.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)), After.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
                Finally
                    GetParamDataView("DELETE FROM " & sTable & " WHERE " & sName & " LIKE 'DEL-%'")
                    ShowScreen(ShowScreenTypes.MainMenu)
                End Try
            Next
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    ''' <summary>
    ''' Right after the screen opens, the first cell of the first row shows its column's value, and
    ''' a name typed there is saved into that row.
    ''' </summary>
    <Fact>
    Public Sub Text_typed_into_the_first_cell_after_opening_is_saved()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            For Each Screen As ShowScreenTypes In {ShowScreenTypes.StockInventory, ShowScreenTypes.PartsLibrary}
                Dim sTable As String = Tables(Screen)(0), sName As String = Tables(Screen)(1)
                Dim scr As BaseUC = Nothing
                Dim dgv As DataGridView = OpenTable(Screen, scr)
                Dim First As DataRow = GetParamDataView("SELECT * FROM " & sTable & " ORDER BY PKey").Table.Rows(0)
                Try
                    Dim FirstColumn As DataGridViewColumn = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).First
                    Assert.Equal(sName, FirstColumn.DataPropertyName)
                    Click(dgv, 0, FirstColumn)
                    Assert.Equal(CStr(First(sName)), dgv.EditingControl.Text)
                    Type(dgv, "TYPED-1")
                    Press(scr, "btnSave")

                    Assert.Equal("TYPED-1", GetParamDataView("SELECT " & sName & " FROM " & sTable & " WHERE PKey = @p0", First("PKey"))(0)(0))
                Finally
                    GetParamDataView("UPDATE " & sTable & " SET " & sName & " = @p0 WHERE PKey = @p1", First(sName), First("PKey"))
                    ShowScreen(ShowScreenTypes.MainMenu)
                End Try
            Next
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    ''' <summary>
    ''' On a custom order's cut list (CREATE LIST), two cuts typed one after the other into the
    ''' grid's new row both get a new row's defaults and are saved on the way out.
    ''' </summary>
    <Fact>
    Public Sub Cut_list_takes_two_new_rows_in_one_visit()
        Main.ctlMainMenu1.btnFabJob.PerformClick()
        Dialogs.Answer("OK", "TWOROWS")
        CType(ScreenList(ShowScreenTypes.Fab1Job), ctlFab1JobSelect).btnCreateList.PerformClick()
        Dim cut As ctlFab2Cutlist = CType(ScreenList(ShowScreenTypes.Fab2CutList), ctlFab2Cutlist)
        Dim dgv As DataGridView = cut.Controls.Find("fgCutList", True).OfType(Of DataGridView).Single
        For Each c As String() In {New String() {"TEST-100", "30"}, New String() {"TEST-200", "45"}}
            Dim iRow As Integer = dgv.NewRowIndex
            Click(dgv, iRow, Column(dgv, "NAME"))
            Type(dgv, c(0))
            Click(dgv, iRow, Column(dgv, "LENGTH"))
            Type(dgv, c(1))
        Next
        Dialogs.Answer("Yes")
        cut.ctlMainMenuButton1.btnMainMenu.PerformClick()

        Dim Cuts As DataRowCollection = GetParamDataView("SELECT * FROM Cutlist WHERE OrderName = 'TWOROWS' ORDER BY PKey").Table.Rows
        Assert.Equal({"TEST-100 30 1 0 1", "TEST-200 45 1 0 2"}, Cuts.Cast(Of DataRow).Select(Function(r) r("NAME") & " " & r("LENGTH") & " " & r("QTY") & " " & r("QTY_CUT") & " " & r("STICKID")))
    End Sub

    ''' <summary>Keys digits on the keypad when it next opens and then presses CANCEL.</summary>
    Private Shared Sub KeyInAndCancel(ByVal Digits As String)
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As frmKeypad = Application.OpenForms.OfType(Of frmKeypad).FirstOrDefault(Function(f) f.Visible)
                If dlg Is Nothing Then Exit Sub
                tmr.Dispose()
                For Each c As Char In Digits
                    CType(dlg.ctlKeypad21.Controls.Find("btn" & c, True)(0), Button).PerformClick()
                Next
                dlg.ctlKeypad21.btnCancel.PerformClick()
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' CANCEL on the keypad leaves the value it was opened on: System Settings' Default Stock
    ''' Length keeps its text, and the main menu's calibration value keeps its own with no error.
    ''' </summary>
    <Fact>
    Public Sub Keypad_CANCEL_leaves_the_value_as_it_was()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim sCalibration As String = Main.ctlMainMenu1.txtCalibrationValue.Text
            KeyInAndCancel("99")
            Main.ctlMainMenu1.btnCalibrationValue.PerformClick()
            Assert.Equal(sCalibration, Main.ctlMainMenu1.txtCalibrationValue.Text)

            ShowScreen(ShowScreenTypes.SystemSettings)
            Dim scr As ctlSystemSettings = CType(ScreenList(ShowScreenTypes.SystemSettings), ctlSystemSettings)
            Dim sLength As String = scr.txtDefaultStockLength.Text
            KeyInAndCancel("99")
            scr.btnDefaultStockLength.PerformClick()
            Assert.Equal(sLength, scr.txtDefaultStockLength.Text)
        Finally
            tmr.Dispose()
            ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        End Try
        Assert.Empty(Seen)
    End Sub
End Class
