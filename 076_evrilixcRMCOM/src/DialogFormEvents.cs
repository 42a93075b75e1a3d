/*
 * Turns calls made through IDialogFormEvents into .NET events: each of its two methods passes its
 * name argument on to the matching event's subscribers, and does nothing when no handler is
 * attached.
 */
using System;
using System.Windows.Forms;

namespace evrilix.cRM.COM
{
    /// <summary>
    /// ClassInterfaceType.None keeps COM from generating a class interface, so COM callers reach
    /// the class only through IDialogFormEvents.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    class DialogFormEvents : IDialogFormEvents
    {
        public delegate void ExecuteFctEventHandler(string name);
        public event ExecuteFctEventHandler ExecuteFctEvent;

        public delegate void TimerEventEventHandler(string name);
        public event TimerEventEventHandler TimerEventEvent;
        
        public void ExecuteFct(System.String name)
        {
            if (ExecuteFctEvent != null)
            {
                ExecuteFctEvent(name);
            }
        }
        public void TimerEvent(System.String name)
        {
            if (TimerEventEvent != null)
            {
                TimerEventEvent(name);
            }
        }
    }
}
