/*
 * Decodes a reply block into a position value. The first four content bytes are read least
 * significant first, taken as signed and divided by 3200, so 00 19 00 00 (6400) gives 2.0.
 */
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    class BLK_TYPE_ASTRO_POS
    {
        double value;
        public BLK_TYPE_ASTRO_POS(byte[] content)
        {
            value = BaseLineAssembly.toDouble(content);
        }
        public double Param
        {
            get { return value; }
        }
    }

    /// <summary>
    /// The X and Y classes decode the same way; only the type tells ActionRecept listeners which
    /// axis arrived.
    /// </summary>
    class BLK_TYPE_ASTRO_POS_X : BLK_TYPE_ASTRO_POS
    {
        public BLK_TYPE_ASTRO_POS_X(byte[] content) : base(content) { }
    }

    class BLK_TYPE_ASTRO_POS_Y : BLK_TYPE_ASTRO_POS
    {
        public BLK_TYPE_ASTRO_POS_Y(byte[] content) : base(content) { }
    }
}
