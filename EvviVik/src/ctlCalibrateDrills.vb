' Holds the drill-library view and the single-precision position, offset and torque fields that
' this partial user control's members share as instance state.
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports Rhino
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports MSIYaskawa
Imports YaskawaControls
Imports YaskawaControlsInterpolated
Partial Public Class ctlCalibrateDrills
    Inherits BaseUC

    Private dvDrillLibrary As DataView
    ''' <summary>
    ''' Single values carry about seven significant digits.
    ''' </summary>
    Dim TapPosition As Single
    Dim EstimatedPosition As Single
    Dim Delta As Single
    Dim FAB_Z As Single
    Dim FAB_X As Single
    Dim TopTorque As Single
    Dim BottomTorque As Single
    Dim FrontTorque As Single
    Dim BackTorque As Single
End Class
