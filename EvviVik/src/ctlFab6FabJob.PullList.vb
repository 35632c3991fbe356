Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    ''' <summary>
    ''' Private, unlike the other grids, so only this class can reach it.
    ''' </summary>
    Private WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' Unlike the other designer fields, this panel is Public, so code outside the assembly can
    ''' reach it.
    ''' </summary>
    Public WithEvents TableLayoutPanel14 As TableLayoutPanel

    ''' <summary>
    ''' Shared, so every instance of this control reads and writes the same flag, and being Public
    ''' it can be set from outside the class. It starts False.
    ''' </summary>
    Public Shared bGetNextPart As Boolean = False

    ''' <summary>
    ''' The pull list button opens the pull list (Fab5PullList) of the part being run.
    ''' </summary>
    Private Sub btnPullList_Click(sender As Object, e As EventArgs) Handles btnPullList.Click
        ' The button is disabled only while ShowScreen runs and is enabled again when the call
        ' returns. If ShowScreen throws, the next line is skipped and the button stays disabled.
        btnPullList.Enabled = False
        modScreens.ShowScreen(modScreens.ShowScreenTypes.Fab5PullList, True, False, True)
        btnPullList.Enabled = True
    End Sub

End Class
