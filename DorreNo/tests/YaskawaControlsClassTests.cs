namespace DorreNo.Tests
{
    using System;
    using System.Threading;
    using Xunit;

    public class YaskawaControlsClassTests : IDisposable
    {
        // Slot s starts at register 0x40 + 0x40·s.
        private static int Slot(int s) { return 0x40 + 0x40 * s; }

        private readonly LoopbackDevice device = new LoopbackDevice();
        private readonly YaskawaControlsClass controls = new YaskawaControlsClass();

        public YaskawaControlsClassTests()
        {
            Assert.True(this.controls.xWriteSetIPAddress(this.device.Address), this.controls.xBaseReadDLLError());
        }

        public void Dispose()
        {
            this.controls.xModbusDisconnect();
            this.device.Dispose();
        }

        [Fact]
        public void IOBlockWrittenIsReadBack()
        {
            Assert.True(this.controls.xBaseReadConnected());
            Assert.True(this.controls.xWriteIOBlock(0, 0x80012345L));
            // Low word first, each word big-endian on the wire.
            Assert.Equal(0x2345, this.device[0]);
            Assert.Equal(0x8001, this.device[1]);
            Assert.Equal(unchecked((int) 0x80012345), this.controls.xReadIOBlock(0));
        }

        [Fact]
        public void AxesLandOnTheirSlots()
        {
            // Axes 3, 4, 6, 7, 9 and 10 are slots 0 to 5; any other axis n is slot n - 1.
            Assert.True(this.controls.xWriteMotionSetAbsolutePosition(3, 3f));
            Assert.True(this.controls.xWriteMotionSetAbsolutePosition(10, 10f));
            Assert.True(this.controls.xWriteMotionSetAbsolutePosition(5, 5f));
            Assert.True(this.controls.xWriteMotionSetAbsolutePosition(12, 12f));
            Assert.Equal(3f, this.device.Real(Slot(0) + 0x2C));
            Assert.Equal(10f, this.device.Real(Slot(5) + 0x2C));
            Assert.Equal(5f, this.device.Real(Slot(4) + 0x2C));
            Assert.Equal(12f, this.device.Real(Slot(11) + 0x2C));
        }

        [Fact]
        public void AbsoluteTriggerPulsesBit1AndKeepsTheEnable()
        {
            Assert.True(this.controls.xWriteMotionServoOn(6, true));
            // The loopback device shows the control word as the status, so "moving" is seen at once.
            Assert.True(this.controls.xWriteMotionTriggerAbsolute(6));
            Assert.Equal(new[] { 1, 3, 1 }, this.device.WordsWrittenAt(Slot(2)));
        }

        [Fact]
        public void InvertDirectionFollowsItsArgument()
        {
            // Axis 4 is slot 1; the invert bit is bit 7 of its control word.
            Assert.True(this.controls.xWriteMotionInvertDirection(4, true));
            Assert.True(this.controls.xWriteMotionInvertDirection(4, false));
            Assert.Equal(new[] { 0x80, 0 }, this.device.WordsWrittenAt(Slot(1)));
        }

        [Fact]
        public void StatusAndPositionAreDecoded()
        {
            this.device[Slot(3)] = 0x0301;
            this.device.SetReal(Slot(3) + 12, -7.25f);
            Assert.Equal(0x0301, this.controls.xReadMotionStatus(7));
            Assert.Equal(-7.25f, this.controls.xReadMotionPosition(7));
        }

        [Fact]
        public void RefusedWriteReturnsFalseAndTheNextOneGoesThrough()
        {
            this.device.Refuse(Slot(0) + 0x1C);
            Assert.False(this.controls.xWriteMotionSetVelocityJog(3, 10f));
            Assert.NotEqual("", this.controls.xBaseReadDLLError());
            Assert.True(this.controls.xWriteMotionSetVelocityJog(4, 20f));
            Assert.Equal(20f, this.device.Real(Slot(1) + 0x1C));
        }

        [Fact]
        public void RequestsFromSeveralThreadsKeepTheirReplies()
        {
            int wrong = 0;
            var threads = new Thread[4];
            for (int t = 0; t < threads.Length; t++)
            {
                int block = t + 1;
                threads[t] = new Thread(() =>
                {
                    for (int i = 0; i < 100; i++)
                    {
                        int value = (block << 24) | i;
                        if (!this.controls.xWriteIOBlock(block, value) || this.controls.xReadIOBlock(block) != value) Interlocked.Increment(ref wrong);
                    }
                });
                threads[t].Start();
            }
            foreach (Thread thread in threads) thread.Join();
            Assert.Equal(0, wrong);
        }
    }
}
