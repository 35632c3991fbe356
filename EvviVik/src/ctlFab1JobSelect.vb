' Designer-generated half of a job-selection user control built on BaseUC, holding the child
' controls and the control's private state fields. The constructor runs InitializeComponent, and
' Dispose tears down the component container before handing off to the base class. Declaring the
' buttons, toggle, check boxes and timers WithEvents lets other parts of the partial class attach
' handlers to them with Handles clauses.
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Wrapping cleanup in Try/Finally makes MyBase.Dispose run even if disposing the container
        ' throws.
        Try
            ' The Nothing check matters because the container field starts as Nothing, and the
            ' check also skips the container when called from a finalizer with disposing False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents tlpBottomMenu As TableLayoutPanel
    Friend WithEvents btnExit As Button
    Friend WithEvents btnMergeList As Button
    Friend WithEvents TableLayoutPanel15 As TableLayoutPanel
    Friend WithEvents btnSelectList As Button
    Friend WithEvents ctlMainMenuButton1 As ctlMainMenuButton
    Friend WithEvents ctlBackButton1 As ctlBackButton
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents btnCreateList As Button

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents btnDeleteAll As Button
    Friend WithEvents btnDelete As Button


    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents btnScrollDown As Button
    Friend WithEvents btnScrollUp As Button
    Friend WithEvents tsFabsOnly As JCS.ToggleSwitch
    Friend WithEvents lblFabsOnly As Label
    Friend WithEvents btnRename As Button

    Friend WithEvents btnPrideLixDB As Button
    Friend WithEvents btnRecut As Button
    Friend WithEvents chkDefaultMerge As CheckBox
    Friend WithEvents chkUseCustom As CheckBox
    Friend WithEvents chkShowComplete As CheckBox
    Friend WithEvents btnMarkComplete As Button
    Friend WithEvents btnRunTime As Button
    Friend WithEvents btnRefresh As Button
    ''' <summary>
    ''' Being WithEvents Forms timers, any Tick handlers for these fire on the UI thread.
    ''' </summary>
    Friend WithEvents MouseDownTimer As System.Windows.Forms.Timer
    Friend WithEvents tmrEstimate As System.Windows.Forms.Timer
    Friend WithEvents btnCancelOrder As Button

    Dim MousedownStopWatch As New Stopwatch

    Dim ScrollDirection1 As EvviVik.modScreens.ScrollDirection
    Dim dvOrders As DataView

    Dim frmProgress1 As frmProgress
    ''' <summary>
    ''' These flags start False and keep their values for the control's lifetime until reassigned.
    ''' </summary>
    Dim bDeleting As Boolean = False
    Dim bMerging As Boolean = False

    ''' <summary>
    ''' Unassigned, EstimateRow starts at 0 as every VB Integer field does.
    ''' </summary>
    Dim EstimateRow As Integer
End Class
