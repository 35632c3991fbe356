namespace DorreNo
{
    /// <summary>
    /// What the program calls on a controller through its YasControl1 and YasControl2 fields.
    /// </summary>
    public interface iInterface
    {
        bool xAddPathQueueArc(int vii_axisSetNumber, float vif_Radius, float vif_StartAngle, float vif_TraverseAngle);
        bool xAddPathQueueLine(int vii_axisSetNumber, float vif_xPos, float vif_yPos);
        bool xBaseReadConnected();
        bool xClearPathQueue(int vii_axisSetNumber);
        int xReadIOBlock(int vii_BlockNumber);
        float xReadMotionAuxEncoder(int vii_AxisNumber);
        float xReadMotionPosition(int vii_AxisNumber);
        int xReadMotionStatus(int vii_AxisNumber);
        float xReadMotionTorque(int vii_AxisNumber);
        float xReadMotionVelocity(int vii_AxisNumber);
        bool xRunPathQueue(int vii_axisSetNumber, bool vii_Trigger);
        bool xWriteInterpolateAccel(int vii_axisSetNumber, float vif_Accel);
        bool xWriteInterpolateVelocity(int vii_axisSetNumber, float vif_Speed);
        bool xWriteIOBlock(int vii_BlockNumber, long vil_Bits);
        bool xWriteMotionEnableConveyorMove(int vii_AxisNumber, bool vib_Enable);
        bool xWriteMotionInvertDirection(int vii_AxisNumber, bool vib_InvertDirection);
        bool xWriteMotionScaleDenominator(int vii_AxisNumber, int vii_Denomenator);
        bool xWriteMotionScaleNumerator(int vii_AxisNumber, int vii_Numerator);
        bool xWriteMotionServoOn(int vii_AxisNumber, bool vib_Enable);
        bool xWriteMotionSetAbsolutePosition(int vii_AxisNumber, float vif_AbsolutePosition);
        bool xWriteMotionSetAccelerationsAbsolute(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetAccelerationsHome(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetAccelerationsJog(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetAccelerationsRelative(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetAccelerationsTorque(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetAccelerationStop(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetAcelerationStop(int vii_AxisNumber, float vif_Acceleration);
        bool xWriteMotionSetConveyorMoveDistance(int vii_AxisNumber, float vif_Distance);
        bool xWriteMotionSetConveyorSpeed(int vii_AxisNumber, float vif_Speed);
        bool xWriteMotionSetHomeTorque(int vii_AxisNumber, float torquePercentage);
        bool xWriteMotionSetHomingTorque(int vii_AxisNumber, float torquePercentage);
        bool xWriteMotionSetOrigin(int vii_AxisNumber, float vif_OriginSetPoint);
        bool xWriteMotionSetRelativeDistance(int vii_AxisNumber, float vif_RelativePosition);
        bool xWriteMotionSetTorque(int vii_AxisNumber, float vif_TorquePercentage);
        bool xWriteMotionSetTorqueLimit(int vii_AxisNumber, int vii_TorqueLimit);
        bool xWriteMotionSetVelocityAbsolute(int vii_AxisNumber, float vif_Velocity);
        bool xWriteMotionSetVelocityHome(int vii_AxisNumber, float vif_Velocity);
        bool xWriteMotionSetVelocityJog(int vii_AxisNumber, float vif_Velocity);
        bool xWriteMotionSetVelocityRelative(int vii_AxisNumber, float vif_Velocity);
        bool xWriteMotionSetVelocityTorque(int vii_AxisNumber, float vif_Velocity);
        bool xWriteMotionStop(int vii_AxisNumber);
        bool xWriteMotionTriggerAbsolute(int vii_AxisNumber);
        bool xWriteMotionTriggerAbsolute(int vii_AxisNumber, bool vib_Run);
        bool xWriteMotionTriggerBuildQueue(int vii_AxisSetNumber);
        bool xWriteMotionTriggerConveyorContinue(int vii_AxisNumber);
        bool xWriteMotionTriggerFindOtherEnd(int vii_AxisNumber, bool vib_Run);
        bool xWriteMotionTriggerHome(int vii_AxisNumber);
        bool xWriteMotionTriggerJog(int vii_AxisNumber, bool vib_Run);
        bool xWriteMotionTriggerOrigin(int vii_AxisNumber, bool vib_OnOff);
        bool xWriteMotionTriggerRelative(int vii_AxisNumber);
        bool xWriteMotionTriggerRelative(int vii_AxisNumber, bool vib_Run);
        bool xWriteMotionTriggerSetHome(int vii_AxisNumber, bool vib_OnOff);
        bool xWriteMotionTriggerTorque(int vii_AxisNumber, bool vib_Run);
        bool xWriteSetIPAddress(string vis_IPAddress);
    }
}
