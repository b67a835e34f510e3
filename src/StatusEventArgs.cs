/*
 * Carries a port status and its message. PortHandler and PortManager raise it, and
 * PortManager.OnStatus reads Status to drive its session timer and command queue.
 */
using System;

namespace SunFlower
{
    class StatusEventArgs : EventArgs
    {
        PortStatus status;
        String message;
        public StatusEventArgs(PortStatus sts, String msg)
        {
            this.status = sts;
            this.message = msg;
        }
        public PortStatus Status
        {
            get { return status; }
            set { status = value; }
        }
        public String Message
        {
            get { return message; }
            set { message = value; }
        }

    }
}
