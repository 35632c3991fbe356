namespace DorreNo
{
    using System;
    using System.Collections;
    using System.EnterpriseServices;
    using System.Threading;
    using System.Windows.Forms;

    [EventTrackingEnabled(true), Description("Interface Serviced Component")]
    public class YaskawaControlsClass : ServicedComponent, iInterface
    {
        // Fields
        private bool vgb_ReturnBoolean;
        public byte[] vgai_FeedbackIntegers = new byte[4];
        private ArrayList vgastruct_ToBeDisabled = new ArrayList();
        private string vgs_LastErrorMessage = "";
        private int vgci_DelayTime = 60;
        private int vgci_HighestPossibleStatusValue = 0x200000;
        private int vgci_InitialOffset = 0x40;
        private int vgci_OffsetPerAxis = 0x40;
        private Master vguser_Modbus;
        private int[] vgai_ControlInts = new int[0x11];
        private bool vgb_FirstConnection = true;
        public int[] vgai_hConnection = new int[1];
        private int vgi_TrackBackground;
        private string vgs_DataRecordingFileLoc = @"C:\Program Files\Contoso Works\RhinoRecord.txt";
        public string vgs_IPAddress = "192.168.1.1";
        private ushort vgi_WriteId = 2;
        public const int vpci_MaxAxes = 11;
        private object vpu_Lock = new object();

        // Methods
        public YaskawaControlsClass()
        {
            this.vguser_Modbus = new Master(this);
        }

        /// <summary>
        /// Sends at most one pending clear per call, and only the oldest one, only once more than
        /// vgci_DelayTime ms have passed since its pulse. It returns that entry, or an entry with
        /// axis -1 when nothing was cleared, so callers can compare by axis and offset.
        /// </summary>
        public TurnOffOutput xBaseBackground()
        {
            TurnOffOutput output = new TurnOffOutput(DateTime.Now, -1, 0);
            try
            {
                if (this.vgastruct_ToBeDisabled.Count > 0)
                {
                    TurnOffOutput output2 = (TurnOffOutput) this.vgastruct_ToBeDisabled[0];
                    if (DateTime.Now.Subtract(output2.vpdate_TriggeredTime).TotalMilliseconds > this.vgci_DelayTime)
                    {
                        // The entry is removed only after the clear has been sent. If the send
                        // throws, the entry stays queued and is retried on the next pass.
                        this.xModbusSetBool(false, output2.vpi_AxisNum, output2.vpi_Offset);
                        this.vgastruct_ToBeDisabled.RemoveAt(0);
                        output = output2;
                    }
                }
                this.vgi_TrackBackground++;
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage(exception.Message, "xBaseBackground");
            }
            return output;
        }

        /// <summary>
        /// Maps a commanded axis to a controller slot. Axes 3, 4, 6, 7, 9 and 10 map to slots 0 to
        /// 5. Every other axis maps to number minus 1, with anything below 1 clamped to 0. So axis
        /// 1 and axis 3 both map to slot 0, and axis 5 maps to slot 4, the same slot as axis 9.
        /// </summary>
        private int xBaseGetControllerAxisNumber(int vii_CommandedAxis)
        {
            int num = 0;
            switch (vii_CommandedAxis)
            {
                case 3:
                    return 0;

                case 4:
                    return 1;

                case 6:
                    return 2;

                case 7:
                    return 3;

                case 9:
                    return 4;

                case 10:
                    return 5;
            }
            num = vii_CommandedAxis - 1;
            if (num < 0)
            {
                return 0;
            }
            return num;
        }

        /// <summary>
        /// Axis sets use the same slot mapping as single axes.
        /// </summary>
        private int xBaseGetControllerAxisSetNumber(int vii_CommandedSet)
        {
            return this.xBaseGetControllerAxisNumber(vii_CommandedSet);
        }

        public void xBaseRecordMessage(string vis_Message)
        {
            this.xBaseRecordMessage(vis_Message, this.vgs_DataRecordingFileLoc);
        }

        public void xBaseRecordMessage(string vis_Message, string vis_FileNameLocation)
        {
        }

        public void xBaseShowMessage(string vis_Message)
        {
            this.xBaseShowMessage(vis_Message, "Alert!");
        }

        public void xBaseShowMessage(string vis_Message, string vis_Caption)
        {
            this.vgs_LastErrorMessage = vis_Caption + " - " + vis_Message;
        }

        public bool xAddPathQueueArc(int vii_axisSetNumber, float vif_Radius, float vif_StartAngle, float vif_TraverseAngle)
        {
            // Each slot's registers start at 0x40 + slot × 0x40. For example, slot 2 gives 0xC0,
            // and the arc radius goes at 0xC0 + 0x30 = 0xF0. The three path-segment values must be
            // written before the add-arc bit is pulsed.
            bool flag = this.xModbusSetReal(vif_Radius, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PathSegmentVar1);
            bool flag2 = this.xModbusSetReal(vif_StartAngle, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PathSegmentVar2);
            bool flag3 = this.xModbusSetReal(vif_TraverseAngle, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PathSegmentVar3);
            string str = "Axis = " + vii_axisSetNumber.ToString() + ", ";
            str = str + "Radius = " + vif_Radius.ToString() + "(" + flag.ToString() + "), ";
            str = str + "StartAngle = " + vif_StartAngle.ToString() + "(" + flag2.ToString() + "), ";
            str = str + "TraverseAngle = " + vif_TraverseAngle.ToString() + "(" + flag3.ToString() + ")";
            this.xBaseRecordMessage(str);
            // Pulses bit 10, waits 40 ms, then writes the bit low twice. Only the trigger writes
            // decide the result; failed parameter writes are only recorded in the message.
            bool flag4 = this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_AddPathArc, (int) eeTriggerFunctionality.cycle);
            Thread.Sleep(40);
            return ((flag4 && this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_AddPathArc, (int) eeTriggerFunctionality.off)) && this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_AddPathArc, (int) eeTriggerFunctionality.off));
        }

        public bool xAddPathQueueLine(int vii_axisSetNumber, float vif_xPos, float vif_yPos)
        {
            // A line segment reuses the first two path-segment registers, at +0x30 and +50, for X
            // and Y. The results of these writes are ignored.
            this.xModbusSetReal(vif_xPos, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PathSegmentVar1);
            this.xModbusSetReal(vif_yPos, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PathSegmentVar2);
            bool flag = this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_AddPathLine, (int) eeTriggerFunctionality.cycle);
            Thread.Sleep(40);
            return ((flag && this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_AddPathLine, (int) eeTriggerFunctionality.off)) && this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_AddPathLine, (int) eeTriggerFunctionality.off));
        }

        public bool xClearPathQueue(int vii_axisSetNumber)
        {
            bool flag = this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_ClearPathQueue, (int) eeTriggerFunctionality.cycle);
            Thread.Sleep(40);
            // The trailing && flag repeats the first condition, so the result is true only if all
            // three writes succeeded.
            return (((flag && this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_ClearPathQueue, (int) eeTriggerFunctionality.off)) && this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_ClearPathQueue, (int) eeTriggerFunctionality.off)) && flag);
        }

        public bool xWriteMotionTriggerBuildQueue(int vii_AxisSetNumber)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_AxisSetNumber), (int) eeWriteBitsOffset.vib_TriggerQueueLoad, (int) eeTriggerFunctionality.cycle);
        }

        public void xModbusDisconnect()
        {
            this.vguser_Modbus.disconnect();
        }

        /// <summary>
        /// The response handler is attached only once. Without the flag, each reconnect would add
        /// another subscription. The connection uses TCP port 0x1f6 = 502.
        /// </summary>
        public int xModbusConnect()
        {
            if (this.vgb_FirstConnection)
            {
                this.vguser_Modbus.OnResponseData += new Master.ResponseData(this.vguser_Modbus_OnResponseData);
            }
            this.vgb_FirstConnection = false;
            return this.vguser_Modbus.connect(this.vgs_IPAddress, 0x1f6);
        }

        public void vguser_Modbus_OnResponseData(ushort vii_ID, byte vii_Function, byte[] viaby_Data)
        {
            // The shared buffer is replaced on each response, so it holds only the latest reply.
            this.vgai_FeedbackIntegers = viaby_Data;
        }

        /// <summary>
        /// vii_WhichBit is a mask, not a bit index. For example, pass 8 to test bit 3.
        /// </summary>
        public bool xModbusReadBool(int vii_IntegerRegisterOffset, int vii_WhichBit)
        {
            return ((this.xModbusReadInteger(vii_IntegerRegisterOffset, 1) & vii_WhichBit) > 0);
        }

        /// <summary>
        /// Reads registers, swaps each 16-bit word's bytes from network order to little-endian, and
        /// returns only the first word as a signed short. Even when 2 words are read, the value can
        /// be at most 32767. It returns -1 when the buffer is null, -2 on an inner failure and -3
        /// on an outer failure. A read error is only recorded, and the buffer is still decoded.
        /// </summary>
        public int xModbusReadInteger(int vii_IntegerRegisterOffset, int vii_NumberOfWords)
        {
            byte[] dst;
            int num = 1;
            try
            {
                num = 2;
                num = 3;
                dst = new byte[2 * vii_NumberOfWords];
                num = 4;
                string s = "";
                try
                {
                    num = 5;
                    try
                    {
                        this.vguser_Modbus.ReadInputRegister(this.vgi_WriteId, Convert.ToUInt16(vii_IntegerRegisterOffset), (ushort) vii_NumberOfWords, ref dst, 1);
                    }
                    catch (Exception)
                    {
                        this.xBaseShowMessage(s, "xModbusReadInteger - vguser_Modbus.ReadInputRegister1");
                    }
                    num = 6;
                    if (dst != null)
                    {
                        // Example: received bytes 0x01 0x02 become 0x02 0x01, which BitConverter
                        // reads as 0x0102 = 258.
                        byte num2 = dst[1];
                        num = 7;
                        try
                        {
                            dst[1] = dst[0];
                            dst[0] = num2;
                        }
                        catch (Exception exception3)
                        {
                            this.xBaseShowMessage(exception3.Message + " (first two bytes)", "xModbusReadInteger - vguser_Modbus.ReadInputRegister2");
                        }
                        num = 8;
                        try
                        {
                            if (dst.Length > 2)
                            {
                                num2 = dst[3];
                                dst[3] = dst[2];
                                dst[2] = num2;
                            }
                        }
                        catch (Exception exception4)
                        {
                            this.xBaseShowMessage(exception4.Message + " (second two bytes)", "xModbusReadInteger - vguser_Modbus.ReadInputRegister3");
                        }
                        num = 9;
                        return BitConverter.ToInt16(dst, 0);
                    }
                    return -1;
                }
                catch (Exception exception5)
                {
                    this.xBaseShowMessage(exception5.Message + " (" + vii_NumberOfWords.ToString() + " - " + dst.Length.ToString() + ")", "YaskawaControls - xModbusReadInteger");
                    return -2;
                }
            }
            catch (Exception exception6)
            {
                this.xBaseShowMessage("(" + num.ToString() + ") " + exception6.Message, "YaskawaControls - xModbusReadInteger - OuterMost");
                return -3;
            }
        }

        /// <summary>
        /// Reads two registers and turns them into a float by reversing the bytes within each word
        /// while keeping the word order. A failed read is only recorded, and the buffer is still
        /// decoded. It returns -1f only if an exception escapes the inner block, so -1f cannot be
        /// told apart from a real reading of -1.
        /// </summary>
        public float xModbusReadReal(int vii_IntegerRegisterOffset)
        {
            try
            {
                byte[] dst = new byte[4];
                try
                {
                    this.vguser_Modbus.ReadInputRegister(this.vgi_WriteId, Convert.ToUInt16(vii_IntegerRegisterOffset), 2, ref dst, 1);
                }
                catch (Exception exception)
                {
                    this.xBaseShowMessage(exception.Message, "xModbusReadInteger - vguser_Modbus.ReadInputRegister");
                }
                byte num = dst[3];
                dst[3] = dst[2];
                dst[2] = num;
                num = dst[1];
                dst[1] = dst[0];
                dst[0] = num;
                return BitConverter.ToSingle(dst, 0);
            }
            catch (Exception exception2)
            {
                this.xBaseShowMessage(exception2.Message, "YaskawaControls - xModbusReadInteger");
                return -1f;
            }
        }

        /// <summary>
        /// Reads two registers as one int32, decoded as xModbusReadReal decodes a float (the
        /// inverse of xModbusSetInteger). A failed read is only recorded, and the zeroed buffer
        /// gives 0.
        /// </summary>
        private int xModbusReadLong(int vii_IntegerRegisterOffset)
        {
            try
            {
                byte[] dst = new byte[4];
                try
                {
                    this.vguser_Modbus.ReadInputRegister(this.vgi_WriteId, Convert.ToUInt16(vii_IntegerRegisterOffset), 2, ref dst, 1);
                }
                catch (Exception exception)
                {
                    this.xBaseShowMessage(exception.Message, "xModbusReadLong - vguser_Modbus.ReadInputRegister");
                }
                byte num = dst[3];
                dst[3] = dst[2];
                dst[2] = num;
                num = dst[1];
                dst[1] = dst[0];
                dst[0] = num;
                return BitConverter.ToInt32(dst, 0);
            }
            catch (Exception exception2)
            {
                this.xBaseShowMessage(exception2.Message, "YaskawaControls - xModbusReadLong");
                return 0;
            }
        }

        /// <summary>
        /// Keeps a shadow copy of each slot's control word and rewrites the whole word at the
        /// slot's base register. Every bit change resends all bits from this cache, so the cache
        /// must match the controller. vii_WhichAxis must be 0 to 16, and vii_BitOffset 0 to 30.
        /// </summary>
        public bool xModbusSetBool(bool vib_Value, int vii_WhichAxis, int vii_BitOffset)
        {
            int num = Convert.ToInt32(Math.Pow(2.0, vii_BitOffset));
            if (vib_Value)
            {
                this.vgai_ControlInts[vii_WhichAxis] |= num;
            }
            else
            {
                this.vgai_ControlInts[vii_WhichAxis] &= ~num;
            }
            // Example: setting bit 3 of slot 1 sends the cached word to register 0x40 + 0x40 =
            // 0x80.
            return this.xModbusSetInteger(this.vgai_ControlInts[vii_WhichAxis], this.vgci_InitialOffset + (vii_WhichAxis * this.vgci_OffsetPerAxis));
        }

        /// <summary>
        /// Reports the cached bit, not what the controller holds.
        /// </summary>
        public bool xModbusSetBoolGET(int vii_WhichAxis, int vii_BitOffset)
        {
            return ((Convert.ToInt32(Math.Pow(2.0, vii_BitOffset)) & this.vgai_ControlInts[vii_WhichAxis]) > 0);
        }

        /// <summary>
        /// Sends all 4 bytes of the int, so two registers are written, with the bytes of each word
        /// swapped and the low word first. For example, 0x00010002 is sent as 00 02 00 01.
        /// </summary>
        public bool xModbusSetInteger(int vii_IntegerToSend, int vii_IntegerRegisterOffset)
        {
            bool flag = false;
            try
            {
                byte num;
                byte[] bytes = BitConverter.GetBytes(vii_IntegerToSend);
                num = bytes[1];
                bytes[1] = bytes[0];
                bytes[0] = num;
                if (bytes.Length > 2)
                {
                    num = bytes[3];
                    bytes[3] = bytes[2];
                    bytes[2] = num;
                }
                this.vguser_Modbus.WriteMultipleRegister(this.vgi_WriteId, Convert.ToUInt16(vii_IntegerRegisterOffset), bytes);
                flag = true;
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage(exception.Message, "YaskawaControls - xModbusSetInteger");
            }
            return flag;
        }

        /// <summary>
        /// Sends the float as two registers, with each word byte-swapped and the low word first.
        /// This matches the decoding in xModbusReadReal.
        /// </summary>
        public bool xModbusSetReal(float vif_FloatToSend, int vii_FloatRegisterOffset)
        {
            bool flag = false;
            try
            {
                byte num;
                byte[] bytes = BitConverter.GetBytes(vif_FloatToSend);
                num = bytes[3];
                bytes[3] = bytes[2];
                bytes[2] = num;
                num = bytes[1];
                bytes[1] = bytes[0];
                bytes[0] = num;
                this.vguser_Modbus.WriteMultipleRegister(this.vgi_WriteId, Convert.ToUInt16(vii_FloatRegisterOffset), bytes);
                flag = true;
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage(exception.Message, "YaskawaController - xModbusSetReal");
            }
            return flag;
        }

        public string xBaseReadDLLError()
        {
            // An error from the Modbus layer takes priority. The component's own last message is
            // returned only when that layer has none.
            if (this.vguser_Modbus.vps_Error.Length == 0)
            {
                return this.vgs_LastErrorMessage;
            }
            return this.vguser_Modbus.vps_Error;
        }

        public bool xBaseClearDLLError()
        {
            this.vgs_LastErrorMessage = "";
            this.vguser_Modbus.vps_Error = "";
            return true;
        }

        public bool xBaseReadConnected()
        {
            try
            {
                return this.vguser_Modbus.connected;
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage(exception.Message, "YaskawaControls - xBaseReadConnected");
                return false;
            }
        }

        /// <summary>
        /// Reads the slot's status word under the lock and retries the read once if the value is
        /// negative or above 0x200000. A second bad value is returned as read, so callers must
        /// still check for a negative result.
        /// </summary>
        public int xReadMotionStatus(int vii_AxisNumber)
        {
            int status = -1;
            lock (this.vpu_Lock)
            {
                int step = 1;
                try
                {
                    int register = this.vgci_InitialOffset;
                    step = 2;
                    register += this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis;
                    step = 4;
                    status = this.xModbusReadInteger(register, 2);
                    step = 5;
                    // Because the read returns a short, a successful read never exceeds 32767. In
                    // practice, only the negative error codes trigger the retry.
                    if ((status < 0) || (status > this.vgci_HighestPossibleStatusValue))
                    {
                        status = this.xModbusReadInteger(register, 2);
                    }
                }
                catch (Exception exception)
                {
                    this.xBaseShowMessage("(" + step.ToString() + ") " + exception.Message, "xReadMotionStatus");
                }
            }
            return status;
        }

        public int xReadMotionErrorCode(int vii_AxisNumber)
        {
            lock (this.vpu_Lock)
            {
                // The error code is at slot base + 2, one word.
                return this.xModbusReadInteger((this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeReadRegisterAxisOffset.voi_ErrorCode, 1);
            }
        }

        public float xReadMotionPosition(int vii_AxisNumber)
        {
            lock (this.vpu_Lock)
            {
                // Position, torque and velocity are floats at slot base + 12, + 14 and + 0x10.
                return this.xModbusReadReal((this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeReadRegisterAxisOffset.vof_MotionFeedbackPosition);
            }
        }

        public float xReadMotionTorque(int vii_AxisNumber)
        {
            lock (this.vpu_Lock)
            {
                return this.xModbusReadReal((this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeReadRegisterAxisOffset.vof_MotionFeedbackTorque);
            }
        }

        public float xReadMotionVelocity(int vii_AxisNumber)
        {
            lock (this.vpu_Lock)
            {
                return this.xModbusReadReal((this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeReadRegisterAxisOffset.vof_MotionFeedbackVelocity);
            }
        }

        public bool xRunPathQueue(int vii_axisSetNumber, bool vii_Trigger)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_TriggerPathQueue, vii_Trigger);
        }

        public bool xRunPathQueue(int vii_axisSetNumber)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), (int) eeWriteBitsOffset.vib_TriggerPathQueue, (int) eeTriggerFunctionality.cycle);
        }

        public bool xWriteInterpolateAccel(int vii_axisSetNumber, float vif_Accel)
        {
            return this.xModbusSetReal(vif_Accel, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelPath);
        }

        public bool xWriteInterpolateVelocity(int vii_axisSetNumber, float vif_Speed)
        {
            return this.xModbusSetReal(vif_Speed, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_VelocityPath);
        }

        public bool xWriteMotionInvertDirection(int vii_AxisNumber, bool vib_InvertDirection)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_InvertDirection, vib_InvertDirection);
        }

        public bool xWriteMotionMaxError(int vii_AxisNumber, int vii_MaxError)
        {
            return this.vgb_ReturnBoolean;
        }

        public bool xWriteMotionMultiStop(string vis_AxisToTrigger)
        {
            return this.xWriteTriggerMulti(vis_AxisToTrigger, (int) eeWriteBitsOffset.vib_TriggerStop, (int) eeTriggerFunctionality.cycle);
        }

        public bool xWriteMotionTriggerMultiAbsolute(string vis_AxisToTrigger)
        {
            return this.xWriteTriggerMulti(vis_AxisToTrigger, (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute, (int) eeTriggerFunctionality.cycle);
        }

        public bool xWriteMotionTriggerMultiRelative(string vis_AxisToTrigger)
        {
            return this.xWriteTriggerMulti(vis_AxisToTrigger, (int) eeWriteBitsOffset.vib_TriggerMoveRelative, (int) eeTriggerFunctionality.cycle);
        }

        public bool xWriteMotionScaleDenominator(int vii_AxisNumber, int vii_Denomenator)
        {
            return this.xModbusSetInteger(vii_Denomenator, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vii_ScaleDenomenator);
        }

        public bool xWriteMotionScaleNumerator(int vii_AxisNumber, int vii_Numerator)
        {
            return this.xModbusSetInteger(vii_Numerator, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vii_ScaleNumerator);
        }

        public bool xWriteMotionServoOn(int vii_AxisNumber, bool vib_Enable)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_EnableAxis, vib_Enable);
        }

        public bool xWriteMotionSetAbsolutePosition(int vii_AxisNumber, float vif_AbsolutePosition)
        {
            return this.xModbusSetReal(vif_AbsolutePosition, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PositionAbsolute);
        }

        public bool xWriteMotionSetAccelerationsAbsolute(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xModbusSetReal(vif_Acceleration, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelAbsolute);
        }

        public bool xWriteMotionSetAccelerationsHome(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xModbusSetReal(vif_Acceleration, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelHome);
        }

        public bool xWriteMotionSetAccelerationsJog(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xModbusSetReal(vif_Acceleration, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelJog);
        }

        public bool xWriteMotionSetAccelerationsRelative(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xModbusSetReal(vif_Acceleration, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelRelative);
        }

        public bool xWriteMotionSetAccelerationsTorque(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xModbusSetReal(vif_Acceleration, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelTorque);
        }

        public bool xWriteMotionSetAccelerationStop(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xModbusSetReal(vif_Acceleration, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_AccelStop);
        }

        /// <summary>
        /// Writes the direction bit 7, then sends a rising edge on bit 15. If bit 15 is already set
        /// in the cache, it is first dropped for 40 ms so that a new edge is seen. It then polls
        /// status every 10 ms for up to 15 s, until bit 11 (complete) or bit 12 (error) is set. It
        /// returns true only when bit 11 was seen.
        /// </summary>
        public bool xWriteMotionSetDirectionBit(int vii_AxisNumber, bool vib_ReverseDirection)
        {
            bool flag = false;
            int num = 1;
            try
            {
                num = 2;
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_InvertDirection, vib_ReverseDirection);
                num = 3;
                if (this.xModbusSetBoolGET(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerDirectionBitSet))
                {
                    num = 4;
                    this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerDirectionBitSet, (int) eeTriggerFunctionality.off);
                    num = 5;
                    Thread.Sleep(40);
                }
                num = 6;
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerDirectionBitSet, (int) eeTriggerFunctionality.on);
                num = 7;
                DateTime time = DateTime.Now.AddMilliseconds(15000.0);
                bool flag2 = false;
                num = 8;
                while (!flag && (!flag2 && (time.CompareTo(DateTime.Now) > 0)))
                {
                    num = 9;
                    Thread.Sleep(10);
                    num = 10;
                    int num2 = this.xReadMotionStatus(vii_AxisNumber);
                    num = 11;
                    if (num2 >= 0)
                    {
                        flag = (num2 & ((int) Math.Pow(2.0, (double) eeReadMotionStatusFeedback.vob_DirectionBitWriteComplete))) > 0;
                        num = 12;
                        flag2 = (num2 & ((int) Math.Pow(2.0, (double) eeReadMotionStatusFeedback.vob_DirectionBitWriteError))) > 0;
                        num = 13;
                    }
                }
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage("(" + num.ToString() + ") " + exception.Message, "YaskawaControlsClass - xWriteMotionSetDirectionBit");
            }
            // Bit 15 is cleared on every path, including a timeout or an exception, so the next
            // call starts from low.
            this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerDirectionBitSet, (int) eeTriggerFunctionality.off);
            return flag;
        }

        public bool xWriteMotionSetHomingTorque(int vii_AxisNumber, float torquePercentage)
        {
            return this.xModbusSetReal(torquePercentage, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_TorqueHome);
        }

        public bool xWriteMotionSetOrigin(int vii_AxisNumber, float vif_OriginSetPoint)
        {
            return this.xModbusSetReal(vif_OriginSetPoint, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_OriginPosition);
        }

        public bool xWriteMotionSetRelativeDistance(int vii_AxisNumber, float vif_RelativePosition)
        {
            return this.xModbusSetReal(vif_RelativePosition, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_PositionRelative);
        }

        public bool xWriteMotionSetTorque(int vii_AxisNumber, float vif_TorquePercentage)
        {
            return this.xModbusSetReal(vif_TorquePercentage, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_TorqueModeLimit);
        }

        public bool xWriteMotionSetTorqueLimit(int vii_AxisNumber, int vii_TorqueLimit)
        {
            return this.xModbusSetInteger(vii_TorqueLimit, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vii_OverallTorqueLimit);
        }

        public bool xWriteMotionSetVelocityAbsolute(int vii_AxisNumber, float vif_Velocity)
        {
            return this.xModbusSetReal(vif_Velocity, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_VelocityAbsolute);
        }

        public bool xWriteMotionSetVelocityHome(int vii_AxisNumber, float vif_Velocity)
        {
            return this.xModbusSetReal(vif_Velocity, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_VelocityHome);
        }

        public bool xWriteMotionSetVelocityHomeFinal(int vii_AxisNumber, float vif_Velocity)
        {
            return true;
        }

        public bool xWriteMotionSetVelocityJog(int vii_AxisNumber, float vif_Velocity)
        {
            return this.xModbusSetReal(vif_Velocity, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_VelocityJog);
        }

        public bool xWriteMotionSetVelocityRelative(int vii_AxisNumber, float vif_Velocity)
        {
            return this.xModbusSetReal(vif_Velocity, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_VelocityRelative);
        }

        public bool xWriteMotionSetVelocityTorque(int vii_AxisNumber, float vif_Velocity)
        {
            return this.xModbusSetReal(vif_Velocity, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeWriteRegisterOffset.vif_VelocityTorque);
        }

        public bool xWriteMotionStop(int vii_AxisNumber)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerStop, (int) eeTriggerFunctionality.cycle);
        }

        /// <summary>
        /// Sends a rising edge on bit 1 and waits up to 200 ms for status bit 1 to go high. The
        /// trigger is always lowered afterwards, so the method returns whether the move started,
        /// not whether it finished.
        /// </summary>
        public bool xWriteMotionTriggerAbsolute(int vii_AxisNumber)
        {
            bool flag = false;
            lock (this.vpu_Lock)
            {
                if (this.xModbusSetBoolGET(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute))
                {
                    this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute, (int) eeTriggerFunctionality.off);
                    Thread.Sleep(40);
                }
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute, (int) eeTriggerFunctionality.on);
                // A status read error of -1 has all bits set, so it passes this test as if bit 1
                // were set.
                for (DateTime time = DateTime.Now.AddMilliseconds(200.0); !flag && (time.CompareTo(DateTime.Now) > 0); flag = (this.xReadMotionStatus(vii_AxisNumber) & ((int) Math.Pow(2.0, (double) eeReadMotionStatusFeedback.vob_Moving))) > 0)
                {
                    Thread.Sleep(10);
                }
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute, (int) eeTriggerFunctionality.off);
            }
            return flag;
        }

        public bool xWriteMotionTriggerAbsolute(int vii_AxisNumber, bool vib_Run)
        {
            lock (this.vpu_Lock)
            {
                if (vib_Run)
                {
                    return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute, (int) eeTriggerFunctionality.on);
                }
                return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute, (int) eeTriggerFunctionality.off);
            }
        }

        public bool xWriteMotionTriggerHome(int vii_AxisNumber)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerHome, (int) eeTriggerFunctionality.cycle);
        }

        public bool xWriteMotionTriggerJog(int vii_AxisNumber, bool vib_Run)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerJog, vib_Run);
        }

        public bool xWriteMotionTriggerMultiJog(string vis_AxisToTrigger, bool vib_Run)
        {
            return this.xWriteTriggerMulti(vis_AxisToTrigger, (int) eeWriteBitsOffset.vib_TriggerJog, vib_Run);
        }

        /// <summary>
        /// Works the same way as the absolute trigger, using bit 2 for a relative move.
        /// </summary>
        public bool xWriteMotionTriggerRelative(int vii_AxisNumber)
        {
            bool flag = false;
            lock (this.vpu_Lock)
            {
                if (this.xModbusSetBoolGET(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveRelative))
                {
                    this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveRelative, (int) eeTriggerFunctionality.off);
                    Thread.Sleep(40);
                }
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveRelative, (int) eeTriggerFunctionality.on);
                for (DateTime time = DateTime.Now.AddMilliseconds(200.0); !flag && (time.CompareTo(DateTime.Now) > 0); flag = (this.xReadMotionStatus(vii_AxisNumber) & ((int) Math.Pow(2.0, (double) eeReadMotionStatusFeedback.vob_Moving))) > 0)
                {
                    Thread.Sleep(10);
                }
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveRelative, (int) eeTriggerFunctionality.off);
            }
            return flag;
        }

        public bool xWriteMotionTriggerRelative(int vii_AxisNumber, bool vib_Run)
        {
            lock (this.vpu_Lock)
            {
                if (vib_Run)
                {
                    return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveRelative, (int) eeTriggerFunctionality.on);
                }
                return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerMoveRelative, (int) eeTriggerFunctionality.off);
            }
        }

        public bool xWriteMotionTriggerSetHome(int vii_AxisNumber, bool vib_OnOff)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerHome, vib_OnOff);
        }

        public bool xWriteMotionTriggerSetOrigin(int vii_AxisNumber)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerSetOrigin, (int) eeTriggerFunctionality.cycle);
        }

        public bool xWriteMotionTriggerTorque(int vii_AxisNumber, bool vib_Run)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerTorqueMode, vib_Run);
        }

        /// <summary>
        /// Changing the address always opens a new connection. The result is true only when connect
        /// returns 1, and it is also stored in vgb_ReturnBoolean.
        /// </summary>
        public bool xWriteSetIPAddress(string vis_IPAddress)
        {
            try
            {
                this.vgs_IPAddress = vis_IPAddress;
                this.vgb_ReturnBoolean = this.xModbusConnect() == 1;
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage(exception.Message, "xWriteSetIPAddress");
                this.vgb_ReturnBoolean = false;
            }
            return this.vgb_ReturnBoolean;
        }

        /// <summary>
        /// The pause-option forms first set bit 23 (pause between interpolated moves) to vib_Pause as
        /// a level on the set's slot, then add the segment as the plain forms do.
        /// </summary>
        public bool xAddPathQueueArcPauseOption(int vii_axisSetNumber, float vif_Radius, float vif_StartAngle, float vif_TraverseAngle, bool vib_Pause)
        {
            this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), 0x17, vib_Pause);
            return this.xAddPathQueueArc(vii_axisSetNumber, vif_Radius, vif_StartAngle, vif_TraverseAngle);
        }

        public bool xAddPathQueueLinePauseOption(int vii_axisSetNumber, float vif_xPos, float vif_yPos, bool vib_Pause)
        {
            this.xWriteTrigger(this.xBaseGetControllerAxisSetNumber(vii_axisSetNumber), 0x17, vib_Pause);
            return this.xAddPathQueueLine(vii_axisSetNumber, vif_xPos, vif_yPos);
        }

        /// <summary>
        /// IO block n is a 32-bit word at register 2n of the machine area below the first slot, low
        /// word first, laid out like xModbusSetInteger: inputs in the input table, outputs in the
        /// holding table. Bit k is input k.
        /// </summary>
        public int xReadIOBlock(int vii_BlockNumber)
        {
            lock (this.vpu_Lock)
            {
                return this.xModbusReadLong(vii_BlockNumber * 2);
            }
        }

        public float xReadMotionAuxEncoder(int vii_AxisNumber)
        {
            lock (this.vpu_Lock)
            {
                // The aux encoder is a float at slot base + 20.
                return this.xModbusReadReal((this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + (int) eeReadRegisterAxisOffset.vof_MotionFeedbackAuxEncoder);
            }
        }

        /// <summary>
        /// Input register 120 holds the onboard program version as digits: 123 reads "v1.23".
        /// </summary>
        public string xReadMotionOnboardVersion()
        {
            string str = this.xModbusReadInteger(120, 1).ToString();
            return "v" + str.Substring(0, 1) + "." + str.Substring(1);
        }

        /// <summary>
        /// Writes the whole output block (see xReadIOBlock). Only the low 32 bits of vil_Bits are
        /// sent.
        /// </summary>
        public bool xWriteIOBlock(int vii_BlockNumber, long vil_Bits)
        {
            return this.xModbusSetInteger((int) vil_Bits, vii_BlockNumber * 2);
        }

        public bool xWriteMotionEnableConveyorMove(int vii_AxisNumber, bool vib_Enable)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 0x10, vib_Enable);
        }

        /// <summary>
        /// The encoder scale pair for the pusher's external encoder sits in the int gaps at slot
        /// base + 12 (numerator) and + 14 (denominator).
        /// </summary>
        public bool xWriteMotionScaleDenominatorEncoder(int vii_AxisNumber, int vii_Denomenator)
        {
            return this.xModbusSetInteger(vii_Denomenator, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + 14);
        }

        public bool xWriteMotionScaleNumeratorEncoder(int vii_AxisNumber, int vii_Numerator)
        {
            return this.xModbusSetInteger(vii_Numerator, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + 12);
        }

        /// <summary>
        /// The spelling the controller 1 build used for xWriteMotionSetAccelerationStop.
        /// </summary>
        public bool xWriteMotionSetAcelerationStop(int vii_AxisNumber, float vif_Acceleration)
        {
            return this.xWriteMotionSetAccelerationStop(vii_AxisNumber, vif_Acceleration);
        }

        public bool xWriteMotionSetAuxEncoderOrigin(int vii_AxisNumber, float vif_OriginSetPoint)
        {
            return this.xModbusSetReal(vif_OriginSetPoint, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + 0x10);
        }

        /// <summary>
        /// Conveyor distance and speed are floats in the two gaps at slot base + 60 and + 0x3e. The
        /// conveyor moves that distance when bit 16 (enable) is high and bit 17 (continue) rises.
        /// </summary>
        public bool xWriteMotionSetConveyorMoveDistance(int vii_AxisNumber, float vif_Distance)
        {
            return this.xModbusSetReal(vif_Distance, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + 60);
        }

        public bool xWriteMotionSetConveyorSpeed(int vii_AxisNumber, float vif_Speed)
        {
            return this.xModbusSetReal(vif_Speed, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + 0x3e);
        }

        /// <summary>
        /// The position an axis backs off to after an E-stop, a float at slot base + 8 (the path
        /// set id register, which nothing else writes).
        /// </summary>
        public bool xWriteMotionSetEstopMoveBackPosition(int vii_AxisNumber, double vid_Position)
        {
            return this.xModbusSetReal((float) vid_Position, (this.vgci_InitialOffset + (this.xBaseGetControllerAxisNumber(vii_AxisNumber) * this.vgci_OffsetPerAxis)) + 8);
        }

        /// <summary>
        /// The name the controller 1 build used for xWriteMotionSetHomingTorque.
        /// </summary>
        public bool xWriteMotionSetHomeTorque(int vii_AxisNumber, float torquePercentage)
        {
            return this.xWriteMotionSetHomingTorque(vii_AxisNumber, torquePercentage);
        }

        public bool xWriteMotionSetPusherOpenLoop(int vii_AxisNumber, bool vib_OpenLoop)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 0x15, vib_OpenLoop);
        }

        public bool xWriteMotionTriggerConveyorContinue(int vii_AxisNumber)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 0x11, 2);
        }

        public bool xWriteMotionTriggerFindOtherEnd(int vii_AxisNumber, bool vib_Run)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 0x13, vib_Run);
        }

        /// <summary>
        /// The controller 1 name for the level form of xWriteMotionTriggerSetOrigin.
        /// </summary>
        public bool xWriteMotionTriggerOrigin(int vii_AxisNumber, bool vib_OnOff)
        {
            return this.xWriteMotionTriggerSetOrigin(vii_AxisNumber, vib_OnOff);
        }

        public bool xWriteMotionTriggerResetAbsEncoder(int vii_AxisNumber, bool vib_OnOff)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerResetAbsEncoder, vib_OnOff);
        }

        /// <summary>
        /// Latches the aux encoder origin on bit 24, the first bit above the named ones.
        /// </summary>
        public bool xWriteMotionTriggerSetAuxEncoderOrigin(int vii_AxisNumber, bool vib_OnOff)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 0x18, vib_OnOff);
        }

        /// <summary>
        /// Level form of the set-origin bit 4: the caller raises and lowers it.
        /// </summary>
        public bool xWriteMotionTriggerSetOrigin(int vii_AxisNumber, bool vib_OnOff)
        {
            return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), (int) eeWriteBitsOffset.vib_TriggerSetOrigin, vib_OnOff);
        }

        /// <summary>
        /// Has the drive store its parameters: a rising edge on bit 15 as in
        /// xWriteMotionSetDirectionBit, without the bit 7 write, then status is polled every 10 ms
        /// for up to 15 s until bit 11 (complete) or bit 12 (error). Returns true only when bit 11
        /// was seen. Bit 15 is lowered on every path; with vib_Write false that is all it does.
        /// </summary>
        public bool xWriteParametersToDrive(int vii_AxisNumber, bool vib_Write)
        {
            bool flag = false;
            if (!vib_Write)
            {
                return this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 15, 0);
            }
            try
            {
                if (this.xModbusSetBoolGET(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 15))
                {
                    this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 15, 0);
                    Thread.Sleep(40);
                }
                this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 15, 1);
                DateTime time = DateTime.Now.AddMilliseconds(15000.0);
                bool flag2 = false;
                while (!flag && (!flag2 && (time.CompareTo(DateTime.Now) > 0)))
                {
                    Thread.Sleep(10);
                    int num = this.xReadMotionStatus(vii_AxisNumber);
                    if (num >= 0)
                    {
                        flag = (num & ((int) Math.Pow(2.0, 11.0))) > 0;
                        flag2 = (num & ((int) Math.Pow(2.0, 12.0))) > 0;
                    }
                }
            }
            catch (Exception exception)
            {
                this.xBaseShowMessage(exception.Message, "YaskawaControlsClass - xWriteParametersToDrive");
            }
            this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), 15, 0);
            return flag;
        }

        /// <summary>
        /// The number of VFDs on the machine, an int32 at register 0x3e of the machine area.
        /// </summary>
        public bool xWriteVFDQuantity(int vii_Quantity)
        {
            return this.xModbusSetInteger(vii_Quantity, 0x3e);
        }

        private bool xWriteTrigger(int vii_AxisNumber, int vii_Offset, bool vib_TriggerState)
        {
            lock (this.vpu_Lock)
            {
                int num = 0;
                if (vib_TriggerState)
                {
                    num = 1;
                }
                return this.xWriteTrigger(vii_AxisNumber, vii_Offset, num);
            }
        }

        /// <summary>
        /// Trigger mode 0 clears the bit, 1 sets it and 2 sets it now and queues a clear that a
        /// later background pass sends after vgci_DelayTime ms. All steps run under vpu_Lock, so
        /// the control word and the pending queue change together.
        /// </summary>
        private bool xWriteTrigger(int vii_AxisNumber, int vii_Offset, int vii_TriggerFunctionality)
        {
            lock (this.vpu_Lock)
            {
                if (vii_TriggerFunctionality == (int) eeTriggerFunctionality.cycle)
                {
                    // Before a new pulse, one due clear is flushed. If it was for this same axis
                    // and bit, the 30 ms wait keeps the controller from seeing the old falling
                    // edge and the new rising edge too close together.
                    TurnOffOutput output = this.xBaseBackground();
                    if ((output.vpi_AxisNum == vii_AxisNumber) && (output.vpi_Offset == vii_Offset))
                    {
                        Thread.Sleep(30);
                    }
                }
                // Any nonzero mode, including 2, sets the bit. Only 0 clears it here.
                bool flag = this.xModbusSetBool(vii_TriggerFunctionality != 0, vii_AxisNumber, vii_Offset);
                if (vii_TriggerFunctionality == (int) eeTriggerFunctionality.cycle)
                {
                    // The entry is stamped after the write, so the delay counts from when the bit
                    // actually went high.
                    this.vgastruct_ToBeDisabled.Add(new TurnOffOutput(DateTime.Now, vii_AxisNumber, vii_Offset));
                }
                // For these bits the call always waits 61 ms and then runs one background pass.
                // With the 60 ms vgci_DelayTime, a pulse on these bits is normally cleared before
                // the call returns.
                switch (vii_Offset)
                {
                    case (int) eeWriteBitsOffset.vib_TriggerMoveAbsolute:
                    case (int) eeWriteBitsOffset.vib_TriggerMoveRelative:
                    case (int) eeWriteBitsOffset.vib_TriggerHome:
                    case (int) eeWriteBitsOffset.vib_ClearPathQueue:
                    case (int) eeWriteBitsOffset.vib_AddPathArc:
                    case (int) eeWriteBitsOffset.vib_AddPathLine:
                    case (int) eeWriteBitsOffset.vib_TriggerPathQueue:
                    case (int) eeWriteBitsOffset.vib_TriggerQueueLoad:
                        Thread.Sleep(0x3d);
                        this.xBaseBackground();
                        // For bit 11 in mode 0 or 2, the clear is also written directly, twice.
                        // This holds the path-queue trigger low even if the queued clear was not
                        // sent.
                        if (vii_Offset == (int) eeWriteBitsOffset.vib_TriggerPathQueue && vii_TriggerFunctionality != (int) eeTriggerFunctionality.on)
                        {
                            this.xModbusSetBool(false, vii_AxisNumber, vii_Offset);
                            this.xModbusSetBool(false, vii_AxisNumber, vii_Offset);
                        }
                        break;
                }
                return flag;
            }
        }

        private bool xWriteTriggerMulti(string vis_AxisToTrigger, int vii_Offset, bool vib_TriggerState)
        {
            int num = 0;
            if (vib_TriggerState)
            {
                num = 1;
            }
            return this.xWriteTriggerMulti(vis_AxisToTrigger, vii_Offset, num);
        }

        /// <summary>
        /// The mask is read from right to left. The last character is axis 1, the next one to the
        /// left is axis 2, and so on. Only the character "1" triggers an axis. An empty string
        /// triggers nothing and returns true. Each axis number still passes through the slot
        /// mapping.
        /// </summary>
        private bool xWriteTriggerMulti(string vis_AxisToTrigger, int vii_Offset, int vii_TriggerFunctionality)
        {
            bool flag = true;
            int vii_AxisNumber = 1;
            while (vis_AxisToTrigger.Length > 0)
            {
                if (vis_AxisToTrigger.Substring(vis_AxisToTrigger.Length - 1, 1) == "1")
                {
                    // One failed axis makes the result false, but the remaining axes are still
                    // triggered.
                    flag &= this.xWriteTrigger(this.xBaseGetControllerAxisNumber(vii_AxisNumber), vii_Offset, vii_TriggerFunctionality);
                }
                vii_AxisNumber++;
                vis_AxisToTrigger = vis_AxisToTrigger.Substring(0, vis_AxisToTrigger.Length - 1);
            }
            return flag;
        }

        /// <summary>
        /// Bit numbers in the status word returned by xReadMotionStatus.
        /// </summary>
        private enum eeReadMotionStatusFeedback
        {
            vob_AbsoluteEncoderResetComplete = 5,
            vob_AbsoluteEncoderResetRequired = 4,
            vob_AxisEnabled = 0,
            vob_AxisError = 7,
            vob_DirectionBitWriteComplete = 11,
            vob_DirectionBitWriteError = 12,
            vob_Estopped = 6,
            vob_HomeRequired = 2,
            vob_HomingBusy = 3,
            vob_HomingComplete = 8,
            vob_InterpolatedMoveComplete = 10,
            vob_Moving = 1,
            vob_Movecompleted = 9
        }

        private enum eeReadRegisterAxisOffset
        {
            voi_ErrorCode = 2,
            voi_GAP1 = 4,
            voi_GAP2 = 6,
            voi_GAP3 = 8,
            voi_GAP4 = 10,
            voi_StatusBits = 0,
            vof_MotionFeedbackAuxEncoder = 20,
            vof_MotionFeedbackErrorAmount = 0x12,
            vof_MotionFeedbackPosition = 12,
            vof_MotionFeedbackTorque = 14,
            vof_MotionFeedbackVelocity = 0x10
        }

        private enum eeReadRegisterMachineOffset
        {
            IOBlock
        }

        /// <summary>
        /// The int modes accepted by xWriteTrigger.
        /// </summary>
        private enum eeTriggerFunctionality
        {
            cycle = 2,
            off = 0,
            on = 1
        }

        /// <summary>
        /// Bit numbers in each slot's control word, which sits at slot base + 0.
        /// </summary>
        private enum eeWriteBitsOffset
        {
            vib_AddPathArc = 10,
            vib_AddPathLine = 9,
            vib_ClearPathQueue = 8,
            vib_EnableAxis = 0,
            vib_InvertDirection = 7,
            vib_TriggerDirectionBitSet = 15,
            vib_TriggerHome = 3,
            vib_TriggerJog = 12,
            vib_TriggerMoveAbsolute = 1,
            vib_TriggerMoveRelative = 2,
            vib_TriggerPathQueue = 11,
            vib_TriggerQueueLoad = 13,
            vib_TriggerResetAbsEncoder = 6,
            vib_TriggerSetOrigin = 4,
            vib_TriggerStop = 5,
            vib_TriggerTorqueMode = 14
        }

        /// <summary>
        /// Register offsets added to a slot's base address, where the base is 0x40 + slot × 0x40.
        /// </summary>
        private enum eeWriteRegisterOffset
        {
            vif_AccelAbsolute = 30,
            vif_AccelHome = 0x24,
            vif_AccelJog = 0x2a,
            vif_AccelPath = 40,
            vif_AccelRelative = 0x20,
            vif_AccelStop = 0x26,
            vif_AccelTorque = 0x22,
            vif_GAP2 = 60,
            vif_GAP3 = 0x3e,
            vif_OriginPosition = 0x36,
            vif_PathSegmentVar1 = 0x30,
            vif_PathSegmentVar2 = 50,
            vif_PathSegmentVar3 = 0x34,
            vif_PositionAbsolute = 0x2c,
            vif_PositionRelative = 0x2e,
            vif_TorqueHome = 0x38,
            vif_TorqueModeLimit = 0x3a,
            vif_VelocityAbsolute = 0x12,
            vif_VelocityHome = 0x18,
            vif_VelocityJog = 0x1c,
            vif_VelocityPath = 0x1a,
            vif_VelocityRelative = 20,
            vif_VelocityTorque = 0x16,
            vii_GAP2 = 12,
            vii_GAP3 = 14,
            vii_GAP4 = 0x10,
            vii_MaxError = 6,
            vii_OverallTorqueLimit = 10,
            vii_PathSetID = 8,
            vii_ScaleDenomenator = 4,
            vii_ScaleNumerator = 2,
            vii_TriggerBits = 0
        }
    }
}
