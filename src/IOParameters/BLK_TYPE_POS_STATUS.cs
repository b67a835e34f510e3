/*
 * A status block with no content, so only its arrival is reported.
 */
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    class BLK_TYPE_POS_STATUS 
    {
        public BLK_TYPE_POS_STATUS() : base() { }
    }
}
