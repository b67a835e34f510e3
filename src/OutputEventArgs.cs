using System;

namespace SunFlower
{
    /// <summary>
    /// Carries the block sequence of one received frame from PortHandler to PortManager.
    /// </summary>
    public class OutputEventArgs : EventArgs
    {
        private Byte[] output;
        public OutputEventArgs(Byte[] output)
        {
            this.output = output;
        }
        public Byte[] Output
        {
            get { return output; }
        }
    }
}
