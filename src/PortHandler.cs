/*
 * Owns the serial port: SetPort opens it with chosen settings, WriteProcessor writes finished
 * packets, and ReadProcessor reads replies. A read starts from the port's DataReceived event, or
 * under Mono from a 20 ms poll timer. Both paths end in ReadProcessor under one lock, so only one
 * thread assembles a reply at a time. A reply is found by its 0xAA 0x55 marker, read to the length
 * it states and checked against its CRC. It is then passed, minus its three leading bytes, to
 * ActionRecept listeners. Each step reports progress or failure through ActionStatus, which
 * PortManager uses to drive its session timer and command queue.
 */
using System;
using System.Linq;
using System.IO.Ports;
using System.Windows.Forms;
using SunFlower.LineAssembly;
using SunFlower.IOParameters;


namespace SunFlower
{
    class PortHandler : IDisposable
    {
        /// <summary>
        /// Created unconfigured; SetPort sets its name, speed and framing and then opens it.
        /// </summary>
        protected SerialPort serialPort = new SerialPort();
        /// <summary>
        /// Serializes ReadProcessor between the DataReceived thread and the poll-timer thread.
        /// </summary>
        private object lockRead = new object();
        /// <summary>
        /// Mono never raises DataReceived, so there this timer polls the port for waiting bytes.
        /// </summary>
        private System.Threading.Timer pollTimer;

        protected PortStatus portStatus;
        private bool disposed = false;

        #region Keeper Event

        public event EventHandler ActionStatus;
        /// <summary>
        /// Records the status and raises ActionStatus with a null sender. PortManager also calls
        /// this method directly to inject Error and Waiting statuses.
        /// </summary>
        public void OnActionStatus(PortStatus sts, string msg)
        {
            portStatus = sts;
            if (ActionStatus != null) ActionStatus(null, new StatusEventArgs(sts, msg));
        }
        public event EventHandler ActionRecept;
        /// <summary>
        /// Called from ReadProcessor, so listeners run on the reading thread while lockRead is
        /// still held.
        /// </summary>
        public void OnActionOutput(Byte[] output)
        {
            if (ActionRecept != null) ActionRecept(null, new OutputEventArgs(output));
        }
        #endregion

        public PortHandler()
        {
            InitPort();
        }

        private void InitPort()
        {
            // Each blocking read or write gets 1200 ms before TimeoutException; SetPort sets the
            // read timeout again.
            serialPort.ReadTimeout = 1200;
            serialPort.WriteTimeout = 1200;
            serialPort.DataReceived += new SerialDataReceivedEventHandler(DataReceived);
            // Type.GetType("Mono.Runtime") is non-null only on Mono. The poll starts after 20 ms
            // and repeats every 20 ms.
            if (Type.GetType("Mono.Runtime") != null)
                pollTimer = new System.Threading.Timer(PollRead, null, 20, 20);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    if (pollTimer != null) pollTimer.Dispose();
                    serialPort.Dispose();
                }
            }
        }

        public void SetPort(string Name, int Rate)
        {
            // A port that is already open is closed first. A failed close is reported, but the new
            // settings are still applied.
            if (serialPort.IsOpen == true)
            {
                try
                {
                    serialPort.Close();
                }
                catch (Exception e)
                {
                    Console.WriteLine(e.Message);
                    this.OnActionStatus(PortStatus.Error, e.Message);
                }
            }
            serialPort.PortName = Name;
            serialPort.BaudRate = Rate;
            // Framing is 8 data bits, no parity and one stop bit, with no flow control.
            serialPort.DataBits = 8;
            serialPort.Handshake = Handshake.None;
            serialPort.Parity = Parity.None;
            serialPort.ReadTimeout = 1200;
            serialPort.RtsEnable = false;
            serialPort.StopBits = StopBits.One;
            serialPort.ReadBufferSize = 2048;
            serialPort.WriteBufferSize = 2048;
            try
            {


                serialPort.Open();
                // The Free status raised on success lets PortManager send the first queued
                // command.
                this.OnActionStatus(PortStatus.Free,
                    "Порт '" + serialPort.PortName + "' открыт. Скорость: "
                    + serialPort.BaudRate.ToString() + " b/s");
            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
                this.OnActionStatus(PortStatus.Error, e.Message);
            }


        }

        #region WRITE
        public void WriteProcessor(byte[] pak)
        {
            try
            {
                // The Write status is raised before the bytes go out, so PortManager starts its
                // session timer before the device can answer.
                this.OnActionStatus(PortStatus.Write, "Отправка...");
                serialPort.Write(pak, 0, pak.Length);
            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
                this.OnActionStatus(PortStatus.Error, e.Message);

            }
        }
        #endregion

        #region READ
        private void DataReceived(object sender, SerialDataReceivedEventArgs e)
        {
            // Only Chars events start a read. An Eof event, raised for the end-of-file character,
            // is ignored.
            if (e.EventType != SerialData.Eof) ReadProcessor();
        }

        private void PollRead(object state)
        {
            // A tick that finds a read under way is skipped, so bytes are never waited for twice.
            if (!System.Threading.Monitor.TryEnter(lockRead)) return;
            try
            {
                // Reads only when bytes are waiting, so an idle tick returns at once.
                if (serialPort.IsOpen && serialPort.BytesToRead > 0) ReadProcessor();
            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
            }
            finally
            {
                System.Threading.Monitor.Exit(lockRead);
            }
        }

        private void ReadProcessor()
        {
            // Monitor locks are re-entrant, so a PollRead tick that already holds lockRead enters
            // here again on the same thread.
            lock (lockRead)
            {
                try
                {
                    // The Read status sets PortManager's timeout back to 1000 ms while the reply
                    // arrives.
                    this.OnActionStatus(PortStatus.Read, "Прием...");
                    int received;
                    do
                    {
                        // Everything before the first 0xAA is discarded, including the signature's
                        // 0xFF bytes. Each ReadByte waits up to ReadTimeout and throws on timeout,
                        // which ends in the catch below.
                        received = serialPort.ReadByte();
                    } while (received != 170);

                    // If 0xAA is not followed by 0x55, the read ends with no further status. A
                    // type byte other than the container type is handled the same way.
                    if (0x55 == serialPort.ReadByte())
                    {
                        
                        byte Lo = (byte)serialPort.ReadByte(); //Length
                        byte Hi = (byte)serialPort.ReadByte(); //Length
                        byte type = (byte)serialPort.ReadByte(); //Type
                        // len is the container's total size, counting Lo, Hi and the type byte.
                        uint len = BaseLineAssembly.toUInt(Lo, Hi);
                        if (type == CMD.BLK_TYPE_CONTAINER)
                        {
                            byte[] result = { Lo, Hi, type };
                            // Example: len 10 makes a 10-byte buffer that holds the three bytes
                            // already read and leaves seven still to come.
                            Array.Resize(ref result, (int)len);

                            int i = 3;
                            while (i < result.Length) //Read
                            {
                                // Read may return fewer bytes than requested, so it loops until
                                // the buffer is full.
                                i += serialPort.Read(result, i, result.Length - i);
                            }
                            uint crc16 = ((uint)serialPort.ReadByte()) << 8;
                            // The CRC arrives high byte first and covers the whole buffer, as
                            // CRC() computed it on the sending side.
                            crc16 |= (uint)serialPort.ReadByte();

                            if (crc16 == BaseLineAssembly.CRC16(result))
                            {
                                this.OnActionStatus(PortStatus.Free, "Готово");
                                // The first three bytes are dropped, leaving listeners the item
                                // chain for BaseLineAssembly.Parser.
                                this.OnActionOutput(result.Skip(3).ToArray());
                            }
                            else this.OnActionStatus(PortStatus.Error, "Ошибка CRC");
                        }
                    }

                }
                catch (Exception e)
                {
                    // Any failure is reported as this one read error, including timeouts and
                    // exceptions thrown by ActionRecept listeners.
                    this.OnActionStatus(PortStatus.Error, "Ошибка чтения данных");
                    Console.WriteLine(e.Message);
                }
            }
        }
        #endregion
    }
}
