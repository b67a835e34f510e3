using System;

namespace SunFlower
{
    /// <summary>
    /// A link state and its user-facing message, as PortManager forwards them to its listeners.
    /// </summary>
    class StatusEventArgs : EventArgs
    {
        PortStatus status;
        String mesage;
        public StatusEventArgs(PortStatus sts, String msg)
        {
            this.status = sts;
            this.mesage = msg;
        }
        public PortStatus Status
        {
            get { return status; }
            set { status = value; }
        }
        public String Mesage
        {
            get { return mesage; }
            set { mesage = value; }
        }

    }
}
