/*
 * Wraps one untyped object and offers only its current record, obtained by a late-bound call and
 * returned as a new Record wrapper. Construction, registration in ObjectRefList.Instance and
 * Dispose follow the same Finalizer pattern as the other wrappers, with Dispose also run from the
 * destructor.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;
    using System.ComponentModel;

    public class Container : IDisposable
    {
        private object container = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public Container(object container)
        {
            this.container = container;
            this.finalizer = new Finalizer(this.container);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating Container!");
        }

        ~Container()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Container!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        #region public

        public Record CurrentRecord
        {
            get
            {
                // Fetched with BindingFlags.InvokeMethod rather than GetProperty, so the wrapped
                // object must expose CurrentRecord as a callable member. Each read builds a fresh
                // Record, and a null result yields null instead of a wrapper.
                object ret = this.container.GetType().InvokeMember("CurrentRecord", BindingFlags.InvokeMethod, null, this.container, null);
                if (ret != null)
                    return new Record(ret);
                return null;
            }
        }

        #endregion
    }
}
