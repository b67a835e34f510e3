/*
 * Sets the device clock from a DateTime and asks for the time back in the same command.
 */
using System;
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_SET_TIME_FROMSTR : FLABase
    {
        public CMD_SET_TIME_FROMSTR(DateTime data_time) : base()
        {
            // Two seconds are added, and the time is sent as 14 digits in the form yyyyMMddHHmmss.
            this.data.Append(CMD.CMD_SET_TIME_FROMSTR, data_time.Add(new TimeSpan(0, 0, 2)).ToString("yyyyMMddHHmmss").ToCharArray());
            this.data.Append(CMD.CMD_GET_TIMESTR);
        }
    }
}
