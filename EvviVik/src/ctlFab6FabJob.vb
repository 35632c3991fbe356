' Declares the state and child controls of a user control that inherits EvviVik.BaseUC: data
' views, timing values, running flags, offsets, thread references and the panels, text boxes,
' buttons, grids and timer it displays. The constructor builds the controls, and Dispose releases
' the component container before handing off to the base class. All fields start at their declared
' defaults or Nothing, so other members of the class must fill the data views and threads before
' using them. Several data views and the thread list are Public, so code outside the class can
' read or replace them.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Data
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports System.Threading
Imports System.Math
Imports EvviVik.modMain
Imports EvviVik.modScreens

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ctlFab6FabJob
    Inherits EvviVik.BaseUC

#Region "Attributes"

    Public dvPatternDetails As DataView
    Dim dvPatterns As DataView

    Public dvFabList As DataView

    Private ScrollDirection1 As ScrollDirection
    Private itxtFinishHeight As Integer

    ''' <summary>
    ''' Starts True, unlike the other flags, so it reads as set until code clears it.
    ''' </summary>
    Private bUsableDrop As Boolean = True
    ''' <summary>
    ''' Created with the control but not started; a Stopwatch measures nothing until Start is
    ''' called.
    ''' </summary>
    Private Stopwatch1 As New Stopwatch
    Private StartTime As Date
    Private EndTime As Date
    Private dvFabSeq As DataView

    ''' <summary>
    ''' Starts False, so the control begins in the not-running state.
    ''' </summary>
    Private bEngineRunning As Boolean = False

    Private OutfeedCuts As Single = 0
    ''' <summary>
    ''' Public and zero by default, so callers outside the class can read or set it before it is
    ''' used.
    ''' </summary>
    Public PlungerOffset As Single = 0
    ''' <summary>
    ''' Created empty with the control; being Public, other code can add threads to it or clear it.
    ''' </summary>
    Public FabThreads As New List(Of Thread)

    ''' <summary>
    ''' These four thread fields hold Nothing until assigned, so any code that touches them must
    ''' check for Nothing first.
    ''' </summary>
    Private t1 As Thread
    Private t2 As Thread
    Private t3 As Thread
    Private t4 As Thread

    Private CurMultiples As Integer

#End Region

    ''' <summary>
    ''' Field initializers such as the Stopwatch and the thread list run before this body, so they
    ''' already exist while InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so the container is left
            ' alone; components is also Nothing when no components were added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these fields, and assigning a new
    ''' control to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents tlpExtrusion1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnChangeMillSize As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDrop As System.Windows.Forms.Label
    Friend WithEvents txtStockSize As System.Windows.Forms.TextBox
    Friend WithEvents txtMinLength As System.Windows.Forms.TextBox
    Friend WithEvents txtYield As System.Windows.Forms.TextBox
    Friend WithEvents txtTrim As System.Windows.Forms.TextBox
    Friend WithEvents txtDrop As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnPrevRecord As System.Windows.Forms.Button
    Friend WithEvents btnNextRecord As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnNextPattern As System.Windows.Forms.Button
    Friend WithEvents btnPrevPattern As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPattern As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalPatterns As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblCutListName As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtMeasuredLength As System.Windows.Forms.TextBox
    Friend WithEvents tlpBottomMenu As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnCutList As System.Windows.Forms.Button
    Friend WithEvents btnPrintTag As System.Windows.Forms.Button
    Friend WithEvents btnPullList As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel15 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents ctlMainMenuButton1 As EvviVik.ctlMainMenuButton
    Friend WithEvents ctlBackButton1 As EvviVik.ctlBackButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents txtUserLevel As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents picUser As System.Windows.Forms.PictureBox
    Friend WithEvents txtFinish As System.Windows.Forms.TextBox
    Friend WithEvents txtPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents picDie As System.Windows.Forms.PictureBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tlpExtrusion3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpExtrusion4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpExtrusion2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpExtrusion5 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update controls
    ''' directly but blocks the UI while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' These three fields are C1FlexGrid grids; the DataView fields above are the kind of source
    ''' such grids can be bound to.
    ''' </summary>
    Friend WithEvents fgPatternDetails As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgFabList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPusherPosition As System.Windows.Forms.TextBox
    Friend WithEvents fgRawData As C1.Win.C1FlexGrid.C1FlexGrid

End Class
