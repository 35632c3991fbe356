// Stand-in for the machine's Ethernet devices, which cannot be had here:
//  * the Yaskawa motion controllers that DorreNo.YaskawaControlsClass drives over Modbus TCP
//    (MachineSettings.ini Controller1IP and Controller2IP; the program's YasControl1/YasControl2,
//    or YasControlSigma7 on the one-controller models), and
//  * the Moxa ioLogik Ethernet I/O module that modMoxa drives (MachineSettings.ini MoxaIP).
// Each address given is one Modbus TCP device on port 502 (or --port). Nothing it reports is
// canned: the status, positions, velocities and inputs all follow from what was written to it.
//
// Controller (the register map YaskawaControlsClass uses):
//  * FC 0x10 writes holding registers, FC 0x04 reads input registers; both tables are 64K words
//    and separate. Anything else gets exception 01.
//  * Axis slot s (0..16) has its registers at 0x40 + 0x40·s. Holding +0/+1 is the control word
//    (int32, low word first); floats and int32s are two registers, low word first.
//  * Edges of the control word act as the controller does: bit1 rising moves to the absolute
//    target (+0x2C) at +0x12, bit2 rising moves by +0x2E at +0x14, the conveyor continue bit 17
//    (with enable bit 16 high) moves by +0x3C at +0x3E: status bit1 (moving) at once, the
//    position runs to the target over 0.3-2 s and lands on it exactly, then bit1 clears and bit9
//    (move complete) sets. Bit3 rising homes (bits 3+1 for 0.5 s, then position = origin +0x36,
//    bit8 home complete); bit4 rising sets the origin; bit5 rising or bit0 falling stops.
//    Bit0 (enable), bit12 (jog at +0x1C) and bit14 (torque at +0x16 for 0.5 s, then stalled)
//    are levels echoed in status. Bits 8/9/10/11 clear, add to and run the path queue (bit13
//    path busy, then bit10 complete; slot s and s + 1 follow the path's lines and arcs); bit15
//    answers with status bit11; bit24 latches the aux encoder origin (+0x10).
//  * Input registers: slot +0 status, +2 error code (0), +12 position, +14 torque (0), +16
//    velocity, +18 following error (0), +20 aux encoder (position + aux origin offset).
//    Register 120 is the onboard version (--version, default 123).
//  * IO block 0: output bit k is bit k of holding registers 0/1, input bit k is bit k of input
//    registers 0/1.
// Moxa: FC 01/02/05/0F; output k is coil k, input k is discrete input k.
// Inputs follow outputs by rules given on the command line, the wiring of the machine:
//    --io ADDR:IN=OUT[@MS]     input IN follows output OUT (after MS milliseconds)
//    --io ADDR:IN=!OUT[@MS]    input IN follows NOT output OUT
// and can be forced from standard input: "in ADDR IN 1", "in ADDR IN 0", "in ADDR IN -" (release: back
// to its rule, or off without one).
// Usage: YaskawaController [--port N] [--version N] [--quiet] [--moxa ADDR] [--io RULE]... ADDR...
namespace YaskawaController
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Threading;

    internal static class Program
    {
        internal static bool Quiet;
        private static readonly Stopwatch Clock = Stopwatch.StartNew();
        internal static double Now { get { return Clock.Elapsed.TotalSeconds; } }

        internal static void Log(string text)
        {
            lock (Clock)
            {
                Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") + " " + text);
            }
        }

        private static int Main(string[] args)
        {
            int port = 502;
            int version = 123;
            var devices = new Dictionary<string, Device>();
            var rules = new List<string>();
            var order = new List<string>();
            var kinds = new Dictionary<string, bool>();
            try
            {
                for (int i = 0; i < args.Length; i++)
                {
                    switch (args[i])
                    {
                        case "--port": port = int.Parse(args[++i]); break;
                        case "--version": version = int.Parse(args[++i]); break;
                        case "--quiet": Quiet = true; break;
                        case "--moxa": order.Add(args[++i]); kinds[args[i]] = true; break;
                        case "--io": rules.Add(args[++i]); break;
                        default:
                            if (args[i].StartsWith("-")) throw new ArgumentException("unknown option " + args[i]);
                            order.Add(args[i]); kinds[args[i]] = false; break;
                    }
                }
                if (order.Count == 0) throw new ArgumentException("no address given");
                foreach (string address in order)
                {
                    IPAddress.Parse(address);
                    if (!devices.ContainsKey(address)) devices[address] = new Device(address, kinds[address], version);
                }
                foreach (string rule in rules)
                {
                    int colon = rule.LastIndexOf(':');
                    Device device;
                    if (colon < 0 || !devices.TryGetValue(rule.Substring(0, colon), out device)) throw new ArgumentException("--io " + rule + ": no such device");
                    device.AddRule(rule.Substring(colon + 1));
                }
            }
            catch (Exception e) when (e is ArgumentException || e is FormatException || e is IndexOutOfRangeException)
            {
                Console.Error.WriteLine(e.Message);
                Console.Error.WriteLine("usage: YaskawaController [--port N] [--version N] [--quiet] [--moxa ADDR] [--io ADDR:IN=[!]OUT[@MS]]... ADDR...");
                return 2;
            }

            var listeners = new List<TcpListener>();
            foreach (Device device in devices.Values)
            {
                var listener = new TcpListener(IPAddress.Parse(device.Address), port);
                try
                {
                    listener.Start();
                }
                catch (SocketException e)
                {
                    Console.Error.WriteLine("cannot listen on " + device.Address + ":" + port + " - " + e.Message);
                    return 1;
                }
                listeners.Add(listener);
                var thread = new Thread(() => Accept(listener, device)) { IsBackground = true };
                thread.Start();
                Log("listening on " + device.Address + ":" + port + (device.IsMoxa ? " (Moxa I/O)" : " (motion controller)"));
            }

            var ticker = new Thread(() =>
            {
                while (true)
                {
                    foreach (Device device in devices.Values) device.Tick();
                    Thread.Sleep(10);
                }
            }) { IsBackground = true };
            ticker.Start();

            // Side channel: force inputs from standard input. Without a terminal it just waits.
            string line;
            while ((line = Console.ReadLine()) != null)
            {
                string[] words = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                Device device;
                if (words.Length == 4 && words[0] == "in" && devices.TryGetValue(words[1], out device))
                {
                    int bit;
                    if (int.TryParse(words[2], out bit) && bit >= 0 && bit < Device.IoBits && (words[3] == "0" || words[3] == "1" || words[3] == "-"))
                    {
                        device.Force(bit, words[3] == "-" ? (bool?) null : words[3] == "1");
                        continue;
                    }
                }
                if (words.Length > 0) Console.Error.WriteLine("? expected: in ADDR INPUT 0|1|-");
            }
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        private static void Accept(TcpListener listener, Device device)
        {
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var thread = new Thread(() => Serve(client, device)) { IsBackground = true };
                thread.Start();
            }
        }

        private static void Serve(TcpClient client, Device device)
        {
            string peer = client.Client.RemoteEndPoint.ToString();
            Log(device.Address + ": connection from " + peer);
            try
            {
                using (client)
                {
                    NetworkStream stream = client.GetStream();
                    while (true)
                    {
                        byte[] header = ReadExactly(stream, 7);
                        if (header == null) break;
                        int length = (header[4] << 8) | header[5];
                        if (length < 2 || length > 260) break;
                        byte[] pdu = ReadExactly(stream, length - 1);
                        if (pdu == null) break;
                        byte[] reply = device.Handle(pdu);
                        byte[] frame = new byte[7 + reply.Length];
                        frame[0] = header[0];
                        frame[1] = header[1];
                        frame[4] = (byte) ((reply.Length + 1) >> 8);
                        frame[5] = (byte) (reply.Length + 1);
                        frame[6] = header[6];
                        Array.Copy(reply, 0, frame, 7, reply.Length);
                        stream.Write(frame, 0, frame.Length);
                    }
                }
            }
            catch (IOException)
            {
            }
            catch (SocketException)
            {
            }
            Log(device.Address + ": " + peer + " closed");
        }

        private static byte[] ReadExactly(Stream stream, int count)
        {
            byte[] buffer = new byte[count];
            int done = 0;
            while (done < count)
            {
                int n = stream.Read(buffer, done, count - done);
                if (n <= 0) return null;
                done += n;
            }
            return buffer;
        }
    }

    /// <summary>One input fed from one output.</summary>
    internal sealed class Rule
    {
        public int Input, Output;
        public bool Invert;
        public double Delay;
        public bool Source, Value;
        public double Changed = double.NegativeInfinity;
    }

    /// <summary>What one axis slot is doing and what its status says.</summary>
    internal sealed class Slot
    {
        public enum Motion { None, Move, Home, Torque, Path, Jog }

        public int Index;
        public int Control;
        public float Position, Velocity, AuxOffset;
        public bool Moving, HomingBusy, HomeComplete, MoveComplete, PathComplete, DriveWriteDone, PathBusy;
        public bool AbsResetRequired, AbsResetComplete;
        public Motion Doing;
        public double Started, Duration, LastTick;
        public float From, To;
        public List<float[]> Queue = new List<float[]>();
        public List<double[]> Path = new List<double[]>();

        public int Base { get { return 0x40 + 0x40 * this.Index; } }

        public int Status
        {
            get
            {
                int status = 0;
                if ((this.Control & 1) != 0 || this.Moving) status |= 1;
                if (this.Moving) status |= 1 << 1;
                if (this.HomingBusy) status |= 1 << 3;
                if (this.AbsResetRequired) status |= 1 << 4;
                if (this.AbsResetComplete) status |= 1 << 5;
                if (this.HomeComplete) status |= 1 << 8;
                if (this.MoveComplete) status |= 1 << 9;
                if (this.PathComplete) status |= 1 << 10;
                if (this.DriveWriteDone) status |= 1 << 11;
                if (this.PathBusy) status |= 1 << 13;
                return status;
            }
        }
    }

    internal sealed class Device
    {
        public const int IoBits = 1024;
        private const int Slots = 17;
        private const double MinMove = 0.3, MaxMove = 2.0, HomeTime = 0.5, TorqueTime = 0.5, PathTime = 0.5;

        public readonly string Address;
        public readonly bool IsMoxa;
        private readonly int version;
        private readonly object sync = new object();
        private readonly ushort[] holding = new ushort[65536];
        private readonly ushort[] input = new ushort[65536];
        private readonly bool[] coils = new bool[65536];
        private readonly bool[] discrete = new bool[65536];
        private readonly Slot[] slots = new Slot[Slots];
        private readonly List<Rule> rules = new List<Rule>();
        private readonly bool?[] forced = new bool?[IoBits];

        public Device(string address, bool isMoxa, int version)
        {
            this.Address = address;
            this.IsMoxa = isMoxa;
            this.version = version;
            for (int i = 0; i < Slots; i++) this.slots[i] = new Slot { Index = i };
        }

        public void AddRule(string text)
        {
            // IN=[!]OUT[@MS]
            string[] parts = text.Split('=');
            if (parts.Length != 2) throw new ArgumentException("--io rule " + text);
            var rule = new Rule { Input = int.Parse(parts[0]) };
            string source = parts[1];
            int at = source.IndexOf('@');
            if (at >= 0)
            {
                rule.Delay = int.Parse(source.Substring(at + 1)) / 1000.0;
                source = source.Substring(0, at);
            }
            if (source.StartsWith("!"))
            {
                rule.Invert = true;
                source = source.Substring(1);
            }
            rule.Output = int.Parse(source);
            if (rule.Input < 0 || rule.Input >= IoBits || rule.Output < 0 || rule.Output >= IoBits) throw new ArgumentException("--io rule " + text + ": bit out of range");
            rule.Value = rule.Invert;
            rule.Source = false;
            lock (this.sync)
            {
                this.rules.Add(rule);
                this.SetInput(rule.Input, this.forced[rule.Input] ?? rule.Value);
            }
        }

        public void Force(int bit, bool? value)
        {
            lock (this.sync)
            {
                this.forced[bit] = value;
                Program.Log(this.Address + ": input " + bit + (value == null ? " released" : " forced " + (value.Value ? "on" : "off")));
                if (value == null) this.SetInput(bit, false);
                this.UpdateInputs();
            }
        }

        private bool GetOutput(int bit)
        {
            if (this.IsMoxa) return this.coils[bit];
            return (this.holding[bit / 16] & (1 << (bit % 16))) != 0;
        }

        private void SetInput(int bit, bool value)
        {
            if (this.IsMoxa)
            {
                this.discrete[bit] = value;
                return;
            }
            if (value) this.input[bit / 16] |= (ushort) (1 << (bit % 16));
            else this.input[bit / 16] &= (ushort) ~(1 << (bit % 16));
        }

        private void UpdateInputs()
        {
            double now = Program.Now;
            foreach (Rule rule in this.rules)
            {
                bool source = this.GetOutput(rule.Output) ^ rule.Invert;
                if (source != rule.Source)
                {
                    rule.Source = source;
                    rule.Changed = now;
                }
                if (rule.Value != rule.Source && now - rule.Changed >= rule.Delay) rule.Value = rule.Source;
                if (this.forced[rule.Input] == null) this.SetInput(rule.Input, rule.Value);
            }
            for (int bit = 0; bit < IoBits; bit++)
            {
                if (this.forced[bit] != null) this.SetInput(bit, this.forced[bit].Value);
            }
        }

        // ---- Modbus ------------------------------------------------------------------------

        public byte[] Handle(byte[] pdu)
        {
            byte function = pdu[0];
            lock (this.sync)
            {
                try
                {
                    if (this.IsMoxa)
                    {
                        switch (function)
                        {
                            case 0x01: return this.ReadBits(pdu, this.coils);
                            case 0x02: return this.ReadBits(pdu, this.discrete);
                            case 0x05: return this.WriteCoil(pdu);
                            case 0x0F: return this.WriteCoils(pdu);
                        }
                    }
                    else
                    {
                        switch (function)
                        {
                            case 0x04: return this.ReadInputRegisters(pdu);
                            case 0x10: return this.WriteRegisters(pdu);
                        }
                    }
                    return new byte[] { (byte) (function | 0x80), 1 };
                }
                catch (ModbusException e)
                {
                    return new byte[] { (byte) (function | 0x80), e.Code };
                }
                catch (IndexOutOfRangeException)
                {
                    return new byte[] { (byte) (function | 0x80), 3 };
                }
            }
        }

        private sealed class ModbusException : Exception
        {
            public readonly byte Code;
            public ModbusException(byte code) { this.Code = code; }
        }

        private static int Word(byte[] pdu, int at) { return (pdu[at] << 8) | pdu[at + 1]; }

        private static void CheckRange(int start, int count, int max)
        {
            if (count < 1 || count > max) throw new ModbusException(3);
            if (start + count > 65536) throw new ModbusException(2);
        }

        private byte[] ReadInputRegisters(byte[] pdu)
        {
            int start = Word(pdu, 1), count = Word(pdu, 3);
            CheckRange(start, count, 125);
            byte[] reply = new byte[2 + 2 * count];
            reply[0] = 0x04;
            reply[1] = (byte) (2 * count);
            for (int i = 0; i < count; i++)
            {
                int value = this.InputRegister(start + i);
                reply[2 + 2 * i] = (byte) (value >> 8);
                reply[3 + 2 * i] = (byte) value;
            }
            return reply;
        }

        private byte[] WriteRegisters(byte[] pdu)
        {
            int start = Word(pdu, 1), count = Word(pdu, 3);
            CheckRange(start, count, 123);
            if (pdu[5] != 2 * count || pdu.Length < 6 + 2 * count) throw new ModbusException(3);
            for (int i = 0; i < count; i++)
            {
                int value = Word(pdu, 6 + 2 * i);
                if (start + i < 2 && !Program.Quiet)
                {
                    for (int bit = 0; bit < 16; bit++)
                    {
                        if (((this.holding[start + i] ^ value) & (1 << bit)) != 0) Program.Log(this.Address + ": output " + (16 * (start + i) + bit) + ((value & (1 << bit)) != 0 ? " on" : " off"));
                    }
                }
                this.holding[start + i] = (ushort) value;
            }
            for (int s = 0; s < Slots; s++)
            {
                int b = this.slots[s].Base;
                if (b + 1 >= start && b < start + count) this.Control(this.slots[s], this.holding[b] | (this.holding[b + 1] << 16));
            }
            if (start < 0x40) this.UpdateInputs();
            return new byte[] { 0x10, pdu[1], pdu[2], pdu[3], pdu[4] };
        }

        private byte[] ReadBits(byte[] pdu, bool[] table)
        {
            int start = Word(pdu, 1), count = Word(pdu, 3);
            CheckRange(start, count, 2000);
            byte[] reply = new byte[2 + (count + 7) / 8];
            reply[0] = pdu[0];
            reply[1] = (byte) ((count + 7) / 8);
            for (int i = 0; i < count; i++)
            {
                if (table[start + i]) reply[2 + i / 8] |= (byte) (1 << (i % 8));
            }
            return reply;
        }

        private byte[] WriteCoil(byte[] pdu)
        {
            int address = Word(pdu, 1), value = Word(pdu, 3);
            if (value != 0xFF00 && value != 0) throw new ModbusException(3);
            this.coils[address] = value == 0xFF00;
            if (!Program.Quiet) Program.Log(this.Address + ": output " + address + (value == 0 ? " off" : " on"));
            this.UpdateInputs();
            return new byte[] { 0x05, pdu[1], pdu[2], pdu[3], pdu[4] };
        }

        private byte[] WriteCoils(byte[] pdu)
        {
            int start = Word(pdu, 1), count = Word(pdu, 3);
            CheckRange(start, count, 1968);
            if (pdu[5] != (count + 7) / 8 || pdu.Length < 6 + pdu[5]) throw new ModbusException(3);
            for (int i = 0; i < count; i++) this.coils[start + i] = (pdu[6 + i / 8] & (1 << (i % 8))) != 0;
            this.UpdateInputs();
            return new byte[] { 0x0F, pdu[1], pdu[2], pdu[3], pdu[4] };
        }

        // ---- Controller registers ----------------------------------------------------------

        private float Real(int register)
        {
            return BitConverter.Int32BitsToSingle(this.holding[register] | (this.holding[register + 1] << 16));
        }

        private int InputRegister(int register)
        {
            if (register == 120) return this.version;
            if (register < 0x40) return this.input[register];
            int s = (register - 0x40) / 0x40, offset = (register - 0x40) % 0x40;
            if (s >= Slots) return this.input[register];
            Slot slot = this.slots[s];
            switch (offset)
            {
                case 0: return slot.Status;
                case 12: case 13: return Half(slot.Position, offset - 12);
                case 16: case 17: return Half(slot.Velocity, offset - 16);
                case 20: case 21: return Half(slot.Position + slot.AuxOffset, offset - 20);
                default: return 0;
            }
        }

        private static int Half(float value, int which)
        {
            int bits = BitConverter.SingleToInt32Bits(value);
            return which == 0 ? bits & 0xFFFF : (bits >> 16) & 0xFFFF;
        }

        private static bool Rose(int before, int after, int bit) { return (before & (1 << bit)) == 0 && (after & (1 << bit)) != 0; }
        private static bool Fell(int before, int after, int bit) { return (before & (1 << bit)) != 0 && (after & (1 << bit)) == 0; }

        private void Note(Slot slot, string text)
        {
            if (!Program.Quiet) Program.Log(this.Address + " slot " + slot.Index + ": " + text);
        }

        /// <summary>Acts on the edges between the slot's last control word and this one.</summary>
        private void Control(Slot slot, int control)
        {
            int before = slot.Control;
            slot.Control = control;
            if (before == control) return;
            int b = slot.Base;
            double now = Program.Now;

            if (Fell(before, control, 0) || Rose(before, control, 5))
            {
                if (slot.Doing != Slot.Motion.None) Note(slot, "stopped at " + slot.Position.ToString(CultureInfo.InvariantCulture));
                this.Stop(slot);
            }
            if (Rose(before, control, 0)) Note(slot, "enabled");
            if (Rose(before, control, 1)) this.Move(slot, this.Real(b + 0x2C), this.Real(b + 0x12), "absolute");
            if (Rose(before, control, 2)) this.Move(slot, slot.Position + this.Real(b + 0x2E), this.Real(b + 0x14), "relative");
            if (Rose(before, control, 17) && (control & (1 << 16)) != 0) this.Move(slot, slot.Position + this.Real(b + 0x3C), this.Real(b + 0x3E), "conveyor");
            if (Rose(before, control, 3))
            {
                slot.Doing = Slot.Motion.Home;
                slot.Started = now;
                slot.Duration = HomeTime;
                slot.Moving = true;
                slot.HomingBusy = true;
                slot.HomeComplete = false;
                slot.Velocity = this.Real(b + 0x18);
                Note(slot, "homing");
            }
            if (Rose(before, control, 4))
            {
                slot.Position = this.Real(b + 0x36);
                slot.HomeComplete = true;
                Note(slot, "origin set to " + slot.Position.ToString(CultureInfo.InvariantCulture));
            }
            if ((control & (1 << 6)) != 0 && slot.AbsResetRequired)
            {
                slot.AbsResetRequired = false;
                slot.AbsResetComplete = true;
            }
            if (Rose(before, control, 8))
            {
                slot.Queue.Clear();
                slot.PathComplete = false;
            }
            if (Rose(before, control, 9)) slot.Queue.Add(new[] { this.Real(b + 0x30), this.Real(b + 0x32) });
            if (Rose(before, control, 10)) slot.Queue.Add(new[] { this.Real(b + 0x30), this.Real(b + 0x32), this.Real(b + 0x34) });
            if (Rose(before, control, 11))
            {
                slot.Doing = Slot.Motion.Path;
                slot.Started = now;
                slot.Duration = PathTime;
                slot.Moving = true;
                slot.PathBusy = true;
                slot.PathComplete = false;
                Note(slot, "running a path of " + slot.Queue.Count + " segments");
                this.PlanPath(slot);
            }
            if (Rose(before, control, 12))
            {
                slot.Doing = Slot.Motion.Jog;
                slot.Started = now;
                slot.LastTick = now;
                slot.Moving = true;
                slot.Velocity = this.Real(b + 0x1C);
                Note(slot, "jog at " + slot.Velocity.ToString(CultureInfo.InvariantCulture));
            }
            if (Fell(before, control, 12) && slot.Doing == Slot.Motion.Jog) this.Stop(slot);
            if (Rose(before, control, 14))
            {
                slot.Doing = Slot.Motion.Torque;
                slot.Started = now;
                slot.LastTick = now;
                slot.Duration = TorqueTime;
                slot.Moving = true;
                slot.Velocity = this.Real(b + 0x16);
                Note(slot, "torque move at " + slot.Velocity.ToString(CultureInfo.InvariantCulture));
            }
            if (Fell(before, control, 14) && slot.Doing == Slot.Motion.Torque) this.Stop(slot);
            if (Rose(before, control, 15)) slot.DriveWriteDone = true;
            if (Fell(before, control, 15)) slot.DriveWriteDone = false;
            if (Rose(before, control, 24)) slot.AuxOffset = this.Real(b + 0x10) - slot.Position;
        }

        private void Move(Slot slot, float target, float speed, string kind)
        {
            speed = Math.Abs(speed);
            float distance = Math.Abs(target - slot.Position);
            slot.Doing = Slot.Motion.Move;
            slot.From = slot.Position;
            slot.To = target;
            slot.Started = Program.Now;
            // The move time is the distance over the commanded speed, clamped to 0.3-2 s, so it
            // ignores acceleration and the real travel time. For example, 10 units at speed 2
            // would take about 5 s on a real axis but ends here after 2.0 s, and 0.1 units at
            // speed 100 still takes 0.3 s.
            slot.Duration = Math.Clamp(distance / Math.Max(speed, 1e-6), MinMove, MaxMove);
            slot.Moving = true;
            slot.MoveComplete = false;
            // The reported velocity is the commanded speed, raised to at least 0.05 and signed
            // toward the target, from the first moment of the move. It is not the rate the
            // position actually changes at: in the 10-units-at-speed-2 case the position advances
            // 5 per second while 2 is reported.
            slot.Velocity = (target < slot.Position ? -1 : 1) * Math.Max(speed, 0.05f);
            Note(slot, kind + " move " + slot.From.ToString(CultureInfo.InvariantCulture) + " -> " + target.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// Lays out the queued path as points that slot s (the path's X) and slot s + 1 (its Y)
        /// pass through. A line [x, y] goes to the path's start plus (x, y); an arc [radius, start
        /// angle, sweep] starts where the head is, at the start angle on its circle, and turns by
        /// the sweep (degrees, negative clockwise), in steps of at most 10 degrees. Each segment's
        /// end is logged.
        /// </summary>
        private void PlanPath(Slot slot)
        {
            double x0 = slot.Position, y0 = slot.Index + 1 < Slots ? this.slots[slot.Index + 1].Position : 0;
            double x = x0, y = y0;
            slot.Path = new List<double[]> { new[] { x, y } };
            foreach (float[] segment in slot.Queue)
            {
                if (segment.Length == 2)
                {
                    x = x0 + segment[0];
                    y = y0 + segment[1];
                    slot.Path.Add(new[] { x, y });
                }
                else
                {
                    double start = segment[1] * Math.PI / 180, sweep = segment[2] * Math.PI / 180;
                    double cx = x - segment[0] * Math.Cos(start), cy = y - segment[0] * Math.Sin(start);
                    int steps = Math.Max(1, (int) Math.Ceiling(Math.Abs(segment[2]) / 10));
                    for (int k = 1; k <= steps; k++)
                    {
                        x = cx + segment[0] * Math.Cos(start + sweep * k / steps);
                        y = cy + segment[0] * Math.Sin(start + sweep * k / steps);
                        slot.Path.Add(new[] { x, y });
                    }
                }
                Note(slot, "path " + (segment.Length == 2 ? "line" : "arc") + " to " + x.ToString("0.###", CultureInfo.InvariantCulture) + ", " + y.ToString("0.###", CultureInfo.InvariantCulture));
            }
        }

        private void Stop(Slot slot)
        {
            slot.Doing = Slot.Motion.None;
            slot.Moving = false;
            slot.HomingBusy = false;
            slot.PathBusy = false;
            slot.Velocity = 0;
        }

        /// <summary>Advances every running motion and the input rules; called every 10 ms.</summary>
        public void Tick()
        {
            lock (this.sync)
            {
                double now = Program.Now;
                foreach (Slot slot in this.slots)
                {
                    double t = now - slot.Started;
                    switch (slot.Doing)
                    {
                        case Slot.Motion.Move:
                            if (t >= slot.Duration)
                            {
                                this.Stop(slot);
                                slot.Position = slot.To;
                                slot.MoveComplete = true;
                                Note(slot, "arrived at " + slot.Position.ToString(CultureInfo.InvariantCulture));
                            }
                            else
                            {
                                // The position moves at a constant rate from From to To, with no
                                // acceleration or deceleration ramp, unlike a servo axis following
                                // a motion profile.
                                slot.Position = slot.From + (float) ((slot.To - slot.From) * (t / slot.Duration));
                            }
                            break;
                        case Slot.Motion.Home:
                            if (t >= slot.Duration)
                            {
                                this.Stop(slot);
                                // Homing leaves the position where it was for the whole 0.5 s,
                                // even though a homing velocity is reported. Then it jumps
                                // straight to the origin register, whereas a real axis travels to
                                // its home position.
                                slot.Position = this.Real(slot.Base + 0x36);
                                slot.HomeComplete = true;
                                Note(slot, "homed at " + slot.Position.ToString(CultureInfo.InvariantCulture));
                            }
                            break;
                        case Slot.Motion.Jog:
                            slot.Velocity = this.Real(slot.Base + 0x1C);
                            slot.Position += (float) (slot.Velocity * (now - slot.LastTick));
                            slot.LastTick = now;
                            break;
                        case Slot.Motion.Torque:
                            if (slot.Moving)
                            {
                                slot.Position += (float) (slot.Velocity * (now - slot.LastTick));
                                slot.LastTick = now;
                                if (t >= slot.Duration)
                                {
                                    // Stalled against the part: the torque bit stays high, motion ends.
                                    slot.Moving = false;
                                    slot.Velocity = 0;
                                    Note(slot, "stalled at " + slot.Position.ToString(CultureInfo.InvariantCulture));
                                }
                            }
                            break;
                        case Slot.Motion.Path:
                            // The whole path, however long, runs in the fixed 0.5 s PathTime,
                            // spread evenly over the planned points rather than over distance. For
                            // example, with 3 points (2 legs), the head reaches the middle point
                            // at 0.25 s whatever the legs' lengths, where a real controller would
                            // take a time set by the path length and feed rate.
                            double along = Math.Min(t / slot.Duration, 1) * (slot.Path.Count - 1);
                            int point = Math.Min((int) along, slot.Path.Count - 1), next = Math.Min(point + 1, slot.Path.Count - 1);
                            slot.Position = (float) (slot.Path[point][0] + (slot.Path[next][0] - slot.Path[point][0]) * (along - point));
                            if (slot.Index + 1 < Slots) this.slots[slot.Index + 1].Position = (float) (slot.Path[point][1] + (slot.Path[next][1] - slot.Path[point][1]) * (along - point));
                            if (t >= slot.Duration)
                            {
                                this.Stop(slot);
                                // Every slot reports the interpolated move complete.
                                foreach (Slot other in this.slots) other.PathComplete = true;
                                Note(slot, "path complete");
                            }
                            break;
                    }
                }
                this.UpdateInputs();
            }
        }
    }
}
