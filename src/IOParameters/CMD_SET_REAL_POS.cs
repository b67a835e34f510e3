/*
 * Sends command 0x2A followed by two value blocks: a under the REAL_POS_X type and b under the
 * REAL_POS_Y type.
 */
using System;
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_SET_REAL_POS : FLABase
    {
        public CMD_SET_REAL_POS(UInt32 a, UInt32 b): base()
        {
            data.Append(CMD.CMD_SET_REAL_POS);
            data.Append(CMD.BLK_TYPE_REAL_POS_X, a);
            data.Append(CMD.BLK_TYPE_REAL_POS_Y, b);
        }
    }
}
