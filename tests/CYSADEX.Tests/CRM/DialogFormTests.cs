/*
 * The form under test is built on a plain object that plays the host dialog, so no COM server is
 * needed. The test checks two things. First, the form asks that host for the connection point of
 * IDialogFormEvents and advises a sink to it. Second, the events the host raises through that sink
 * run the handlers bound by name, with function events and timer events kept apart.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using evrilix.cRM.COM;
using Xunit;

namespace CYSADEX.Tests.CRM
{
    public class DialogFormTests
    {
        /// <summary>
        /// Plays the application's dialog object: it hands out one connection point and keeps the sink advised to it.
        /// </summary>
        private sealed class HostDialog : IConnectionPointContainer, IConnectionPoint
        {
            /// <summary>
            /// Records the interface ID passed to FindConnectionPoint, so the test can check that
            /// the form asked for IDialogFormEvents.
            /// </summary>
            public Guid AskedFor;
            public object Sink;

            public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { AskedFor = riid; ppCP = this; }
            /// <summary>
            /// Keeps whatever sink is advised and returns a fixed cookie of 7, which Unadvise
            /// ignores.
            /// </summary>
            public void Advise(object pUnkSink, out int pdwCookie) { Sink = pUnkSink; pdwCookie = 7; }
            public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotSupportedException();
            public void GetConnectionInterface(out Guid pIID) => throw new NotSupportedException();
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => throw new NotSupportedException();
            public void Unadvise(int dwCookie) { }
            public void EnumConnections(out IEnumConnections ppEnum) => throw new NotSupportedException();
        }

        [Fact]
        public void HostEvents_ReachTheHandlersBoundByName()
        {
            var host = new HostDialog();
            var form = new DialogForm(host);
            // The host is no COM object, so the release that Dispose makes must not run from the finalizer.
            GC.SuppressFinalize(form);

            var calls = new List<string>();
            // Two handlers bound to one name both run, in the order they were bound.
            form.BindFctHandler("Save", () => calls.Add("save 1"));
            form.BindFctHandler("Save", () => calls.Add("save 2"));
            form.BindTimerHandler("Refresh", () => calls.Add("timer"));

            var events = (IDialogFormEvents)host.Sink;
            events.ExecuteFct("Save");
            // A name with no handler adds nothing to the calls.
            events.ExecuteFct("Unbound");
            events.TimerEvent("Refresh");
            // Save is bound only as a function handler, so a timer event of that name runs
            // nothing; the expected list ends after "timer".
            events.TimerEvent("Save");

            Assert.Equal(typeof(IDialogFormEvents).GUID, host.AskedFor);
            Assert.Equal(new[] { "save 1", "save 2", "timer" }, calls);
        }
    }
}
