namespace DorreNo.Tests
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Threading;

    /// <summary>
    /// A Modbus TCP listener on 127.0.0.1 at a free port. One register table stands behind both
    /// FC 0x04 reads and FC 0x10 writes, so what is written reads back at the same address. It
    /// records each write and answers writes to refused addresses with exception 02.
    /// </summary>
    internal sealed class LoopbackDevice : IDisposable
    {
        private readonly TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        private readonly ushort[] registers = new ushort[65536];
        private readonly List<KeyValuePair<int, ushort[]>> writes = new List<KeyValuePair<int, ushort[]>>();
        private readonly HashSet<int> refused = new HashSet<int>();
        private readonly List<TcpClient> clients = new List<TcpClient>();

        public LoopbackDevice()
        {
            this.listener.Start();
            new Thread(this.Accept) { IsBackground = true }.Start();
        }

        /// <summary>"127.0.0.1:port", as xWriteSetIPAddress takes it.</summary>
        public string Address
        {
            get { return "127.0.0.1:" + ((IPEndPoint) this.listener.LocalEndpoint).Port; }
        }

        public ushort this[int register]
        {
            get { lock (this.registers) return this.registers[register]; }
            set { lock (this.registers) this.registers[register] = value; }
        }

        /// <summary>A float as the controller keeps it: low word at register, high word after.</summary>
        public float Real(int register)
        {
            lock (this.registers)
            {
                return BitConverter.ToSingle(BitConverter.GetBytes(this.registers[register] | (this.registers[register + 1] << 16)), 0);
            }
        }

        public void SetReal(int register, float value)
        {
            int bits = BitConverter.ToInt32(BitConverter.GetBytes(value), 0);
            lock (this.registers)
            {
                this.registers[register] = (ushort) bits;
                this.registers[register + 1] = (ushort) (bits >> 16);
            }
        }

        /// <summary>The low word of every write that started at register, in order.</summary>
        public List<int> WordsWrittenAt(int register)
        {
            var words = new List<int>();
            lock (this.registers)
            {
                foreach (var write in this.writes)
                {
                    if (write.Key == register) words.Add(write.Value[0]);
                }
            }
            return words;
        }

        public void Refuse(int register)
        {
            lock (this.registers) this.refused.Add(register);
        }

        public void Dispose()
        {
            this.listener.Stop();
            lock (this.clients)
            {
                foreach (TcpClient client in this.clients) client.Close();
            }
        }

        private void Accept()
        {
            try
            {
                while (true)
                {
                    TcpClient client = this.listener.AcceptTcpClient();
                    lock (this.clients) this.clients.Add(client);
                    new Thread(() => this.Serve(client)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException)
            {
            }
            catch (ObjectDisposedException)
            {
            }
        }

        private void Serve(TcpClient client)
        {
            try
            {
                NetworkStream stream = client.GetStream();
                while (true)
                {
                    byte[] header = ReadExactly(stream, 7);
                    byte[] pdu = ReadExactly(stream, ((header[4] << 8) | header[5]) - 1);
                    byte[] reply = this.Handle(pdu);
                    byte[] frame = new byte[7 + reply.Length];
                    Array.Copy(header, frame, 4);
                    frame[4] = (byte) ((reply.Length + 1) >> 8);
                    frame[5] = (byte) (reply.Length + 1);
                    frame[6] = header[6];
                    Array.Copy(reply, 0, frame, 7, reply.Length);
                    stream.Write(frame, 0, frame.Length);
                }
            }
            catch (IOException)
            {
            }
            catch (ObjectDisposedException)
            {
            }
            catch (InvalidOperationException)
            {
            }
        }

        private byte[] Handle(byte[] pdu)
        {
            int start = (pdu[1] << 8) | pdu[2];
            int count = (pdu[3] << 8) | pdu[4];
            lock (this.registers)
            {
                if (pdu[0] == 0x04)
                {
                    byte[] reply = new byte[2 + 2 * count];
                    reply[0] = 0x04;
                    reply[1] = (byte) (2 * count);
                    for (int i = 0; i < count; i++)
                    {
                        reply[2 + 2 * i] = (byte) (this.registers[start + i] >> 8);
                        reply[3 + 2 * i] = (byte) this.registers[start + i];
                    }
                    return reply;
                }
                if (pdu[0] == 0x10)
                {
                    if (this.refused.Contains(start)) return new byte[] { 0x90, 0x02 };
                    var words = new ushort[count];
                    for (int i = 0; i < count; i++) words[i] = (ushort) ((pdu[6 + 2 * i] << 8) | pdu[7 + 2 * i]);
                    Array.Copy(words, 0, this.registers, start, count);
                    this.writes.Add(new KeyValuePair<int, ushort[]>(start, words));
                    return new byte[] { 0x10, pdu[1], pdu[2], pdu[3], pdu[4] };
                }
                return new byte[] { (byte) (pdu[0] | 0x80), 0x01 };
            }
        }

        private static byte[] ReadExactly(Stream stream, int count)
        {
            byte[] buffer = new byte[count];
            for (int done = 0; done < count;)
            {
                int n = stream.Read(buffer, done, count - done);
                if (n <= 0) throw new IOException("closed");
                done += n;
            }
            return buffer;
        }
    }
}
