' Declares the controls and state of a user control derived from BaseUC: a timer, trim and
' bevel-feed text boxes with buttons, a barcode box, lead and trail type lists, a status bar, and
' fields holding lengths, angles, kerf and cut flags. The constructor builds the controls through
' InitializeComponent, and Dispose frees the component container before the base class disposes.
Imports YaskawaControls.Yaskawa
Imports System.Threading
Imports System.Data.SqlClient
Imports EvviVik.JCS
Imports C1.Win.C1Input
Imports C1.C1Excel
Imports System.Data.OleDb
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlManualCutting
    Inherits EvviVik.BaseUC

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls once InitializeComponent has assigned
    ''' them.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelTTrim As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtTTrim As System.Windows.Forms.TextBox
    Friend WithEvents btnTTrim As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanelLTrim As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtLTrim As System.Windows.Forms.TextBox
    Friend WithEvents btnLTrim As System.Windows.Forms.Button
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlStatusBar As System.Windows.Forms.Panel
    Friend WithEvents lblStatusBar As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMeasuredLength As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanelTrail As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboTrailType As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboLeadType As System.Windows.Forms.ComboBox
    Friend WithEvents txtBevelFeed As System.Windows.Forms.TextBox
    Friend WithEvents btnBevelFeed As System.Windows.Forms.Button

    ''' <summary>
    ''' As class fields, these Singles start at 0 and the Booleans below start False until assigned.
    ''' </summary>
    Dim LastPosition As Single
    Dim LastAngle As Single
    Dim LastStkLen As Single
    Dim ReqLen As Single
    Dim SawStop As Boolean
    Dim Langle, Tangle, MKerf, LeadAdd, TrailAdd As Single

    Dim AdvanceToLead As Boolean
    Dim MeasuredLength As Single
    Dim PrevTAngle, PrevTAdd, PrevTKerf As Single
    Dim JustTrimed As Boolean
    Dim Turned As Boolean
    Dim Advanced As Boolean
    Dim BevelCut As Boolean
    Dim MiterCut As Boolean
    Dim Ready2Cut As Boolean
    Dim BlockCut As Boolean

    Dim USING_AUTOLOADER_2 As Boolean

    ''' <summary>
    ''' Starts True when the control is created, unlike the other flags, which start False.
    ''' </summary>
    Private bLoading As Boolean = True

    Private bCancelStart As Boolean = False

    Dim Oil As Boolean

    ' Previously Entered Values
    Dim dPrevCutLen, dPrevStockLen, dPrevLAngle, dPrevTAngle, dPrevHeight, dPrevDepth, dPrevSawFeed, dPrevRepeat, dPrevLTrim, dPrevTTrim As Double


    Dim AUTOLOADER_FAILED As Boolean

    ' Adding manual cutting with length measure
    Dim currentPartLength As Single

    ''' <summary>
    ''' InitializeComponent must run first; until it does, every WithEvents control field is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not from finalization, and only
            ' if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base class still disposes even when releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
