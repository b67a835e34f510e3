/*
 * Carries one decoded reply block, typed as object, to PortManager's ActionRecept listeners.
 */
using System;

namespace SunFlower
{
    public class ReceptEventArgs:EventArgs
    {
        private Object data;
        public ReceptEventArgs(Object o)
        {
            this.data = o;
        }
        public Object Data
        {
            get { return data; }
        }
    }
}
