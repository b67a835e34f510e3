/*
 * Runs request and reply sessions with the device over a PortHandler. Send writes one command's
 * packet and starts a session timer set to that command's ResponseTime. AddToSend queues commands,
 * and each Free status from the handler ends the session and sends the oldest queued command. A
 * valid reply is split into blocks, and each known block is raised through ActionRecept as a typed
 * object. An Error status ends the session and empties the queue; this includes the Error the
 * timer raises when no reply comes in time. Every handler status is passed on to this class's own
 * ActionStatus listeners.
 */
using System;
using System.Collections.Generic;
using SunFlower;
using SunFlower.IOParameters;
using System.Timers;
using SunFlower.LineAssembly;

namespace SunFlower
{
    public class PortManager
    {
        /// <summary>
        /// Created in the constructor; every port action and status goes through it.
        /// </summary>
        PortHandler portHandler;
        /// <summary>
        /// Commands waiting for the current session to end, with the oldest at index 0.
        /// </summary>
        List<FLABase> commandChain = new List<FLABase>();
        /// <summary>
        /// Static, so all PortManager instances share one timer, and each constructor replaces it.
        /// Enabled means a session is open.
        /// </summary>
        static System.Timers.Timer sessionTimer;

        public event EventHandler ActionStatus;
        void OnActionStatus(PortStatus status, string message)
        {
            // The sender is null, as it is in PortHandler.
            if (ActionStatus != null) ActionStatus(null, new StatusEventArgs(status, message));
        }
        public event EventHandler ActionRecept;
        void OnActionRecept(Object data)
        {
            if (ActionRecept != null) ActionRecept(null, new ReceptEventArgs(data));
        }

        //Таймер сеанса приема-передачи
        private void OnTimedEvent(Object source, ElapsedEventArgs e)
        {
            // Runs on a thread-pool thread. Reporting the error through the handler routes it back
            // into OnStatus, which stops the timer, empties the queue and passes the message on.
            portHandler.OnActionStatus(PortStatus.Error,"Прибор недоступен");
            sessionTimer.Enabled = false;
        }
        /// <summary>
        /// True from the start of a send until a Free or Error status arrives.
        /// </summary>
        public bool Session
        {
            get
            {
                if (sessionTimer != null)
                    return sessionTimer.Enabled;
                else
                    return false;
            }
        }

        public PortManager()
        {
            portHandler = new PortHandler();
            portHandler.ActionRecept += new EventHandler(OnRecept);
            portHandler.ActionStatus += new EventHandler(OnStatus);
            // The timer starts at 1000 ms and is not yet running. AutoReset keeps its default of
            // true, so the timer repeats until something disables it.
            sessionTimer = new System.Timers.Timer(1000);
            sessionTimer.Elapsed += new ElapsedEventHandler(OnTimedEvent);
        }
        public void Dispose()
        {
            // An open session's timer would otherwise still fire and report through the closed port.
            sessionTimer.Enabled = false;
            if (portHandler != null) portHandler.Dispose();
        }
        public void SetPort(string Name, int Rate)
        {
            portHandler.SetPort(Name, Rate);
        }
        /// <summary>
        /// Sends immediately without queueing; a command given while a session is open is dropped.
        /// </summary>
        public void Send(FLABase FLA)
        {
            if (sessionTimer.Enabled == true) return;
            portHandler.WriteProcessor(FLA.LineAssembly.Packet());
            // Changing Interval on an enabled System.Timers.Timer restarts the count, so
            // ResponseTime runs from after the write. Example: CMD_RECALIBRATE_XY allows 120000
            // ms.
            sessionTimer.Interval = FLA.ResponseTime;
            // The Waiting status passes through OnStatus, which leaves the timer enabled.
            portHandler.OnActionStatus(PortStatus.Waiting, "Ожидание ответа...");
        }

        /// <summary>
        /// Only adds to the queue; nothing is sent until the next Free status, such as the one
        /// SetPort raises when the port opens.
        /// </summary>
        public void AddToSend(FLABase FLA)
        {
            // Queued commands go out oldest first, one per Free status. The queue is also changed on
            // the port's and the session timer's threads, so each change holds its lock.
            lock (commandChain) commandChain.Add(FLA);
        }



        private void OnRecept(Object sender, EventArgs e)
        {
            // Parser runs before the try. A bad item length therefore throws back into
            // PortHandler.ReadProcessor and is reported there as a read error, not as a format
            // error.
            List<AssemblageItem> result = LineAssembly.BaseLineAssembly.Parser(((OutputEventArgs)e).Output);
            try{
            // Items are raised one at a time in reply order, and headers with no case are skipped.
            foreach (AssemblageItem item in result)
                switch (item.header)
                {
                    case CMD.BLK_TYPE_POS_STATUS:
                        this.OnActionRecept(new BLK_TYPE_POS_STATUS());
                        break;
                    case CMD.BLK_TYPE_TIME_STR:
                        this.OnActionRecept(new BLK_TYPE_TIME_STR(item.content));
                        break;
                    case CMD.BLK_TYPE_REAL_POS_X:
                        this.OnActionRecept(new BLK_TYPE_REAL_POS_X(item.content));
                        break;
                    case CMD.BLK_TYPE_REAL_POS_Y:
                        this.OnActionRecept(new BLK_TYPE_REAL_POS_Y(item.content));
                        break;
                    case CMD.BLK_TYPE_ASTRO_POS_X:
                        this.OnActionRecept(new BLK_TYPE_ASTRO_POS_X(item.content));
                        break;
                    case CMD.BLK_TYPE_ASTRO_POS_Y:
                        this.OnActionRecept(new BLK_TYPE_ASTRO_POS_Y(item.content));
                        break;
                    case CMD.BLK_TYPE_COORD_X:
                        this.OnActionRecept(new BLK_TYPE_COORD_X(item.content));
                        break;
                    case CMD.BLK_TYPE_COORD_Y:
                        this.OnActionRecept(new BLK_TYPE_COORD_Y(item.content));
                        break;
                    case CMD.BLK_TYPE_COORD_MBARS:
                        this.OnActionRecept(new BLK_TYPE_COORD_MBARS(item.content));
                        break;
                    case CMD.BLK_TYPE_1CH0:
                        this.OnActionRecept(new BLK_TYPE_1CH0(item.content));
                        break;
                    case CMD.BLK_TYPE_1CH1:
                        this.OnActionRecept(new BLK_TYPE_1CH1(item.content));
                        break;
                    case CMD.BLK_TYPE_1CH2:
                        this.OnActionRecept(new BLK_TYPE_1CH2(item.content));
                        break;
                    case CMD.BLK_TYPE_1CH3:
                        this.OnActionRecept(new BLK_TYPE_1CH3(item.content));
                        break;
                    case CMD.BLK_TYPE_2CH0:
                        this.OnActionRecept(new BLK_TYPE_2CH0(item.content));
                        break;
                    case CMD.BLK_TYPE_2CH1:
                        this.OnActionRecept(new BLK_TYPE_2CH1(item.content));
                        break;
                    case CMD.BLK_TYPE_2CH2:
                        this.OnActionRecept(new BLK_TYPE_2CH2(item.content));
                        break;
                    case CMD.BLK_TYPE_2CH3:
                        this.OnActionRecept(new BLK_TYPE_2CH3(item.content));
                        break;
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                // A decoding failure ends the loop, so later items in the same reply are not
                // raised. One example is a time block shorter than 12 characters.
                this.portHandler.OnActionStatus(PortStatus.Error, "Не верный формат данных");
            }
  
            }

        /// <summary>
        /// Every status from the handler arrives here first and reaches this class's listeners only
        /// after the timer and queue have been updated.
        /// </summary>
        private void OnStatus(Object sender, EventArgs e)
        {
            switch (((StatusEventArgs)e).Status)
            {
                case PortStatus.Write:
                case PortStatus.Read:
                    // Write and Read open a session with a 1000 ms limit, which Send then replaces
                    // with the command's ResponseTime.
                    sessionTimer.Enabled = true;
                    sessionTimer.Interval = 1000;
                    break;
                case PortStatus.Waiting:
                    sessionTimer.Enabled = true;
                    break;
                case PortStatus.Error:
                    sessionTimer.Enabled = false;
                    // One failure drops every queued command, not only the one in progress.
                    lock (commandChain) commandChain.Clear();
                    break;
                case PortStatus.Free:
                    // Free ends the session and starts the next queued command, if there is one.
                    sessionTimer.Enabled = false;
                    // Taken under the lock but sent outside it: Send raises statuses that listeners
                    // may Invoke onto the form's thread, which may be waiting in AddToSend.
                    FLABase next = null;
                    lock (commandChain)
                        if (commandChain.Count > 0)
                        {
                            next = commandChain[0];
                            commandChain.RemoveAt(0);
                        }
                    // Send raises Write and Waiting before this method returns, so listeners see
                    // those two statuses before the Free that caused them.
                    if (next != null) Send(next);
                    break;
            }
            this.OnActionStatus(((StatusEventArgs)e).Status, ((StatusEventArgs)e).Message);
        }
    }
}
