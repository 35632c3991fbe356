namespace DorreNo
{
    using System;

    /// <summary>
    /// A pulsed control bit waiting to be cleared: when it went high, on which slot, which bit.
    /// xBaseBackground returns one with vpi_AxisNum -1 when it cleared nothing.
    /// </summary>
    public struct TurnOffOutput
    {
        public DateTime vpdate_TriggeredTime;
        public int vpi_AxisNum;
        public int vpi_Offset;

        public TurnOffOutput(DateTime vidate_TriggeredTime, int vii_AxisNum, int vii_Offset)
        {
            this.vpdate_TriggeredTime = vidate_TriggeredTime;
            this.vpi_AxisNum = vii_AxisNum;
            this.vpi_Offset = vii_Offset;
        }
    }
}
