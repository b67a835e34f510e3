/*
 * Decodes coordinate reply blocks. The X and Y blocks carry text read up to the first zero byte,
 * and the 0x88 block carries an unsigned little-endian number.
 */
using System;
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    class BLK_TYPE_COORD
    {
        string str;
        public BLK_TYPE_COORD(byte[] content)
        {
            // Each byte becomes the character with the same code. Content with no zero byte is
            // read to its end, and a leading zero gives an empty string.
            str = new String(BaseLineAssembly.toChar(content));
        }
        public String Param
        {
            get { return str; }
        }
    }

    class BLK_TYPE_COORD_X : BLK_TYPE_COORD
    {
        public BLK_TYPE_COORD_X(byte[] content) : base(content) {  }
    }

    class BLK_TYPE_COORD_Y : BLK_TYPE_COORD
    {
        public BLK_TYPE_COORD_Y(byte[] content) : base(content) {  }
    }

    class BLK_TYPE_COORD_MBARS
    {
        uint value;
        public BLK_TYPE_COORD_MBARS(byte[] content)
        {
            value = BaseLineAssembly.toUInt(content);
        }

        public uint Param
        {
            get { return value; }
        }
    }
}
