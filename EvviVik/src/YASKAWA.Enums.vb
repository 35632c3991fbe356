' Declares integer offsets for the module's write bits and a -1 marker for machines without a
' bevel axis.
Option Strict Off
Option Explicit On

Module YASKAWA
    ''' <summary>
    ''' Members count up from 0 in declaration order, so vib_TriggerHome is 3, and inserting or
    ''' reordering a member shifts every later value.
    ''' </summary>
    Private Enum eeWriteBitsOffset
        vib_EnableAxis = 0
        vib_TriggerMoveAbsolute
        vib_TriggerMoveRelative
        vib_TriggerHome
        vib_TriggerSetOrigin
        vib_TriggerStop
        vib_TriggerResetAbsEncoder
        vib_InvertDirection
        vib_ClearPathQueue
        vib_AddPathLine
        vib_AddPathArc
        vib_TriggerPathQueue
        vib_TriggerJog
        vib_TriggerQueueLoad
        vib_TriggerTorqueMode
        vib_TriggerWriteDriveParameters
        vib_ConveyorEnable
        vib_ConveyorContinueButton
        vib_ConveyorIgnoreRoller
        vib_TriggerFindOtherEnd
        ''' <summary>
        ''' vib_GAP20 holds value 20, so vib_SetPusherOpenLoop through
        ''' vib_PauseBetweenInterpolatedMoves sit at 21 to 23.
        ''' </summary>
        vib_GAP20
        vib_SetPusherOpenLoop
        vib_SetPusherHomeToIndex
        vib_PauseBetweenInterpolatedMoves
    End Enum

    ''' <summary>
    ''' Compared with mBevel, the bevel motor number; a machine without a bevel axis has -1 there.
    ''' </summary>
    Public Enum BevelType As Integer
        No_Bevel = -1
    End Enum
End Module
