using System;

namespace SunFlower.IOParameters
{
    /// <summary>
    /// Writes bytes to the device's program memory from the given address; the device answers with
    /// BLK_TYPE_PROG_RSLT.
    /// </summary>
    public class CMD_WRITE_PROG_MEM : FLABase
    {
        public CMD_WRITE_PROG_MEM(UInt32 address, byte[] bytes) : base()
        {
            data.Append(CMD.CMD_WRITE_PROG_MEM);
            data.Append(CMD.BLK_TYPE_PROG_ADRS, address);
            data.Append(CMD.BLK_TYPE_PROG_BYTES, bytes);
        }
    }
}
