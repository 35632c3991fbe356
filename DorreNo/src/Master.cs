/*
 * Implements a small Modbus TCP master on one socket. connect records the host and port and opens
 * the socket through xOpen. ReadInputRegister and WriteMultipleRegister build a request body and
 * pass it to xTransact, which adds the header, writes the frame, reads the reply header and then
 * the body through xReadExactly, and returns the bytes after the function code. Each request
 * method checks that reply, then passes it to OnResponseData. The client, stream, connected flag
 * and address are shared state, set by xOpen and reset by xClose.
 */
namespace DorreNo
{
    using System;
    using System.IO;
    using System.Net.Sockets;

    /// <summary>
    /// Modbus TCP client used by YaskawaControlsClass. Only the two functions the class sends are
    /// here: 0x04 (read input registers) and 0x10 (write multiple registers). Each request and its
    /// reply run under one lock, so callers on several threads never interleave on the socket.
    /// A failed request throws; the socket is then closed, and the next request reconnects to the
    /// last address.
    /// </summary>
    public class Master
    {
        // Fields
        private object vgo_Owner;
        private TcpClient vgu_Client;
        private NetworkStream vgu_Stream;
        private string vgs_IPAddress = "";
        /// <summary>
        /// 0x1f6 is 502, the default Modbus TCP port, used until connect supplies another.
        /// </summary>
        private ushort vgi_Port = 0x1f6;
        private bool vgb_Connected;
        /// <summary>
        /// Bounds the connect wait in xOpen and becomes the socket's send and receive timeout, so a
        /// silent peer fails a request after about 2000 ms.
        /// </summary>
        private int vgi_Timeout = 2000;
        private object vpu_Lock = new object();
        /// <summary>
        /// Written by xFail and by a failed connect; it is never cleared here, so it holds the last
        /// failure until a caller resets it.
        /// </summary>
        public string vps_Error = "";

        public delegate void ResponseData(ushort id, byte function, byte[] data);

        public event ResponseData OnResponseData;

        // Methods
        public Master(object vio_Owner)
        {
            this.vgo_Owner = vio_Owner;
        }

        public bool connected
        {
            get
            {
                return this.vgb_Connected;
            }
        }

        /// <summary>
        /// Drops any open connection and opens a new one to vis_IPAddress:vii_Port. An address
        /// written as "host:port" names its own port, which then replaces vii_Port. Returns 1 when
        /// connected and 0 otherwise, with the reason in vps_Error.
        /// </summary>
        public int connect(string vis_IPAddress, ushort vii_Port)
        {
            lock (this.vpu_Lock)
            {
                this.xClose();
                int num = vis_IPAddress.LastIndexOf(':');
                ushort num2;
                if ((num > 0) && (vis_IPAddress.IndexOf(':') == num) && ushort.TryParse(vis_IPAddress.Substring(num + 1), out num2))
                {
                    vii_Port = num2;
                    vis_IPAddress = vis_IPAddress.Substring(0, num);
                }
                this.vgs_IPAddress = vis_IPAddress;
                this.vgi_Port = vii_Port;
                try
                {
                    this.xOpen();
                    return 1;
                }
                catch (Exception exception)
                {
                    // Connect failures arrive wrapped by Task.Wait in an AggregateException, so
                    // the base exception's message is the useful one.
                    this.vps_Error = "connect " + vis_IPAddress + ":" + vii_Port.ToString() + " - " + exception.GetBaseException().Message;
                    this.xClose();
                    return 0;
                }
            }
        }

        public void disconnect()
        {
            lock (this.vpu_Lock)
            {
                this.xClose();
                // With the address empty, xTransact no longer reconnects on its own and fails with
                // "not connected".
                this.vgs_IPAddress = "";
            }
        }

        /// <summary>
        /// Function 0x04. Fills vrab_Values with the 2 × vii_NumInputs register bytes as they come
        /// off the wire (each register big-endian), without the byte count.
        /// </summary>
        public void ReadInputRegister(ushort vii_ID, ushort vii_StartAddress, ushort vii_NumInputs, ref byte[] vrab_Values, byte vii_Unit)
        {
            byte[] abyRequest = new byte[] { (byte) (vii_StartAddress >> 8), (byte) vii_StartAddress, (byte) (vii_NumInputs >> 8), (byte) vii_NumInputs };
            byte[] abyReply = this.xTransact(vii_ID, vii_Unit, 4, abyRequest);
            // For N registers the reply must be 1 + 2N bytes and start with the byte count 2N. For
            // example, N = 2 needs 5 bytes, the first being 4.
            if ((abyReply.Length < 1) || (abyReply[0] != (2 * vii_NumInputs)) || (abyReply.Length != (abyReply[0] + 1)))
            {
                throw this.xFail("ReadInputRegister - reply of " + abyReply.Length.ToString() + " bytes for " + vii_NumInputs.ToString() + " registers");
            }
            byte[] abyValues = new byte[abyReply[0]];
            Array.Copy(abyReply, 1, abyValues, 0, abyValues.Length);
            // vrab_Values is assigned only on success; after any throw the caller's buffer is left
            // as it was passed in.
            vrab_Values = abyValues;
            this.xRaise(vii_ID, 4, abyValues);
        }

        /// <summary>
        /// Function 0x10. vaby_Values holds the register bytes in wire order, two per register.
        /// </summary>
        public void WriteMultipleRegister(ushort vii_ID, ushort vii_StartAddress, byte[] vaby_Values)
        {
            // An odd trailing byte is dropped. For example, 5 bytes give 2 registers, and only 4
            // bytes are copied.
            int num = vaby_Values.Length / 2;
            byte[] abyRequest = new byte[5 + (2 * num)];
            abyRequest[0] = (byte) (vii_StartAddress >> 8);
            abyRequest[1] = (byte) vii_StartAddress;
            abyRequest[2] = (byte) (num >> 8);
            abyRequest[3] = (byte) num;
            abyRequest[4] = (byte) (2 * num);
            Array.Copy(vaby_Values, 0, abyRequest, 5, 2 * num);
            // The unit id is fixed at 1 for writes.
            byte[] abyReply = this.xTransact(vii_ID, 1, 0x10, abyRequest);
            // The reply is checked against the address bytes and the low byte of the register
            // count.
            if ((abyReply.Length != 4) || (abyReply[0] != abyRequest[0]) || (abyReply[1] != abyRequest[1]) || (abyReply[3] != abyRequest[3]))
            {
                throw this.xFail("WriteMultipleRegister - reply does not echo address " + vii_StartAddress.ToString());
            }
            this.xRaise(vii_ID, 0x10, abyReply);
        }

        /// <summary>
        /// Sends one request (MBAP header + function + vaby_Data) and returns the reply's data after
        /// the function byte. An exception reply, a timeout or a lost socket throws.
        /// </summary>
        private byte[] xTransact(ushort vii_ID, byte vii_Unit, byte vii_Function, byte[] vaby_Data)
        {
            lock (this.vpu_Lock)
            {
                // A socket dropped by an earlier failure is reopened here to the last address
                // before the frame is built.
                if (!this.vgb_Connected)
                {
                    if (this.vgs_IPAddress.Length == 0)
                    {
                        throw this.xFail("not connected");
                    }
                    try
                    {
                        this.xOpen();
                    }
                    catch (Exception exception)
                    {
                        this.xClose();
                        throw this.xFail("reconnect " + this.vgs_IPAddress + " - " + exception.GetBaseException().Message);
                    }
                }
                // Bytes 2 and 3 (protocol id) stay zero from array creation. The length field
                // counts unit + function + data. For example, a 4-byte read body gives length 6
                // and a 12-byte frame.
                byte[] abyFrame = new byte[8 + vaby_Data.Length];
                abyFrame[0] = (byte) (vii_ID >> 8);
                abyFrame[1] = (byte) vii_ID;
                abyFrame[4] = (byte) ((vaby_Data.Length + 2) >> 8);
                abyFrame[5] = (byte) (vaby_Data.Length + 2);
                abyFrame[6] = vii_Unit;
                abyFrame[7] = vii_Function;
                Array.Copy(vaby_Data, 0, abyFrame, 8, vaby_Data.Length);
                byte[] abyHeader;
                byte[] abyBody;
                try
                {
                    this.vgu_Stream.Write(abyFrame, 0, abyFrame.Length);
                    abyHeader = this.xReadExactly(7);
                    // This length counts the unit byte, which is already inside the 7-byte header,
                    // so num - 1 bytes remain. Values outside 2 to 260 are refused before the body
                    // is read.
                    int num = (abyHeader[4] << 8) | abyHeader[5];
                    if ((num < 2) || (num > 0x104))
                    {
                        throw new IOException("bad length " + num.ToString());
                    }
                    abyBody = this.xReadExactly(num - 1);
                }
                catch (Exception exception2)
                {
                    // The stream position is unknown after a failure, so the socket is dropped.
                    this.xClose();
                    throw this.xFail("function " + vii_Function.ToString() + " - " + exception2.Message);
                }
                // An exception reply was read completely, so the socket stays open and only this
                // call fails. The byte after the function code is the exception code.
                if (abyBody[0] == (vii_Function | 0x80))
                {
                    throw this.xFail("function " + vii_Function.ToString() + " - exception " + abyBody[1].ToString());
                }
                if (abyBody[0] != vii_Function)
                {
                    // A reply to a different function leaves the stream's state unknown, so the
                    // socket is dropped.
                    this.xClose();
                    throw this.xFail("function " + vii_Function.ToString() + " - reply to function " + abyBody[0].ToString());
                }
                byte[] abyReply = new byte[abyBody.Length - 1];
                Array.Copy(abyBody, 1, abyReply, 0, abyReply.Length);
                return abyReply;
            }
        }

        /// <summary>
        /// Stream.Read may return fewer bytes than asked, so this loops until the count is filled.
        /// A zero return means the peer closed the connection. A receive timeout surfaces as an
        /// exception from Read.
        /// </summary>
        private byte[] xReadExactly(int vii_Count)
        {
            byte[] abyBuffer = new byte[vii_Count];
            int num = 0;
            while (num < vii_Count)
            {
                int num2 = this.vgu_Stream.Read(abyBuffer, num, vii_Count - num);
                if (num2 <= 0)
                {
                    throw new IOException("connection closed");
                }
                num += num2;
            }
            return abyBuffer;
        }

        private void xOpen()
        {
            TcpClient client = new TcpClient();
            try
            {
                // Waiting on ConnectAsync bounds the connect time by vgi_Timeout.
                if (!client.ConnectAsync(this.vgs_IPAddress, this.vgi_Port).Wait(this.vgi_Timeout))
                {
                    throw new TimeoutException("no answer in " + this.vgi_Timeout.ToString() + " ms");
                }
            }
            catch (Exception)
            {
                // The unconnected client is closed before rethrowing, so no socket leaks when
                // connect fails.
                client.Close();
                throw;
            }
            // NoDelay sends each small request frame at once instead of waiting to coalesce.
            client.NoDelay = true;
            client.ReceiveTimeout = this.vgi_Timeout;
            client.SendTimeout = this.vgi_Timeout;
            this.vgu_Client = client;
            this.vgu_Stream = client.GetStream();
            // The flag is set last, only once the stream exists.
            this.vgb_Connected = true;
        }

        private void xClose()
        {
            // Clearing the flag first sends the next request down the reconnect path even if Close
            // throws. Calling this again while closed does nothing more.
            this.vgb_Connected = false;
            try
            {
                if (this.vgu_Client != null)
                {
                    this.vgu_Client.Close();
                }
            }
            catch (Exception)
            {
            }
            this.vgu_Client = null;
            this.vgu_Stream = null;
        }

        /// <summary>
        /// Returns the exception rather than throwing it, so call sites read "throw xFail(...)" and
        /// the message is recorded first.
        /// </summary>
        private Exception xFail(string vis_Message)
        {
            this.vps_Error = vis_Message;
            return new IOException(vis_Message);
        }

        private void xRaise(ushort vii_ID, byte vii_Function, byte[] vaby_Data)
        {
            // The delegate is copied to a local so an unsubscribe between the null check and the
            // call cannot cause a null call. Handlers run after xTransact has released the lock.
            ResponseData data = this.OnResponseData;
            if (data != null)
            {
                data(vii_ID, vii_Function, vaby_Data);
            }
        }
    }
}
