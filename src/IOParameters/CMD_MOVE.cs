/*
 * Builds movement commands. Each direction class maps a StepValue to one of that direction's four
 * command codes and appends it to the inherited line assembly. The ONE, TEN and HNDRD steps keep
 * FLABase's default 1000 ms response time. THSD raises it to 10000 ms, and PortManager.Send uses
 * that value as the session timeout. A StepValue outside the four named ones matches no case, so
 * nothing is appended.
 */
namespace SunFlower.IOParameters
{
    /// <summary>
    /// Abstract only so that the four direction classes can share StepValue. Each subclass chooses
    /// its command in its constructor, after FLABase's field initializers have created data.
    /// </summary>
    public abstract class CMD_MOVE : FLABase
    {
        public enum StepValue
        {
            ONE,
            TEN,
            HNDRD,
            THSD,
        }
    }

    public class CMD_MOVE_UP : CMD_MOVE
    {
        public CMD_MOVE_UP(StepValue step)
        {
            switch (step)
            {
                case StepValue.ONE: this.data.Append(CMD.CMD_MOVE_ONE_STEP_UP); break;
                case StepValue.TEN: this.data.Append(CMD.CMD_MOVE_TEN_STEP_UP); break;
                case StepValue.HNDRD: this.data.Append(CMD.CMD_MOVE_HNDRD_STEP_UP); break;
                // Example: CMD_MOVE_UP(StepValue.THSD) appends 0x19 and allows 10000 ms for a
                // reply before the session timer reports the device as unavailable.
                case StepValue.THSD: this.data.Append(CMD.CMD_MOVE_THSD_STEP_UP); response = 10000; break;
            }
        }
    }

    public class CMD_MOVE_DOWN : CMD_MOVE
    {
        public CMD_MOVE_DOWN(StepValue step)
        {
            switch (step)
            {
                case StepValue.ONE: this.data.Append(CMD.CMD_MOVE_ONE_STEP_DOWN); break;
                case StepValue.TEN: this.data.Append(CMD.CMD_MOVE_TEN_STEP_DOWN); break;
                case StepValue.HNDRD: this.data.Append(CMD.CMD_MOVE_HNDRD_STEP_DOWN); break;
                case StepValue.THSD: this.data.Append(CMD.CMD_MOVE_THSD_STEP_DOWN); response = 10000; break;
            }
        }
    }

    public class CMD_MOVE_LEFT : CMD_MOVE
    {
        public CMD_MOVE_LEFT(StepValue step)
        {
            switch (step)
            {
                case StepValue.ONE: this.data.Append(CMD.CMD_MOVE_ONE_STEP_LEFT); break;
                case StepValue.TEN: this.data.Append(CMD.CMD_MOVE_TEN_STEP_LEFT); break;
                case StepValue.HNDRD: this.data.Append(CMD.CMD_MOVE_HNDRD_STEP_LEFT); break;
                case StepValue.THSD: this.data.Append(CMD.CMD_MOVE_THSD_STEP_LEFT); response = 10000; break;
            }
        }
    }
    public class CMD_MOVE_RIGHT : CMD_MOVE
    {
        public CMD_MOVE_RIGHT(StepValue step)
        {
            switch (step)
            {
                case StepValue.ONE: this.data.Append(CMD.CMD_MOVE_ONE_STEP_RIGHT); break;
                case StepValue.TEN: this.data.Append(CMD.CMD_MOVE_TEN_STEP_RIGHT); break;
                case StepValue.HNDRD: this.data.Append(CMD.CMD_MOVE_HNDRD_STEP_RIGHT); break;
                case StepValue.THSD: this.data.Append(CMD.CMD_MOVE_THSD_STEP_RIGHT); response = 10000; break;
            }
        }
    }
}
