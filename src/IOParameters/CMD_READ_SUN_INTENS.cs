/*
 * Sends command code 0x2D alone, with the default 1000 ms response time.
 */
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_READ_SUN_INTENS : FLABase
    {
        public CMD_READ_SUN_INTENS() : base()
        {
            data.Append(CMD.CMD_READ_SUN_INTENS);
        }
    }
}
