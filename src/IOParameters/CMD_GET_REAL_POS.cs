/*
 * Sends command code 0x12 alone, with the default 1000 ms response time.
 */
using System.Linq;

namespace SunFlower.IOParameters
{
  public  class CMD_GET_REAL_POS : FLABase
    {
        public CMD_GET_REAL_POS(): base()
        {
            this.data.Append(CMD.CMD_GET_REAL_POS);
        }
    }
}
