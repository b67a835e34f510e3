/*
 * Holds the numeric codes of the device protocol. Command codes run from 0x10 to 0x2D and are what
 * the CMD_* classes put in their packets. Block types start at 0x80 and label the data items in
 * replies and in some requests. PortHandler and BaseLineAssembly use 0x00 as the type of every
 * packet's outer container.
 */
namespace SunFlower.IOParameters
{
    class CMD
    {
        /// <summary>
        /// BytePacket writes 0x00 as the container type, and ReadProcessor accepts only replies
        /// that carry it.
        /// </summary>
        public const int BLK_TYPE_CONTAINER = 0x00;
        public const int BLK_TYPE_TERMO_DQ1 = 0x01;

        /// <summary>
        /// Block headers run from 0x80 to 0x94, above every command code. PortManager.OnRecept
        /// switches on them to choose the class that decodes each reply item.
        /// </summary>
        public const int BLK_TYPE_TIME_STR = 0x80;
        public const int BLK_TYPE_REAL_POS_X = 0x81;
        public const int BLK_TYPE_REAL_POS_Y = 0x82;
        public const int BLK_TYPE_POS_STATUS = 0x83;

        public const int BLK_TYPE_ASTRO_POS_X = 0x84;
        public const int BLK_TYPE_ASTRO_POS_Y = 0x85;

        public const int BLK_TYPE_COORD_X = 0x86;
        public const int BLK_TYPE_COORD_Y = 0x87;
        public const int BLK_TYPE_COORD_MBARS = 0x88;
        /// <summary>
        /// This name and BLK_TYPE_COORD_MBARS both equal 0x88, so a switch can use only one of them
        /// as a case label; OnRecept uses BLK_TYPE_COORD_MBARS.
        /// </summary>
        public const int BLK_TYPE_COORD_AIR_PRESS_IN_MBARS = 0x88;

        public const int BLK_TYPE_PROG_SIGNON = 0x89;
        public const int BLK_TYPE_PROG_ADRS = 0x8A;
        public const int BLK_TYPE_PROG_BYTES = 0x8B;
        public const int BLK_TYPE_PROG_RSLT = 0x8C;

        public const int BLK_TYPE_1CH0 = 0x8D;
        public const int BLK_TYPE_1CH1 = 0x8E;
        public const int BLK_TYPE_1CH2 = 0x8F;
        public const int BLK_TYPE_1CH3 = 0x90;

        public const int BLK_TYPE_2CH0 = 0x91;
        /// <summary>
        /// The second-channel codes follow 0x91 by offset, giving 0x92, 0x93 and 0x94.
        /// </summary>
        public const int BLK_TYPE_2CH1 = BLK_TYPE_2CH0 + 1;
        public const int BLK_TYPE_2CH2 = BLK_TYPE_2CH0 + 2;
        public const int BLK_TYPE_2CH3 = BLK_TYPE_2CH0 + 3;

        /// <summary>
        /// Each movement direction has four codes, one for each step size from one to a thousand,
        /// and the codes of the two opposite directions alternate: 0x13 up, 0x14 down, 0x15 ten up,
        /// and so on.
        /// </summary>
        public const int CMD_GET_TIMESTR = 0x10;
        public const int CMD_SET_TIME_FROMSTR = 0x11;
        public const int CMD_GET_REAL_POS = 0x12;
        public const int CMD_MOVE_ONE_STEP_UP = 0x13;
        public const int CMD_MOVE_ONE_STEP_DOWN = 0x14;
        public const int CMD_MOVE_TEN_STEP_UP = 0x15;
        public const int CMD_MOVE_TEN_STEP_DOWN = 0x16;
        public const int CMD_MOVE_HNDRD_STEP_UP = 0x17;
        public const int CMD_MOVE_HNDRD_STEP_DOWN = 0x18;
        public const int CMD_MOVE_THSD_STEP_UP = 0x19;
        public const int CMD_MOVE_THSD_STEP_DOWN = 0x1A;
        //                             calibration
        public const int CMD_RECALIBRATE_X = 0x1B;
        public const int CMD_RECALIBRATE_Y = 0x1C;
        public const int CMD_RECALIBRATE_XY = 0x1D;

        public const int CMD_SET_ASTRO_POS = 0x1E;
        public const int CMD_GET_ASTRO_POS = 0x1F;
        public const int CMD_SET_COORD = 0x20;
        public const int CMD_GET_COORD = 0x21;

        public const int CMD_MOVE_ONE_STEP_RIGHT = 0x22;
        public const int CMD_MOVE_ONE_STEP_LEFT = 0x23;
        public const int CMD_MOVE_TEN_STEP_RIGHT = 0x24;
        public const int CMD_MOVE_TEN_STEP_LEFT = 0x25;
        public const int CMD_MOVE_HNDRD_STEP_RIGHT = 0x26;
        public const int CMD_MOVE_HNDRD_STEP_LEFT = 0x27;
        public const int CMD_MOVE_THSD_STEP_RIGHT = 0x28;
        public const int CMD_MOVE_THSD_STEP_LEFT = 0x29;

        public const int CMD_SET_REAL_POS = 0x2A;

        public const int CMD_WRITE_PROG_MEM = 0x2B;
        public const int CMD_READ_PROG_MEM = 0x2C;

        public const int CMD_READ_SUN_INTENS = 0x2D;
    }
}
