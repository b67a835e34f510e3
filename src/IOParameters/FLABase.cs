/*
 * Base class of every command. Subclasses append codes to data in their constructors, PortManager
 * sends data's Packet, and ResponseTime sets the number of milliseconds PortManager waits before
 * timing out.
 */
using SunFlower.LineAssembly;

namespace SunFlower.IOParameters
{
    public abstract class FLABase
    {
        public FrontLineAssembly LineAssembly
        {
            get { return data; }
        }

        public int ResponseTime
        {
            get { return response; }
        }

        protected int response = 1000;
        protected FrontLineAssembly data = new FrontLineAssembly();

    }



}
