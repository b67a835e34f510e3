/*
 * Builds and parses the framing used on the serial link. An outgoing packet has three parts: a
 * seven-byte signature, a container, and a two-byte CRC of the container sent high byte first. The
 * container holds a two-byte little-endian length, a zero type byte, and then the items. Each item
 * has its own length, a header byte and content, and its length counts its three leading bytes.
 * Parser walks the items that follow a received container's first three bytes. The static to*
 * helpers convert item contents to and from numbers and zero-terminated text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SunFlower.LineAssembly;
using SunFlower.IOParameters;


namespace SunFlower.LineAssembly
{
    /// <summary>
    /// One item: a header value and its raw content. ByteArray writes an item out and Parser reads
    /// it back in.
    /// </summary>
    public class AssemblageItem
    {
        public int header;
        public byte[] content;

        public AssemblageItem(int header, byte[] content)
        {
            this.header = header;
            this.content = content;
        }

        /// <summary>
        /// data[position] is the header and the next length bytes are the content. Running past the
        /// end of data throws.
        /// </summary>
        public AssemblageItem(byte[] data, uint position, uint length)
        {
            this.header = data[position];
            this.content = new byte[length];
            Array.Copy(data, position + 1, content, 0, content.Length);
        }

        public byte[] ByteArray
        {
            get
            {
                // Example: header 0x84 with four content bytes gives 07 00 84 followed by the
                // content, because the length counts its own two bytes and the header.
                return (new byte[]{
                  Convert.ToByte(0xFF & (this.content.Length+3)),
                  Convert.ToByte(0xFF & ((this.content.Length+3) >> 8)),
                  Convert.ToByte(this.header)}).Concat(this.content).ToArray();
            }
        }
    }


    public class BaseLineAssembly
    {
        private List<AssemblageItem> assemblage = new List<AssemblageItem>();

        protected void Append(int header, byte[] content)
        {
            assemblage.Add(new AssemblageItem(header, content));
            return;
        }

        protected void Append(AssemblageItem item)
        {
            assemblage.Add(item);
            return;
        }

        private byte[] BytePacket()
        {
            // The single zero byte that starts Body is the container type CMD.BLK_TYPE_CONTAINER,
            // which ReadProcessor requires on replies.
            byte[] Body = new byte[1];
            foreach (AssemblageItem item in assemblage) Body = Body.Concat(item.ByteArray).ToArray();
            // The container length also counts its own two bytes. Example: one item with four
            // content bytes makes Body 8 bytes long and the length 10.
            return (new byte[]{
                  Convert.ToByte(0xFF & (Body.Length+2)),
                  Convert.ToByte(0xFF & ((Body.Length+2) >>8)) }).Concat(Body).ToArray();
        }

        public byte[] Packet()
        {
            // The receiving ReadProcessor skips bytes until 0xAA and then expects 0x55. The CRC
            // covers Data only, not this signature.
            byte[] MySign = { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xAA, 0x55 };
            byte[] Data = this.BytePacket();
            return MySign.Concat(Data).Concat(CRC(Data)).ToArray();
        }

        /// <summary>
        /// Byte-wise CRC with polynomial 0x1021 and start value 0, computed without a table; crcH
        /// and crcL hold the high and low halves. Example: the single byte 01 gives 0x1021, and an
        /// empty message gives 0.
        /// </summary>
        public static UInt16 CRC16(byte[] msg)
        {
            int crcH = 0x00;
            int crcL = 0x00;
            int crc = 0x00;

            for (int i = 0; i < msg.Length; i++)
            {
                crc = 0xFF & (crcH ^ msg[i]);
                crc = 0xFF & (crc ^ crc >> 4);
                crcH = 0xFF & (crcL ^ (crc << 4) ^ (crc >> 3));
                crcL = 0xFF & (crc ^ (crc << 5));
            }
            return (UInt16)(crcL | (crcH << 8));
        }

        public static byte[] CRC(byte[] msg)
        {
            UInt16 crc16 = CRC16(msg);
            // High byte first, the same order in which ReadProcessor reads the two CRC bytes back.
            return new byte[] { Convert.ToByte(crc16 / 256), Convert.ToByte(crc16 & 0xFF) };
        }

        /// <summary>
        /// Walks length-prefixed items until data ends exactly. Empty data gives an empty list. A
        /// length below 3, a length running past the end, or a lone trailing byte throws
        /// FormatException.
        /// </summary>
        public static List<AssemblageItem> Parser(Byte[] data)
        {
            List<AssemblageItem> result = new List<AssemblageItem>();
            uint length;
            for (uint pos = 0; pos < data.Length; pos += length)
            {
                if (pos + 1 >= data.Length)
                    throw new FormatException("Неверная длина блока");
                length = toUInt(data[pos], data[pos + 1]);
                if (length < 3 || length > data.Length - pos)
                    throw new FormatException("Неверная длина блока");
                // The header sits at pos+2. The content length is the item length minus the two
                // length bytes and the header byte.
                result.Add(new AssemblageItem(data, pos + 2, length - 3));
            }

            return result;
        }

        /// <summary>
        /// Least significant byte first, matching toUInt.
        /// </summary>
        public static byte[] toByteArray(UInt16 param)
        {
            return (new byte[]{
                Convert.ToByte(0xFF & param),
                Convert.ToByte(0xFF & (param >> 8))
            });
        }
        public static byte[] toByteArray(UInt32 param)
        {
            return (new byte[]{
                Convert.ToByte(0xFF & param),
                Convert.ToByte(0xFF & (param >> 8)),
                Convert.ToByte(0xFF & (param >> 16)),
                Convert.ToByte(0xFF & (param >> 24))
            });
        }

        /// <summary>
        /// Each char must fit in a byte, or Convert.ToByte throws OverflowException. A zero
        /// terminator is added, so {'1','2'} gives 31 32 00.
        /// </summary>
        public static byte[] toByteArray(Char[] param)
        {
            byte[] result = new byte[param.Length + 1];
            for (int i = 0; i < param.Length; i++)
            {
                result[i] = Convert.ToByte(param[i]);
            }
            result[param.Length] = 0;
            return result;
        }


        /// <summary>
        /// Little-endian. It reads at most four bytes from pos, and fewer if the array ends first.
        /// Example: {34 12} read from 0 gives 0x1234, and a pos at or past the end gives 0.
        /// </summary>
        public static uint toUInt(byte[] val, int pos)
        {
            uint result = 0;
            for (int i = 0; i < Math.Min(val.Length - pos, 4); i++)
            {
                result += (Convert.ToUInt32(val[i + pos]) << (8 * i));
            }

            return result;
        }
        public static uint toUInt(byte[] val)
        {
            return toUInt(val, 0);
        }

        public static uint toUInt(byte Lo, byte Hi)
        {
            return toUInt(new byte[] { Lo, Hi });
        }

        public static Double toDouble(byte[] msg, int index)
        {
            // The unsigned value is taken as signed before the division, so 80 0C 00 00 (3200)
            // gives 1.0 and FF FF FF FF gives -1/3200.
            return (int)toUInt(msg, index) / 3200.0;
        }
        public static Double toDouble(byte[] msg)
        {
            return toDouble(msg, 0);
        }

        /// <summary>
        /// Stops at the first zero byte or at the end of the array, then trims the result to the
        /// characters read. Each byte becomes the char with the same code.
        /// </summary>
        public static Char[] toChar(byte[] msg, int index)
        {
            Char[] result = new Char[msg.Length - index];
            int i = 0;
            for (; i < result.Length; i++)
                if (msg[index + i] != 0) result[i] = Convert.ToChar(msg[index + i]);
                else break;
            Array.Resize(ref result, i);
            return result;
        }
        public static Char[] toChar(byte[] msg)
        {
            return toChar(msg, 0);
        }
    }
}
