/*
 * Sends command code 0x10 alone, with the default 1000 ms response time.
 */
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_GET_TIMESTR : FLABase
    {
        public CMD_GET_TIMESTR() : base()
        {
            this.data.Append(CMD.CMD_GET_TIMESTR);
        }
    }
}
