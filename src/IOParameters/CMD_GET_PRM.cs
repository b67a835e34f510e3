/*
 * Asks for coordinates, astro position and time together: three command codes in one command
 * object, sent by a single Send.
 */
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_GET_PRM : FLABase
    {
        public CMD_GET_PRM():base()
        {
            this.data.Append(CMD.CMD_GET_COORD);
            this.data.Append(CMD.CMD_GET_ASTRO_POS);
            this.data.Append(CMD.CMD_GET_TIMESTR);
        }
    }
}
