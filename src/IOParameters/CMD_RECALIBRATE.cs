/*
 * Recalibration commands for X, Y or both axes. Each is a single command code with a long response
 * time: 80000 ms for X, 40000 ms for Y, and 120000 ms for both, which is the sum of the other two.
 */
using System.Linq;

namespace SunFlower.IOParameters
{
    public class CMD_RECALIBRATE_X : FLABase
    {
        public CMD_RECALIBRATE_X()
            : base()
        {
            this.data.Append(CMD.CMD_RECALIBRATE_X);
            response = 80000;
        }
    }

    public class CMD_RECALIBRATE_Y : FLABase
    {
        public CMD_RECALIBRATE_Y()
            : base()
        {
            this.data.Append(CMD.CMD_RECALIBRATE_Y);
            response = 40000;
        }
    }

    public class CMD_RECALIBRATE_XY : FLABase
    {
        public CMD_RECALIBRATE_XY()
            : base()
        {
            this.data.Append(CMD.CMD_RECALIBRATE_XY);
            response = 120000;
        }
    }
}
