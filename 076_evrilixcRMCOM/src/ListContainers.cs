/*
 * Wraps a container list that has a single lookup. ItemByName calls the wrapped object's
 * ItemByName through reflection and wraps any result in a new Container. Construction registers
 * the wrapper with ObjectRefList.Instance and creates a Finalizer; Dispose, also reached from the
 * destructor, forwards to it.
 */
using System;

namespace evrilix.cRM.COM
{
    public class ListContainers : IDisposable
    {
        private object listContainers;
        private Finalizer finalizer;

        public ListContainers(object listContainers)
        {
            this.listContainers = listContainers;
            finalizer = new Finalizer(this.listContainers);
            ObjectRefList.Instance.Add(this);
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating ListContainers!");
        }
        ~ListContainers()
        {
            Dispose();
        }

        public void Dispose()
        {
            System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ListContainers!");
            if (finalizer != null)
            {
                finalizer.Dispose();
            }
        }
        
        public Container ItemByName(global::System.String name)
        {
            Object[] parameters = new object[] { name };
            object returnItem = listContainers.GetType().InvokeMember(@"ItemByName", System.Reflection.BindingFlags.InvokeMethod, null, listContainers, parameters);
            // A null lookup result is returned as null rather than as a Container around nothing.
            // Each hit yields a fresh wrapper.
            if (returnItem != null)
            {
               return new Container(returnItem);
            }
            return null;
        }
    }
}
