/*
 * Decodes position blocks as a little-endian integer of up to four bytes, taken as signed.
 */
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    class BLK_TYPE_REAL_POS
    {
        int value;
        public BLK_TYPE_REAL_POS(byte[] content)
        {
            // The cast is unchecked by default, so FF FF FF FF gives -1, not 4294967295.
            value = (int)BaseLineAssembly.toUInt(content);
        }
        public int Param
        {
            get { return value; }
        }
    }

    class BLK_TYPE_REAL_POS_X : BLK_TYPE_REAL_POS
    {
        public BLK_TYPE_REAL_POS_X(byte[] content) : base(content) { }
    }

    class BLK_TYPE_REAL_POS_Y : BLK_TYPE_REAL_POS
    {
        public BLK_TYPE_REAL_POS_Y(byte[] content) : base(content) { }
    }
}
