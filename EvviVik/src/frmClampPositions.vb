''' <summary>
''' Shows twelve clamp offsets held in shared SawTo* values, one text box per value, and lets the
''' operator edit them. On load the boxes are filled from those values, and RhinoVersion decides
''' which rows are visible or locked. Update writes every box back, calls Update_defaults and closes
''' the form. Defaults calls ClampPositions and Update_defaults and then refills the boxes. Each row
''' is named in all three handlers, so adding a row means editing each of them.
''' </summary>
Public Class frmClampPositions

    Private Sub frmClampPositions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The boxes are filled before the Select Case, so hidden or disabled rows still hold their
        ' current value, and btnUpdate writes that value back unchanged.
        txtTensionRollerIn.Text = SawToTensionRollerIn
        txtBlackSawIn.Text = SawToBlackSawIn
        txtBlackSawOut.Text = SawToBlackSawOut
        txtHFabIn.Text = SawToHFabIn
        txtHFabOut.Text = SawToHFabOut
        txtHSawIn.Text = SawToHSawIn
        txtHSawOut.Text = SawToHSawOut
        txtVFabIn.Text = SawToVFabIn
        txtVFabOut.Text = SawToVFabOut
        txtVSawIn.Text = SawToVSawIn
        txtVSawOut.Text = SawToVSawOut
        txtTensionRollerOut.Text = SawToTensionRollerOut
        ' The model decides which rows show: tension roller in appears for 12, 17, 19 and
        ' Quaneren, tension roller out only for Quaneren.
        Select Case RhinoVersion
            ' Model 12 leaves every row enabled and hides only the outgoing tension roller row.
            Case 12
                txtTensionRollerIn.Visible = True
                btnTensionRollerIn.Visible = True
                txtTensionRollerOut.Visible = False
                btnTensionRollerOut.Visible = False

            Case 17, 19

                'we are having probellms with the fab table kicking up on CNC's, so the operator would rather do those moves by hand
                txtTensionRollerIn.Visible = True
                btnTensionRollerIn.Visible = True

                ' Disabling rather than hiding keeps the fab values visible. On these models the
                ' only editable rows left are HSaw in and out and tension roller in.
                btnHFabIn.Enabled = False
                txtHFabIn.Enabled = False
                btnHFabOut.Enabled = False
                txtHFabOut.Enabled = False
                btnVFabIn.Enabled = False
                txtVFabIn.Enabled = False
                btnHFabOut.Enabled = False
                txtHFabOut.Enabled = False
                btnVFabOut.Enabled = False
                txtVFabOut.Enabled = False

                'The tools are in the same place, so no point in changing the clamps
                btnBlackSawIn.Enabled = False
                txtBlackSawIn.Enabled = False
                btnBlackSawOut.Enabled = False
                txtBlackSawOut.Enabled = False
                btnVSawIn.Enabled = False
                txtVSawIn.Enabled = False
                btnVSawOut.Enabled = False
                txtVSawOut.Enabled = False
                txtTensionRollerOut.Visible = False
                btnTensionRollerOut.Visible = False

            ' Quaneren locks the same rows as 17 and 19 but also shows the outgoing tension roller
            ' row.
            Case RV.Quaneren
                txtTensionRollerIn.Visible = True
                btnTensionRollerIn.Visible = True
                txtTensionRollerOut.Visible = True
                btnTensionRollerOut.Visible = True

                btnHFabIn.Enabled = False
                txtHFabIn.Enabled = False
                btnHFabOut.Enabled = False
                txtHFabOut.Enabled = False
                btnVFabIn.Enabled = False
                txtVFabIn.Enabled = False
                btnHFabOut.Enabled = False
                txtHFabOut.Enabled = False
                btnVFabOut.Enabled = False
                txtVFabOut.Enabled = False

                'The tools are in the same place, so no point in changing the clamps
                btnBlackSawIn.Enabled = False
                txtBlackSawIn.Enabled = False
                btnBlackSawOut.Enabled = False
                txtBlackSawOut.Enabled = False
                btnVSawIn.Enabled = False
                txtVSawIn.Enabled = False
                btnVSawOut.Enabled = False
                txtVSawOut.Enabled = False

            ' Any other model hides both tension roller rows, but their values still pass through
            ' Load and btnUpdate unchanged.
            Case Else
                txtTensionRollerIn.Visible = False
                btnTensionRollerIn.Visible = False
                txtTensionRollerOut.Visible = False
                btnTensionRollerOut.Visible = False
        End Select

    End Sub

  

    ''' <summary>
    ''' Every box is copied back, whether enabled or not, before Update_defaults runs, so that call
    ''' sees the edited values. The form closes only after both steps.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        SawToBlackSawIn = txtBlackSawIn.Text
        SawToBlackSawOut = txtBlackSawOut.Text
        SawToHFabIn = txtHFabIn.Text
        SawToHFabOut = txtHFabOut.Text
        SawToHSawIn = txtHSawIn.Text
        SawToHSawOut = txtHSawOut.Text
        SawToVFabIn = txtVFabIn.Text
        SawToVFabOut = txtVFabOut.Text
        SawToVSawIn = txtVSawIn.Text
        SawToVSawOut = txtVSawOut.Text
        SawToTensionRollerIn = txtTensionRollerIn.Text
        SawToTensionRollerOut = txtTensionRollerOut.Text
        Update_defaults()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The boxes are refilled only after ClampPositions and Update_defaults, so they show whatever
    ''' shared values those calls leave. The form stays open, so the operator can still adjust the
    ''' values and press Update.
    ''' </summary>
    Private Sub btnDefaults_Click(sender As Object, e As EventArgs) Handles btnDefaults.Click
        ClampPositions()
        Update_defaults()
        txtTensionRollerIn.Text = SawToTensionRollerIn
        txtBlackSawIn.Text = SawToBlackSawIn
        txtBlackSawOut.Text = SawToBlackSawOut
        txtHFabIn.Text = SawToHFabIn
        txtHFabOut.Text = SawToHFabOut
        txtHSawIn.Text = SawToHSawIn
        txtHSawOut.Text = SawToHSawOut
        txtVFabIn.Text = SawToVFabIn
        txtVFabOut.Text = SawToVFabOut
        txtVSawIn.Text = SawToVSawIn
        txtVSawOut.Text = SawToVSawOut
        txtTensionRollerOut.Text = SawToTensionRollerOut
       
    End Sub

End Class
