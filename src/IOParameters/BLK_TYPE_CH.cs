/*
 * Decodes a channel reading block into an unsigned number built from up to four content bytes,
 * least significant first. The eight subclasses add nothing, so a listener can tell which of the
 * 1CH or 2CH blocks arrived only by its type.
 */
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    class BLK_TYPE_CH
    {
        uint value;

        public BLK_TYPE_CH(byte[] content)
        {
            // Example: content 10 27 gives 0x2710 = 10000. Empty content gives 0, and bytes past
            // the fourth are ignored.
            value = BaseLineAssembly.toUInt(content);
        }

        public uint Param
        {
            get { return value; }
        }
    }

    class BLK_TYPE_1CH0 : BLK_TYPE_CH
    {
        public BLK_TYPE_1CH0(byte[] content) : base(content) { }
    }

    class BLK_TYPE_1CH1 : BLK_TYPE_CH
    {
        public BLK_TYPE_1CH1(byte[] content) : base(content) { }
    }

    class BLK_TYPE_1CH2 : BLK_TYPE_CH
    {
        public BLK_TYPE_1CH2(byte[] content) : base(content) { }
    }

    class BLK_TYPE_1CH3 : BLK_TYPE_CH
    {
        public BLK_TYPE_1CH3(byte[] content) : base(content) { }
    }

    class BLK_TYPE_2CH0 : BLK_TYPE_CH
    {
        public BLK_TYPE_2CH0(byte[] content) : base(content) { }
    }
    class BLK_TYPE_2CH1 : BLK_TYPE_CH
    {
        public BLK_TYPE_2CH1(byte[] content) : base(content) { }
    }
    class BLK_TYPE_2CH2 : BLK_TYPE_CH
    {
        public BLK_TYPE_2CH2(byte[] content) : base(content) { }
    }
    class BLK_TYPE_2CH3 : BLK_TYPE_CH
    {
        public BLK_TYPE_2CH3(byte[] content) : base(content) { }
    }

}
